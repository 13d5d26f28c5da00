' Client-side proxy for a SOAP web service, where each remote operation is offered in up to three
' calling styles that all go through the SoapHttpClientProtocol base class. The styles are a
' blocking call through Invoke, a Begin/End pair through BeginInvoke and EndInvoke, and an
' event-based overload through InvokeAsync. In the event-based style, each operation lazily caches
' a SendOrPostCallback in a private field. The base class later hands that callback an
' InvokeCompletedEventArgs, and the matching On...OperationCompleted handler repackages it into a
' typed completion event. Every style passes an operation name string and a positional argument
' array, so the name, the argument order and the parameter list of the same-named synchronous
' method must stay in step.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for RequestActivationKeyAsync. It stays Nothing until the first
        ''' event-based call, then the same delegate is reused for every later call on this
        ''' instance, so only one allocation is ever made.
        ''' </summary>
        Private RequestActivationKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for LatestReleasesAsync, following the same
        ''' create-once, reuse-after pattern.
        ''' </summary>
        Private LatestReleasesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for LatestReleasesV2Async.
        ''' </summary>
        Private LatestReleasesV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for SearchCDAsync.
        ''' </summary>
        Private SearchCDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for SearchCDV2Async.
        ''' </summary>
        Private SearchCDV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for ContributeCDCoverAsync.
        ''' </summary>
        Private ContributeCDCoverOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for ConfirmHandShakeAsync.
        ''' </summary>
        Private ConfirmHandShakeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for CreateHandShakeAsync.
        ''' </summary>
        Private CreateHandShakeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for LoginAsync.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for LoginV2Async.
        ''' </summary>
        Private LoginV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Raised when a RequestActivationKeyAsync call finishes. Handlers get the result array,
        ''' any error, the cancelled flag and the caller's userState, on the synchronization context
        ''' captured when InvokeAsync started the call.
        ''' </summary>
        Public Event RequestActivationKeyCompleted As RequestActivationKeyCompletedEventHandler
        
        ''' <summary>
        ''' Raised when a LatestReleasesAsync call finishes, carrying the same four pieces of
        ''' completion data as the other completion events.
        ''' </summary>
        Public Event LatestReleasesCompleted As LatestReleasesCompletedEventHandler
        
        ''' <summary>
        ''' Raised when a LatestReleasesV2Async call finishes.
        ''' </summary>
        Public Event LatestReleasesV2Completed As LatestReleasesV2CompletedEventHandler
        
        ''' <summary>
        ''' Event-based call. It returns at once, and the outcome arrives only through
        ''' RequestActivationKeyCompleted. userState is handed back unchanged in the event and is
        ''' also how the base class tells concurrent calls apart, so overlapping calls on one
        ''' instance need distinct values.
        ''' </summary>
        Public Overloads Sub RequestActivationKeyAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created on first use only. Later calls reuse the cached field rather
            ' than building a new AddressOf delegate each time.
            If (Me.RequestActivationKeyOperationCompleted Is Nothing) Then
                Me.RequestActivationKeyOperationCompleted = AddressOf Me.OnRequestActivationKeyOperationCompleted
            End If
            ' The five values are sent in this exact order, and the operation name selects the
            ' SOAP metadata. Network or server faults are not thrown here; they are delivered
            ' later in the event's Error.
            Me.InvokeAsync("RequestActivationKey", New Object() {HandShake, InstallerName, InstallerKey, MachineId, Locale}, Me.RequestActivationKeyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class when the RequestActivationKey exchange completes, whether it
        ''' succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnRequestActivationKeyOperationCompleted(ByVal arg As Object)
            ' RequestActivationKeyCompletedEvent is the hidden backing field VB creates for the
            ' event. Testing it skips building the event arguments when nobody has subscribed.
            If (Not (Me.RequestActivationKeyCompletedEvent) Is Nothing) Then
                ' The base class always passes an InvokeCompletedEventArgs through the
                ' SendOrPostCallback, so this cast matches what InvokeAsync delivers.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is passed on, so the typed event args decide which
                ' element to expose. Error and Cancelled are forwarded unchanged.
                RaiseEvent RequestActivationKeyCompleted(Me, New RequestActivationKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This attribute drives the wire format for every calling style of LatestReleases. The
        ''' first string is the SOAPAction header, the request and response wrappers use the given
        ''' namespace, and Literal plus Wrapped make each parameter a child element, named after the
        ''' parameter, inside an element named for the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/LatestReleases", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function LatestReleases(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Blocks until the response arrives. A SOAP fault from the server surfaces as a
            ' SoapException, and transport failures surface as exceptions from the underlying web
            ' request.
            Dim results() As Object = Me.Invoke("LatestReleases", New Object() {HandShake, ClientVersion, Locale})
            ' Element 0 of the deserialized results is the operation's return value. It comes back
            ' as a raw XmlNode, so callers parse the XML themselves; if the response carries no
            ' result element this is Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs on whichever thread finishes
        ''' the request, not on a captured context, and asyncState is returned through the
        ''' IAsyncResult.
        ''' </summary>
        Public Function BeginLatestReleases(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LatestReleases", New Object() {HandShake, ClientVersion, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginLatestReleases. It waits if the call is
        ''' still running and rethrows any fault or transport error that occurred.
        ''' </summary>
        Public Function EndLatestReleases(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so only one such pending call per
        ''' instance can be told apart.
        ''' </summary>
        Public Overloads Sub LatestReleasesAsync(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal Locale As Integer)
            Me.LatestReleasesAsync(HandShake, ClientVersion, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based LatestReleases. The result is delivered through LatestReleasesCompleted on
        ''' the context that made this call.
        ''' </summary>
        Public Overloads Sub LatestReleasesAsync(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the cached completion delegate the first time only.
            If (Me.LatestReleasesOperationCompleted Is Nothing) Then
                Me.LatestReleasesOperationCompleted = AddressOf Me.OnLatestReleasesOperationCompleted
            End If
            ' Argument order matches the LatestReleases parameter list: handshake, client version,
            ' locale.
            Me.InvokeAsync("LatestReleases", New Object() {HandShake, ClientVersion, Locale}, Me.LatestReleasesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook invoked by the base class after the asynchronous LatestReleases request
        ''' ends in any way.
        ''' </summary>
        Private Sub OnLatestReleasesOperationCompleted(ByVal arg As Object)
            ' Skips work when LatestReleasesCompleted has no handlers attached.
            If (Not (Me.LatestReleasesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base-class results in the operation-specific event arguments before
                ' raising the event.
                RaiseEvent LatestReleasesCompleted(Me, New LatestReleasesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as LatestReleases under its own SOAPAction and element name. ClientType is
        ''' inserted between ClientVersion and Locale, so the request body gains one child element
        ''' in that position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/LatestReleasesV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function LatestReleasesV2(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal ClientType As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Four-element argument array. For example, a client version of 3, a ClientType string
            ' and a locale of 5 produce {HandShake, 3, ClientType, 5}; swapping the last two would
            ' send the string in the Locale slot.
            Dim results() As Object = Me.Invoke("LatestReleasesV2", New Object() {HandShake, ClientVersion, ClientType, Locale})
            ' The first result is the server's XML payload, cast to XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for LatestReleasesV2 using the same four arguments in the same order
        ''' as the blocking call.
        ''' </summary>
        Public Function BeginLatestReleasesV2(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal ClientType As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LatestReleasesV2", New Object() {HandShake, ClientVersion, ClientType, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLatestReleasesV2 call, blocking if needed and rethrowing its failure.
        ''' </summary>
        Public Function EndLatestReleasesV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload below.
        ''' </summary>
        Public Overloads Sub LatestReleasesV2Async(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal ClientType As String, ByVal Locale As Integer)
            Me.LatestReleasesV2Async(HandShake, ClientVersion, ClientType, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based LatestReleasesV2, with the result delivered through
        ''' LatestReleasesV2Completed.
        ''' </summary>
        Public Overloads Sub LatestReleasesV2Async(ByVal HandShake As String, ByVal ClientVersion As Integer, ByVal ClientType As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazily creates the completion delegate once per instance.
            If (Me.LatestReleasesV2OperationCompleted Is Nothing) Then
                Me.LatestReleasesV2OperationCompleted = AddressOf Me.OnLatestReleasesV2OperationCompleted
            End If
            ' The operation name string must equal the synchronous method's name, or the base
            ' class cannot find the SOAP metadata.
            Me.InvokeAsync("LatestReleasesV2", New Object() {HandShake, ClientVersion, ClientType, Locale}, Me.LatestReleasesV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for the asynchronous LatestReleasesV2 request.
        ''' </summary>
        Private Sub OnLatestReleasesV2OperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached to LatestReleasesV2Completed.
            If (Not (Me.LatestReleasesV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the results, error, cancellation flag and userState into the typed
                ' event arguments.
                RaiseEvent LatestReleasesV2Completed(Me, New LatestReleasesV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SearchCD request carries the handshake, five TOC strings and a locale. Each becomes
        ''' its own element named after its parameter, so TOC1 through TOC5 keep their positions and
        ''' names on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchCD", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SearchCD(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Seven-element array in declaration order. TOC1 sits at index 1 and TOC5 at index 5,
            ' and Locale is last at index 6.
            Dim results() As Object = Me.Invoke("SearchCD", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Locale})
            ' Returns the server's reply as an untyped XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of SearchCD, with the callback and asyncState appended after the
        ''' seven operation arguments.
        ''' </summary>
        Public Function BeginSearchCD(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchCD", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Retrieves the SearchCD result for an IAsyncResult from BeginSearchCD, rethrowing any
        ''' failure.
        ''' </summary>
        Public Function EndSearchCD(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchCDAsync(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Locale As Integer)
            Me.SearchCDAsync(HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SearchCD. The outcome arrives through SearchCDCompleted rather than as a
        ''' return value.
        ''' </summary>
        Public Overloads Sub SearchCDAsync(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the cached completion delegate the first time only.
            If (Me.SearchCDOperationCompleted Is Nothing) Then
                Me.SearchCDOperationCompleted = AddressOf Me.OnSearchCDOperationCompleted
            End If
            ' Same seven values in the same order as the blocking SearchCD call.
            Me.InvokeAsync("SearchCD", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Locale}, Me.SearchCDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook that turns the base-class callback into the SearchCDCompleted event.
        ''' </summary>
        Private Sub OnSearchCDOperationCompleted(ByVal arg As Object)
            ' Avoids building event arguments when SearchCDCompleted has no subscribers.
            If (Not (Me.SearchCDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error, if any, travels inside the event arguments rather than being thrown
                ' on this thread.
                RaiseEvent SearchCDCompleted(Me, New SearchCDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SearchCDV2 adds an integer Version just before Locale, so its wrapped request has eight
        ''' child elements instead of seven.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchCDV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SearchCDV2(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Version As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Version 2 with locale 5, for example, yields an eight-element array ending {...,
            ' TOC5, 2, 5}. Keeping Version before Locale is required because the base class pairs
            ' values with parameters by position.
            Dim results() As Object = Me.Invoke("SearchCDV2", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Version, Locale})
            ' Element 0 of the response is the returned XML.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of SearchCDV2, with the eight operation arguments followed by
        ''' callback and asyncState.
        ''' </summary>
        Public Function BeginSearchCDV2(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Version As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchCDV2", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Version, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends a BeginSearchCDV2 call, waiting if it has not finished.
        ''' </summary>
        Public Function EndSearchCDV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchCDV2Async(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Version As Integer, ByVal Locale As Integer)
            Me.SearchCDV2Async(HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Version, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SearchCDV2, reported through SearchCDV2Completed.
        ''' </summary>
        Public Overloads Sub SearchCDV2Async(ByVal HandShake As String, ByVal TOC1 As String, ByVal TOC2 As String, ByVal TOC3 As String, ByVal TOC4 As String, ByVal TOC5 As String, ByVal Version As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazily creates the completion delegate once per instance.
            If (Me.SearchCDV2OperationCompleted Is Nothing) Then
                Me.SearchCDV2OperationCompleted = AddressOf Me.OnSearchCDV2OperationCompleted
            End If
            ' The argument order matches the SearchCDV2 signature exactly.
            Me.InvokeAsync("SearchCDV2", New Object() {HandShake, TOC1, TOC2, TOC3, TOC4, TOC5, Version, Locale}, Me.SearchCDV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for SearchCDV2, run by the base class on the captured context.
        ''' </summary>
        Private Sub OnSearchCDV2OperationCompleted(ByVal arg As Object)
            ' Skips event construction when no handler is attached.
            If (Not (Me.SearchCDV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed event with everything the base class reported.
                RaiseEvent SearchCDV2Completed(Me, New SearchCDV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ContributeCDCover names its last parameter intLocale. Because wrapped literal messages
        ''' use parameter names as element names, this request sends an intLocale element where
        ''' other operations send Locale, and renaming the parameter would change the XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/ContributeCDCover", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ContributeCDCover(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Five values in declaration order: handshake, user id, identifier, cover string and
            ' locale.
            Dim results() As Object = Me.Invoke("ContributeCDCover", New Object() {HandShake, UserId, Identifier, Cover, intLocale})
            ' The server's reply comes back as XML in element 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of ContributeCDCover.
        ''' </summary>
        Public Function BeginContributeCDCover(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ContributeCDCover", New Object() {HandShake, UserId, Identifier, Cover, intLocale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginContributeCDCover call and rethrows any error it hit.
        ''' </summary>
        Public Function EndContributeCDCover(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub ContributeCDCoverAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer)
            Me.ContributeCDCoverAsync(HandShake, UserId, Identifier, Cover, intLocale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ContributeCDCover, reported through ContributeCDCoverCompleted.
        ''' </summary>
        Public Overloads Sub ContributeCDCoverAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The cached delegate is created on first use only.
            If (Me.ContributeCDCoverOperationCompleted Is Nothing) Then
                Me.ContributeCDCoverOperationCompleted = AddressOf Me.OnContributeCDCoverOperationCompleted
            End If
            ' The arguments mirror the synchronous ContributeCDCover call.
            Me.InvokeAsync("ContributeCDCover", New Object() {HandShake, UserId, Identifier, Cover, intLocale}, Me.ContributeCDCoverOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for the asynchronous cover contribution.
        ''' </summary>
        Private Sub OnContributeCDCoverOperationCompleted(ByVal arg As Object)
            ' Returns without work if nobody is listening.
            If (Not (Me.ContributeCDCoverCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Packages the base-class outcome into the operation's event arguments.
                RaiseEvent ContributeCDCoverCompleted(Me, New ContributeCDCoverCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ConfirmHandShake takes only the handshake string, so its wrapped request has a single
        ''' child element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/ConfirmHandShake", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ConfirmHandShake(ByVal HandShake As String) As System.Xml.XmlNode
            ' A one-element argument array. The base class still expects an array even for one
            ' parameter.
            Dim results() As Object = Me.Invoke("ConfirmHandShake", New Object() {HandShake})
            ' Returns the XML reply held in element 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of ConfirmHandShake.
        ''' </summary>
        Public Function BeginConfirmHandShake(ByVal HandShake As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ConfirmHandShake", New Object() {HandShake}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends a BeginConfirmHandShake call, blocking until done.
        ''' </summary>
        Public Function EndConfirmHandShake(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub ConfirmHandShakeAsync(ByVal HandShake As String)
            Me.ConfirmHandShakeAsync(HandShake, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ConfirmHandShake, reported through ConfirmHandShakeCompleted.
        ''' </summary>
        Public Overloads Sub ConfirmHandShakeAsync(ByVal HandShake As String, ByVal userState As Object)
            ' Creates the completion delegate once and reuses it afterwards.
            If (Me.ConfirmHandShakeOperationCompleted Is Nothing) Then
                Me.ConfirmHandShakeOperationCompleted = AddressOf Me.OnConfirmHandShakeOperationCompleted
            End If
            ' Sends the single handshake value.
            Me.InvokeAsync("ConfirmHandShake", New Object() {HandShake}, Me.ConfirmHandShakeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for ConfirmHandShake.
        ''' </summary>
        Private Sub OnConfirmHandShakeOperationCompleted(ByVal arg As Object)
            ' No event arguments are built when no handler is attached.
            If (Not (Me.ConfirmHandShakeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ConfirmHandShakeCompleted with the base-class outcome.
                RaiseEvent ConfirmHandShakeCompleted(Me, New ConfirmHandShakeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the other operations here, CreateHandShake puts CheckString before HandShake, so
        ''' the first child element of its request is CheckString.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/CreateHandShake", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CreateHandShake(ByVal CheckString As String, ByVal HandShake As String) As System.Xml.XmlNode
            ' Order {CheckString, HandShake} must be kept. Swapping the two would send each value
            ' under the other's element name.
            Dim results() As Object = Me.Invoke("CreateHandShake", New Object() {CheckString, HandShake})
            ' Element 0 holds the XML returned by the server.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of CreateHandShake, using the same CheckString-then-HandShake order.
        ''' </summary>
        Public Function BeginCreateHandShake(ByVal CheckString As String, ByVal HandShake As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CreateHandShake", New Object() {CheckString, HandShake}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginCreateHandShake call.
        ''' </summary>
        Public Function EndCreateHandShake(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub CreateHandShakeAsync(ByVal CheckString As String, ByVal HandShake As String)
            Me.CreateHandShakeAsync(CheckString, HandShake, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based CreateHandShake, reported through CreateHandShakeCompleted.
        ''' </summary>
        Public Overloads Sub CreateHandShakeAsync(ByVal CheckString As String, ByVal HandShake As String, ByVal userState As Object)
            ' Lazily creates the completion delegate once per instance.
            If (Me.CreateHandShakeOperationCompleted Is Nothing) Then
                Me.CreateHandShakeOperationCompleted = AddressOf Me.OnCreateHandShakeOperationCompleted
            End If
            ' The argument order again starts with CheckString.
            Me.InvokeAsync("CreateHandShake", New Object() {CheckString, HandShake}, Me.CreateHandShakeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for CreateHandShake.
        ''' </summary>
        Private Sub OnCreateHandShakeOperationCompleted(ByVal arg As Object)
            ' Skips work when CreateHandShakeCompleted has no subscribers.
            If (Not (Me.CreateHandShakeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome to handlers through typed arguments.
                RaiseEvent CreateHandShakeCompleted(Me, New CreateHandShakeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The Login request carries the handshake, user name, password and intLocale as wrapped
        ''' literal elements named after these parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/Login", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Login(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Four-element array matching the Login parameter order.
            Dim results() As Object = Me.Invoke("Login", New Object() {HandShake, UserName, Password, intLocale})
            ' The reply XML is returned as is for the caller to interpret.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of Login.
        ''' </summary>
        Public Function BeginLogin(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Login", New Object() {HandShake, UserName, Password, intLocale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLogin call and rethrows any fault.
        ''' </summary>
        Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoginAsync(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal intLocale As Integer)
            Me.LoginAsync(HandShake, UserName, Password, intLocale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based Login, with the result raised through LoginCompleted.
        ''' </summary>
        Public Overloads Sub LoginAsync(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Creates the completion delegate on first use.
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' Same four values and order as the blocking Login.
            Me.InvokeAsync("Login", New Object() {HandShake, UserName, Password, intLocale}, Me.LoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for Login.
        ''' </summary>
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' Returns early when no handler is attached.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises LoginCompleted with the results, error, cancellation flag and userState.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LoginV2 extends Login with UserClient placed before intLocale, giving a five-element
        ''' request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/LoginV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function LoginV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal UserClient As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' UserClient sits at index 3 and intLocale at index 4, matching the declared
            ' parameters.
            Dim results() As Object = Me.Invoke("LoginV2", New Object() {HandShake, UserName, Password, UserClient, intLocale})
            ' Returns the server's XML reply from element 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of LoginV2.
        ''' </summary>
        Public Function BeginLoginV2(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal UserClient As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LoginV2", New Object() {HandShake, UserName, Password, UserClient, intLocale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginLoginV2 call, waiting if it is still running.
        ''' </summary>
        Public Function EndLoginV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub LoginV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal UserClient As String, ByVal intLocale As Integer)
            Me.LoginV2Async(HandShake, UserName, Password, UserClient, intLocale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based LoginV2, reported through LoginV2Completed.
        ''' </summary>
        Public Overloads Sub LoginV2Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal UserClient As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazily creates the completion delegate once per instance.
            If (Me.LoginV2OperationCompleted Is Nothing) Then
                Me.LoginV2OperationCompleted = AddressOf Me.OnLoginV2OperationCompleted
            End If
            ' The arguments mirror the synchronous LoginV2 in order.
            Me.InvokeAsync("LoginV2", New Object() {HandShake, UserName, Password, UserClient, intLocale}, Me.LoginV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion hook for LoginV2.
        ''' </summary>
        Private Sub OnLoginV2OperationCompleted(ByVal arg As Object)
            ' Skips event construction without subscribers.
            If (Not (Me.LoginV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises LoginV2Completed with the forwarded outcome.
                RaiseEvent LoginV2Completed(Me, New LoginV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The Moderator request carries a handshake and a user id as two wrapped literal elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/Moderator", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Moderator(ByVal HandShake As String, ByVal UserId As String) As System.Xml.XmlNode
            ' Two-element array in declaration order: HandShake, then UserId.
            Dim results() As Object = Me.Invoke("Moderator", New Object() {HandShake, UserId})
            ' Element 0 is the returned XML node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of Moderator, with callback and asyncState after the two operation
        ''' arguments.
        ''' </summary>
        Public Function BeginModerator(ByVal HandShake As String, ByVal UserId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Moderator", New Object() {HandShake, UserId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginModerator call and rethrows any error it raised.
        ''' </summary>
        Public Function EndModerator(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards to the three-argument ModeratorAsync overload with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ModeratorAsync(ByVal HandShake As String, ByVal UserId As String)
            Me.ModeratorAsync(HandShake, UserId, Nothing)
        End Sub
        
    End Class
    
End Namespace
