' Client-side SOAP proxy operations for a remote title-search and language-contribution service.
' Each operation sends its arguments as one wrapped, literal SOAP request, in the order of its
' parameters, and returns the response element as an XmlNode. Most operations come in three forms
' over the same request: a blocking call through Invoke, a Begin/End pair through BeginInvoke and
' EndInvoke, and an event-based Async call through InvokeAsync. The Async form sends its
' completion through a cached SendOrPostCallback field to an On...Completed handler, which raises
' the matching Completed event. The cached callback fields are the only state these members keep;
' each is created on first use and then reused by every later call of its operation.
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
        ''' Cached completion delegate for ContributeLanguageV2Async. It stays Nothing until the
        ''' first event-based call, then points at OnContributeLanguageV2OperationCompleted for the
        ''' life of this proxy instance.
        ''' </summary>
        Private ContributeLanguageV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleAsync, filled in lazily on the first call and reused
        ''' after that.
        ''' </summary>
        Private SearchTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleV2Async. It follows the same lazy, create-once rule
        ''' as the other callback fields.
        ''' </summary>
        Private SearchTitleV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleV3Async, created on the first event-based call.
        ''' </summary>
        Private SearchTitleV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleV4Async, created on the first event-based call.
        ''' </summary>
        Private SearchTitleV4OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleWithTypeAsync, created on the first event-based call.
        ''' </summary>
        Private SearchTitleWithTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleWithTypeV2Async, created on the first event-based
        ''' call.
        ''' </summary>
        Private SearchTitleWithTypeV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchTitleByPeriodAsync. Nothing here creates one for
        ''' SearchTitleByPeriodV2, which only has a blocking form.
        ''' </summary>
        Private SearchTitleByPeriodOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Turns the framework's completion data into ContributeLanguageCompletedEventArgs and
        ''' raises ContributeLanguageCompleted. The argument arrives typed as Object because
        ''' SendOrPostCallback has that signature.
        ''' </summary>
        Private Sub OnContributeLanguageOperationCompleted(ByVal arg As Object)
            ' ContributeLanguageCompletedEvent is the hidden delegate field VB creates for the
            ' event. It is Nothing while no handler is attached, and in that case the outcome,
            ' including any error, is dropped without notice.
            If (Not (Me.ContributeLanguageCompletedEvent) Is Nothing) Then
                ' InvokeAsync always hands its callback an InvokeCompletedEventArgs, so this cast
                ' matches what the framework passes.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. A failed call
                ' therefore still raises the event, with Error set, instead of throwing here.
                RaiseEvent ContributeLanguageCompleted(Me, New ContributeLanguageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/ContributeLanguageV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeLanguageV2(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLanguageId As String, ByVal strMessage As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Invoke finds the operation by name and serializes this array by position against the
            ' method's parameters. The array order must therefore match the signature; for
            ' example, intLocale must stay sixth. A SOAP fault or a transport failure surfaces as
            ' an exception from this call.
            Dim results() As Object = Me.Invoke("ContributeLanguageV2", New Object() {HandShake, UserId, XMLFile, intLanguageId, strMessage, intLocale})
            ' Element 0 holds the deserialized return value. CType only casts it, so an empty or
            ' nil response comes back as Nothing rather than raising an error.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginContributeLanguageV2(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLanguageId As String, ByVal strMessage As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking and returns at once. The callback runs when
            ' the response arrives, and asyncState is exposed on the returned IAsyncResult for the
            ' caller to recover.
            Return Me.BeginInvoke("ContributeLanguageV2", New Object() {HandShake, UserId, XMLFile, intLanguageId, strMessage, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndContributeLanguageV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke blocks if the call has not finished yet and rethrows any failure from the
            ' request. Errors from BeginContributeLanguageV2 therefore appear here, not when Begin
            ' is called.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping as the blocking form, so both paths yield the same XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ContributeLanguageV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLanguageId As String, ByVal strMessage As String, ByVal intLocale As Integer)
            ' Convenience overload that passes Nothing as userState. Handlers then cannot tell
            ' overlapping calls apart by their state.
            Me.ContributeLanguageV2Async(HandShake, UserId, XMLFile, intLanguageId, strMessage, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ContributeLanguageV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLanguageId As String, ByVal strMessage As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The delegate is built only once and reused. Repeated Async calls then share one
            ' callback instead of allocating a new delegate each time.
            If (Me.ContributeLanguageV2OperationCompleted Is Nothing) Then
                Me.ContributeLanguageV2OperationCompleted = AddressOf Me.OnContributeLanguageV2OperationCompleted
            End If
            ' userState travels with the request and returns in UserState of the event args.
            ' Completion is posted through the synchronization context captured when the call
            ' starts, so in a UI application the Completed event runs on the calling thread.
            Me.InvokeAsync("ContributeLanguageV2", New Object() {HandShake, UserId, XMLFile, intLanguageId, strMessage, intLocale}, Me.ContributeLanguageV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives completion of ContributeLanguageV2Async and raises
        ''' ContributeLanguageV2Completed. This keeps the public event typed per operation, while
        ''' the framework only deals with InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnContributeLanguageV2OperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden backing field. With no subscriber, the result is discarded
            ' and any Error is never observed.
            If (Not (Me.ContributeLanguageV2CompletedEvent) Is Nothing) Then
                ' The framework passes completion data as Object, so it is cast back here before
                ' its fields are read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded as they are. Subscribers must check them
                ' before relying on Results.
                RaiseEvent ContributeLanguageV2Completed(Me, New ContributeLanguageV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitle", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitle(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The argument array becomes the HandShake, Title, Country and Locale child elements,
            ' in that order. For example, Title "Alien", Country "US" and Locale 1 produce
            ' {HandShake, "Alien", "US", 1}, and swapping two entries would send each value under
            ' the wrong element.
            Dim results() As Object = Me.Invoke("SearchTitle", New Object() {HandShake, Title, Country, Locale})
            ' The return element is cast to XmlNode with no check of its shape. Callers must
            ' inspect its content themselves.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitle(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four-argument array as the blocking SearchTitle. Pass the returned IAsyncResult
            ' to EndSearchTitle to collect the result.
            Return Me.BeginInvoke("SearchTitle", New Object() {HandShake, Title, Country, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits if needed, then returns the result or rethrows the failure of the request
            ' started by BeginSearchTitle.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unwraps the single return value in the same way as the blocking call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer)
            ' Delegates to the full overload with userState set to Nothing.
            Me.SearchTitleAsync(HandShake, Title, Country, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy, create-once setup of the completion delegate shared by every SearchTitleAsync
            ' call on this instance.
            If (Me.SearchTitleOperationCompleted Is Nothing) Then
                Me.SearchTitleOperationCompleted = AddressOf Me.OnSearchTitleOperationCompleted
            End If
            ' Returns immediately. The outcome arrives only through SearchTitleCompleted, via
            ' OnSearchTitleOperationCompleted.
            Me.InvokeAsync("SearchTitle", New Object() {HandShake, Title, Country, Locale}, Me.SearchTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges InvokeAsync completion to the typed SearchTitleCompleted event.
        ''' </summary>
        Private Sub OnSearchTitleOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the completed response and any error are silently dropped.
            If (Not (Me.SearchTitleCompletedEvent) Is Nothing) Then
                ' The cast is needed because the framework passes completion data as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four completion values go through unchanged, so a failed request still
                ' raises the event with Error populated.
                RaiseEvent SearchTitleCompleted(Me, New SearchTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Same as SearchTitle, except that IncludeAdult is inserted as the fourth value.
            ' Locale shifts to fifth, and the array must follow that order.
            Dim results() As Object = Me.Invoke("SearchTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale})
            ' The return element is taken as an XmlNode, and Nothing results when the response
            ' carries no value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of SearchTitleV2. Finish it with EndSearchTitleV2 on the same
            ' IAsyncResult.
            Return Me.BeginInvoke("SearchTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Any exception from the V2 request surfaces here rather than in BeginSearchTitleV2.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping of the first result as the blocking V2 call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards with a Nothing userState.
            Me.SearchTitleV2Async(HandShake, Title, Country, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the V2 completion delegate once per proxy instance and reuses it.
            If (Me.SearchTitleV2OperationCompleted Is Nothing) Then
                Me.SearchTitleV2OperationCompleted = AddressOf Me.OnSearchTitleV2OperationCompleted
            End If
            ' The five-value array matches the blocking V2 order exactly, so the server receives
            ' the same request shape.
            Me.InvokeAsync("SearchTitleV2", New Object() {HandShake, Title, Country, IncludeAdult, Locale}, Me.SearchTitleV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SearchTitleV2Completed from the framework's completion data.
        ''' </summary>
        Private Sub OnSearchTitleV2OperationCompleted(ByVal arg As Object)
            ' Nothing is raised, and nothing is reported, when no handler is attached.
            If (Not (Me.SearchTitleV2CompletedEvent) Is Nothing) Then
                ' Cast of the Object argument that InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed args without
                ' inspection.
                RaiseEvent SearchTitleV2Completed(Me, New SearchTitleV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleV3", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleV3(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The local is named invokeResults because VB names are case-insensitive, and
            ' "results" would clash with the Results parameter. No range checks happen here: a
            ' negative Results value or a DateFrom later than DateTo is sent to the server
            ' unchanged. The eleven values must keep this order.
            Dim invokeResults() As Object = Me.Invoke("SearchTitleV3", New Object() {HandShake, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale})
            ' Reads the return value from the renamed local. Changing it to results would refer to
            ' the Integer parameter instead.
            Return CType(invokeResults(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleV3(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start with the same eleven-value array as SearchTitleV3. Callback and
            ' asyncState follow the array.
            Return Me.BeginInvoke("SearchTitleV3", New Object() {HandShake, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' No Results parameter exists in this method, so the plain local name is safe here.
            ' Failures of the V3 request are rethrown at this point.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unwraps the first result as an XmlNode, the same as the blocking V3 call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV3Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Passes every argument through and adds Nothing as userState.
            Me.SearchTitleV3Async(HandShake, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV3Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy creation of the V3 completion delegate, shared by every later V3 Async call.
            If (Me.SearchTitleV3OperationCompleted Is Nothing) Then
                Me.SearchTitleV3OperationCompleted = AddressOf Me.OnSearchTitleV3OperationCompleted
            End If
            ' Array order is identical to the blocking call. The outcome is reported only through
            ' SearchTitleV3Completed.
            Me.InvokeAsync("SearchTitleV3", New Object() {HandShake, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale}, Me.SearchTitleV3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts completion data into SearchTitleV3CompletedEventArgs and raises the V3 event.
        ''' </summary>
        Private Sub OnSearchTitleV3OperationCompleted(ByVal arg As Object)
            ' With no subscriber, the result and any error are lost.
            If (Not (Me.SearchTitleV3CompletedEvent) Is Nothing) Then
                ' Casts the framework's Object argument before its fields are read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four completion values unchanged.
                RaiseEvent SearchTitleV3Completed(Me, New SearchTitleV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleV4", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' UserName and Password are inserted as the second and third values. Every later value
            ' shifts by two, so Title is fourth and Locale is thirteenth. The credentials travel
            ' as ordinary parameters in the request body. invokeResults again avoids clashing with
            ' the Results parameter.
            Dim invokeResults() As Object = Me.Invoke("SearchTitleV4", New Object() {HandShake, UserName, Password, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale})
            ' Uses invokeResults, not results, for the same case-insensitivity reason as in
            ' SearchTitleV3.
            Return CType(invokeResults(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start with the same thirteen-value array. Pair it with
            ' EndSearchTitleV4.
            Return Me.BeginInvoke("SearchTitleV4", New Object() {HandShake, UserName, Password, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the V4 request started by BeginSearchTitleV4.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping of the first result as the blocking V4 call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards every V4 argument and a Nothing userState.
            Me.SearchTitleV4Async(HandShake, UserName, Password, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal Title As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Results As Integer, ByVal Type As String, ByVal Strict As Integer, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' The V4 completion delegate is built once and reused by every later call.
            If (Me.SearchTitleV4OperationCompleted Is Nothing) Then
                Me.SearchTitleV4OperationCompleted = AddressOf Me.OnSearchTitleV4OperationCompleted
            End If
            ' The same thirteen values in the same order as the blocking call. Completion is
            ' reported through SearchTitleV4Completed.
            Me.InvokeAsync("SearchTitleV4", New Object() {HandShake, UserName, Password, Title, Country, DateFrom, DateTo, Results, Type, Strict, IncludeEnglish, IncludeAdult, Locale}, Me.SearchTitleV4OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SearchTitleV4Completed from the framework's completion data.
        ''' </summary>
        Private Sub OnSearchTitleV4OperationCompleted(ByVal arg As Object)
            ' The event's backing field is Nothing when no handler is attached, and then nothing
            ' is reported.
            If (Not (Me.SearchTitleV4CompletedEvent) Is Nothing) Then
                ' The cast is needed because the callback receives Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed on, so subscribers must check them before reading
                ' results.
                RaiseEvent SearchTitleV4Completed(Me, New SearchTitleV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleWithType", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleWithType(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Type is the fourth value here, between Country and Locale. A string such as "movie"
            ' is sent as it is, with no client-side check of allowed values.
            Dim results() As Object = Me.Invoke("SearchTitleWithType", New Object() {HandShake, Title, Country, Type, Locale})
            ' The return element comes back as an XmlNode, or as Nothing when no value is present.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleWithType(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of SearchTitleWithType, using the same five-value array.
            Return Me.BeginInvoke("SearchTitleWithType", New Object() {HandShake, Title, Country, Type, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleWithType(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Errors from the request surface here rather than at Begin.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping as the blocking WithType call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleWithTypeAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer)
            ' Forwards with a Nothing userState.
            Me.SearchTitleWithTypeAsync(HandShake, Title, Country, Type, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleWithTypeAsync(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy, one-time creation of the WithType completion delegate.
            If (Me.SearchTitleWithTypeOperationCompleted Is Nothing) Then
                Me.SearchTitleWithTypeOperationCompleted = AddressOf Me.OnSearchTitleWithTypeOperationCompleted
            End If
            ' Returns at once. The result arrives via SearchTitleWithTypeCompleted.
            Me.InvokeAsync("SearchTitleWithType", New Object() {HandShake, Title, Country, Type, Locale}, Me.SearchTitleWithTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges InvokeAsync completion to the typed WithType event.
        ''' </summary>
        Private Sub OnSearchTitleWithTypeOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the outcome is discarded.
            If (Not (Me.SearchTitleWithTypeCompletedEvent) Is Nothing) Then
                ' Casts the Object argument to the framework's completion type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four completion values unchanged.
                RaiseEvent SearchTitleWithTypeCompleted(Me, New SearchTitleWithTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleWithTypeV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleWithTypeV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Adds IncludeAdult after Type, giving HandShake, Title, Country, Type, IncludeAdult,
            ' Locale. Reordering the array without changing the signature would mislabel the
            ' values on the wire.
            Dim results() As Object = Me.Invoke("SearchTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale})
            ' Unwraps the first result as an XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleWithTypeV2(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of SearchTitleWithTypeV2. Finish it with
            ' EndSearchTitleWithTypeV2.
            Return Me.BeginInvoke("SearchTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleWithTypeV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the request started by BeginSearchTitleWithTypeV2.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping as the blocking call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleWithTypeV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            ' Forwards with userState set to Nothing.
            Me.SearchTitleWithTypeV2Async(HandShake, Title, Country, Type, IncludeAdult, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleWithTypeV2Async(ByVal HandShake As String, ByVal Title As String, ByVal Country As String, ByVal Type As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Creates the WithTypeV2 completion delegate once per proxy instance.
            If (Me.SearchTitleWithTypeV2OperationCompleted Is Nothing) Then
                Me.SearchTitleWithTypeV2OperationCompleted = AddressOf Me.OnSearchTitleWithTypeV2OperationCompleted
            End If
            ' The six values are in the same order as the blocking WithTypeV2 call.
            Me.InvokeAsync("SearchTitleWithTypeV2", New Object() {HandShake, Title, Country, Type, IncludeAdult, Locale}, Me.SearchTitleWithTypeV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SearchTitleWithTypeV2Completed from the framework's completion data.
        ''' </summary>
        Private Sub OnSearchTitleWithTypeV2OperationCompleted(ByVal arg As Object)
            ' No subscriber means no notification, and any error goes unseen.
            If (Not (Me.SearchTitleWithTypeV2CompletedEvent) Is Nothing) Then
                ' The cast is needed because the framework passes completion data as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged.
                RaiseEvent SearchTitleWithTypeV2Completed(Me, New SearchTitleWithTypeV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleByPeriod", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleByPeriod(ByVal HandShake As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Takes no Title, only Country and a date range. Both dates are sent as given, so an
            ' inverted range reaches the server unchanged.
            Dim results() As Object = Me.Invoke("SearchTitleByPeriod", New Object() {HandShake, Country, DateFrom, DateTo, Locale})
            ' Unwraps the return element as an XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginSearchTitleByPeriod(ByVal HandShake As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of SearchTitleByPeriod with the same five values.
            Return Me.BeginInvoke("SearchTitleByPeriod", New Object() {HandShake, Country, DateFrom, DateTo, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSearchTitleByPeriod(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Failures of the ByPeriod request surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unwrapping as the blocking ByPeriod call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodAsync(ByVal HandShake As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer)
            ' Forwards with a Nothing userState.
            Me.SearchTitleByPeriodAsync(HandShake, Country, DateFrom, DateTo, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchTitleByPeriodAsync(ByVal HandShake As String, ByVal Country As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer, ByVal userState As Object)
            ' Lazy, one-time creation of the ByPeriod completion delegate.
            If (Me.SearchTitleByPeriodOperationCompleted Is Nothing) Then
                Me.SearchTitleByPeriodOperationCompleted = AddressOf Me.OnSearchTitleByPeriodOperationCompleted
            End If
            ' The outcome is reported only through SearchTitleByPeriodCompleted.
            Me.InvokeAsync("SearchTitleByPeriod", New Object() {HandShake, Country, DateFrom, DateTo, Locale}, Me.SearchTitleByPeriodOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts completion data into SearchTitleByPeriodCompletedEventArgs and raises the
        ''' event.
        ''' </summary>
        Private Sub OnSearchTitleByPeriodOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the result and any error are dropped.
            If (Not (Me.SearchTitleByPeriodCompletedEvent) Is Nothing) Then
                ' Casts the Object argument that InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four completion values are forwarded unchanged.
                RaiseEvent SearchTitleByPeriodCompleted(Me, New SearchTitleByPeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/SearchTitleByPeriodV2", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchTitleByPeriodV2(ByVal HandShake As String, ByVal Country As String, ByVal Type As String, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Type sits between Country and DateFrom here, not after Results as in SearchTitleV3.
            ' The array must follow this method's own order: HandShake, Country, Type, DateFrom,
            ' DateTo, Locale. Only this blocking form exists for the operation, so callers wait
            ' for the reply.
            Dim results() As Object = Me.Invoke("SearchTitleByPeriodV2", New Object() {HandShake, Country, Type, DateFrom, DateTo, Locale})
            ' The first result is cast to XmlNode. A fault or transport error would already have
            ' been thrown by Invoke.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
    End Class
    
End Namespace
