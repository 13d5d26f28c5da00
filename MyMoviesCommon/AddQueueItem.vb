Namespace MyMoviesCommon

    ''' <summary>
    ''' How a title came into the collection (tblTitles.intAddType): from a folder (a copied disc, a monitored
    ''' folder) or from a changer.
    ''' </summary>
    Public Enum AddType
        Folder = 1
        Changer = 4
    End Enum

    ''' <summary>
    ''' A disc in a changer: the changer's number, its slot (0 the changer's drive), its disc id and volume label
    ''' (the callers also give its side, -1 not known).
    ''' </summary>
    Public Class ChangerDisc

        Public ReadOnly Property Changer As Integer
        Public ReadOnly Property Slot As Integer
        Public ReadOnly Property DiscId As String
        Public ReadOnly Property VolumneLabel As String

        Public Sub New(ByVal intChanger As Integer, ByVal intSlot As Integer, ByVal intSlotSide As Integer, ByVal strDiscId As String, ByVal strVolumeLabel As String)
            Changer = intChanger
            Slot = intSlot
            DiscId = strDiscId
            VolumneLabel = strVolumeLabel
        End Sub

    End Class

    ''' <summary>
    ''' A title to add to the collection, as CollectTitleXml takes it: its id on the web service ("" when it has
    ''' none), title and country, where its disc is (a folder, or a changer's slot) and how it is added (AddType).
    ''' The callers also give its place in a queue (negative outside one), type, barcode, region, data provider
    ''' and ownership ("Owned"), which adding it does not need.
    ''' </summary>
    Public Class AddQueueItem

        Public ReadOnly Property Id As String
        Public ReadOnly Property Title As String
        Public ReadOnly Property Country As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property Disc As ChangerDisc
        Public ReadOnly Property AddType As Integer

        ''' <summary>A title whose disc is in a folder.</summary>
        Public Sub New(ByVal intIndex As Integer, ByVal strId As String, ByVal strType As String, ByVal strBarcode As String, ByVal strTitle As String, ByVal strRegion As String, ByVal strCountry As String,
                       ByVal strPath As String, ByVal strDataProvider As String, ByVal strDataProviderId As String, ByVal intAddType As Integer, ByVal strOwnership As String)
            Me.New(intIndex, strId, strType, strBarcode, strTitle, strRegion, strCountry, strPath, Nothing, strDataProvider, strDataProviderId, intAddType, strOwnership)
        End Sub

        ''' <summary>A title whose disc is in a changer (the path is then "").</summary>
        Public Sub New(ByVal intIndex As Integer, ByVal strId As String, ByVal strType As String, ByVal strBarcode As String, ByVal strTitle As String, ByVal strRegion As String, ByVal strCountry As String,
                       ByVal strPath As String, ByVal objDisc As ChangerDisc, ByVal strDataProvider As String, ByVal strDataProviderId As String, ByVal intAddType As Integer, ByVal strOwnership As String)
            Id = strId
            Title = strTitle
            Country = strCountry
            Path = strPath
            Disc = objDisc
            AddType = intAddType
        End Sub

    End Class

End Namespace
