' Client-side SOAP proxy calls to a remote web service for loading trailer feeds, trailers,
' titles, people, language file versions and contribution history; each operation returns an
' XmlNode. Most operations can be called three ways that all send the same request. A blocking
' method calls Invoke. A Begin/End pair wraps BeginInvoke and EndInvoke around an IAsyncResult. An
' Async overload calls InvokeAsync with a lazily created SendOrPostCallback field, whose handler
' turns the raw completion into a typed Completed event. All three styles name the operation by
' string, and the base class uses that string to find the attributed method's SOAP metadata.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for SearchTrailersV2Async. It stays Nothing until the first async
        ''' call, then that one delegate is reused for every later call on this instance.
        ''' </summary>
        Private SearchTrailersV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadTrailerFeedsAsync, created on first use and shared by
        ''' all later async calls.
        ''' </summary>
        Private LoadTrailerFeedsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadTrailerAsync, created on the first async call.
        ''' </summary>
        Private LoadTrailerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadTitleAsync, created on the first async call.
        ''' </summary>
        Private LoadTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadTitleV2Async, kept separate from LoadTitle's so each
        ''' raises its own event.
        ''' </summary>
        Private LoadTitleV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadTitleV3Async, created on the first async call.
        ''' </summary>
        Private LoadTitleV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadPersonAsync, created on the first async call.
        ''' </summary>
        Private LoadPersonOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadLanguageFileVersionsAsync, created on the first async
        ''' call.
        ''' </summary>
        Private LoadLanguageFileVersionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadContributionHistoryAsync, created on the first async
        ''' call.
        ''' </summary>
        Private LoadContributionHistoryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for LoadHistoryDataAsync, created on the first async call.
        ''' </summary>
        Private LoadHistoryDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Passes Nothing as userState. Pending async operations are tracked by their userState, so
        ''' two overlapping calls through this overload on one instance collide, and InvokeAsync
        ''' rejects the second with an ArgumentException.
        ''' </summary>
        Public Overloads Sub SearchTrailersV2Async(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer)
            Me.SearchTrailersV2Async(HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' The values go into the array in the same order as the SearchTrailersV2 method's
        ''' parameters, because the serializer matches them by position. Reordering or adding a
        ''' value here without changing that method sends wrong or mismatched data.
        ''' </summary>
        Public Overloads Sub SearchTrailersV2Async(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created once on the first call. Later calls skip this and reuse the
            ' same delegate.
            If (Me.SearchTrailersV2OperationCompleted Is Nothing) Then
                Me.SearchTrailersV2OperationCompleted = AddressOf Me.OnSearchTrailersV2OperationCompleted
            End If
            ' Returns at once. When the call finishes, the completion delegate is posted through
            ' the synchronization context captured here, so a call started on a UI thread raises
            ' its event back on that thread.
            Me.InvokeAsync("SearchTrailersV2", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale}, Me.SearchTrailersV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion as Object; the base class always supplies
        ''' InvokeCompletedEventArgs, which is why the cast below does not fail. If no handler is
        ''' attached, the result and any error are dropped without notice.
        ''' </summary>
        Private Sub OnSearchTrailersV2OperationCompleted(ByVal arg As Object)
            ' SearchTrailersV2CompletedEvent is the hidden backing field that Visual Basic
            ' generates for the SearchTrailersV2Completed event. Testing it skips building event
            ' args when nobody is listening.
            If (Not (Me.SearchTrailersV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results holds the deserialized return values and Error holds a SOAP fault or
                ' transport exception. Cancelled is True after CancelAsync is called with the same
                ' userState. UserState is handed back unchanged so callers can tell concurrent
                ' calls apart.
                RaiseEvent SearchTrailersV2Completed(Me, New SearchTrailersV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sets the SOAPAction header and request namespace. With Wrapped and Literal, the
        ''' parameters travel as child elements of one element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTrailerFeeds", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadTrailerFeeds(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Blocks the calling thread until the response arrives or the Timeout elapses. A SOAP
            ' fault surfaces as a SoapException and an HTTP failure as a WebException; neither is
            ' caught here.
            Dim results() As Object = Me.Invoke("LoadTrailerFeeds", New Object() {HandShake, IMDBId, Country, IncludeEnglish, MaxBitrate, Locale})
            ' results(0) is the operation's return value. The cast passes Nothing through
            ' unchanged and throws InvalidCastException if the value is anything other than an
            ' XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs on a worker thread, not the
        ''' caller's synchronization context, so UI code must marshal its own updates.
        ''' </summary>
        Public Function BeginLoadTrailerFeeds(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadTrailerFeeds", New Object() {HandShake, IMDBId, Country, IncludeEnglish, MaxBitrate, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must get the IAsyncResult returned by BeginLoadTrailerFeeds on this same instance. It
        ''' blocks if the call is still running and rethrows any failure from it.
        ''' </summary>
        Public Function EndLoadTrailerFeeds(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no userState; it has the same one-pending-call limit as the
        ''' other Nothing-state overloads.
        ''' </summary>
        Public Overloads Sub LoadTrailerFeedsAsync(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer)
            Me.LoadTrailerFeedsAsync(HandShake, IMDBId, Country, IncludeEnglish, MaxBitrate, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' IMDBId, Country, IncludeEnglish, MaxBitrate and Locale are sent as given; nothing is
        ''' checked or normalised on this side.
        ''' </summary>
        Public Overloads Sub LoadTrailerFeedsAsync(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadTrailerFeedsOperationCompleted Is Nothing) Then
                Me.LoadTrailerFeedsOperationCompleted = AddressOf Me.OnLoadTrailerFeedsOperationCompleted
            End If
            ' Uses the same operation name and argument order as LoadTrailerFeeds, so both styles
            ' produce an identical request.
            Me.InvokeAsync("LoadTrailerFeeds", New Object() {HandShake, IMDBId, Country, IncludeEnglish, MaxBitrate, Locale}, Me.LoadTrailerFeedsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LoadTrailerFeedsCompleted only if a handler is attached at the moment the call
        ''' completes.
        ''' </summary>
        Private Sub OnLoadTrailerFeedsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadTrailerFeedsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' An error or cancellation is carried in the args rather than thrown, so handlers
                ' must check Error and Cancelled before reading the result.
                RaiseEvent LoadTrailerFeedsCompleted(Me, New LoadTrailerFeedsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding settings as the other operations, with LoadTrailer as the action and
        ''' wrapper element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTrailer", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadTrailer(ByVal HandShake As String, ByVal Id As String, ByVal MaxBitrate As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Sends four values in declaration order: HandShake, Id, MaxBitrate, Locale.
            Dim results() As Object = Me.Invoke("LoadTrailer", New Object() {HandShake, Id, MaxBitrate, Locale})
            ' The first result is the returned XML fragment; Nothing stays Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking form of LoadTrailer; asyncState is returned through
        ''' IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginLoadTrailer(ByVal HandShake As String, ByVal Id As String, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadTrailer", New Object() {HandShake, Id, MaxBitrate, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calling this twice, or with a result from another Begin method, is not supported by
        ''' EndInvoke.
        ''' </summary>
        Public Function EndLoadTrailer(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadTrailerAsync(ByVal HandShake As String, ByVal Id As String, ByVal MaxBitrate As Integer, ByVal Locale As Integer)
            Me.LoadTrailerAsync(HandShake, Id, MaxBitrate, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily wires OnLoadTrailerOperationCompleted, then queues the request.
        ''' </summary>
        Public Overloads Sub LoadTrailerAsync(ByVal HandShake As String, ByVal Id As String, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadTrailerOperationCompleted Is Nothing) Then
                Me.LoadTrailerOperationCompleted = AddressOf Me.OnLoadTrailerOperationCompleted
            End If
            Me.InvokeAsync("LoadTrailer", New Object() {HandShake, Id, MaxBitrate, Locale}, Me.LoadTrailerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Translates the base-class completion into LoadTrailerCompleted.
        ''' </summary>
        Private Sub OnLoadTrailerOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadTrailerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadTrailerCompleted(Me, New LoadTrailerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LoadTitle takes only a handshake, an Id and a Locale; the V2 and V3 variants below add
        ''' user details.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTitle", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadTitle(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The handshake string is sent as a normal body parameter, not as a header.
            Dim results() As Object = Me.Invoke("LoadTitle", New Object() {HandShake, Id, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadTitle; returns before the server responds.
        ''' </summary>
        Public Function BeginLoadTitle(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadTitle", New Object() {HandShake, Id, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the XmlNode, or rethrows the failure of the matching BeginLoadTitle call.
        ''' </summary>
        Public Function EndLoadTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadTitleAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer)
            Me.LoadTitleAsync(HandShake, Id, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts LoadTitle through InvokeAsync; the result arrives in LoadTitleCompleted.
        ''' </summary>
        Public Overloads Sub LoadTitleAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadTitleOperationCompleted Is Nothing) Then
                Me.LoadTitleOperationCompleted = AddressOf Me.OnLoadTitleOperationCompleted
            End If
            Me.InvokeAsync("LoadTitle", New Object() {HandShake, Id, Locale}, Me.LoadTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when LoadTitleCompleted has no subscribers.
        ''' </summary>
        Private Sub OnLoadTitleOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadTitleCompleted(Me, New LoadTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LoadTitleV2 adds a User value between HandShake and Id, so its argument order differs
        ''' from LoadTitle's.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTitleV2", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadTitleV2(ByVal HandShake As String, ByVal User As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The array order HandShake, User, Id, Locale must stay in step with the parameter
            ' list above.
            Dim results() As Object = Me.Invoke("LoadTitleV2", New Object() {HandShake, User, Id, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadTitleV2 with the same four values.
        ''' </summary>
        Public Function BeginLoadTitleV2(ByVal HandShake As String, ByVal User As String, ByVal Id As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadTitleV2", New Object() {HandShake, User, Id, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadTitleV2 call and casts its single result.
        ''' </summary>
        Public Function EndLoadTitleV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadTitleV2Async(ByVal HandShake As String, ByVal User As String, ByVal Id As String, ByVal Locale As Integer)
            Me.LoadTitleV2Async(HandShake, User, Id, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues LoadTitleV2 and routes its completion to OnLoadTitleV2OperationCompleted.
        ''' </summary>
        Public Overloads Sub LoadTitleV2Async(ByVal HandShake As String, ByVal User As String, ByVal Id As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadTitleV2OperationCompleted Is Nothing) Then
                Me.LoadTitleV2OperationCompleted = AddressOf Me.OnLoadTitleV2OperationCompleted
            End If
            Me.InvokeAsync("LoadTitleV2", New Object() {HandShake, User, Id, Locale}, Me.LoadTitleV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LoadTitleV2Completed with the raw completion data.
        ''' </summary>
        Private Sub OnLoadTitleV2OperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadTitleV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadTitleV2Completed(Me, New LoadTitleV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LoadTitleV3 sends a user name and a password as ordinary body parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadTitleV3", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadTitleV3(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Password goes into the request exactly as passed; nothing here changes it, so
            ' whatever protection it has comes from the transport the Url uses.
            Dim results() As Object = Me.Invoke("LoadTitleV3", New Object() {HandShake, UserName, Password, Id, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadTitleV3; the credentials travel in the same body layout as the
        ''' blocking call.
        ''' </summary>
        Public Function BeginLoadTitleV3(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Id As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadTitleV3", New Object() {HandShake, UserName, Password, Id, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadTitleV3 call.
        ''' </summary>
        Public Function EndLoadTitleV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadTitleV3Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Id As String, ByVal Locale As Integer)
            Me.LoadTitleV3Async(HandShake, UserName, Password, Id, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues LoadTitleV3 with five arguments in declaration order.
        ''' </summary>
        Public Overloads Sub LoadTitleV3Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Id As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadTitleV3OperationCompleted Is Nothing) Then
                Me.LoadTitleV3OperationCompleted = AddressOf Me.OnLoadTitleV3OperationCompleted
            End If
            Me.InvokeAsync("LoadTitleV3", New Object() {HandShake, UserName, Password, Id, Locale}, Me.LoadTitleV3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LoadTitleV3Completed only when a handler exists.
        ''' </summary>
        Private Sub OnLoadTitleV3OperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadTitleV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadTitleV3Completed(Me, New LoadTitleV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LoadPerson looks a person up by name instead of by Id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadPerson", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadPerson(ByVal HandShake As String, ByVal PersonName As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' PersonName is passed through unchanged; empty or Nothing values go to the server as
            ' is.
            Dim results() As Object = Me.Invoke("LoadPerson", New Object() {HandShake, PersonName, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadPerson.
        ''' </summary>
        Public Function BeginLoadPerson(ByVal HandShake As String, ByVal PersonName As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadPerson", New Object() {HandShake, PersonName, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadPerson call and casts its result to XmlNode.
        ''' </summary>
        Public Function EndLoadPerson(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadPersonAsync(ByVal HandShake As String, ByVal PersonName As String, ByVal Locale As Integer)
            Me.LoadPersonAsync(HandShake, PersonName, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues LoadPerson; the result is delivered through LoadPersonCompleted.
        ''' </summary>
        Public Overloads Sub LoadPersonAsync(ByVal HandShake As String, ByVal PersonName As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadPersonOperationCompleted Is Nothing) Then
                Me.LoadPersonOperationCompleted = AddressOf Me.OnLoadPersonOperationCompleted
            End If
            Me.InvokeAsync("LoadPerson", New Object() {HandShake, PersonName, Locale}, Me.LoadPersonOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to LoadPersonCompleted subscribers.
        ''' </summary>
        Private Sub OnLoadPersonOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadPersonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadPersonCompleted(Me, New LoadPersonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation here with no parameters; no handshake is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadLanguageFileVersions", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadLanguageFileVersions() As System.Xml.XmlNode
            ' New Object(-1) {} is an empty array, since an upper bound of -1 means zero elements.
            ' The request wrapper element therefore has no children.
            Dim results() As Object = Me.Invoke("LoadLanguageFileVersions", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form; it still needs an empty array rather than Nothing for the parameter list.
        ''' </summary>
        Public Function BeginLoadLanguageFileVersions(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadLanguageFileVersions", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadLanguageFileVersions call.
        ''' </summary>
        Public Function EndLoadLanguageFileVersions(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadLanguageFileVersionsAsync()
            Me.LoadLanguageFileVersionsAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the parameterless request with the cached completion delegate.
        ''' </summary>
        Public Overloads Sub LoadLanguageFileVersionsAsync(ByVal userState As Object)
            If (Me.LoadLanguageFileVersionsOperationCompleted Is Nothing) Then
                Me.LoadLanguageFileVersionsOperationCompleted = AddressOf Me.OnLoadLanguageFileVersionsOperationCompleted
            End If
            Me.InvokeAsync("LoadLanguageFileVersions", New Object(-1) {}, Me.LoadLanguageFileVersionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LoadLanguageFileVersionsCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnLoadLanguageFileVersionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadLanguageFileVersionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadLanguageFileVersionsCompleted(Me, New LoadLanguageFileVersionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a UserId and an Identifier in addition to the handshake and locale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadContributionHistory", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadContributionHistory(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Argument order HandShake, UserId, Identifier, Locale matches the declaration above.
            Dim results() As Object = Me.Invoke("LoadContributionHistory", New Object() {HandShake, UserId, Identifier, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadContributionHistory.
        ''' </summary>
        Public Function BeginLoadContributionHistory(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadContributionHistory", New Object() {HandShake, UserId, Identifier, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadContributionHistory call.
        ''' </summary>
        Public Function EndLoadContributionHistory(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadContributionHistoryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Locale As Integer)
            Me.LoadContributionHistoryAsync(HandShake, UserId, Identifier, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues LoadContributionHistory and wires its completion handler on first use.
        ''' </summary>
        Public Overloads Sub LoadContributionHistoryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadContributionHistoryOperationCompleted Is Nothing) Then
                Me.LoadContributionHistoryOperationCompleted = AddressOf Me.OnLoadContributionHistoryOperationCompleted
            End If
            Me.InvokeAsync("LoadContributionHistory", New Object() {HandShake, UserId, Identifier, Locale}, Me.LoadContributionHistoryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to LoadContributionHistoryCompleted.
        ''' </summary>
        Private Sub OnLoadContributionHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadContributionHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadContributionHistoryCompleted(Me, New LoadContributionHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like LoadContributionHistory but with an extra Integer Number, placed before Locale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadHistoryData", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadHistoryData(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Number sits fourth in the array, matching its place among the declared parameters;
            ' moving it would send it under the wrong element.
            Dim results() As Object = Me.Invoke("LoadHistoryData", New Object() {HandShake, UserId, Identifier, Number, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of LoadHistoryData with the same five values.
        ''' </summary>
        Public Function BeginLoadHistoryData(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoadHistoryData", New Object() {HandShake, UserId, Identifier, Number, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoadHistoryData call.
        ''' </summary>
        Public Function EndLoadHistoryData(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoadHistoryDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer)
            Me.LoadHistoryDataAsync(HandShake, UserId, Identifier, Number, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues LoadHistoryData; the result comes back through LoadHistoryDataCompleted.
        ''' </summary>
        Public Overloads Sub LoadHistoryDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.LoadHistoryDataOperationCompleted Is Nothing) Then
                Me.LoadHistoryDataOperationCompleted = AddressOf Me.OnLoadHistoryDataOperationCompleted
            End If
            Me.InvokeAsync("LoadHistoryData", New Object() {HandShake, UserId, Identifier, Number, Locale}, Me.LoadHistoryDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LoadHistoryDataCompleted only if someone has subscribed.
        ''' </summary>
        Private Sub OnLoadHistoryDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadHistoryDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadHistoryDataCompleted(Me, New LoadHistoryDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same parameter list as LoadHistoryData but is a separate server operation with
        ''' its own action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.example/WebServiceV3.aspx/LoadHistoryCovers", RequestNamespace:="https://webservice.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadHistoryCovers(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Number As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' A blocking call with the same argument order as LoadHistoryData; it waits for the
            ' server's reply.
            Dim results() As Object = Me.Invoke("LoadHistoryCovers", New Object() {HandShake, UserId, Identifier, Number, Locale})
            ' Returns the first result cast to XmlNode, or Nothing if the server returned none.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
    End Class
    
End Namespace
