Namespace BelneBex

    ''' <summary>
    ''' An online data provider plug-in: searches titles and retrieves title and person data as XML.
    ''' </summary>
    Public Interface DataProvider
        ''' <summary>
        ''' Declares the contract for a data provider. It has a version and descriptive properties,
        ''' and capability flags for its three search kinds. Its searches and retrievals each return
        ''' an XmlDocument and take optional credentials defaulting to Nothing. Release calls take
        ''' the same identifier strings as the retrievals, alongside progress properties and a
        ''' last-error text.
        ''' </summary>
        ReadOnly Property Version() As Double
        ReadOnly Property ProviderName() As String
        ReadOnly Property ProviderDescription() As String
        ReadOnly Property RequiresLogin() As Boolean
        ReadOnly Property SupportsTitleSearch() As Boolean
        ReadOnly Property SupportsDiscIDSearch() As Boolean
        ReadOnly Property SupportsUINSearch() As Boolean
        Function SearchTitle(ByVal strTitle As String, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument
        ''' <summary>
        ''' Disc IDs and UINs are passed as Integer, while titles and persons are identified by
        ''' strings.
        ''' </summary>
        Function SearchDiscID(ByVal intId As Integer, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument
        Function SearchUIN(ByVal intUIN As Integer, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument
        ''' <summary>
        ''' ProcessCompleted is read-write, unlike the other progress members, so callers can set it
        ''' as well as read it.
        ''' </summary>
        Property ProcessCompleted() As Boolean
        ReadOnly Property ProcessCompletePercentage() As Integer
        ReadOnly Property CurrentProcessDescription() As String
        ''' <summary>
        ''' bolRetrieveCovers defaults to True, so a caller that omits it asks for covers.
        ''' </summary>
        Function RetrieveTitle(ByVal strIdentifier As String, Optional ByVal bolRetrieveCovers As Boolean = True, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument
        Sub ReleaseTitle(ByVal strIdentifier As String)
        Function RetrievePerson(ByVal strIdentifier As String, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument
        Sub ReleasePerson(ByVal strIdentifier As String)
        ''' <summary>
        ''' Write-only: callers hand the provider a string but cannot read it back through this
        ''' interface.
        ''' </summary>
        WriteOnly Property TemporaryStorage() As String
        ReadOnly Property LastError() As String
    End Interface

End Namespace
