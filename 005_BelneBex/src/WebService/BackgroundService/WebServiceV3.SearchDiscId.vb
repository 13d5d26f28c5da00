' Wraps nine search operations of a remote SOAP service as methods of this WebServiceV3 client
' proxy, each offered in three calling styles: blocking, Begin/End, and event-based Async. The
' blocking method packs its arguments into an object array and hands it to the base class Invoke,
' which serializes them according to the SOAP attribute on that method and returns the response as
' an XmlNode. The Begin/End and Async variants pass the same operation name and argument array, so
' the base class finds that method's attribute and parameter list by name. The Async route returns
' through a private callback cached in a per-operation field, which forwards the outcome to the
' matching Completed event.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the callback handed to InvokeAsync for SearchAACSIdV2. It stays Nothing until the
        ''' first SearchAACSIdV2Async call, and every later async call of that operation on this
        ''' proxy instance then reuses it.
        ''' </summary>
        Private SearchAACSIdV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchDiscId, filled on first use by SearchDiscIdAsync.
        ''' </summary>
        Private SearchDiscIdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchDiscIdV2, filled on first use.
        ''' </summary>
        Private SearchDiscIdV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchDiscIdSpecific, filled on first use.
        ''' </summary>
        Private SearchDiscIdSpecificOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchDiscIdSpecificV2, filled on first use.
        ''' </summary>
        Private SearchDiscIdSpecificV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchDiscIdSpecificV3, filled on first use.
        ''' </summary>
        Private SearchDiscIdSpecificV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchOnlineId, filled on first use.
        ''' </summary>
        Private SearchOnlineIdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchOnlineIdV2, filled on first use.
        ''' </summary>
        Private SearchOnlineIdV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached InvokeAsync callback for SearchIMDBId, filled on first use.
        ''' </summary>
        Private SearchIMDBIdOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchAACSIdV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchAACSIdV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The string "SearchAACSIdV2" must equal this method's own name, because the base
            ' class looks the method up by that name to read its SOAP attribute and parameter
            ' list. The array must list the arguments in declaration order, since they are paired
            ' with that list by position. The attribute on AACSId makes the byte array travel as
            ' base64 text. A SOAP fault from the server surfaces as an exception from Invoke, not
            ' as a result.
            Dim results() As Object = Me.Invoke("SearchAACSIdV2", New Object() {HandShake, UserName, Password, AACSId, Country, IncludeEnglish, IncludeAdult, Locale})
            ' Element 0 of the returned array is the operation's return value; the cast restores
            ' the XmlNode type that this method declares.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchAACSIdV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' No SOAP attribute sits on this method. Passing "SearchAACSIdV2" makes the base class
            ' reuse the one on SearchAACSIdV2, including the base64 encoding of AACSId. The call
            ' returns at once; callback runs once the response has arrived, and asyncState reaches
            ' it through the returned IAsyncResult.
            Return Me.BeginInvoke("SearchAACSIdV2", New Object() {HandShake, UserName, Password, AACSId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchAACSIdV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits for the call begun by BeginSearchAACSIdV2 if it is still pending,
            ' and rethrows any failure of that call here. Errors therefore appear in the End
            ' method rather than in Begin. Pass only an IAsyncResult that Begin returned on this
            ' same proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unpacking as the blocking method: element 0 holds the XmlNode the service
            ' returned.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchAACSIdV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Passes Nothing as userState. Callers of this overload cannot later tell their
            ' completion apart from another one by its state, nor name it to the base class
            ' CancelAsync.
            Me.SearchAACSIdV2Async(HandShake, UserName, Password, AACSId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchAACSIdV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is built on the first async call and kept in the field, so later calls
            ' hand the same instance to InvokeAsync instead of creating a new one each time.
            If (Me.SearchAACSIdV2OperationCompleted Is Nothing) Then
                Me.SearchAACSIdV2OperationCompleted = AddressOf Me.OnSearchAACSIdV2OperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context, so the callback, and with
            ' it the Completed event, runs on that context, such as the UI thread of a Windows
            ' Forms caller. The base class identifies the pending call by userState and rejects a
            ' userState already held by a call still outstanding on this proxy.
            Me.InvokeAsync("SearchAACSIdV2", New Object() {HandShake, UserName, Password, AACSId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchAACSIdV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives InvokeCompletedEventArgs from the base class when the async call ends, whether
        ''' it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnSearchAACSIdV2OperationCompleted(ByVal arg As Object)
            ' SearchAACSIdV2CompletedEvent is the backing delegate Visual Basic creates for the
            ' SearchAACSIdV2Completed event. It is Nothing while no handler is attached, and the
            ' outcome, including any error, is then dropped without notice.
            If (Not (Me.SearchAACSIdV2CompletedEvent) Is Nothing) Then
                ' The argument arrives as Object because SendOrPostCallback is untyped; the base
                ' class supplies InvokeCompletedEventArgs here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged. When Error is
                ' set or Cancelled is True, the call produced no response and Results carries
                ' none.
                RaiseEvent SearchAACSIdV2Completed(Me, New SearchAACSIdV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchDiscId", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscId(ByVal HandShake As String, ByVal DiscId As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Sends three values in the order HandShake, DiscId, Locale. Their count and order
            ' must match this method's parameters, because the base class pairs array elements
            ' with them by position.
            Dim results() As Object = Me.Invoke("SearchDiscId", New Object() {HandShake, DiscId, Locale})
            ' Element 0 is the response body, returned with its declared XmlNode type.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscId(ByVal HandShake As String, ByVal DiscId As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name must stay in step with the SearchDiscId method name, since that
            ' is how the base class finds the SOAP attribute for this asynchronous call.
            Return Me.BeginInvoke("SearchDiscId", New Object() {HandShake, DiscId, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscId(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the call finishes, rethrowing its error if it failed, then unpacks
            ' element 0 as the blocking method does.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal Locale As Integer)
            ' Forwards with a Nothing userState.
            Me.SearchDiscIdAsync(HandShake, DiscId, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the cached callback on the first call only, as SearchAACSIdV2Async does.
            If (Me.SearchDiscIdOperationCompleted Is Nothing) Then
                Me.SearchDiscIdOperationCompleted = AddressOf Me.OnSearchDiscIdOperationCompleted
            End If
            ' This array must match the one in SearchDiscId in count and order, or the request is
            ' serialized against the wrong parameters.
            Me.InvokeAsync("SearchDiscId", New Object() {HandShake, DiscId, Locale}, Me.SearchDiscIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscIdOperationCompleted(ByVal arg As Object)
            ' With no handler attached to SearchDiscIdCompleted, the result is discarded.
            If (Not (Me.SearchDiscIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base class outcome in the operation's own event args type before
                ' raising the event.
                RaiseEvent SearchDiscIdCompleted(Me, New SearchDiscIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchDiscIdV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscIdV2(ByVal HandShake As String, ByVal DiscId As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same request as SearchDiscId with IncludeAdult placed between DiscId and Locale. A
            ' new parameter here must be added at the same position in the Begin and Async arrays
            ' as well.
            Dim results() As Object = Me.Invoke("SearchDiscIdV2", New Object() {HandShake, DiscId, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscIdV2(ByVal HandShake As String, ByVal DiscId As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four-element array as the blocking call, keyed by the "SearchDiscIdV2" name.
            Return Me.BeginInvoke("SearchDiscIdV2", New Object() {HandShake, DiscId, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscIdV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the asynchronous call, then returns element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Supplies Nothing as userState.
            Me.SearchDiscIdV2Async(HandShake, DiscId, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The callback is created once and reused for every later call.
            If (Me.SearchDiscIdV2OperationCompleted Is Nothing) Then
                Me.SearchDiscIdV2OperationCompleted = AddressOf Me.OnSearchDiscIdV2OperationCompleted
            End If
            ' Argument order here must stay HandShake, DiscId, IncludeAdult, Locale, matching
            ' SearchDiscIdV2.
            Me.InvokeAsync("SearchDiscIdV2", New Object() {HandShake, DiscId, IncludeAdult, Locale}, Me.SearchDiscIdV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscIdV2OperationCompleted(ByVal arg As Object)
            ' Skips raising the event when no handler is attached to SearchDiscIdV2Completed.
            If (Not (Me.SearchDiscIdV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four parts of the base class outcome unchanged.
                RaiseEvent SearchDiscIdV2Completed(Me, New SearchDiscIdV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchDiscIdSpecific", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscIdSpecific(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Adds Country between DiscId and Locale compared with SearchDiscId; the array follows
            ' the parameter order exactly.
            Dim results() As Object = Me.Invoke("SearchDiscIdSpecific", New Object() {HandShake, DiscId, Country, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscIdSpecific(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Reuses the SOAP attribute of SearchDiscIdSpecific through the operation name string.
            Return Me.BeginInvoke("SearchDiscIdSpecific", New Object() {HandShake, DiscId, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscIdSpecific(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Call only with the IAsyncResult returned by BeginSearchDiscIdSpecific on this proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal Locale As Integer)
            ' Starts the call with no user state.
            Me.SearchDiscIdSpecificAsync(HandShake, DiscId, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy one-time creation of the completion delegate.
            If (Me.SearchDiscIdSpecificOperationCompleted Is Nothing) Then
                Me.SearchDiscIdSpecificOperationCompleted = AddressOf Me.OnSearchDiscIdSpecificOperationCompleted
            End If
            ' Same four values in the same order as the blocking method.
            Me.InvokeAsync("SearchDiscIdSpecific", New Object() {HandShake, DiscId, Country, Locale}, Me.SearchDiscIdSpecificOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscIdSpecificOperationCompleted(ByVal arg As Object)
            ' No handler means no event, and any error is lost.
            If (Not (Me.SearchDiscIdSpecificCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured when the call started.
                RaiseEvent SearchDiscIdSpecificCompleted(Me, New SearchDiscIdSpecificCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchDiscIdSpecificV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscIdSpecificV2(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' FirstTry sits between Country and Locale, so this request carries five values in
            ' that exact order.
            Dim results() As Object = Me.Invoke("SearchDiscIdSpecificV2", New Object() {HandShake, DiscId, Country, FirstTry, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscIdSpecificV2(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string "SearchDiscIdSpecificV2" ties this call to the blocking method's
            ' SOAP attribute.
            Return Me.BeginInvoke("SearchDiscIdSpecificV2", New Object() {HandShake, DiscId, Country, FirstTry, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscIdSpecificV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for completion and rethrows failures before unpacking element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal Locale As Integer)
            ' Delegates to the full overload with a Nothing userState.
            Me.SearchDiscIdSpecificV2Async(HandShake, DiscId, Country, FirstTry, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Builds the callback only once per proxy instance.
            If (Me.SearchDiscIdSpecificV2OperationCompleted Is Nothing) Then
                Me.SearchDiscIdSpecificV2OperationCompleted = AddressOf Me.OnSearchDiscIdSpecificV2OperationCompleted
            End If
            ' The five-element array must mirror SearchDiscIdSpecificV2's parameters.
            Me.InvokeAsync("SearchDiscIdSpecificV2", New Object() {HandShake, DiscId, Country, FirstTry, Locale}, Me.SearchDiscIdSpecificV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscIdSpecificV2OperationCompleted(ByVal arg As Object)
            ' Without a SearchDiscIdSpecificV2Completed handler, nothing is raised.
            If (Not (Me.SearchDiscIdSpecificV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes results, error, cancellation flag and user state straight through.
                RaiseEvent SearchDiscIdSpecificV2Completed(Me, New SearchDiscIdSpecificV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchDiscIdSpecificV3", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscIdSpecificV3(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The widest disc request: six values, with FirstTry before IncludeAdult. Swapping
            ' those two Booleans in the array would compile yet send each value under the other's
            ' name.
            Dim results() As Object = Me.Invoke("SearchDiscIdSpecificV3", New Object() {HandShake, DiscId, Country, FirstTry, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscIdSpecificV3(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same six-element order as the blocking call.
            Return Me.BeginInvoke("SearchDiscIdSpecificV3", New Object() {HandShake, DiscId, Country, FirstTry, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscIdSpecificV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any error of the asynchronous call here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificV3Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' No user state is attached to calls from this overload.
            Me.SearchDiscIdSpecificV3Async(HandShake, DiscId, Country, FirstTry, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscIdSpecificV3Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Country As String, ByVal FirstTry As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' First-use creation of the cached callback.
            If (Me.SearchDiscIdSpecificV3OperationCompleted Is Nothing) Then
                Me.SearchDiscIdSpecificV3OperationCompleted = AddressOf Me.OnSearchDiscIdSpecificV3OperationCompleted
            End If
            ' Keep this array aligned with SearchDiscIdSpecificV3's six parameters.
            Me.InvokeAsync("SearchDiscIdSpecificV3", New Object() {HandShake, DiscId, Country, FirstTry, IncludeAdult, Locale}, Me.SearchDiscIdSpecificV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscIdSpecificV3OperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.SearchDiscIdSpecificV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the outcome in SearchDiscIdSpecificV3CompletedEventArgs.
                RaiseEvent SearchDiscIdSpecificV3Completed(Me, New SearchDiscIdSpecificV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchOnlineId", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchOnlineId(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Looks up by OnlineId instead of DiscId, with the same HandShake, Country and Locale
            ' layout as SearchDiscIdSpecific.
            Dim results() As Object = Me.Invoke("SearchOnlineId", New Object() {HandShake, OnlineId, Country, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchOnlineId(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name selects the SearchOnlineId attribute for this call.
            Return Me.BeginInvoke("SearchOnlineId", New Object() {HandShake, OnlineId, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchOnlineId(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks for the result and rethrows failures.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchOnlineIdAsync(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal Locale As Integer)
            ' Uses a Nothing userState.
            Me.SearchOnlineIdAsync(HandShake, OnlineId, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchOnlineIdAsync(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the completion delegate once.
            If (Me.SearchOnlineIdOperationCompleted Is Nothing) Then
                Me.SearchOnlineIdOperationCompleted = AddressOf Me.OnSearchOnlineIdOperationCompleted
            End If
            ' Four values, ordered as in SearchOnlineId.
            Me.InvokeAsync("SearchOnlineId", New Object() {HandShake, OnlineId, Country, Locale}, Me.SearchOnlineIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchOnlineIdOperationCompleted(ByVal arg As Object)
            ' No handler means the result is dropped.
            If (Not (Me.SearchOnlineIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the base class outcome unchanged.
                RaiseEvent SearchOnlineIdCompleted(Me, New SearchOnlineIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchOnlineIdV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchOnlineIdV2(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Inserts IncludeAdult between Country and Locale, giving five values in that order.
            Dim results() As Object = Me.Invoke("SearchOnlineIdV2", New Object() {HandShake, OnlineId, Country, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchOnlineIdV2(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Bound to SearchOnlineIdV2's attribute through the name string.
            Return Me.BeginInvoke("SearchOnlineIdV2", New Object() {HandShake, OnlineId, Country, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchOnlineIdV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows failures of the asynchronous call before returning element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchOnlineIdV2Async(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards with no user state.
            Me.SearchOnlineIdV2Async(HandShake, OnlineId, Country, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchOnlineIdV2Async(ByVal HandShake As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy, one-time creation of the callback.
            If (Me.SearchOnlineIdV2OperationCompleted Is Nothing) Then
                Me.SearchOnlineIdV2OperationCompleted = AddressOf Me.OnSearchOnlineIdV2OperationCompleted
            End If
            ' Must mirror SearchOnlineIdV2's parameter order.
            Me.InvokeAsync("SearchOnlineIdV2", New Object() {HandShake, OnlineId, Country, IncludeAdult, Locale}, Me.SearchOnlineIdV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchOnlineIdV2OperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached to SearchOnlineIdV2Completed.
            If (Not (Me.SearchOnlineIdV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured at the start of the call.
                RaiseEvent SearchOnlineIdV2Completed(Me, New SearchOnlineIdV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchIMDBId", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchIMDBId(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same layout as SearchOnlineId, with IMDBId as the lookup value.
            Dim results() As Object = Me.Invoke("SearchIMDBId", New Object() {HandShake, IMDBId, Country, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchIMDBId(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The "SearchIMDBId" string must match the blocking method's name for the attribute
            ' lookup to succeed.
            Return Me.BeginInvoke("SearchIMDBId", New Object() {HandShake, IMDBId, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchIMDBId(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for completion, rethrows any error, then unpacks element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchIMDBIdAsync(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal Locale As Integer)
            ' Starts the call with a Nothing userState.
            Me.SearchIMDBIdAsync(HandShake, IMDBId, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchIMDBIdAsync(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The callback is built once and reused afterwards.
            If (Me.SearchIMDBIdOperationCompleted Is Nothing) Then
                Me.SearchIMDBIdOperationCompleted = AddressOf Me.OnSearchIMDBIdOperationCompleted
            End If
            ' Keep this array in the order HandShake, IMDBId, Country, Locale.
            Me.InvokeAsync("SearchIMDBId", New Object() {HandShake, IMDBId, Country, Locale}, Me.SearchIMDBIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchIMDBIdOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when SearchIMDBIdCompleted has no handlers.
            If (Not (Me.SearchIMDBIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards results, error, cancellation and user state in the operation's own
                ' event args.
                RaiseEvent SearchIMDBIdCompleted(Me, New SearchIMDBIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class

End Namespace
