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
        ''' Completion delegate for the event-based Update call. It stays Nothing until the first
        ''' OnlineCollection_UpdateAsync call, which creates it once and reuses it for every later
        ''' call. The fields below follow the same rule, one per operation.
        ''' </summary>
        Private OnlineCollection_UpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the Syncronize completion delegate. The first OnlineCollection_SyncronizeAsync
        ''' call sets it to OnOnlineCollection_SyncronizeOperationCompleted, and every later
        ''' Syncronize call on this instance reuses it.
        ''' </summary>
        Private OnlineCollection_SyncronizeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the GetTitles completion delegate. OnlineCollection_GetTitlesAsync fills it on
        ''' first use, and it then stays set for the life of the proxy instance.
        ''' </summary>
        Private OnlineCollection_GetTitlesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the UploadTitles completion delegate. The first OnlineCollection_UploadTitlesAsync
        ''' call binds it to OnOnlineCollection_UploadTitlesOperationCompleted.
        ''' </summary>
        Private OnlineCollection_UploadTitlesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the Configure completion delegate. OnlineCollection_ConfigureAsync binds it lazily
        ''' to OnOnlineCollection_ConfigureOperationCompleted.
        ''' </summary>
        Private OnlineCollection_ConfigureOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the RemoveTitle completion delegate. The first OnlineCollection_RemoveTitleAsync
        ''' call binds it to OnOnlineCollection_RemoveTitleOperationCompleted.
        ''' </summary>
        Private OnlineCollection_RemoveTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ChangeTitle and AddTitle take identical arguments but keep separate delegate fields.
        ''' Their completions therefore reach separate handlers and are raised through separate
        ''' events.
        ''' </summary>
        Private OnlineCollection_ChangeTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the AddTitle completion delegate. The first OnlineCollection_AddTitleAsync call
        ''' binds it to OnOnlineCollection_AddTitleOperationCompleted.
        ''' </summary>
        Private OnlineCollection_AddTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the RequestLicense completion delegate. RequestLicenseAsync binds it to
        ''' OnRequestLicenseOperationCompleted on first use.
        ''' </summary>
        Private RequestLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Invoke finds this attribute by reflecting on the method named in the string it is given.
        ''' The SOAPAction URI and both namespaces here must match the service exactly. With Wrapped
        ''' literal style, each parameter is sent as a child element named after the parameter.
        ''' Renaming a parameter therefore changes the request XML even though every caller still
        ''' compiles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_Update", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_Update(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The name string must equal this method's name, or Invoke cannot find the SOAP
            ' mapping above. The array must list the arguments in the same order as the method's
            ' parameters, because the serializer pairs them by position. A SOAP fault from the
            ' server surfaces here as a SoapException, and a transport failure as a WebException.
            Dim results() As Object = Me.Invoke("OnlineCollection_Update", New Object() {HandShake, UserId, XMLFile, Locale})
            ' The response carries one return element, which Invoke places in results(0). It comes
            ' back as a raw XmlNode, so the caller must read the service's XML itself.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts Update in the Begin/End pattern and returns without waiting. The callback, if one
        ''' is given, runs when the call finishes. asyncState is not sent and comes back as the
        ''' AsyncState of the returned IAsyncResult.
        ''' </summary>
        Public Function BeginOnlineCollection_Update(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here must be passed to EndOnlineCollection_Update on this
            ' same instance. Errors from the call are not raised here but when End is called.
            Return Me.BeginInvoke("OnlineCollection_Update", New Object() {HandShake, UserId, XMLFile, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the call started by BeginOnlineCollection_Update and yields the same XmlNode
        ''' that the blocking OnlineCollection_Update would have returned.
        ''' </summary>
        Public Function EndOnlineCollection_Update(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the call finishes if it has not yet. Any fault or transport error from
            ' the call is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType on an Object gives Nothing when results(0) is Nothing and throws
            ' InvalidCastException for any type that is not an XmlNode. Callers of every operation
            ' here should allow for a Nothing node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Use this overload when the completion handler never needs to tell concurrent Update
        ''' calls apart.
        ''' </summary>
        Public Overloads Sub OnlineCollection_UpdateAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer)
            ' Passing Nothing as userState leaves the call with no state object that could single
            ' it out later.
            Me.OnlineCollection_UpdateAsync(HandShake, UserId, XMLFile, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' A userState other than Nothing must be unique among the calls still pending on this
        ''' instance. Reusing one before its call completes throws.
        ''' </summary>
        Public Overloads Sub OnlineCollection_UpdateAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Created lazily so that repeated calls share one delegate instead of allocating a new
            ' one each time.
            If (Me.OnlineCollection_UpdateOperationCompleted Is Nothing) Then
                ' AddressOf Me ties the delegate to this instance, so the completion event is
                ' raised on the same proxy that started the call.
                Me.OnlineCollection_UpdateOperationCompleted = AddressOf Me.OnOnlineCollection_UpdateOperationCompleted
            End If
            ' InvokeAsync returns at once. The completion delegate is posted to the
            ' SynchronizationContext current at this call. In a service with no such context, it
            ' runs on a thread-pool thread.
            Me.InvokeAsync("OnlineCollection_Update", New Object() {HandShake, UserId, XMLFile, Locale}, Me.OnlineCollection_UpdateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each event-based call when it ends, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Private Sub OnOnlineCollection_UpdateOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the result and any error are dropped without notice. The
            ' request has still been sent and acted on by the server.
            If (Not (Me.OnlineCollection_UpdateCompletedEvent) Is Nothing) Then
                ' The argument is always the InvokeCompletedEventArgs built by the base class for
                ' the call started in OnlineCollection_UpdateAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed on, not thrown, so handlers must check them
                ' before trusting the results.
                RaiseEvent OnlineCollection_UpdateCompleted(Me, New OnlineCollection_UpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the same binding settings as Update. Only the last segment of the action URI
        ''' changes, and a typo there would reach the server as a different SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_Syncronize", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OnlineCollection_Syncronize(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same wire rules as OnlineCollection_Update. The operation name keeps the spelling
            ' Syncronize, and it must match the service's spelling or the SOAP mapping is not
            ' found.
            Dim results() As Object = Me.Invoke("OnlineCollection_Syncronize", New Object() {HandShake, UserId, XMLFile, Locale})
            ' Hands back the reply element as an XmlNode, or Nothing when the response carried no
            ' value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of Syncronize. The first four values go on the wire in the blocking call's
        ''' order. callback and asyncState stay on the client.
        ''' </summary>
        Public Function BeginOnlineCollection_Syncronize(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same name string and array order as OnlineCollection_Syncronize. If the two
            ' drift apart, the Begin and blocking forms would send different requests.
            Return Me.BeginInvoke("OnlineCollection_Syncronize", New Object() {HandShake, UserId, XMLFile, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult that BeginOnlineCollection_Syncronize returned on this
        ''' same instance. Faults and transport errors from the call are rethrown here.
        ''' </summary>
        Public Function EndOnlineCollection_Syncronize(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the synchronize call completes if it has not already done so.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so this call carries no state object for its completion
        ''' handler to match.
        ''' </summary>
        Public Overloads Sub OnlineCollection_SyncronizeAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer)
            Me.OnlineCollection_SyncronizeAsync(HandShake, UserId, XMLFile, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' A userState other than Nothing must be unique among the calls still pending on this
        ''' instance, as with Update.
        ''' </summary>
        Public Overloads Sub OnlineCollection_SyncronizeAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Only the first event-based Syncronize call takes this branch. Later calls reuse the
            ' stored delegate.
            If (Me.OnlineCollection_SyncronizeOperationCompleted Is Nothing) Then
                Me.OnlineCollection_SyncronizeOperationCompleted = AddressOf Me.OnOnlineCollection_SyncronizeOperationCompleted
            End If
            ' Returns at once. The outcome arrives later through the
            ' OnlineCollection_SyncronizeCompleted event, raised from the handler below.
            Me.InvokeAsync("OnlineCollection_Syncronize", New Object() {HandShake, UserId, XMLFile, Locale}, Me.OnlineCollection_SyncronizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each event-based Syncronize call when it ends, whether it succeeded,
        ''' failed or was cancelled.
        ''' </summary>
        Private Sub OnOnlineCollection_SyncronizeOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, a failed synchronize goes unreported.
            If (Not (Me.OnlineCollection_SyncronizeCompletedEvent) Is Nothing) Then
                ' The base class passes the InvokeCompletedEventArgs for this call as a plain
                ' Object, so it is cast back here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results holds the deserialized reply array. Error and Cancelled are passed on
                ' unchanged, so a handler that reads the result without checking them may meet a
                ' failed call.
                RaiseEvent OnlineCollection_SyncronizeCompleted(Me, New OnlineCollection_SyncronizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetTitles sends no XMLFile. The wrapped request holds only HandShake, UserId and Locale
        ''' elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_GetTitles", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_GetTitles(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The three values must stay in parameter order. Locale is an Integer and is written
            ' as decimal text in its element.
            Dim results() As Object = Me.Invoke("OnlineCollection_GetTitles", New Object() {HandShake, UserId, Locale})
            ' Returns the title data as a raw XmlNode, so the caller must parse the service's XML
            ' itself.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of GetTitles. Only HandShake, UserId and Locale are sent, and callback runs
        ''' when the call completes.
        ''' </summary>
        Public Function BeginOnlineCollection_GetTitles(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OnlineCollection_GetTitles", New Object() {HandShake, UserId, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a GetTitles call begun on this instance. Faults and transport errors from the
        ''' call are thrown here, not by Begin.
        ''' </summary>
        Public Function EndOnlineCollection_GetTitles(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the GetTitles reply has arrived.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState. Handlers then cannot tell overlapping GetTitles calls
        ''' apart by state.
        ''' </summary>
        Public Overloads Sub OnlineCollection_GetTitlesAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer)
            Me.OnlineCollection_GetTitlesAsync(HandShake, UserId, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based GetTitles. A userState other than Nothing must be unique among this
        ''' instance's pending calls.
        ''' </summary>
        Public Overloads Sub OnlineCollection_GetTitlesAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created once per instance and reused by every later GetTitles call.
            If (Me.OnlineCollection_GetTitlesOperationCompleted Is Nothing) Then
                Me.OnlineCollection_GetTitlesOperationCompleted = AddressOf Me.OnOnlineCollection_GetTitlesOperationCompleted
            End If
            ' Uses the same three-element array as the blocking and Begin forms. The reply arrives
            ' through OnlineCollection_GetTitlesCompleted.
            Me.InvokeAsync("OnlineCollection_GetTitles", New Object() {HandShake, UserId, Locale}, Me.OnlineCollection_GetTitlesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based GetTitles calls. It runs once per call, whatever the
        ''' outcome.
        ''' </summary>
        Private Sub OnOnlineCollection_GetTitlesOperationCompleted(ByVal arg As Object)
            ' Tests the event's backing field for subscribers. With none attached, the reply and
            ' any error are discarded.
            If (Not (Me.OnlineCollection_GetTitlesCompletedEvent) Is Nothing) Then
                ' The cast expects the InvokeCompletedEventArgs created by the base class for this
                ' GetTitles call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args carry Results, Error, Cancelled and UserState. Handlers must
                ' check Error and Cancelled before reading the result.
                RaiseEvent OnlineCollection_GetTitlesCompleted(Me, New OnlineCollection_GetTitlesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' UploadTitles takes six parameters. SyncDate is a Date, which the XML serializer writes
        ''' as an xs:dateTime value in its element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_UploadTitles", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OnlineCollection_UploadTitles(ByVal HandShake As String, ByVal UserId As String, ByVal SyncDate As Date, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' SyncDate and ClientVersion come between UserId and XMLFile here. This order differs
            ' from Configure, where ClientVersion alone precedes XMLFile.
            Dim results() As Object = Me.Invoke("OnlineCollection_UploadTitles", New Object() {HandShake, UserId, SyncDate, ClientVersion, XMLFile, Locale})
            ' Returns the upload reply as an XmlNode, or Nothing when the response had no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of UploadTitles. The six values keep the blocking call's order, and callback
        ''' and asyncState follow them without being sent.
        ''' </summary>
        Public Function BeginOnlineCollection_UploadTitles(ByVal HandShake As String, ByVal UserId As String, ByVal SyncDate As Date, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' If this array order differed from OnlineCollection_UploadTitles, values would be
            ' paired with the wrong element names on the wire.
            Return Me.BeginInvoke("OnlineCollection_UploadTitles", New Object() {HandShake, UserId, SyncDate, ClientVersion, XMLFile, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes an UploadTitles call begun on this instance and rethrows any fault or
        ''' transport error from it.
        ''' </summary>
        Public Function EndOnlineCollection_UploadTitles(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the upload reply if it has not yet arrived.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Overload without userState. It forwards all six values in order with a Nothing state.
        ''' </summary>
        Public Overloads Sub OnlineCollection_UploadTitlesAsync(ByVal HandShake As String, ByVal UserId As String, ByVal SyncDate As Date, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer)
            Me.OnlineCollection_UploadTitlesAsync(HandShake, UserId, SyncDate, ClientVersion, XMLFile, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based UploadTitles. A userState other than Nothing must be unique among the calls
        ''' pending on this instance.
        ''' </summary>
        Public Overloads Sub OnlineCollection_UploadTitlesAsync(ByVal HandShake As String, ByVal UserId As String, ByVal SyncDate As Date, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Only the first call creates the delegate. Later uploads reuse it.
            If (Me.OnlineCollection_UploadTitlesOperationCompleted Is Nothing) Then
                Me.OnlineCollection_UploadTitlesOperationCompleted = AddressOf Me.OnOnlineCollection_UploadTitlesOperationCompleted
            End If
            ' Returns immediately. The outcome is reported through
            ' OnlineCollection_UploadTitlesCompleted, raised by the handler below.
            Me.InvokeAsync("OnlineCollection_UploadTitles", New Object() {HandShake, UserId, SyncDate, ClientVersion, XMLFile, Locale}, Me.OnlineCollection_UploadTitlesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based UploadTitles calls. It runs once per call.
        ''' </summary>
        Private Sub OnOnlineCollection_UploadTitlesOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, an upload failure is never reported, although the request was
            ' still sent.
            If (Not (Me.OnlineCollection_UploadTitlesCompletedEvent) Is Nothing) Then
                ' Recovers the base class's completion data from the untyped argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed on, not thrown, so subscribers must test them
                ' before using the upload result.
                RaiseEvent OnlineCollection_UploadTitlesCompleted(Me, New OnlineCollection_UploadTitlesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Configure takes five parameters, with ClientVersion before XMLFile and no SyncDate.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_Configure", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OnlineCollection_Configure(ByVal HandShake As String, ByVal UserId As String, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' ClientVersion sits between UserId and XMLFile. Keep this order in the array, since
            ' the serializer pairs values by position.
            Dim results() As Object = Me.Invoke("OnlineCollection_Configure", New Object() {HandShake, UserId, ClientVersion, XMLFile, Locale})
            ' Returns the configuration reply as an XmlNode, or Nothing when the response had no
            ' value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of Configure. Its five values follow the blocking call's order, and only they
        ''' are sent.
        ''' </summary>
        Public Function BeginOnlineCollection_Configure(ByVal HandShake As String, ByVal UserId As String, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same name string and array order as OnlineCollection_Configure.
            Return Me.BeginInvoke("OnlineCollection_Configure", New Object() {HandShake, UserId, ClientVersion, XMLFile, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a Configure call started on this instance. Any error from the call surfaces
        ''' here.
        ''' </summary>
        Public Function EndOnlineCollection_Configure(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the Configure reply has arrived.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState, so this call cannot be picked out later by state.
        ''' </summary>
        Public Overloads Sub OnlineCollection_ConfigureAsync(ByVal HandShake As String, ByVal UserId As String, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer)
            Me.OnlineCollection_ConfigureAsync(HandShake, UserId, ClientVersion, XMLFile, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based Configure. A userState other than Nothing must be unique among this
        ''' instance's pending calls.
        ''' </summary>
        Public Overloads Sub OnlineCollection_ConfigureAsync(ByVal HandShake As String, ByVal UserId As String, ByVal ClientVersion As Integer, ByVal XMLFile As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created lazily and then shared by all later Configure calls.
            If (Me.OnlineCollection_ConfigureOperationCompleted Is Nothing) Then
                Me.OnlineCollection_ConfigureOperationCompleted = AddressOf Me.OnOnlineCollection_ConfigureOperationCompleted
            End If
            ' Starts the call and returns at once. The result arrives through
            ' OnlineCollection_ConfigureCompleted.
            Me.InvokeAsync("OnlineCollection_Configure", New Object() {HandShake, UserId, ClientVersion, XMLFile, Locale}, Me.OnlineCollection_ConfigureOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based Configure calls. It runs once per call, whether it
        ''' succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnOnlineCollection_ConfigureOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the Configure result and any error are dropped.
            If (Not (Me.OnlineCollection_ConfigureCompletedEvent) Is Nothing) Then
                ' Casts back to the InvokeCompletedEventArgs that the base class built for this
                ' call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw results along with Error, Cancelled and UserState to the typed
                ' event args.
                RaiseEvent OnlineCollection_ConfigureCompleted(Me, New OnlineCollection_ConfigureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' RemoveTitle sends HandShake, UserId, TitleId and Locale. TitleId is a string and goes
        ''' into its own element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_RemoveTitle", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_RemoveTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The four values must stay in parameter order, since the serializer pairs them by
            ' position.
            Dim results() As Object = Me.Invoke("OnlineCollection_RemoveTitle", New Object() {HandShake, UserId, TitleId, Locale})
            ' Returns the removal reply as an XmlNode, or Nothing when the response had no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of RemoveTitle. callback and asyncState stay on the client.
        ''' </summary>
        Public Function BeginOnlineCollection_RemoveTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same name string and array order as the blocking RemoveTitle.
            Return Me.BeginInvoke("OnlineCollection_RemoveTitle", New Object() {HandShake, UserId, TitleId, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a RemoveTitle call begun on this instance and rethrows any fault from it.
        ''' </summary>
        Public Function EndOnlineCollection_RemoveTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the removal reply if it has not yet arrived.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Overload without userState. It forwards with Nothing as the state.
        ''' </summary>
        Public Overloads Sub OnlineCollection_RemoveTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Locale As Integer)
            Me.OnlineCollection_RemoveTitleAsync(HandShake, UserId, TitleId, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based RemoveTitle. A userState other than Nothing must be unique among the calls
        ''' still pending.
        ''' </summary>
        Public Overloads Sub OnlineCollection_RemoveTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Only the first call creates the delegate. Later removals reuse it.
            If (Me.OnlineCollection_RemoveTitleOperationCompleted Is Nothing) Then
                Me.OnlineCollection_RemoveTitleOperationCompleted = AddressOf Me.OnOnlineCollection_RemoveTitleOperationCompleted
            End If
            ' Returns immediately. The outcome is reported through
            ' OnlineCollection_RemoveTitleCompleted.
            Me.InvokeAsync("OnlineCollection_RemoveTitle", New Object() {HandShake, UserId, TitleId, Locale}, Me.OnlineCollection_RemoveTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based RemoveTitle calls. It runs once per call.
        ''' </summary>
        Private Sub OnOnlineCollection_RemoveTitleOperationCompleted(ByVal arg As Object)
            ' If nothing subscribes, a failed removal goes unreported, though the server may have
            ' acted on the request.
            If (Not (Me.OnlineCollection_RemoveTitleCompletedEvent) Is Nothing) Then
                ' Recovers the base class's completion data for this RemoveTitle call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive Error and Cancelled alongside the results and must check them
                ' first.
                RaiseEvent OnlineCollection_RemoveTitleCompleted(Me, New OnlineCollection_RemoveTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ChangeTitle takes eight parameters. Watched and Online are Booleans, written as true or
        ''' false in their elements, and CollectionNumber is an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_ChangeTitle", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_ChangeTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eight values in parameter order. Group is a string and is sent as an element even
            ' when it is empty.
            Dim results() As Object = Me.Invoke("OnlineCollection_ChangeTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale})
            ' Returns the change reply as an XmlNode, or Nothing when the response had no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of ChangeTitle. The eight values keep the blocking call's order.
        ''' </summary>
        Public Function BeginOnlineCollection_ChangeTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' If a value were swapped here, for example Watched with Online, the request would
            ' still serialize but carry the flags in the wrong elements.
            Return Me.BeginInvoke("OnlineCollection_ChangeTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a ChangeTitle call started on this instance. Faults and transport errors are
        ''' thrown here.
        ''' </summary>
        Public Function EndOnlineCollection_ChangeTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the ChangeTitle reply arrives.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards all eight values with a Nothing userState.
        ''' </summary>
        Public Overloads Sub OnlineCollection_ChangeTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer)
            Me.OnlineCollection_ChangeTitleAsync(HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ChangeTitle. A userState other than Nothing must be unique among this
        ''' instance's pending calls.
        ''' </summary>
        Public Overloads Sub OnlineCollection_ChangeTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created on the first ChangeTitle call only.
            If (Me.OnlineCollection_ChangeTitleOperationCompleted Is Nothing) Then
                Me.OnlineCollection_ChangeTitleOperationCompleted = AddressOf Me.OnOnlineCollection_ChangeTitleOperationCompleted
            End If
            ' The eight-element array matches the blocking form. The result arrives through
            ' OnlineCollection_ChangeTitleCompleted.
            Me.InvokeAsync("OnlineCollection_ChangeTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale}, Me.OnlineCollection_ChangeTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based ChangeTitle calls. It runs once per call.
        ''' </summary>
        Private Sub OnOnlineCollection_ChangeTitleOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the ChangeTitle result and any error are discarded.
            If (Not (Me.OnlineCollection_ChangeTitleCompletedEvent) Is Nothing) Then
                ' Casts the base class's argument back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed args. Error and Cancelled must be checked before the result is
                ' read.
                RaiseEvent OnlineCollection_ChangeTitleCompleted(Me, New OnlineCollection_ChangeTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same parameter list as ChangeTitle; only the operation name and SOAPAction
        ''' differ. A name string copied from ChangeTitle into Invoke here would send an add as a
        ''' change.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/OnlineCollection_AddTitle", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function OnlineCollection_AddTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same eight values and order as ChangeTitle; only the name string differs.
            Dim results() As Object = Me.Invoke("OnlineCollection_AddTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale})
            ' Returns the add reply as an XmlNode, or Nothing when the response had no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of AddTitle. It has the same eight values as ChangeTitle but sends the
        ''' AddTitle operation name.
        ''' </summary>
        Public Function BeginOnlineCollection_AddTitle(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string must stay AddTitle. Copying ChangeTitle's string here would send an
            ' add as a change.
            Return Me.BeginInvoke("OnlineCollection_AddTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes an AddTitle call started on this instance and rethrows any error from it.
        ''' </summary>
        Public Function EndOnlineCollection_AddTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the AddTitle reply if it has not yet arrived.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Overload without userState. It forwards with Nothing.
        ''' </summary>
        Public Overloads Sub OnlineCollection_AddTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer)
            Me.OnlineCollection_AddTitleAsync(HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based AddTitle. A userState other than Nothing must be unique among the calls
        ''' still pending.
        ''' </summary>
        Public Overloads Sub OnlineCollection_AddTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal TitleId As String, ByVal Group As String, ByVal CollectionNumber As Integer, ByVal Watched As Boolean, ByVal Online As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Uses its own delegate field, separate from ChangeTitle's, so the completion reaches
            ' the AddTitle handler.
            If (Me.OnlineCollection_AddTitleOperationCompleted Is Nothing) Then
                Me.OnlineCollection_AddTitleOperationCompleted = AddressOf Me.OnOnlineCollection_AddTitleOperationCompleted
            End If
            ' Returns at once. The result is reported through OnlineCollection_AddTitleCompleted.
            Me.InvokeAsync("OnlineCollection_AddTitle", New Object() {HandShake, UserId, TitleId, Group, CollectionNumber, Watched, Online, Locale}, Me.OnlineCollection_AddTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for event-based AddTitle calls. It runs once per call.
        ''' </summary>
        Private Sub OnOnlineCollection_AddTitleOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, an AddTitle failure is silently dropped.
            If (Not (Me.OnlineCollection_AddTitleCompletedEvent) Is Nothing) Then
                ' Recovers the completion data the base class built for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled travel in the event args, not as exceptions, so handlers
                ' must check them.
                RaiseEvent OnlineCollection_AddTitleCompleted(Me, New OnlineCollection_AddTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' RequestLicense has no OnlineCollection_ prefix in its action URI or operation name. It
        ''' takes ActivationKey where the other operations take UserId.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.collection.example/WebServiceV3.aspx/RequestLicense", RequestNamespace:="https://webservice.collection.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.collection.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RequestLicense(ByVal HandShake As String, ByVal ActivationKey As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Three values: HandShake, ActivationKey, Locale. A fault or transport error is thrown
            ' here like in the other blocking calls.
            Dim results() As Object = Me.Invoke("RequestLicense", New Object() {HandShake, ActivationKey, Locale})
            ' Returns the license reply as an XmlNode, or Nothing when the response had no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of RequestLicense. Only HandShake, ActivationKey and Locale are sent.
        ''' </summary>
        Public Function BeginRequestLicense(ByVal HandShake As String, ByVal ActivationKey As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same name string and array order as the blocking RequestLicense.
            Return Me.BeginInvoke("RequestLicense", New Object() {HandShake, ActivationKey, Locale}, callback, asyncState)
        End Function
        
        Public Function EndRequestLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any error from the license request started by BeginRequestLicense.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same cast as in the other operations: Nothing passes through and any other type
            ' throws.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub RequestLicenseAsync(ByVal HandShake As String, ByVal ActivationKey As String, ByVal Locale As Integer)
            ' Calls the overload below, which creates the delegate on first use.
            Me.RequestLicenseAsync(HandShake, ActivationKey, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based RequestLicense. A userState other than Nothing must be unique among this
        ''' instance's pending calls.
        ''' </summary>
        Public Overloads Sub RequestLicenseAsync(ByVal HandShake As String, ByVal ActivationKey As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created once and reused by later license requests.
            If (Me.RequestLicenseOperationCompleted Is Nothing) Then
                Me.RequestLicenseOperationCompleted = AddressOf Me.OnRequestLicenseOperationCompleted
            End If
            ' Returns immediately. The base class posts the completion to
            ' OnRequestLicenseOperationCompleted when the call ends.
            Me.InvokeAsync("RequestLicense", New Object() {HandShake, ActivationKey, Locale}, Me.RequestLicenseOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
