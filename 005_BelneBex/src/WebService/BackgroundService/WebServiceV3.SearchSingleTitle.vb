' Client calls to a remote SOAP service that searches titles, either over a date period or for one
' title with optional type, adult-content flag and strict-match variants, with every answer
' returned as a raw XmlNode. Each remote operation is reached in up to three ways: a blocking call
' through Invoke, a Begin/End pair on the IAsyncResult pattern, and Async overloads that end in a
' Completed event. On the Async path a per-operation SendOrPostCallback field is filled on first
' use and handed to InvokeAsync. When the call finishes, that callback wraps the
' InvokeCompletedEventArgs in an operation-specific args type and raises the event. The operation
' name string and the order of values in each argument array must match that operation's SOAP
' method declaration, because the base class serializes the values by position against it.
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
        ''' Completion callback for SearchTitleByPeriodV2Async. It stays Nothing until the first
        ''' such call creates it, and that one delegate is then reused for every later call on this
        ''' instance.
        ''' </summary>
        Private SearchTitleByPeriodV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the delegate InvokeAsync calls when a SearchTitleByPeriodV3 request finishes. Each
        ''' operation has its own field so that the matching typed event is raised.
        ''' </summary>
        Private SearchTitleByPeriodV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled lazily by SearchSingleTitleAsync and points at
        ''' OnSearchSingleTitleOperationCompleted.
        ''' </summary>
        Private SearchSingleTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy pattern for the SearchSingleTitleV2 operation, the variant that also sends
        ''' IncludeAdult.
        ''' </summary>
        Private SearchSingleTitleV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for the strict variant of the single-title search. It is kept apart from the
        ''' non-strict field because the two raise different events.
        ''' </summary>
        Private SearchSingleTitleStrictOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created callback for SearchSingleTitleStrictV2Async.
        ''' </summary>
        Private SearchSingleTitleStrictV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback used by SearchSingleTitleWithTypeAsync. Sharing it with another operation would
        ''' raise the wrong Completed event.
        ''' </summary>
        Private SearchSingleTitleWithTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created callback for the typed, IncludeAdult-aware search.
        ''' </summary>
        Private SearchSingleTitleWithTypeV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for the strict typed search. Like the others, it is only assigned inside its
        ''' own Async overload.
        ''' </summary>
        Private SearchSingleTitleWithTypeStrictOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Function BeginSearchTitleByPeriodV2(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request without blocking and returns the IAsyncResult that must later go
            ' to EndSearchTitleByPeriodV2. The callback runs when the response arrives, and
            ' asyncState comes back unchanged through IAsyncResult.AsyncState.
            Return Me.BeginInvoke("SearchTitleByPeriodV2", New Object() {HandShake, Country, Type, DateFrom, DateTo, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleByPeriodV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the request is still running. Any SOAP fault or transport error
            ' is thrown here rather than from the Begin call. The asyncResult must be the one
            ' returned by BeginSearchTitleByPeriodV2 on this same instance.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 of the results array is the operation's return value. An absent result
            ' element yields Nothing, so callers must test the node before using it.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodV2Async(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer)
            ' Passes Nothing as userState. A Completed handler therefore cannot tell this call
            ' apart from other concurrent ones by UserState.
            Me.SearchTitleByPeriodV2Async(HandShake, Country, Type, DateFrom, DateTo, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodV2Async(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the callback only once per instance, so repeated calls do not allocate a new
            ' delegate each time.
            If (Me.SearchTitleByPeriodV2OperationCompleted Is Nothing) Then
                Me.SearchTitleByPeriodV2OperationCompleted = AddressOf Me.OnSearchTitleByPeriodV2OperationCompleted
            End If
            ' InvokeAsync returns at once. When the request ends, the callback is posted through
            ' the synchronization context captured at this call, so in a UI application the
            ' Completed event runs on the calling thread.
            Me.InvokeAsync("SearchTitleByPeriodV2", New Object() {HandShake, Country, Type, DateFrom, DateTo, Locale}, Me.SearchTitleByPeriodV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs typed as Object, because
        ''' SendOrPostCallback takes Object, and re-raises it as the operation's own Completed
        ''' event.
        ''' </summary>
        Private Sub OnSearchTitleByPeriodV2OperationCompleted(ByVal arg As Object)
            ' SearchTitleByPeriodV2CompletedEvent is the backing field Visual Basic creates for
            ' the event. When no handler is attached, building the args is skipped and the
            ' finished call's result is simply dropped.
            If (Not (Me.SearchTitleByPeriodV2CompletedEvent) Is Nothing) Then
                ' The cast depends on InvokeAsync always passing InvokeCompletedEventArgs to this
                ' callback. Reusing the method for another caller with a different argument type
                ' would throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed as they are, so a failed or cancelled
                ' call still raises the event. Handlers must check Error and Cancelled before
                ' reading the result.
                RaiseEvent SearchTitleByPeriodV2Completed(Me, New SearchTitleByPeriodV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleByPeriodV3", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleByPeriodV3(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Blocks the calling thread until the response arrives or the inherited Timeout
            ' expires. The seven values go out in exactly this order, with IncludeAdult placed
            ' between DateTo and Locale as in the signature.
            Dim results() As Object = Me.Invoke("SearchTitleByPeriodV3", New Object() {HandShake, Country, Type, DateFrom, DateTo, IncludeAdult, Locale})
            ' The XmlNode is the raw content of the result element. Nothing here maps it to typed
            ' objects, so callers parse it themselves.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleByPeriodV3(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Unlike the Async overloads, this path captures no synchronization context. The
            ' callback runs on whichever thread completes the request, and a UI caller must
            ' marshal back itself.
            Return Me.BeginInvoke("SearchTitleByPeriodV3", New Object() {HandShake, Country, Type, DateFrom, DateTo, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleByPeriodV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks if the request started by BeginSearchTitleByPeriodV3 has not finished. A
            ' server fault surfaces as an exception from this line.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodV3Async(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards with a Nothing user state, so the event args' UserState will be Nothing.
            Me.SearchTitleByPeriodV3Async(HandShake, Country, Type, DateFrom, DateTo, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodV3Async(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The check and assignment are not locked. Two threads racing here may each assign a
            ' delegate, and both delegates target the same handler method.
            If (Me.SearchTitleByPeriodV3OperationCompleted Is Nothing) Then
                Me.SearchTitleByPeriodV3OperationCompleted = AddressOf Me.OnSearchTitleByPeriodV3OperationCompleted
            End If
            ' This array must stay in step with the SearchTitleByPeriodV3 declaration. Adding or
            ' reordering a parameter there without updating this list sends values under the wrong
            ' element names.
            Me.InvokeAsync("SearchTitleByPeriodV3", New Object() {HandShake, Country, Type, DateFrom, DateTo, IncludeAdult, Locale}, Me.SearchTitleByPeriodV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchTitleByPeriodV3OperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the completed request's result is dropped and no error
            ' is reported anywhere.
            If (Not (Me.SearchTitleByPeriodV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array goes to the typed args, so the result it exposes comes
                ' from Results(0), just as in the blocking call.
                RaiseEvent SearchTitleByPeriodV3Completed(Me, New SearchTitleByPeriodV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitle", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitle(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The attribute above sends the request as document/literal with a wrapped body, so
            ' each parameter name (HandShake, Title, Country, Locale) becomes an XML element name
            ' on the wire. Renaming a parameter changes the message the server receives.
            Dim results() As Object = Me.Invoke("SearchSingleTitle", New Object() {HandShake, Title, Country, Locale})
            ' No check is made on Title, Country or Locale before sending. Whatever the server
            ' returns, including no result, is passed straight back.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitle(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The four values here must match SearchSingleTitle in count and order. asyncState is
            ' only carried back to the caller and is never sent.
            Return Me.BeginInvoke("SearchSingleTitle", New Object() {HandShake, Title, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Any exception raised while the request ran is thrown from EndInvoke, not from
            ' BeginSearchSingleTitle.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same convention as the blocking call: element 0 holds the return value and may be
            ' Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer)
            ' Shorthand overload. Callers that run several single-title searches at once should
            ' use the userState overload so their handler can tell the results apart.
            Me.SearchSingleTitleAsync(HandShake, Title, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy creation of the callback that turns the base class's completion into the
            ' SearchSingleTitleCompleted event.
            If (Me.SearchSingleTitleOperationCompleted Is Nothing) Then
                Me.SearchSingleTitleOperationCompleted = AddressOf Me.OnSearchSingleTitleOperationCompleted
            End If
            ' Returns at once. The outcome, including any error, only reaches the caller through
            ' the SearchSingleTitleCompleted event.
            Me.InvokeAsync("SearchSingleTitle", New Object() {HandShake, Title, Country, Locale}, Me.SearchSingleTitleOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleOperationCompleted(ByVal arg As Object)
            ' The event backing field is read once here. A handler removed after this check still
            ' receives this one notification.
            If (Not (Me.SearchSingleTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is handed over unopened, so a failed call does not throw here. The error
                ' is only seen by reading Error in the handler.
                RaiseEvent SearchSingleTitleCompleted(Me, New SearchSingleTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same as SearchSingleTitle plus IncludeAdult. The Boolean sits between Country and
            ' Locale, and that position must match the declaration.
            Dim results() As Object = Me.Invoke("SearchSingleTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts SearchSingleTitleV2 without blocking. Pair every call with
            ' EndSearchSingleTitleV2 to obtain the node or the failure.
            Return Me.BeginInvoke("SearchSingleTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the SearchSingleTitleV2 request tied to asyncResult and rethrows its
            ' failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Delegates to the full overload with Nothing as userState.
            Me.SearchSingleTitleV2Async(HandShake, Title, Country, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is built on first use and kept in SearchSingleTitleV2OperationCompleted
            ' for later calls.
            If (Me.SearchSingleTitleV2OperationCompleted Is Nothing) Then
                Me.SearchSingleTitleV2OperationCompleted = AddressOf Me.OnSearchSingleTitleV2OperationCompleted
            End If
            ' The five values go out in declaration order. IncludeAdult travels as an XML Boolean
            ' in its own element.
            Me.InvokeAsync("SearchSingleTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, Me.SearchSingleTitleV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleV2OperationCompleted(ByVal arg As Object)
            ' Skips raising the event when nobody listens, which also avoids allocating the args.
            If (Not (Me.SearchSingleTitleV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises SearchSingleTitleV2Completed on the context captured when
                ' SearchSingleTitleV2Async was called.
                RaiseEvent SearchSingleTitleV2Completed(Me, New SearchSingleTitleV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleStrict", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleStrict(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' On the client side, the only difference from SearchSingleTitle is the operation name
            ' and SOAP action. The parameters and their order are the same.
            Dim results() As Object = Me.Invoke("SearchSingleTitleStrict", New Object() {HandShake, Title, Country, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleStrict(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async start of the strict search. The operation name string must be
            ' SearchSingleTitleStrict, or the non-strict operation's settings would be used.
            Return Me.BeginInvoke("SearchSingleTitleStrict", New Object() {HandShake, Title, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleStrict(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Completes the strict search and rethrows any error recorded during the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleStrictAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer)
            ' Forwards with no user state.
            Me.SearchSingleTitleStrictAsync(HandShake, Title, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleStrictAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Builds the strict-search callback on first use only.
            If (Me.SearchSingleTitleStrictOperationCompleted Is Nothing) Then
                Me.SearchSingleTitleStrictOperationCompleted = AddressOf Me.OnSearchSingleTitleStrictOperationCompleted
            End If
            ' InvokeAsync uses the operation name to find the SOAP settings. Copying this line for
            ' a new operation without changing the string would call the wrong remote method.
            Me.InvokeAsync("SearchSingleTitleStrict", New Object() {HandShake, Title, Country, Locale}, Me.SearchSingleTitleStrictOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleStrictOperationCompleted(ByVal arg As Object)
            ' Raises nothing if no handler is attached to SearchSingleTitleStrictCompleted.
            If (Not (Me.SearchSingleTitleStrictCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args carry the raw Results array. Reading its result is only meaningful when
                ' Error is Nothing and Cancelled is False.
                RaiseEvent SearchSingleTitleStrictCompleted(Me, New SearchSingleTitleStrictCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleStrictV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleStrictV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Strict search with IncludeAdult. The argument order matches SearchSingleTitleV2, so
            ' the two operations differ on the client only in the name used.
            Dim results() As Object = Me.Invoke("SearchSingleTitleStrictV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleStrictV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts SearchSingleTitleStrictV2 in the background. asyncState is never sent to the
            ' server.
            Return Me.BeginInvoke("SearchSingleTitleStrictV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleStrictV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the strict V2 request finishes, then returns element 0 or throws the
            ' recorded failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleStrictV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards to the userState overload with Nothing.
            Me.SearchSingleTitleStrictV2Async(HandShake, Title, Country, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleStrictV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The callback is created once and shared by all SearchSingleTitleStrictV2Async calls
            ' on this instance.
            If (Me.SearchSingleTitleStrictV2OperationCompleted Is Nothing) Then
                Me.SearchSingleTitleStrictV2OperationCompleted = AddressOf Me.OnSearchSingleTitleStrictV2OperationCompleted
            End If
            ' All five values are packed in declaration order before the request is queued.
            Me.InvokeAsync("SearchSingleTitleStrictV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, Me.SearchSingleTitleStrictV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleStrictV2OperationCompleted(ByVal arg As Object)
            ' The event is raised only when at least one handler is attached.
            If (Not (Me.SearchSingleTitleStrictV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SearchSingleTitleStrictV2CompletedEventArgs gets the same four pieces of state
                ' as every other completion in this class.
                RaiseEvent SearchSingleTitleStrictV2Completed(Me, New SearchSingleTitleStrictV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleWithType", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleWithType(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Adds Type between Country and Locale. With the wrapped style, Type is sent as its
            ' own element named Type, so its position in this array matters.
            Dim results() As Object = Me.Invoke("SearchSingleTitleWithType", New Object() {HandShake, Title, Country, Type, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleWithType(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begins the typed search. The IAsyncResult returned must be passed to
            ' EndSearchSingleTitleWithType on this instance.
            Return Me.BeginInvoke("SearchSingleTitleWithType", New Object() {HandShake, Title, Country, Type, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleWithType(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure from the typed search and otherwise returns element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer)
            ' Forwards with Nothing as userState.
            Me.SearchSingleTitleWithTypeAsync(HandShake, Title, Country, Type, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal userState As Object)
            ' First call creates the callback, and later calls reuse it.
            If (Me.SearchSingleTitleWithTypeOperationCompleted Is Nothing) Then
                Me.SearchSingleTitleWithTypeOperationCompleted = AddressOf Me.OnSearchSingleTitleWithTypeOperationCompleted
            End If
            ' Five values in declaration order, with Type fourth, just as in the blocking call.
            Me.InvokeAsync("SearchSingleTitleWithType", New Object() {HandShake, Title, Country, Type, Locale}, Me.SearchSingleTitleWithTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleWithTypeOperationCompleted(ByVal arg As Object)
            ' Reads the backing field of SearchSingleTitleWithTypeCompleted to see whether anyone
            ' listens.
            If (Not (Me.SearchSingleTitleWithTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data in SearchSingleTitleWithTypeCompletedEventArgs without
                ' inspecting Error first.
                RaiseEvent SearchSingleTitleWithTypeCompleted(Me, New SearchSingleTitleWithTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleWithTypeV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleWithTypeV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Order here is Title, Country, Type, IncludeAdult, Locale. This differs from
            ' SearchTitleByPeriodV3, where IncludeAdult follows the dates, so arrays must not be
            ' copied between operations unchanged.
            Dim results() As Object = Me.Invoke("SearchSingleTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleWithTypeV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Background start of the typed search with the adult flag. It sends the same six
            ' values in the same order as the blocking call.
            Return Me.BeginInvoke("SearchSingleTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleWithTypeV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the typed V2 request and returns its node or throws its failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Shorthand overload that supplies Nothing as userState.
            Me.SearchSingleTitleWithTypeV2Async(HandShake, Title, Country, Type, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazily stores the delegate for OnSearchSingleTitleWithTypeV2OperationCompleted.
            If (Me.SearchSingleTitleWithTypeV2OperationCompleted Is Nothing) Then
                Me.SearchSingleTitleWithTypeV2OperationCompleted = AddressOf Me.OnSearchSingleTitleWithTypeV2OperationCompleted
            End If
            ' InvokeAsync queues the six values and returns at once. The answer only reaches the
            ' caller through SearchSingleTitleWithTypeV2Completed.
            Me.InvokeAsync("SearchSingleTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, Me.SearchSingleTitleWithTypeV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleWithTypeV2OperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the completed typed V2 result is discarded.
            If (Not (Me.SearchSingleTitleWithTypeV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed args from the base completion so handlers get Results, Error,
                ' Cancelled and UserState together.
                RaiseEvent SearchSingleTitleWithTypeV2Completed(Me, New SearchSingleTitleWithTypeV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchSingleTitleWithTypeStrict", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleWithTypeStrict(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same five values as SearchSingleTitleWithType. Only the operation name and SOAP
            ' action select the strict form.
            Dim results() As Object = Me.Invoke("SearchSingleTitleWithTypeStrict", New Object() {HandShake, Title, Country, Type, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleWithTypeStrict(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begins the strict typed search. The operation name string here must match the
            ' attribute-bearing method above.
            Return Me.BeginInvoke("SearchSingleTitleWithTypeStrict", New Object() {HandShake, Title, Country, Type, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleWithTypeStrict(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks if the strict typed request is still running, then returns element 0 or
            ' throws.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeStrictAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer)
            ' Forwards with no user state, so concurrent calls cannot be told apart in the
            ' handler.
            Me.SearchSingleTitleWithTypeStrictAsync(HandShake, Title, Country, Type, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeStrictAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The last lazily cached callback in the class. It follows the same unlocked
            ' check-then-assign pattern as the rest.
            If (Me.SearchSingleTitleWithTypeStrictOperationCompleted Is Nothing) Then
                Me.SearchSingleTitleWithTypeStrictOperationCompleted = AddressOf Me.OnSearchSingleTitleWithTypeStrictOperationCompleted
            End If
            ' Queues the strict typed search with the values in declaration order.
            Me.InvokeAsync("SearchSingleTitleWithTypeStrict", New Object() {HandShake, Title, Country, Type, Locale}, Me.SearchSingleTitleWithTypeStrictOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchSingleTitleWithTypeStrictOperationCompleted(ByVal arg As Object)
            ' Does nothing when SearchSingleTitleWithTypeStrictCompleted has no handler.
            If (Not (Me.SearchSingleTitleWithTypeStrictCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the strict typed event with the raw completion state. Handlers must check
                ' Error and Cancelled before reading the result.
                RaiseEvent SearchSingleTitleWithTypeStrictCompleted(Me, New SearchSingleTitleWithTypeStrictCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
