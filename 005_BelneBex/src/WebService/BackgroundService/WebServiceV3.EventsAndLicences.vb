' Client-side SOAP proxy methods for license and activation calls: unloading and confirming a
' license, fetching a music provider license key, and requesting an activation key in a basic and
' an extended form. Each remote operation is reachable in three ways that share the same wire
' call. Invoke blocks and returns the reply. The Begin/End pair returns an IAsyncResult and
' collects the reply later. The Async overloads complete through a private handler that raises a
' Completed event. Every reply is read as a single XmlNode, and the caller must interpret its
' contents. The event declarations above give the event-based pattern a notification point for
' further operations.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event LoadHistoryDataCompleted As LoadHistoryDataCompletedEventHandler
        
        '''<remarks/>
        Public Event LoadHistoryCoversCompleted As LoadHistoryCoversCompletedEventHandler
        
        '''<remarks/>
        Public Event LoadTitleCompletePercentageCompleted As LoadTitleCompletePercentageCompletedEventHandler
        
        '''<remarks/>
        Public Event LoadTitleCompletePercentageExtendedCompleted As LoadTitleCompletePercentageExtendedCompletedEventHandler
        
        '''<remarks/>
        Public Event RevertHistoryCompleted As RevertHistoryCompletedEventHandler
        
        '''<remarks/>
        Public Event ReportIncorrectDataCompleted As ReportIncorrectDataCompletedEventHandler
        
        '''<remarks/>
        Public Event ReportExceptionCompleted As ReportExceptionCompletedEventHandler
        
        '''<remarks/>
        Public Event ReportExceptionExtendedCompleted As ReportExceptionExtendedCompletedEventHandler
        
        '''<remarks/>
        Public Event ReportExceptionV2Completed As ReportExceptionV2CompletedEventHandler
        
        '''<remarks/>
        Public Event IssueUserWarningCompleted As IssueUserWarningCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_GetSettingsCompleted As OnlineCollection_GetSettingsCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_UpdateCompleted As OnlineCollection_UpdateCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_SyncronizeCompleted As OnlineCollection_SyncronizeCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_GetTitlesCompleted As OnlineCollection_GetTitlesCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_UploadTitlesCompleted As OnlineCollection_UploadTitlesCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_ConfigureCompleted As OnlineCollection_ConfigureCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_RemoveTitleCompleted As OnlineCollection_RemoveTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_ChangeTitleCompleted As OnlineCollection_ChangeTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event OnlineCollection_AddTitleCompleted As OnlineCollection_AddTitleCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/UnloadLicense", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnloadLicense(ByVal HandShake As String, ByVal LicenseKey As String) As System.Xml.XmlNode
            ' Invoke resolves "UnloadLicense" against this class's own method of that name, whose
            ' SoapDocumentMethod attribute supplies the SOAP action and namespaces. The string
            ' must therefore match the method name exactly, and the array must list the arguments
            ' in the signature's order.
            Dim results() As Object = Me.Invoke("UnloadLicense", New Object() {HandShake, LicenseKey})
            ' The base class returns the decoded response parts as an object array. The wrapped
            ' style yields one return value at index 0, which is cast to XmlNode; a failed call
            ' throws inside Invoke and never reaches this line.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginUnloadLicense(ByVal HandShake As String, ByVal LicenseKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The callback fires when the response
            ' arrives, and asyncState is carried on the returned IAsyncResult so the caller can
            ' match the reply to its request.
            Return Me.BeginInvoke("UnloadLicense", New Object() {HandShake, LicenseKey}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUnloadLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke needs the IAsyncResult returned by BeginUnloadLicense. It blocks if the
            ' call has not finished yet and rethrows any error from the call here rather than in
            ' Begin.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UnloadLicenseAsync(ByVal HandShake As String, ByVal LicenseKey As String)
            ' Convenience overload that passes Nothing as userState, so the Completed event will
            ' carry no caller token.
            Me.UnloadLicenseAsync(HandShake, LicenseKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UnloadLicenseAsync(ByVal HandShake As String, ByVal LicenseKey As String, ByVal userState As Object)
            ' The SendOrPostCallback delegate is created once on first use and then reused for
            ' every later UnloadLicense async call on this instance.
            If (Me.UnloadLicenseOperationCompleted Is Nothing) Then
                Me.UnloadLicenseOperationCompleted = AddressOf Me.OnUnloadLicenseOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call finishes, the callback receives an
            ' InvokeCompletedEventArgs, and the base class marshals that callback through the
            ' synchronization context captured at this call, such as a UI thread. userState
            ' travels with the call and comes back in the event args, so overlapping calls can be
            ' told apart.
            Me.InvokeAsync("UnloadLicense", New Object() {HandShake, LicenseKey}, Me.UnloadLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for every UnloadLicenseAsync call. It converts the base-class
        ''' completion data into the operation's typed event args.
        ''' </summary>
        Private Sub OnUnloadLicenseOperationCompleted(ByVal arg As Object)
            ' UnloadLicenseCompletedEvent is the backing delegate that VB generates for the
            ' UnloadLicenseCompleted event, and it is Nothing when no handler is attached. With no
            ' subscribers the result, including any error, is dropped without notice.
            If (Not (Me.UnloadLicenseCompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync always passes InvokeCompletedEventArgs to
                ' this kind of callback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged. When Error is
                ' set or the call was cancelled, the results array is not meaningful, so handlers
                ' should check those first.
                RaiseEvent UnloadLicenseCompleted(Me, New UnloadLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/ConfirmLicense", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConfirmLicense(ByVal HandShake As String, ByVal LicenseKey As String, ByVal MachineId As String) As System.Xml.XmlNode
            ' MachineId is the third element so that it lines up positionally with the third
            ' parameter of ConfirmLicense when the request body is serialized.
            Dim results() As Object = Me.Invoke("ConfirmLicense", New Object() {HandShake, LicenseKey, MachineId})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginConfirmLicense(ByVal HandShake As String, ByVal LicenseKey As String, ByVal MachineId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Shares the SOAP metadata of ConfirmLicense through the name string, so renaming the
            ' synchronous method without updating this literal would break the Begin call as well.
            Return Me.BeginInvoke("ConfirmLicense", New Object() {HandShake, LicenseKey, MachineId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndConfirmLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Unpacks the single XmlNode reply in the same way as the synchronous ConfirmLicense.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConfirmLicenseAsync(ByVal HandShake As String, ByVal LicenseKey As String, ByVal MachineId As String)
            ' Delegates with a Nothing userState. Handlers of ConfirmLicenseCompleted then receive
            ' Nothing as UserState.
            Me.ConfirmLicenseAsync(HandShake, LicenseKey, MachineId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConfirmLicenseAsync(ByVal HandShake As String, ByVal LicenseKey As String, ByVal MachineId As String, ByVal userState As Object)
            ' Lazy one-time creation of the completion delegate, which is shared by all
            ' ConfirmLicenseAsync calls on this proxy.
            If (Me.ConfirmLicenseOperationCompleted Is Nothing) Then
                Me.ConfirmLicenseOperationCompleted = AddressOf Me.OnConfirmLicenseOperationCompleted
            End If
            ' Queues the three-argument request. The reply is delivered later through
            ' OnConfirmLicenseOperationCompleted rather than returned here.
            Me.InvokeAsync("ConfirmLicense", New Object() {HandShake, LicenseKey, MachineId}, Me.ConfirmLicenseOperationCompleted, userState)
        End Sub
        
        Private Sub OnConfirmLicenseOperationCompleted(ByVal arg As Object)
            ' Raising is skipped when ConfirmLicenseCompleted has no handlers, so unobserved
            ' failures go unreported.
            If (Not (Me.ConfirmLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConfirmLicenseCompleted(Me, New ConfirmLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/GetMusicProviderLicenseKey", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMusicProviderLicenseKey(ByVal HandShake As String, ByVal UserId As String) As System.Xml.XmlNode
            ' Sends the handshake and the user identifier. The license key comes back inside the
            ' returned XmlNode and is not parsed by this proxy.
            Dim results() As Object = Me.Invoke("GetMusicProviderLicenseKey", New Object() {HandShake, UserId})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginGetMusicProviderLicenseKey(ByVal HandShake As String, ByVal UserId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of the music provider license key request. It must later be paired
            ' with EndGetMusicProviderLicenseKey on the same proxy instance.
            Return Me.BeginInvoke("GetMusicProviderLicenseKey", New Object() {HandShake, UserId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetMusicProviderLicenseKey(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Any SOAP fault or transport error from the asynchronous call surfaces as an
            ' exception at this point.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMusicProviderLicenseKeyAsync(ByVal HandShake As String, ByVal UserId As String)
            ' Passes Nothing as userState to the full overload.
            Me.GetMusicProviderLicenseKeyAsync(HandShake, UserId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMusicProviderLicenseKeyAsync(ByVal HandShake As String, ByVal UserId As String, ByVal userState As Object)
            ' The delegate field is filled on the first async call only. Later calls reuse it, so
            ' every completion routes to the same handler.
            If (Me.GetMusicProviderLicenseKeyOperationCompleted Is Nothing) Then
                Me.GetMusicProviderLicenseKeyOperationCompleted = AddressOf Me.OnGetMusicProviderLicenseKeyOperationCompleted
            End If
            ' The event-based path shares the metadata of the synchronous
            ' GetMusicProviderLicenseKey method through the operation name.
            Me.InvokeAsync("GetMusicProviderLicenseKey", New Object() {HandShake, UserId}, Me.GetMusicProviderLicenseKeyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the generic completion data into GetMusicProviderLicenseKeyCompletedEventArgs, but
        ''' only when someone is listening.
        ''' </summary>
        Private Sub OnGetMusicProviderLicenseKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMusicProviderLicenseKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMusicProviderLicenseKeyCompleted(Me, New GetMusicProviderLicenseKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/RequestActivationKeyExtended", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestActivationKeyExtended(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal MacAddress As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Seven arguments are sent in signature order. Locale is an Integer boxed into the
            ' object array, while the rest are strings, any of which may be Nothing and is then
            ' serialized as the base class handles null values.
            Dim results() As Object = Me.Invoke("RequestActivationKeyExtended", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Reference, MacAddress, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginRequestActivationKeyExtended(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal MacAddress As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The same seven values in the same order, followed by the callback and the state for
            ' the IAsyncResult pattern.
            Return Me.BeginInvoke("RequestActivationKeyExtended", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Reference, MacAddress, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRequestActivationKeyExtended(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Returns the XmlNode reply of the extended activation request once the asynchronous
            ' call has finished.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RequestActivationKeyExtendedAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal MacAddress As String, ByVal Locale As Integer)
            ' Forwards all seven request values and adds Nothing as userState.
            Me.RequestActivationKeyExtendedAsync(HandShake, InstallerName, InstallerKey, MachineId, Reference, MacAddress, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RequestActivationKeyExtendedAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal MacAddress As String, ByVal Locale As Integer, ByVal userState As Object)
            ' One completion delegate per proxy instance for this operation, created lazily as it
            ' is for the other operations.
            If (Me.RequestActivationKeyExtendedOperationCompleted Is Nothing) Then
                Me.RequestActivationKeyExtendedOperationCompleted = AddressOf Me.OnRequestActivationKeyExtendedOperationCompleted
            End If
            ' The argument order must match RequestActivationKeyExtended's parameter list, because
            ' the base class maps the array positionally onto that method's parameters.
            Me.InvokeAsync("RequestActivationKeyExtended", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Reference, MacAddress, Locale}, Me.RequestActivationKeyExtendedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The error, cancellation state and user token of the extended activation call all reach
        ''' handlers through this method.
        ''' </summary>
        Private Sub OnRequestActivationKeyExtendedOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestActivationKeyExtendedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the results in RequestActivationKeyExtendedCompletedEventArgs. Handlers
                ' should check Error and Cancelled before reading the reply.
                RaiseEvent RequestActivationKeyExtendedCompleted(Me, New RequestActivationKeyExtendedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/RequestActivationKey", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestActivationKey(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' This basic form sends five values and has no Reference or MacAddress. Locale stays
            ' in the last position to line up with the method's fifth parameter.
            Dim results() As Object = Me.Invoke("RequestActivationKey", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginRequestActivationKey(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begins the basic activation request. The returned IAsyncResult must be handed to
            ' EndRequestActivationKey.
            Return Me.BeginInvoke("RequestActivationKey", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRequestActivationKey(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Completes the Begin call. It blocks until the reply is available and rethrows any
            ' failure of the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RequestActivationKeyAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Locale As Integer)
            ' Passes Nothing as userState to the overload that also takes a user token, so the
            ' completion cannot be matched by that token.
            Me.RequestActivationKeyAsync(HandShake, InstallerName, InstallerKey, MachineId, Locale, Nothing)
        End Sub
        
    End Class
    
End Namespace
