Namespace MyMoviesCommon

    ''' <summary>
    ''' Common's own client of the program's web service, with only the web methods Common calls (the
    ''' parts have their own, fuller client). It calls the address of the machine setting Url and waits
    ''' MinimumTimeOut seconds (both in section WebService).
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceV3Soap", [Namespace]:="https://webservice.example/WebServiceV3.aspx")>
    Friend Class CommonWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Both settings are read once, when the client is built, so a changed machine setting only
        ''' affects clients created afterwards. Each GetMachineConfiguration call is given a key,
        ''' its section and a fallback value.
        ''' </summary>
        Public Sub New()
            Me.Url = CStr(GetMachineConfiguration("Url", "WebService", "https://webservice.example/WebServiceV3.asmx"))
            ' SoapHttpClientProtocol.Timeout is in milliseconds, so the seconds setting is
            ' multiplied by 1000; the fallback 3 gives 3000 ms. CInt throws an
            ' InvalidCastException if the stored value cannot be read as a number.
            Me.Timeout = CInt(GetMachineConfiguration("MinimumTimeOut", "WebService", 3)) * 1000
        End Sub

        ''' <summary>
        ''' The attribute supplies the SOAPAction header and the namespace of the wrapped request
        ''' and response elements. The message itself always goes to Me.Url from the constructor,
        ''' whatever host these namespaces show.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/CreateHandShake", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function CreateHandShake(ByVal CheckString As String, ByVal HandShake As String) As System.Xml.XmlNode
            ' Invoke finds this method by the name string to read its attribute and parameter
            ' names, so the string must match the function name exactly. The object array must
            ' follow the signature's order. Element 0 of the result array is the return value,
            ' cast to XmlNode.
            Return CType(Me.Invoke("CreateHandShake", New Object() {CheckString, HandShake})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' The handshake string is sent as the first argument, before the credentials, client name
        ''' and locale number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/LoginV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function LoginV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal UserClient As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' The five values become child elements of the wrapped LoginV2 request in this order.
            ' The integer intLocale is written as an XML integer.
            Return CType(Me.Invoke("LoginV2", New Object() {HandShake, UserName, Password, UserClient, intLocale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' The three priority strings are sent as three separate elements in the order given, next
        ''' to the movie's three identifiers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchBackdrop", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function SearchBackdrop(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' A server fault surfaces from Invoke as a SoapException, and an elapsed Timeout
            ' surfaces as a WebException. The caller must handle both, because nothing here
            ' catches them.
            Return CType(Me.Invoke("SearchBackdrop", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Unlike the handshake-only calls, this one sends the user name and password together with
        ''' the title Id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTitleV3", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function LoadTitleV3(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The result is cast to XmlNode without checks, so an empty response element gives
            ' Nothing instead of a node.
            Return CType(Me.Invoke("LoadTitleV3", New Object() {HandShake, UserName, Password, Id, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Only the handshake, the person's name and the locale are sent; no credentials go with
        ''' this request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadPerson", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function LoadPerson(ByVal HandShake As String, ByVal PersonName As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' PersonName is sent exactly as passed; no trimming or encoding happens in this client
            ' beyond normal XML serialization.
            Return CType(Me.Invoke("LoadPerson", New Object() {HandShake, PersonName, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' IncludeEnglish and IncludeAdult are serialized as XML booleans ("true"/"false") in the
        ''' wrapped request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchDiscV2", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function SearchDiscV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' DiscId and OnlineId are sent side by side as two separate elements, in the order of
            ' the signature.
            Return CType(Me.Invoke("SearchDiscV2", New Object() {HandShake, UserName, Password, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' DateFrom and DateTo are serialized as xsd:dateTime values. Results and Strict go as
        ''' integers and Type as a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleV4", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function SearchTitleV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The thirteen arguments must stay in signature order. Adding or reordering a
            ' parameter means changing both the signature and this array.
            Return CType(Me.Invoke("SearchTitleV4", New Object() {HandShake, UserName, Password, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' XMLFile is a string, so the caller's XML text is escaped into a single element and is
        ''' not embedded as child nodes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_Update", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function OnlineCollection_Update(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Like every call in this class, this blocks the calling thread until a reply arrives
            ' or Timeout elapses.
            Return CType(Me.Invoke("OnlineCollection_Update", New Object() {HandShake, UserId, XMLFile, Locale})(0), System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' MachineId travels beside LicenseKey in the same request, after the handshake.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/ConfirmLicense", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function ConfirmLicense(ByVal HandShake As String, ByVal LicenseKey As String, ByVal MachineId As String) As System.Xml.XmlNode
            ' The returned node is passed to the caller unread; any check of the license result
            ' happens outside this class.
            Return CType(Me.Invoke("ConfirmLicense", New Object() {HandShake, LicenseKey, MachineId})(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
