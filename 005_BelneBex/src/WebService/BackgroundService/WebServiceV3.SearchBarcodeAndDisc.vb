' Client-side SOAP proxy calls that search a remote service by title, barcode, disc identifiers or
' a byte-array disc key, and return the response body as a raw XmlNode for the caller to
' interpret. Every operation comes in three shapes that share one wire call: a blocking function
' through Invoke, a Begin/End pair through BeginInvoke and EndInvoke, and an event-based Async
' method through InvokeAsync. For the event-based shape, each operation owns a SendOrPostCallback
' field that is created on first use. That field routes completion into a private handler, which
' repackages the base class's InvokeCompletedEventArgs into an operation-specific args object and
' raises that operation's Completed event. The operation name string and the order of the values
' in each Object array must stay in step with the attributed method's signature, because the base
' class maps them by position.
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
        ''' Cached completion delegate for the event-based SearchSingleTitleWithTypeStrictV2 call.
        ''' It starts as Nothing and is filled by the first Async call, so later calls reuse one
        ''' delegate. Each OperationCompleted field below follows the same rule for its own
        ''' operation.
        ''' </summary>
        Private SearchSingleTitleWithTypeStrictV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchBarcodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchBarcodeV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchBarcodeV3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchBarcodeV4OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchDiscOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchDiscV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchAACSId. It is read and set only by the matching Async
        ''' overload, so calls made through Invoke or BeginInvoke leave it Nothing.
        ''' </summary>
        Private SearchAACSIdOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchSingleTitleWithTypeStrict"& _ 
            "V2", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchSingleTitleWithTypeStrictV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Invoke blocks until the response arrives. It looks up this function by the name
            ' string to get its SoapDocumentMethodAttribute and parameter list, so the string must
            ' match the function name exactly and the six values must stay in declaration order.
            ' Otherwise the request is built from the wrong metadata or values land in the wrong
            ' XML elements. A SOAP fault from the server surfaces here as a SoapException, and a
            ' transport failure as a WebException.
            Dim results() As Object = Me.Invoke("SearchSingleTitleWithTypeStrictV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale})
            ' Element 0 of the results array is the operation's return value; with no ByRef
            ' parameters there are no further elements. CType passes a Nothing result through
            ' unchanged instead of throwing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchSingleTitleWithTypeStrictV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking and returns the IAsyncResult. The callback
            ' runs when the response is ready, and asyncState comes back through
            ' IAsyncResult.AsyncState. The result can only be read by passing this IAsyncResult to
            ' EndSearchSingleTitleWithTypeStrictV2.
            Return Me.BeginInvoke("SearchSingleTitleWithTypeStrictV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchSingleTitleWithTypeStrictV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the call has not finished yet and rethrows any fault or transport
            ' error from the background request. Error handling for the Begin/End shape therefore
            ' belongs around this call, not around the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unpacking as the blocking function: the first element holds the XmlNode
            ' returned by the service.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeStrictV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' This overload passes Nothing as userState, so the Completed handler cannot tell this
            ' call apart from another one started the same way.
            Me.SearchSingleTitleWithTypeStrictV2Async(HandShake, Title, Country, Type, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchSingleTitleWithTypeStrictV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created only on first use. The check and assignment are not
            ' synchronized; two threads racing here would each store a delegate to the same
            ' handler.
            If (Me.SearchSingleTitleWithTypeStrictV2OperationCompleted Is Nothing) Then
                Me.SearchSingleTitleWithTypeStrictV2OperationCompleted = AddressOf Me.OnSearchSingleTitleWithTypeStrictV2OperationCompleted
            End If
            ' InvokeAsync captures the current synchronization context when it is called. The
            ' completion delegate, and with it the Completed event, is posted back to that
            ' context, for example the UI thread of a forms application. A non-null userState must
            ' differ from that of every other call still pending on this instance, or InvokeAsync
            ' throws. The same value is what CancelAsync takes to cancel this call.
            Me.InvokeAsync("SearchSingleTitleWithTypeStrictV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, Me.SearchSingleTitleWithTypeStrictV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the captured context once the request ends, whether it succeeded, failed or was
        ''' cancelled. arg is the InvokeCompletedEventArgs that the base class built.
        ''' </summary>
        Private Sub OnSearchSingleTitleWithTypeStrictV2OperationCompleted(ByVal arg As Object)
            ' SearchSingleTitleWithTypeStrictV2CompletedEvent is the hidden backing field VB
            ' creates for the event. When nobody has subscribed it is Nothing, and the result is
            ' dropped without building an args object.
            If (Not (Me.SearchSingleTitleWithTypeStrictV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across unchanged. A failed
                ' call therefore still raises the event with Error set, instead of throwing on
                ' this thread.
                RaiseEvent SearchSingleTitleWithTypeStrictV2Completed(Me, New SearchSingleTitleWithTypeStrictV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchBarcode", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchBarcode(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same blocking pattern as the title search, with Barcode in the second slot.
            ' RequestType and InitialSearch travel as ordinary element values, and nothing here
            ' checks or transforms any argument before sending.
            Dim results() As Object = Me.Invoke("SearchBarcode", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchBarcode(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback is not run until the response or an error arrives. The returned
            ' IAsyncResult can also be waited on through its AsyncWaitHandle before calling
            ' EndSearchBarcode.
            Return Me.BeginInvoke("SearchBarcode", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchBarcode(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' A failed request throws here rather than inside the callback given to
            ' BeginSearchBarcode. The callback must therefore call this method to learn the
            ' outcome.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeAsync(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal Locale As Integer)
            ' Forwards to the full overload below, where the completion delegate is wired up.
            Me.SearchBarcodeAsync(HandShake, Barcode, Country, RequestType, InitialSearch, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeAsync(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Wires OnSearchBarcodeOperationCompleted lazily. Every later SearchBarcodeAsync call
            ' reuses this delegate, and nothing here ever clears it.
            If (Me.SearchBarcodeOperationCompleted Is Nothing) Then
                Me.SearchBarcodeOperationCompleted = AddressOf Me.OnSearchBarcodeOperationCompleted
            End If
            ' Sends the same six values as the blocking SearchBarcode, in the same order. This
            ' call returns at once, and the outcome arrives only through the
            ' SearchBarcodeCompleted event.
            Me.InvokeAsync("SearchBarcode", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, Locale}, Me.SearchBarcodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchBarcodeOperationCompleted(ByVal arg As Object)
            ' Skips all work when SearchBarcodeCompleted has no handlers, so a SearchBarcodeAsync
            ' call made before any handler is attached finishes silently.
            If (Not (Me.SearchBarcodeCompletedEvent) Is Nothing) Then
                ' The direct CType relies on arg being InvokeCompletedEventArgs. That holds
                ' because this method is reached only through SearchBarcodeOperationCompleted,
                ' which InvokeAsync calls with that type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchBarcodeCompleted(Me, New SearchBarcodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchBarcodeV2", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchBarcodeV2(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Seven values here: IncludeUnconfirmed sits between InitialSearch and Locale, so
            ' Locale moves to index 6. Inserting or reordering a parameter in the signature needs
            ' the same change in this array and in the Begin and Async arrays below.
            Dim results() As Object = Me.Invoke("SearchBarcodeV2", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchBarcodeV2(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must match the one in SearchBarcodeV2 element for element. callback and
            ' asyncState are not part of the request.
            Return Me.BeginInvoke("SearchBarcodeV2", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchBarcodeV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until completion if needed, then rethrows any failure from the request before
            ' unpacking the XmlNode.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV2Async(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal Locale As Integer)
            Me.SearchBarcodeV2Async(HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV2Async(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' SearchBarcodeV2 has its own delegate field and handler. Completions of SearchBarcode
            ' and SearchBarcodeV2 raise different events, even when both are pending at once.
            If (Me.SearchBarcodeV2OperationCompleted Is Nothing) Then
                Me.SearchBarcodeV2OperationCompleted = AddressOf Me.OnSearchBarcodeV2OperationCompleted
            End If
            ' The values follow the same seven-element order as the blocking call, with userState
            ' kept out of the request body.
            Me.InvokeAsync("SearchBarcodeV2", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, Locale}, Me.SearchBarcodeV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchBarcodeV2OperationCompleted(ByVal arg As Object)
            ' Checks only the V2 event. Subscribers of SearchBarcodeCompleted are not notified for
            ' this operation.
            If (Not (Me.SearchBarcodeV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchBarcodeV2Completed(Me, New SearchBarcodeV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchBarcodeV3", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchBarcodeV3(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eight values here; IncludeAdult is inserted after IncludeUnconfirmed, which leaves
            ' Locale at index 7. The SOAP action and element namespaces come from the attribute
            ' above, whose action path ends in the same operation name passed to Invoke.
            Dim results() As Object = Me.Invoke("SearchBarcodeV3", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchBarcodeV3(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same eight-value order as SearchBarcodeV3. Both the sync and Begin paths build the
            ' request from the attributed function's metadata.
            Return Me.BeginInvoke("SearchBarcodeV3", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchBarcodeV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' The result is read exactly like the blocking V3 call, after any pending wait and
            ' error rethrow.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV3Async(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            Me.SearchBarcodeV3Async(HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV3Async(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazily wires the V3 handler, which keeps V3 completions apart from the V1, V2 and V4
            ' barcode events.
            If (Me.SearchBarcodeV3OperationCompleted Is Nothing) Then
                Me.SearchBarcodeV3OperationCompleted = AddressOf Me.OnSearchBarcodeV3OperationCompleted
            End If
            ' Returns immediately; the eight values are serialized in the background and the
            ' result comes back through SearchBarcodeV3Completed.
            Me.InvokeAsync("SearchBarcodeV3", New Object() {HandShake, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale}, Me.SearchBarcodeV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchBarcodeV3OperationCompleted(ByVal arg As Object)
            ' Without a V3 subscriber the response, or its error, is dropped here.
            If (Not (Me.SearchBarcodeV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchBarcodeV3Completed(Me, New SearchBarcodeV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchBarcodeV4", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchBarcodeV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Ten values here. UserName and Password sit at indices 1 and 2, right after
            ' HandShake, which shifts Barcode to index 3 and Locale to index 9. They are sent as
            ' plain element values inside the request body, like every other argument.
            Dim results() As Object = Me.Invoke("SearchBarcodeV4", New Object() {HandShake, UserName, Password, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchBarcodeV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must use the same ten-value order as the blocking call. Because UserName, Password
            ' and Barcode are all Strings, a swapped position here would still compile and would
            ' send the values under the wrong element names.
            Return Me.BeginInvoke("SearchBarcodeV4", New Object() {HandShake, UserName, Password, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchBarcodeV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any fault from the background request, then returns the XmlNode at index 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Passes Nothing as userState, so several of these calls may be pending at once, but
            ' their events carry no distinguishing state.
            Me.SearchBarcodeV4Async(HandShake, UserName, Password, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchBarcodeV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Barcode As String, ByVal Country As String, ByVal RequestType As String, ByVal InitialSearch As Boolean, ByVal IncludeUnconfirmed As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Wires the V4 handler on first use only.
            If (Me.SearchBarcodeV4OperationCompleted Is Nothing) Then
                Me.SearchBarcodeV4OperationCompleted = AddressOf Me.OnSearchBarcodeV4OperationCompleted
            End If
            ' Uses the same ten positions as SearchBarcodeV4, so the credentials again occupy
            ' indices 1 and 2.
            Me.InvokeAsync("SearchBarcodeV4", New Object() {HandShake, UserName, Password, Barcode, Country, RequestType, InitialSearch, IncludeUnconfirmed, IncludeAdult, Locale}, Me.SearchBarcodeV4OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchBarcodeV4OperationCompleted(ByVal arg As Object)
            ' Only SearchBarcodeV4Completed subscribers receive this result.
            If (Not (Me.SearchBarcodeV4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchBarcodeV4Completed(Me, New SearchBarcodeV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchDisc", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDisc(ByVal HandShake As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The disc lookup takes two identifiers, DiscId and OnlineId, as separate string
            ' elements. Nothing here checks that either one is filled in. IncludeEnglish and
            ' IncludeAdult follow Country, and Locale ends up at index 6.
            Dim results() As Object = Me.Invoke("SearchDisc", New Object() {HandShake, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDisc(ByVal HandShake As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same seven-value order as SearchDisc; the request itself is identical to the
            ' blocking form.
            Return Me.BeginInvoke("SearchDisc", New Object() {HandShake, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDisc(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits if needed, rethrows any failure, and returns the service's XmlNode.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Passes Nothing as userState, so this call cannot be singled out later by
            ' CancelAsync.
            Me.SearchDiscAsync(HandShake, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazily stores the delegate that routes disc-search completions to
            ' OnSearchDiscOperationCompleted.
            If (Me.SearchDiscOperationCompleted Is Nothing) Then
                Me.SearchDiscOperationCompleted = AddressOf Me.OnSearchDiscOperationCompleted
            End If
            ' Returns at once; the outcome arrives through SearchDiscCompleted on the context that
            ' was current at this call.
            Me.InvokeAsync("SearchDisc", New Object() {HandShake, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchDiscOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscOperationCompleted(ByVal arg As Object)
            ' When SearchDiscCompleted has no handlers, the completion is ignored.
            If (Not (Me.SearchDiscCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled stays true for a call stopped through CancelAsync, so handlers should
                ' check it and Error before reading the result.
                RaiseEvent SearchDiscCompleted(Me, New SearchDiscCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchDiscV2", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchDiscV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Like SearchDisc, but with UserName and Password inserted at indices 1 and 2. That
            ' moves DiscId to index 3 and Locale to index 8, nine values in all.
            Dim results() As Object = Me.Invoke("SearchDiscV2", New Object() {HandShake, UserName, Password, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchDiscV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same nine-value order as SearchDiscV2; any change to one array must be made to the
            ' other two as well.
            Return Me.BeginInvoke("SearchDiscV2", New Object() {HandShake, UserName, Password, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchDiscV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Rethrows any failure from the background request before casting element 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchDiscV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            Me.SearchDiscV2Async(HandShake, UserName, Password, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchDiscV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal DiscId As String, ByVal OnlineId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' SearchDiscV2 keeps its own delegate, separate from SearchDisc, so each raises only
            ' its own event.
            If (Me.SearchDiscV2OperationCompleted Is Nothing) Then
                Me.SearchDiscV2OperationCompleted = AddressOf Me.OnSearchDiscV2OperationCompleted
            End If
            ' Sends the nine values in the background; the result comes only through
            ' SearchDiscV2Completed.
            Me.InvokeAsync("SearchDiscV2", New Object() {HandShake, UserName, Password, DiscId, OnlineId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchDiscV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchDiscV2OperationCompleted(ByVal arg As Object)
            ' Without a SearchDiscV2Completed subscriber, nothing is raised.
            If (Not (Me.SearchDiscV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchDiscV2Completed(Me, New SearchDiscV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://services.example/WebServiceV3.aspx/SearchAACSId", RequestNamespace:="https://services.example/WebServiceV3.aspx", ResponseNamespace:="https://services.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchAACSId(ByVal HandShake As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The byte array is passed as is. The base64Binary data type on the parameter makes
            ' the serializer write it as base64 text in the AACSId element; for example, the bytes
            ' 0x01 0x02 0x03 become AQID.
            Dim results() As Object = Me.Invoke("SearchAACSId", New Object() {HandShake, AACSId, Country, IncludeEnglish, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchAACSId(ByVal HandShake As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin and Async signatures carry no attribute of their own. Serialization still
            ' follows the attributed SearchAACSId parameter, because the request is built from the
            ' metadata of the method named in the string.
            Return Me.BeginInvoke("SearchAACSId", New Object() {HandShake, AACSId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchAACSId(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Same unpacking as the blocking call, after any wait and error rethrow.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchAACSIdAsync(ByVal HandShake As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards to the full overload below with Nothing as userState.
            Me.SearchAACSIdAsync(HandShake, AACSId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchAACSIdAsync(ByVal HandShake As String, ByVal AACSId() As Byte, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the SearchAACSId completion delegate once, then reuses it for every later
            ' call.
            If (Me.SearchAACSIdOperationCompleted Is Nothing) Then
                Me.SearchAACSIdOperationCompleted = AddressOf Me.OnSearchAACSIdOperationCompleted
            End If
            ' The six values keep the blocking call's order, with the byte array at index 1 sent
            ' as base64.
            Me.InvokeAsync("SearchAACSId", New Object() {HandShake, AACSId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchAACSIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchAACSIdOperationCompleted(ByVal arg As Object)
            ' With no SearchAACSIdCompleted subscriber, the result is dropped.
            If (Not (Me.SearchAACSIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the base class's results array, error, cancel flag and userState through
                ' unchanged to the event args.
                RaiseEvent SearchAACSIdCompleted(Me, New SearchAACSIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
