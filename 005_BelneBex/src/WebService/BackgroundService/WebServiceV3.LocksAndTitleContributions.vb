' Wraps SOAP operations of a remote web service for adding a disc-id lookup, locking and unlocking
' titles or title parts, flagging a cover scale as correct, and contributing title XML, all on top
' of SoapHttpClientProtocol. A blocking call goes through Invoke and returns the first result as
' an XmlNode. A Begin/End pair uses the base class's IAsyncResult pattern, and the End call must
' receive the IAsyncResult its Begin call returned. The ...Async overloads go through InvokeAsync,
' and a private handler then raises the matching Completed event. Every request sends an object
' array ordered like the method's parameters, starting with HandShake, UserId and Identifier and
' ending with intLocale.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Delegate handed to InvokeAsync for AddDiscIdLookupAsync; it stays Nothing until the
        ''' first asynchronous call creates it, and every later call reuses the same instance.
        ''' </summary>
        Private AddDiscIdLookupOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for LockTitlePartAsync, created lazily in the same way as the one
        ''' above and shared by all later LockTitlePartAsync calls on this instance.
        ''' </summary>
        Private LockTitlePartOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for LockTitleAsync; it is kept separate from the title-part one so
        ''' each operation raises only its own Completed event.
        ''' </summary>
        Private LockTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for MarkCoverScaleCorrectAsync, assigned on first use.
        ''' </summary>
        Private MarkCoverScaleCorrectOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for UnlockTitlePartAsync, assigned on first use.
        ''' </summary>
        Private UnlockTitlePartOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for UnlockTitleAsync, assigned on first use.
        ''' </summary>
        Private UnlockTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ContributeTitleAsync, assigned on first use.
        ''' </summary>
        Private ContributeTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ContributeTitleVersioningAsync, assigned on first use.
        ''' </summary>
        Private ContributeTitleVersioningOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ContributeTitleVersioningV2Async; each of the three contribute
        ''' variants has its own field, so their events never cross.
        ''' </summary>
        Private ContributeTitleVersioningV2OperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Function BeginAddDiscIdLookup(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal DiscId As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request without blocking. The operation name string selects which SOAP
            ' method description the base class uses to build the message, so it has to match the
            ' operation exactly. The five values go into the body in the order listed here.
            Return Me.BeginInvoke("AddDiscIdLookup", New Object() {HandShake, UserId, Identifier, DiscId, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAddDiscIdLookup(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the call has not finished yet, and it rethrows any failure from
            ' the request on the caller's thread. The array holds the return value at index zero.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType turns a Nothing result into Nothing, but any non-XmlNode value would throw an
            ' InvalidCastException here instead of being returned.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AddDiscIdLookupAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal DiscId As String, ByVal intLocale As Integer)
            ' Convenience overload that passes Nothing as userState, so the caller cannot later
            ' tell this call apart from others by its state object.
            Me.AddDiscIdLookupAsync(HandShake, UserId, Identifier, DiscId, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddDiscIdLookupAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal DiscId As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazy creation means the delegate is built once per proxy instance. Without this
            ' check, a new delegate would be allocated on every call.
            If (Me.AddDiscIdLookupOperationCompleted Is Nothing) Then
                Me.AddDiscIdLookupOperationCompleted = AddressOf Me.OnAddDiscIdLookupOperationCompleted
            End If
            ' InvokeAsync returns at once. The base class keeps userState with the pending call,
            ' which is what CancelAsync(userState) uses to find it. When the call finishes, the
            ' delegate runs through the synchronization context that was current at the start, for
            ' example the UI thread.
            Me.InvokeAsync("AddDiscIdLookup", New Object() {HandShake, UserId, Identifier, DiscId, intLocale}, Me.AddDiscIdLookupOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs from the base class and turns it into the
        ''' operation-specific event arguments.
        ''' </summary>
        Private Sub OnAddDiscIdLookupOperationCompleted(ByVal arg As Object)
            ' AddDiscIdLookupCompletedEvent is the backing field Visual Basic creates for the
            ' AddDiscIdLookupCompleted event. It is Nothing when no handler is subscribed, and
            ' then the result is simply dropped.
            If (Not (Me.AddDiscIdLookupCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs as the state object, so
                ' this cast matches what InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged, so a handler
                ' sees a server or transport failure through Error rather than as a thrown
                ' exception.
                RaiseEvent AddDiscIdLookupCompleted(Me, New AddDiscIdLookupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/LockTitlePart", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LockTitlePart(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Blocking call: the thread waits for the HTTP response. A SOAP fault or network error
            ' comes out of this line as an exception. The Part string is the only extra argument
            ' compared with LockTitle.
            Dim results() As Object = Me.Invoke("LockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale})
            ' For a wrapped, literal response the single return element is deserialized into
            ' results(0). For example, a reply carrying one XML element yields that element as an
            ' XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginLockTitlePart(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same five-value array as LockTitlePart, but returns an IAsyncResult at
            ' once. The callback, if given, runs on a thread-pool thread, not a captured context.
            Return Me.BeginInvoke("LockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLockTitlePart(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' The asyncResult must come from BeginLockTitlePart. An IAsyncResult from another
            ' Begin method would be read against the wrong operation's response.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LockTitlePartAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer)
            ' Delegates to the full overload with a Nothing userState.
            Me.LockTitlePartAsync(HandShake, UserId, Identifier, Part, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LockTitlePartAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Creates the LockTitlePart completion delegate the first time an asynchronous lock of
            ' a part is requested.
            If (Me.LockTitlePartOperationCompleted Is Nothing) Then
                Me.LockTitlePartOperationCompleted = AddressOf Me.OnLockTitlePartOperationCompleted
            End If
            ' Argument order here must stay identical to the synchronous LockTitlePart array,
            ' because both are serialized against the same SOAP method description.
            Me.InvokeAsync("LockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale}, Me.LockTitlePartOperationCompleted, userState)
        End Sub
        
        Private Sub OnLockTitlePartOperationCompleted(ByVal arg As Object)
            ' With no LockTitlePartCompleted handler attached, the completion is ignored, and any
            ' error it carried is never surfaced.
            If (Not (Me.LockTitlePartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event is raised on whatever thread the base class posted to, usually the
                ' thread that called LockTitlePartAsync if it had a synchronization context.
                RaiseEvent LockTitlePartCompleted(Me, New LockTitlePartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/LockTitle", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LockTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Whole-title lock. The request carries four values, so LockTitle("h","u","id",3)
            ' sends {"h","u","id",3}, with no Part element.
            Dim results() As Object = Me.Invoke("LockTitle", New Object() {HandShake, UserId, Identifier, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginLockTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of the whole-title lock with the same four-value array.
            Return Me.BeginInvoke("LockTitle", New Object() {HandShake, UserId, Identifier, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLockTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any error from the LockTitle request here, in the End call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LockTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer)
            ' Forwards to the overload below with Nothing as userState.
            Me.LockTitleAsync(HandShake, UserId, Identifier, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LockTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.LockTitleOperationCompleted Is Nothing) Then
                ' First asynchronous LockTitle call on this instance creates the delegate; later
                ' calls skip this line.
                Me.LockTitleOperationCompleted = AddressOf Me.OnLockTitleOperationCompleted
            End If
            ' The completion arrives through OnLockTitleOperationCompleted, which raises
            ' LockTitleCompleted.
            Me.InvokeAsync("LockTitle", New Object() {HandShake, UserId, Identifier, intLocale}, Me.LockTitleOperationCompleted, userState)
        End Sub
        
        Private Sub OnLockTitleOperationCompleted(ByVal arg As Object)
            ' Skips creating event arguments when nothing listens for LockTitleCompleted.
            If (Not (Me.LockTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results into LockTitleCompletedEventArgs for subscribers.
                RaiseEvent LockTitleCompleted(Me, New LockTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/MarkCoverScaleCorrect", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MarkCoverScaleCorrect(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Correct As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Correct is sent as a Boolean between Identifier and intLocale. Passing False still
            ' sends an explicit value rather than omitting it.
            Dim results() As Object = Me.Invoke("MarkCoverScaleCorrect", New Object() {HandShake, UserId, Identifier, Correct, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginMarkCoverScaleCorrect(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Correct As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of MarkCoverScaleCorrect with the same five-value array, including
            ' the Boolean.
            Return Me.BeginInvoke("MarkCoverScaleCorrect", New Object() {HandShake, UserId, Identifier, Correct, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndMarkCoverScaleCorrect(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Returns the XmlNode reply of a MarkCoverScaleCorrect call started with
            ' BeginMarkCoverScaleCorrect.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MarkCoverScaleCorrectAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Correct As Boolean, ByVal intLocale As Integer)
            ' Delegates with a Nothing userState.
            Me.MarkCoverScaleCorrectAsync(HandShake, UserId, Identifier, Correct, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MarkCoverScaleCorrectAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Correct As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.MarkCoverScaleCorrectOperationCompleted Is Nothing) Then
                ' Creates the MarkCoverScaleCorrect completion delegate on first use.
                Me.MarkCoverScaleCorrectOperationCompleted = AddressOf Me.OnMarkCoverScaleCorrectOperationCompleted
            End If
            ' Completion is routed to OnMarkCoverScaleCorrectOperationCompleted through the
            ' delegate field set just above.
            Me.InvokeAsync("MarkCoverScaleCorrect", New Object() {HandShake, UserId, Identifier, Correct, intLocale}, Me.MarkCoverScaleCorrectOperationCompleted, userState)
        End Sub
        
        Private Sub OnMarkCoverScaleCorrectOperationCompleted(ByVal arg As Object)
            ' Without a MarkCoverScaleCorrectCompleted subscriber, the finished call produces no
            ' notification.
            If (Not (Me.MarkCoverScaleCorrectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the cancellation flag through, so a handler can tell a call stopped by
                ' CancelAsync from one that failed.
                RaiseEvent MarkCoverScaleCorrectCompleted(Me, New MarkCoverScaleCorrectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/UnlockTitlePart", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnlockTitlePart(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Mirror of LockTitlePart: the same five values in the same order, sent to the
            ' UnlockTitlePart operation.
            Dim results() As Object = Me.Invoke("UnlockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginUnlockTitlePart(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of the part unlock.
            Return Me.BeginInvoke("UnlockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUnlockTitlePart(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Ends a BeginUnlockTitlePart call and returns its XmlNode reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UnlockTitlePartAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer)
            ' Forwards with a Nothing userState.
            Me.UnlockTitlePartAsync(HandShake, UserId, Identifier, Part, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UnlockTitlePartAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Part As String, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.UnlockTitlePartOperationCompleted Is Nothing) Then
                ' Creates the UnlockTitlePart delegate once per instance.
                Me.UnlockTitlePartOperationCompleted = AddressOf Me.OnUnlockTitlePartOperationCompleted
            End If
            ' Sends the part unlock without blocking; the result arrives through the
            ' UnlockTitlePartCompleted event.
            Me.InvokeAsync("UnlockTitlePart", New Object() {HandShake, UserId, Identifier, Part, intLocale}, Me.UnlockTitlePartOperationCompleted, userState)
        End Sub
        
        Private Sub OnUnlockTitlePartOperationCompleted(ByVal arg As Object)
            ' Checks the event backing field so that no arguments are built when nobody listens.
            If (Not (Me.UnlockTitlePartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises UnlockTitlePartCompleted with the results of this call only.
                RaiseEvent UnlockTitlePartCompleted(Me, New UnlockTitlePartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/UnlockTitle", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnlockTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Mirror of LockTitle, with the same four values, sent to the UnlockTitle operation.
            Dim results() As Object = Me.Invoke("UnlockTitle", New Object() {HandShake, UserId, Identifier, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginUnlockTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of the whole-title unlock.
            Return Me.BeginInvoke("UnlockTitle", New Object() {HandShake, UserId, Identifier, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUnlockTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for and returns the UnlockTitle reply, rethrowing any error it carried.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UnlockTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer)
            ' Forwards with a Nothing userState.
            Me.UnlockTitleAsync(HandShake, UserId, Identifier, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UnlockTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.UnlockTitleOperationCompleted Is Nothing) Then
                ' Creates the UnlockTitle completion delegate on first use.
                Me.UnlockTitleOperationCompleted = AddressOf Me.OnUnlockTitleOperationCompleted
            End If
            ' Non-blocking unlock; completion goes to OnUnlockTitleOperationCompleted.
            Me.InvokeAsync("UnlockTitle", New Object() {HandShake, UserId, Identifier, intLocale}, Me.UnlockTitleOperationCompleted, userState)
        End Sub
        
        Private Sub OnUnlockTitleOperationCompleted(ByVal arg As Object)
            ' Completion is discarded when no UnlockTitleCompleted handler is attached.
            If (Not (Me.UnlockTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises UnlockTitleCompleted with the results, error, cancel flag and user state
                ' of this call.
                RaiseEvent UnlockTitleCompleted(Me, New UnlockTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/ContributeTitle", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Seven values are sent: after Identifier come Barcode, Country and XmlFile, then
            ' intLocale. XmlFile travels as a plain string element, so the serializer escapes any
            ' markup in it rather than embedding it as XML.
            Dim results() As Object = Me.Invoke("ContributeTitle", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginContributeTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the same seven-value array as ContributeTitle.
            Return Me.BeginInvoke("ContributeTitle", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndContributeTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index zero is the only result read; the XmlNode reply of the contribution is
            ' returned as is.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intLocale As Integer)
            ' Forwards with a Nothing userState.
            Me.ContributeTitleAsync(HandShake, UserId, Identifier, Barcode, Country, XmlFile, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeTitleOperationCompleted Is Nothing) Then
                ' Creates the ContributeTitle completion delegate the first time.
                Me.ContributeTitleOperationCompleted = AddressOf Me.OnContributeTitleOperationCompleted
            End If
            ' The array order must match ContributeTitle's parameter order, or values would land
            ' in the wrong request elements.
            Me.InvokeAsync("ContributeTitle", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intLocale}, Me.ContributeTitleOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeTitleOperationCompleted(ByVal arg As Object)
            ' No handler means the ContributeTitle result and any error are dropped.
            If (Not (Me.ContributeTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ContributeTitleCompleted carrying this call's outcome.
                RaiseEvent ContributeTitleCompleted(Me, New ContributeTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/ContributeTitleVersioning", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeTitleVersioning(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Like ContributeTitle, but with intVersion inserted before intLocale, giving eight
            ' values. The position of intVersion is fixed by the method description, so it cannot
            ' be reordered here.
            Dim results() As Object = Me.Invoke("ContributeTitleVersioning", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginContributeTitleVersioning(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the eight-value array.
            Return Me.BeginInvoke("ContributeTitleVersioning", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndContributeTitleVersioning(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the XmlNode reply of a versioned contribution.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleVersioningAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal intLocale As Integer)
            ' Forwards with a Nothing userState.
            Me.ContributeTitleVersioningAsync(HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleVersioningAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeTitleVersioningOperationCompleted Is Nothing) Then
                ' Creates the ContributeTitleVersioning delegate on first use.
                Me.ContributeTitleVersioningOperationCompleted = AddressOf Me.OnContributeTitleVersioningOperationCompleted
            End If
            ' Non-blocking versioned contribution; the result comes back through
            ' ContributeTitleVersioningCompleted.
            Me.InvokeAsync("ContributeTitleVersioning", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, intLocale}, Me.ContributeTitleVersioningOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeTitleVersioningOperationCompleted(ByVal arg As Object)
            ' Skips the event when nothing is subscribed.
            If (Not (Me.ContributeTitleVersioningCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses ContributeTitleVersioningCompletedEventArgs, distinct from the plain
                ' ContributeTitle arguments.
                RaiseEvent ContributeTitleVersioningCompleted(Me, New ContributeTitleVersioningCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://soap.example/WebServiceV3.aspx/ContributeTitleVersioningV2", RequestNamespace:="https://soap.example/WebServiceV3.aspx", ResponseNamespace:="https://soap.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeTitleVersioningV2(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Nine values are sent: bolRollback sits between intVersion and intLocale. For
            ' example, a call with intVersion 2 and bolRollback True sends {..., XmlFile, 2, True,
            ' intLocale}.
            Dim results() As Object = Me.Invoke("ContributeTitleVersioningV2", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginContributeTitleVersioningV2(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the same nine-value array.
            Return Me.BeginInvoke("ContributeTitleVersioningV2", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndContributeTitleVersioningV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the XmlNode reply of a ContributeTitleVersioningV2 call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleVersioningV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal intLocale As Integer)
            ' Forwards with a Nothing userState.
            Me.ContributeTitleVersioningV2Async(HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ContributeTitleVersioningV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeTitleVersioningV2OperationCompleted Is Nothing) Then
                ' Creates the V2 completion delegate on first use.
                Me.ContributeTitleVersioningV2OperationCompleted = AddressOf Me.OnContributeTitleVersioningV2OperationCompleted
            End If
            ' Non-blocking V2 contribution; completion is routed to
            ' OnContributeTitleVersioningV2OperationCompleted.
            Me.InvokeAsync("ContributeTitleVersioningV2", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, intLocale}, Me.ContributeTitleVersioningV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeTitleVersioningV2OperationCompleted(ByVal arg As Object)
            ' The V2 result is dropped when no ContributeTitleVersioningV2Completed handler
            ' exists.
            If (Not (Me.ContributeTitleVersioningV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ContributeTitleVersioningV2Completed with this call's results, error,
                ' cancel flag and user state.
                RaiseEvent ContributeTitleVersioningV2Completed(Me, New ContributeTitleVersioningV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
