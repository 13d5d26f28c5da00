' Client-side calls to a set of remote SOAP operations on the class's web service. These cover
' title completion percentages, history covers and reverts, data and exception reports, user
' warnings and online collection settings. An operation can be reached through a blocking Invoke
' call, a Begin/End pair built on BeginInvoke and EndInvoke, or an event-based call through
' InvokeAsync that ends by raising a Completed event. The event-based path keeps one
' SendOrPostCallback field per operation, created on first use and reused afterwards, which routes
' the finished call into a private handler that wraps the base class's results in an
' operation-specific event-args object. Every operation hands back its response as a single
' XmlNode taken from the first slot of the result array, leaving all parsing to the caller.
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
        
        ''' <summary>
        ''' Completion delegate for LoadHistoryCoversAsync; it stays Nothing until the first
        ''' event-based call creates it, and the same delegate then serves every later call so each
        ''' completion lands in OnLoadHistoryCoversOperationCompleted.
        ''' </summary>
        Private LoadHistoryCoversOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for LoadTitleCompletePercentageAsync, created lazily on the first
        ''' event-based call and pointing at its private completion handler.
        ''' </summary>
        Private LoadTitleCompletePercentageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for LoadTitleCompletePercentageExtendedAsync, created lazily and
        ''' kept separate from the non-extended operation so the two Completed events never cross.
        ''' </summary>
        Private LoadTitleCompletePercentageExtendedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for RevertHistoryAsync, created lazily on the first event-based
        ''' call.
        ''' </summary>
        Private RevertHistoryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ReportIncorrectDataAsync, created lazily on the first
        ''' event-based call.
        ''' </summary>
        Private ReportIncorrectDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ReportExceptionAsync, created lazily on the first event-based
        ''' call.
        ''' </summary>
        Private ReportExceptionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ReportExceptionExtendedAsync, created lazily on the first
        ''' event-based call.
        ''' </summary>
        Private ReportExceptionExtendedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ReportExceptionV2Async, created lazily on the first event-based
        ''' call.
        ''' </summary>
        Private ReportExceptionV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueUserWarningAsync, created lazily on the first event-based
        ''' call.
        ''' </summary>
        Private IssueUserWarningOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for OnlineCollection_GetSettingsAsync, created lazily on the first
        ''' event-based call.
        ''' </summary>
        Private OnlineCollection_GetSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Function BeginLoadHistoryCovers(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The string names the proxy method whose SoapDocumentMethod metadata the base class
            ' reads. The array order must match that method's parameter order, because positions
            ' map onto the request's wrapped child elements. The call returns at once, and
            ' callback fires when the response has arrived.
            Return Me.BeginInvoke("LoadHistoryCovers", New Object() {HandShake, UserId, Identifier, Number, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLoadHistoryCovers(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits until the request started by BeginLoadHistoryCovers finishes and
            ' rethrows any SOAP fault or transport error raised during it; asyncResult must be the
            ' value that Begin call returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The first element of the result array is the operation's return value; if that
            ' element is Nothing, CType passes Nothing through to the caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LoadHistoryCoversAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer)
            ' Passing Nothing as userState leaves the completion event with no caller token, so
            ' callers that overlap several calls cannot tell their completions apart through
            ' UserState.
            Me.LoadHistoryCoversAsync(HandShake, UserId, Identifier, Number, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LoadHistoryCoversAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Checking for Nothing builds the delegate only once per proxy instance instead of
            ' allocating a new one on every call.
            If (Me.LoadHistoryCoversOperationCompleted Is Nothing) Then
                Me.LoadHistoryCoversOperationCompleted = AddressOf Me.OnLoadHistoryCoversOperationCompleted
            End If
            ' InvokeAsync returns without waiting for the reply and posts the completion through
            ' the synchronization context current at this call, so in a UI application the handler
            ' runs back on the calling thread.
            Me.InvokeAsync("LoadHistoryCovers", New Object() {HandShake, UserId, Identifier, Number, Locale}, Me.LoadHistoryCoversOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion notice; arg comes from InvokeAsync as an
        ''' InvokeCompletedEventArgs, which is what makes the unchecked cast below valid.
        ''' </summary>
        Private Sub OnLoadHistoryCoversOperationCompleted(ByVal arg As Object)
            ' LoadHistoryCoversCompletedEvent is the hidden backing field VB keeps for the
            ' LoadHistoryCoversCompleted event; with no subscriber it is Nothing and the result is
            ' dropped without building event args.
            If (Not (Me.LoadHistoryCoversCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Failures and cancellation are not thrown here; they travel in invokeArgs.Error
                ' and invokeArgs.Cancelled to the subscriber, together with the raw results array
                ' and the userState given to the Async call.
                RaiseEvent LoadHistoryCoversCompleted(Me, New LoadHistoryCoversCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/LoadTitleCompletePercentage", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function LoadTitleCompletePercentage(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Blocks the calling thread until the service replies; a SOAP fault or network failure
            ' surfaces as an exception from Invoke rather than as a return value. In the wrapped
            ' literal style the request's element names come from the parameter names HandShake,
            ' Id and Locale, so renaming a parameter changes what is sent.
            Dim results() As Object = Me.Invoke("LoadTitleCompletePercentage", New Object() {HandShake, Id, Locale})
            ' Only the first slot is read because the operation declares no out parameters; the
            ' XmlNode is returned as received.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginLoadTitleCompletePercentage(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request as LoadTitleCompletePercentage without blocking; the
            ' argument array must keep the order HandShake, Id, Locale.
            Return Me.BeginInvoke("LoadTitleCompletePercentage", New Object() {HandShake, Id, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLoadTitleCompletePercentage(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Must receive the IAsyncResult from BeginLoadTitleCompletePercentage; any error from
            ' the request is thrown here instead of at the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking call, so both paths give callers an identical
            ' XmlNode shape.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LoadTitleCompletePercentageAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer)
            ' Convenience overload that starts the call with no userState.
            Me.LoadTitleCompletePercentageAsync(HandShake, Id, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LoadTitleCompletePercentageAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy creation keeps one delegate for the lifetime of the proxy instance.
            If (Me.LoadTitleCompletePercentageOperationCompleted Is Nothing) Then
                Me.LoadTitleCompletePercentageOperationCompleted = AddressOf Me.OnLoadTitleCompletePercentageOperationCompleted
            End If
            ' The completion is delivered later through
            ' OnLoadTitleCompletePercentageOperationCompleted, never as a return value from this
            ' method.
            Me.InvokeAsync("LoadTitleCompletePercentage", New Object() {HandShake, Id, Locale}, Me.LoadTitleCompletePercentageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the context captured by InvokeAsync and turns the base class's generic result
        ''' into the operation-specific event args.
        ''' </summary>
        Private Sub OnLoadTitleCompletePercentageOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no handler is attached to
            ' LoadTitleCompletePercentageCompleted.
            If (Not (Me.LoadTitleCompletePercentageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array is handed over unopened, so reading the XmlNode and checking
                ' Error is left to the event subscriber.
                RaiseEvent LoadTitleCompletePercentageCompleted(Me, New LoadTitleCompletePercentageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/LoadTitleCompletePercentageExtende" & _ 
            "d", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function LoadTitleCompletePercentageExtended(ByVal HandShake As String, ByVal Id As String, ByVal ClientVersion As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same shape as LoadTitleCompletePercentage with ClientVersion inserted between Id and
            ' Locale; because parameters are matched by position in the array, moving
            ' ClientVersion would send values under the wrong element names.
            Dim results() As Object = Me.Invoke("LoadTitleCompletePercentageExtended", New Object() {HandShake, Id, ClientVersion, Locale})
            ' The first slot holds the response node; no out parameters follow it.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginLoadTitleCompletePercentageExtended(ByVal HandShake As String, ByVal Id As String, ByVal ClientVersion As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of the extended request, with the array in the order HandShake,
            ' Id, ClientVersion, Locale.
            Return Me.BeginInvoke("LoadTitleCompletePercentageExtended", New Object() {HandShake, Id, ClientVersion, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLoadTitleCompletePercentageExtended(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the request begun by BeginLoadTitleCompletePercentageExtended and rethrows
            ' any failure it met.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the response node exactly as the blocking overload does.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LoadTitleCompletePercentageExtendedAsync(ByVal HandShake As String, ByVal Id As String, ByVal ClientVersion As Integer, ByVal Locale As Integer)
            ' Starts the call with no userState, so subscribers see Nothing in UserState.
            Me.LoadTitleCompletePercentageExtendedAsync(HandShake, Id, ClientVersion, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LoadTitleCompletePercentageExtendedAsync(ByVal HandShake As String, ByVal Id As String, ByVal ClientVersion As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created once and reused for later extended calls.
            If (Me.LoadTitleCompletePercentageExtendedOperationCompleted Is Nothing) Then
                Me.LoadTitleCompletePercentageExtendedOperationCompleted = AddressOf Me.OnLoadTitleCompletePercentageExtendedOperationCompleted
            End If
            ' Returns immediately; the outcome arrives through
            ' LoadTitleCompletePercentageExtendedCompleted.
            Me.InvokeAsync("LoadTitleCompletePercentageExtended", New Object() {HandShake, Id, ClientVersion, Locale}, Me.LoadTitleCompletePercentageExtendedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for the extended operation, invoked on the context captured when the
        ''' call started.
        ''' </summary>
        Private Sub OnLoadTitleCompletePercentageExtendedOperationCompleted(ByVal arg As Object)
            ' No event args are built unless a handler is attached to
            ' LoadTitleCompletePercentageExtendedCompleted.
            If (Not (Me.LoadTitleCompletePercentageExtendedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are forwarded unchanged, so a failed request
                ' still raises the event instead of throwing.
                RaiseEvent LoadTitleCompletePercentageExtendedCompleted(Me, New LoadTitleCompletePercentageExtendedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/RevertHistory", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RevertHistory(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Type As String, ByVal Number As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Sends six values in a fixed order: HandShake, UserId, Identifier, Type, Number,
            ' Locale; Type travels as a string and Number as an integer, each under its parameter
            ' name.
            Dim results() As Object = Me.Invoke("RevertHistory", New Object() {HandShake, UserId, Identifier, Type, Number, Locale})
            ' The response node is returned as received, and interpreting it is left to the
            ' caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginRevertHistory(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Type As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of RevertHistory; callback and asyncState go to the base class and
            ' are not part of the request body.
            Return Me.BeginInvoke("RevertHistory", New Object() {HandShake, UserId, Identifier, Type, Number, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRevertHistory(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Must be paired with BeginRevertHistory's IAsyncResult; request errors surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same first-slot extraction as the blocking RevertHistory.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RevertHistoryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Type As String, ByVal Number As Integer, ByVal Locale As Integer)
            ' Overload without userState; it forwards Nothing.
            Me.RevertHistoryAsync(HandShake, UserId, Identifier, Type, Number, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RevertHistoryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Type As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' One delegate is kept per proxy instance and reused across RevertHistory calls.
            If (Me.RevertHistoryOperationCompleted Is Nothing) Then
                Me.RevertHistoryOperationCompleted = AddressOf Me.OnRevertHistoryOperationCompleted
            End If
            ' The same six-value array as the blocking call is built here, so any change to the
            ' parameter list must be made in all of RevertHistory's call forms.
            Me.InvokeAsync("RevertHistory", New Object() {HandShake, UserId, Identifier, Type, Number, Locale}, Me.RevertHistoryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for RevertHistoryAsync, run on the captured synchronization context.
        ''' </summary>
        Private Sub OnRevertHistoryOperationCompleted(ByVal arg As Object)
            ' Returns quietly when RevertHistoryCompleted has no subscriber.
            If (Not (Me.RevertHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results so subscribers get a RevertHistoryCompletedEventArgs
                ' carrying error, cancel flag and userState.
                RaiseEvent RevertHistoryCompleted(Me, New RevertHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/ReportIncorrectData", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReportIncorrectData(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Description As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' The locale parameter is named intLocale here, and that name becomes the request
            ' element's name, unlike the Locale used by the title and history operations.
            Dim results() As Object = Me.Invoke("ReportIncorrectData", New Object() {HandShake, UserId, TitleId, Description, intLocale})
            ' Returns the service's response node unchanged.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginReportIncorrectData(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Description As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of ReportIncorrectData with the same five-value argument order.
            Return Me.BeginInvoke("ReportIncorrectData", New Object() {HandShake, UserId, TitleId, Description, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndReportIncorrectData(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginReportIncorrectData and rethrows any failure of that request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' First slot of the results is the response node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReportIncorrectDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Description As String, ByVal intLocale As Integer)
            ' Overload that forwards Nothing as userState.
            Me.ReportIncorrectDataAsync(HandShake, UserId, TitleId, Description, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReportIncorrectDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Description As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazily builds the delegate once and reuses it afterwards.
            If (Me.ReportIncorrectDataOperationCompleted Is Nothing) Then
                Me.ReportIncorrectDataOperationCompleted = AddressOf Me.OnReportIncorrectDataOperationCompleted
            End If
            ' Returns before the report is sent; success or failure reaches the caller only
            ' through ReportIncorrectDataCompleted.
            Me.InvokeAsync("ReportIncorrectData", New Object() {HandShake, UserId, TitleId, Description, intLocale}, Me.ReportIncorrectDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for ReportIncorrectDataAsync.
        ''' </summary>
        Private Sub OnReportIncorrectDataOperationCompleted(ByVal arg As Object)
            ' No subscriber on ReportIncorrectDataCompleted means the outcome, including any
            ' error, is discarded.
            If (Not (Me.ReportIncorrectDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards results, error, cancel flag and userState in a
                ' ReportIncorrectDataCompletedEventArgs.
                RaiseEvent ReportIncorrectDataCompleted(Me, New ReportIncorrectDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/ReportException", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReportException(ByVal Description As String) As System.Xml.XmlNode
            ' Sends only a description string, with no HandShake or user identifier in the
            ' request.
            Dim results() As Object = Me.Invoke("ReportException", New Object() {Description})
            ' Returns the response node from the first result slot.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginReportException(ByVal Description As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of ReportException.
            Return Me.BeginInvoke("ReportException", New Object() {Description}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndReportException(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginReportException; a failure in sending the report is thrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking ReportException.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionAsync(ByVal Description As String)
            ' Overload that forwards Nothing as userState.
            Me.ReportExceptionAsync(Description, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionAsync(ByVal Description As String, ByVal userState As Object)
            ' Creates the completion delegate once per proxy instance.
            If (Me.ReportExceptionOperationCompleted Is Nothing) Then
                Me.ReportExceptionOperationCompleted = AddressOf Me.OnReportExceptionOperationCompleted
            End If
            ' Returns at once; an error while sending is delivered in the Completed event's Error
            ' rather than thrown to this caller.
            Me.InvokeAsync("ReportException", New Object() {Description}, Me.ReportExceptionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for ReportExceptionAsync.
        ''' </summary>
        Private Sub OnReportExceptionOperationCompleted(ByVal arg As Object)
            ' With no subscriber on ReportExceptionCompleted, the outcome of the report is not
            ' observed anywhere.
            If (Not (Me.ReportExceptionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw completion data in ReportExceptionCompletedEventArgs for
                ' subscribers.
                RaiseEvent ReportExceptionCompleted(Me, New ReportExceptionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/ReportExceptionExtended", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReportExceptionExtended(ByVal Description As String, ByVal Location As String, ByVal Version As String) As System.Xml.XmlNode
            ' Adds Location and Version strings after Description; the three go out in that order
            ' under their parameter names.
            Dim results() As Object = Me.Invoke("ReportExceptionExtended", New Object() {Description, Location, Version})
            ' Returns the response node from the first result slot.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginReportExceptionExtended(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of ReportExceptionExtended with the same argument order.
            Return Me.BeginInvoke("ReportExceptionExtended", New Object() {Description, Location, Version}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndReportExceptionExtended(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginReportExceptionExtended and rethrows any failure of that request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same first-slot extraction as the blocking call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionExtendedAsync(ByVal Description As String, ByVal Location As String, ByVal Version As String)
            ' Overload that forwards Nothing as userState.
            Me.ReportExceptionExtendedAsync(Description, Location, Version, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionExtendedAsync(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal userState As Object)
            ' Creates the completion delegate once per proxy instance.
            If (Me.ReportExceptionExtendedOperationCompleted Is Nothing) Then
                Me.ReportExceptionExtendedOperationCompleted = AddressOf Me.OnReportExceptionExtendedOperationCompleted
            End If
            ' Starts the report without waiting; the outcome arrives through
            ' ReportExceptionExtendedCompleted.
            Me.InvokeAsync("ReportExceptionExtended", New Object() {Description, Location, Version}, Me.ReportExceptionExtendedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for ReportExceptionExtendedAsync.
        ''' </summary>
        Private Sub OnReportExceptionExtendedOperationCompleted(ByVal arg As Object)
            ' Does nothing when ReportExceptionExtendedCompleted has no subscriber.
            If (Not (Me.ReportExceptionExtendedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data in a ReportExceptionExtendedCompletedEventArgs.
                RaiseEvent ReportExceptionExtendedCompleted(Me, New ReportExceptionExtendedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/ReportExceptionV2", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReportExceptionV2(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal UserName As String) As System.Xml.XmlNode
            ' Extends ReportExceptionExtended with a trailing UserName, giving four strings in the
            ' order Description, Location, Version, UserName.
            Dim results() As Object = Me.Invoke("ReportExceptionV2", New Object() {Description, Location, Version, UserName})
            ' Returns the response node from the first result slot.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginReportExceptionV2(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal UserName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of ReportExceptionV2 with the same four-value order.
            Return Me.BeginInvoke("ReportExceptionV2", New Object() {Description, Location, Version, UserName}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndReportExceptionV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginReportExceptionV2; errors from the request are rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking ReportExceptionV2.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionV2Async(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal UserName As String)
            ' Overload that forwards Nothing as userState.
            Me.ReportExceptionV2Async(Description, Location, Version, UserName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReportExceptionV2Async(ByVal Description As String, ByVal Location As String, ByVal Version As String, ByVal UserName As String, ByVal userState As Object)
            ' Creates the completion delegate once per proxy instance.
            If (Me.ReportExceptionV2OperationCompleted Is Nothing) Then
                Me.ReportExceptionV2OperationCompleted = AddressOf Me.OnReportExceptionV2OperationCompleted
            End If
            ' Returns before the report is sent; results arrive through
            ' ReportExceptionV2Completed.
            Me.InvokeAsync("ReportExceptionV2", New Object() {Description, Location, Version, UserName}, Me.ReportExceptionV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for ReportExceptionV2Async.
        ''' </summary>
        Private Sub OnReportExceptionV2OperationCompleted(ByVal arg As Object)
            ' Skips event creation when ReportExceptionV2Completed has no subscriber.
            If (Not (Me.ReportExceptionV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data in a ReportExceptionV2CompletedEventArgs.
                RaiseEvent ReportExceptionV2Completed(Me, New ReportExceptionV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/IssueUserWarning", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function IssueUserWarning(ByVal HandShake As String, ByVal UserId As String, ByVal HistoryId As String, ByVal Message As String, ByVal ConductPoints As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' ConductPoints is the only Boolean sent by these operations; it is serialized as an
            ' XML boolean value and, like the others, must stay fifth in the array to line up with
            ' its parameter.
            Dim results() As Object = Me.Invoke("IssueUserWarning", New Object() {HandShake, UserId, HistoryId, Message, ConductPoints, intLocale})
            ' Returns the response node from the first result slot.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginIssueUserWarning(ByVal HandShake As String, ByVal UserId As String, ByVal HistoryId As String, ByVal Message As String, ByVal ConductPoints As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of IssueUserWarning with the same six-value order.
            Return Me.BeginInvoke("IssueUserWarning", New Object() {HandShake, UserId, HistoryId, Message, ConductPoints, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndIssueUserWarning(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginIssueUserWarning and rethrows any failure of that request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking IssueUserWarning.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueUserWarningAsync(ByVal HandShake As String, ByVal UserId As String, ByVal HistoryId As String, ByVal Message As String, ByVal ConductPoints As Boolean, ByVal intLocale As Integer)
            ' Overload that forwards Nothing as userState.
            Me.IssueUserWarningAsync(HandShake, UserId, HistoryId, Message, ConductPoints, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueUserWarningAsync(ByVal HandShake As String, ByVal UserId As String, ByVal HistoryId As String, ByVal Message As String, ByVal ConductPoints As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' Creates the completion delegate once per proxy instance.
            If (Me.IssueUserWarningOperationCompleted Is Nothing) Then
                Me.IssueUserWarningOperationCompleted = AddressOf Me.OnIssueUserWarningOperationCompleted
            End If
            ' Returns at once; the service's reply or error comes back through
            ' IssueUserWarningCompleted.
            Me.InvokeAsync("IssueUserWarning", New Object() {HandShake, UserId, HistoryId, Message, ConductPoints, intLocale}, Me.IssueUserWarningOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for IssueUserWarningAsync.
        ''' </summary>
        Private Sub OnIssueUserWarningOperationCompleted(ByVal arg As Object)
            ' Does nothing when IssueUserWarningCompleted has no subscriber.
            If (Not (Me.IssueUserWarningCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data in an IssueUserWarningCompletedEventArgs.
                RaiseEvent IssueUserWarningCompleted(Me, New IssueUserWarningCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmvault.example/WebServiceV3.aspx/OnlineCollection_GetSettings", RequestNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmvault.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_GetSettings(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The underscore in the name is part of the operation name and its SOAP action, so the
            ' string here must keep it exactly.
            Dim results() As Object = Me.Invoke("OnlineCollection_GetSettings", New Object() {HandShake, UserId, Locale})
            ' Returns the settings response as a raw XmlNode from the first result slot.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginOnlineCollection_GetSettings(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of OnlineCollection_GetSettings.
            Return Me.BeginInvoke("OnlineCollection_GetSettings", New Object() {HandShake, UserId, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndOnlineCollection_GetSettings(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs with BeginOnlineCollection_GetSettings and rethrows any failure of that
            ' request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking OnlineCollection_GetSettings.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub OnlineCollection_GetSettingsAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer)
            ' Overload that forwards Nothing as userState.
            Me.OnlineCollection_GetSettingsAsync(HandShake, UserId, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub OnlineCollection_GetSettingsAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the completion delegate once per proxy instance.
            If (Me.OnlineCollection_GetSettingsOperationCompleted Is Nothing) Then
                Me.OnlineCollection_GetSettingsOperationCompleted = AddressOf Me.OnOnlineCollection_GetSettingsOperationCompleted
            End If
            ' Returns before the reply arrives; the settings come back through
            ' OnlineCollection_GetSettingsCompleted.
            Me.InvokeAsync("OnlineCollection_GetSettings", New Object() {HandShake, UserId, Locale}, Me.OnlineCollection_GetSettingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for OnlineCollection_GetSettingsAsync; the doubled On prefix comes
        ''' from the operation name itself starting with Online.
        ''' </summary>
        Private Sub OnOnlineCollection_GetSettingsOperationCompleted(ByVal arg As Object)
            ' Drops the result when OnlineCollection_GetSettingsCompleted has no subscriber.
            If (Not (Me.OnlineCollection_GetSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards results, error, cancel flag and userState in an
                ' OnlineCollection_GetSettingsCompletedEventArgs.
                RaiseEvent OnlineCollection_GetSettingsCompleted(Me, New OnlineCollection_GetSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
