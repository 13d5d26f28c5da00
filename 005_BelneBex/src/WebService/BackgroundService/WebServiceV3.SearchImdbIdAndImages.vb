' Gives callers three ways to run each of eight remote SOAP operations: a blocking call, a
' Begin/End pair, and an event-based Async call with or without a user state. The operations are
' named for IMDb id searches, backdrop and poster searches, and disc-detail submission. Each path
' packs the arguments into an object array in declared order and hands it, with the operation
' name, to the inherited Invoke, BeginInvoke or InvokeAsync. The blocking and End methods cast the
' first result to XmlNode. The event path uses one lazily created callback field per operation,
' whose handler wraps the framework's completion arguments and raises the matching Completed
' event.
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
        ''' Completion delegate for the SearchIMDBIdV2 event path. It stays Nothing until the first
        ''' SearchIMDBIdV2Async call and is then reused by every later call, so repeated calls do
        ''' not build a new delegate.
        ''' </summary>
        Private SearchIMDBIdV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same role as the field above, for SearchIMDBIdV3. Each operation keeps its own field so
        ''' that each completion reaches only its own handler and event.
        ''' </summary>
        Private SearchIMDBIdV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchIMDBIdV4, bound to OnSearchIMDBIdV4OperationCompleted the
        ''' first time SearchIMDBIdV4Async runs.
        ''' </summary>
        Private SearchIMDBIdV4OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchBackdrop, bound on first use of SearchBackdropAsync.
        ''' </summary>
        Private SearchBackdropOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchPoster, kept apart from the backdrop field even though
        ''' both operations take identical arguments.
        ''' </summary>
        Private SearchPosterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SearchPosterForCountry, bound on first use of
        ''' SearchPosterForCountryAsync.
        ''' </summary>
        Private SearchPosterForCountryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SendDiscDetails, bound on first use of SendDiscDetailsAsync.
        ''' </summary>
        Private SendDiscDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for SendDiscDetailsV2, separate from the SendDiscDetails field so
        ''' the two completions raise different events.
        ''' </summary>
        Private SendDiscDetailsV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The first attribute argument is sent as the SOAPAction header. Literal use with wrapped
        ''' parameters makes the request body a single element named SearchIMDBIdV2 in the request
        ''' namespace, holding one child element per parameter in declaration order. The reply is
        ''' unwrapped the same way from the response namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchIMDBIdV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchIMDBIdV2(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Invoke finds this method's SOAP metadata by the name passed here, so the string must
            ' match the method name exactly. The array must hold the arguments in parameter order.
            ' Invoke blocks until the reply arrives and throws a SoapException when the service
            ' returns a fault.
            Dim results() As Object = Me.Invoke("SearchIMDBIdV2", New Object() {HandShake, IMDBId, Country, IncludeAdult, Locale})
            ' results(0) is the deserialized return element, and with no ByRef parameters it is
            ' the only entry. The XmlNode cast keeps the reply as raw XML, so callers walk its
            ' child nodes themselves.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts the same request and returns at once without waiting. callback, if given, runs
        ''' when the reply arrives, and asyncState is exposed as AsyncState on the returned
        ''' IAsyncResult.
        ''' </summary>
        Public Function BeginSearchIMDBIdV2(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchIMDBIdV2", New Object() {HandShake, IMDBId, Country, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult that BeginSearchIMDBIdV2 returned on this same proxy. It
        ''' waits if the call is still running and rethrows any error the call hit, so faults
        ''' surface here rather than in Begin.
        ''' </summary>
        Public Function EndSearchIMDBIdV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Shorthand that passes Nothing as userState, so completions of overlapping calls made
        ''' through this overload cannot be told apart by UserState.
        ''' </summary>
        Public Overloads Sub SearchIMDBIdV2Async(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            Me.SearchIMDBIdV2Async(HandShake, IMDBId, Country, IncludeAdult, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based variant: it returns at once and reports the outcome through
        ''' SearchIMDBIdV2Completed instead of a return value or an exception.
        ''' </summary>
        Public Overloads Sub SearchIMDBIdV2Async(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchIMDBIdV2OperationCompleted Is Nothing) Then
                Me.SearchIMDBIdV2OperationCompleted = AddressOf Me.OnSearchIMDBIdV2OperationCompleted
            End If
            ' When the call ends, the framework posts SearchIMDBIdV2OperationCompleted through the
            ' synchronization context captured at this point, so a call started on a UI thread
            ' completes on that thread. userState comes back unchanged as UserState.
            Me.InvokeAsync("SearchIMDBIdV2", New Object() {HandShake, IMDBId, Country, IncludeAdult, Locale}, Me.SearchIMDBIdV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs posted by InvokeAsync and forwards its contents to
        ''' subscribers of SearchIMDBIdV2Completed, wrapped in the operation-specific args type.
        ''' </summary>
        Private Sub OnSearchIMDBIdV2OperationCompleted(ByVal arg As Object)
            ' SearchIMDBIdV2CompletedEvent is the hidden delegate field that Visual Basic creates
            ' for the SearchIMDBIdV2Completed event. With no subscriber, the result is dropped
            ' without building an args object.
            If (Not (Me.SearchIMDBIdV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through as received. A failed call
                ' sets Error instead of throwing, so handlers must check Error and Cancelled
                ' before using the result.
                RaiseEvent SearchIMDBIdV2Completed(Me, New SearchIMDBIdV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as SearchIMDBIdV2. The one added parameter, IncludeEnglish, becomes its own
        ''' child element between Country and IncludeAdult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchIMDBIdV3", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchIMDBIdV3(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Booleans are written as the schema words true and false, and Locale as a decimal
            ' integer. For example, IncludeEnglish=True with IncludeAdult=False sends an
            ' IncludeEnglish element with text true, followed by an IncludeAdult element with text
            ' false.
            Dim results() As Object = Me.Invoke("SearchIMDBIdV3", New Object() {HandShake, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of SearchIMDBIdV3. The returned IAsyncResult must later go to
        ''' EndSearchIMDBIdV3 to collect the reply or its error.
        ''' </summary>
        Public Function BeginSearchIMDBIdV3(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchIMDBIdV3", New Object() {HandShake, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any error from the call started by BeginSearchIMDBIdV3, then returns the first
        ''' result cast to XmlNode.
        ''' </summary>
        Public Function EndSearchIMDBIdV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload below.
        ''' </summary>
        Public Overloads Sub SearchIMDBIdV3Async(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            Me.SearchIMDBIdV3Async(HandShake, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the cached completion delegate on first use, then queues the call. The outcome
        ''' arrives through SearchIMDBIdV3Completed.
        ''' </summary>
        Public Overloads Sub SearchIMDBIdV3Async(ByVal HandShake As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchIMDBIdV3OperationCompleted Is Nothing) Then
                Me.SearchIMDBIdV3OperationCompleted = AddressOf Me.OnSearchIMDBIdV3OperationCompleted
            End If
            Me.InvokeAsync("SearchIMDBIdV3", New Object() {HandShake, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchIMDBIdV3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the posted completion arguments for SearchIMDBIdV3Completed, checking the event's
        ''' hidden delegate field first so nothing is built when no handler is attached.
        ''' </summary>
        Private Sub OnSearchIMDBIdV3OperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchIMDBIdV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchIMDBIdV3Completed(Me, New SearchIMDBIdV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds UserName and Password ahead of IMDBId. They travel as ordinary child elements of
        ''' the request body, alongside the other arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchIMDBIdV4", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchIMDBIdV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eight arguments in declared order. Inserting UserName and Password shifts IMDBId to
            ' the fourth slot, so reusing an array from the V3 call would put values under the
            ' wrong element names.
            Dim results() As Object = Me.Invoke("SearchIMDBIdV4", New Object() {HandShake, UserName, Password, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginSearchIMDBIdV4(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same eight-slot array as the blocking call, handed to BeginInvoke with the caller's
            ' callback and state.
            Return Me.BeginInvoke("SearchIMDBIdV4", New Object() {HandShake, UserName, Password, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be paired with the IAsyncResult from BeginSearchIMDBIdV4. It blocks until
        ''' completion and rethrows any fault.
        ''' </summary>
        Public Function EndSearchIMDBIdV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload below.
        ''' </summary>
        Public Overloads Sub SearchIMDBIdV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer)
            Me.SearchIMDBIdV4Async(HandShake, UserName, Password, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale, Nothing)
        End Sub
        
        Public Overloads Sub SearchIMDBIdV4Async(ByVal HandShake As String, ByVal UserName As String, ByVal Password As String, ByVal IMDBId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeAdult As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchIMDBIdV4OperationCompleted Is Nothing) Then
                Me.SearchIMDBIdV4OperationCompleted = AddressOf Me.OnSearchIMDBIdV4OperationCompleted
            End If
            ' Queues SearchIMDBIdV4 without blocking. The completion is posted back through the
            ' synchronization context that was current when this call was made.
            Me.InvokeAsync("SearchIMDBIdV4", New Object() {HandShake, UserName, Password, IMDBId, Country, IncludeEnglish, IncludeAdult, Locale}, Me.SearchIMDBIdV4OperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchIMDBIdV4OperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when SearchIMDBIdV4Completed has no handlers.
            If (Not (Me.SearchIMDBIdV4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchIMDBIdV4Completed(Me, New SearchIMDBIdV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The three Priority strings are sent as three separate elements, Priority1Type first.
        ''' Their meaning is decided by the service, not here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchBackdrop", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchBackdrop(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Nine arguments, the same list and order as SearchPoster, sent under the
            ' SearchBackdrop action. Changing only the name string would route identical arguments
            ' to the other operation.
            Dim results() As Object = Me.Invoke("SearchBackdrop", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of SearchBackdrop. Pass the returned IAsyncResult to
        ''' EndSearchBackdrop.
        ''' </summary>
        Public Function BeginSearchBackdrop(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchBackdrop", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any error from the started call, otherwise returns the reply as XmlNode.
        ''' </summary>
        Public Function EndSearchBackdrop(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload below.
        ''' </summary>
        Public Overloads Sub SearchBackdropAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer)
            Me.SearchBackdropAsync(HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the completion delegate on first use, then queues SearchBackdrop. The outcome
        ''' arrives through SearchBackdropCompleted.
        ''' </summary>
        Public Overloads Sub SearchBackdropAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchBackdropOperationCompleted Is Nothing) Then
                Me.SearchBackdropOperationCompleted = AddressOf Me.OnSearchBackdropOperationCompleted
            End If
            Me.InvokeAsync("SearchBackdrop", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale}, Me.SearchBackdropOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchBackdropOperationCompleted(ByVal arg As Object)
            ' Only builds SearchBackdropCompletedEventArgs when the event has at least one
            ' handler.
            If (Not (Me.SearchBackdropCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchBackdropCompleted(Me, New SearchBackdropCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares its parameter list with SearchBackdrop, but the distinct SOAPAction and wrapper
        ''' element name send it to a different service operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchPoster", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchPoster(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The name string selects this method's attribute metadata. The array order must match
            ' the parameter order shown in the signature.
            Dim results() As Object = Me.Invoke("SearchPoster", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of SearchPoster. Pass the returned IAsyncResult to EndSearchPoster.
        ''' </summary>
        Public Function BeginSearchPoster(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchPoster", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the started call if needed, rethrows its error, and otherwise returns the
        ''' first result as XmlNode.
        ''' </summary>
        Public Function EndSearchPoster(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload below.
        ''' </summary>
        Public Overloads Sub SearchPosterAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer)
            Me.SearchPosterAsync(HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale, Nothing)
        End Sub
        
        Public Overloads Sub SearchPosterAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchPosterOperationCompleted Is Nothing) Then
                Me.SearchPosterOperationCompleted = AddressOf Me.OnSearchPosterOperationCompleted
            End If
            ' Queues SearchPoster. Passing a distinct userState per call lets a
            ' SearchPosterCompleted handler match each result to its request.
            Me.InvokeAsync("SearchPoster", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Priority1Type, Priority2Type, Priority3Type, Locale}, Me.SearchPosterOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchPosterOperationCompleted(ByVal arg As Object)
            ' Only builds SearchPosterCompletedEventArgs when SearchPosterCompleted has handlers.
            If (Not (Me.SearchPosterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchPosterCompleted(Me, New SearchPosterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Eleven parameters: the SearchPoster list with Country and IncludeEnglish added after
        ''' BelneBexId.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SearchPosterForCountry", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchPosterForCountry(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Country and IncludeEnglish sit between BelneBexId and Priority1Type. The array
            ' position must match the declared order, or values reach the service under the wrong
            ' element names.
            Dim results() As Object = Me.Invoke("SearchPosterForCountry", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Country, IncludeEnglish, Priority1Type, Priority2Type, Priority3Type, Locale})
            ' Returns the single reply element as XmlNode, leaving its interpretation to the
            ' caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginSearchPosterForCountry(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same eleven-slot order as the blocking call, so Country stays in the sixth
            ' slot and IncludeEnglish in the seventh.
            Return Me.BeginInvoke("SearchPosterForCountry", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Country, IncludeEnglish, Priority1Type, Priority2Type, Priority3Type, Locale}, callback, asyncState)
        End Function
        
        Public Function EndSearchPosterForCountry(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Collects the reply from BeginSearchPosterForCountry, or rethrows its error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub SearchPosterForCountryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer)
            ' Passes Nothing as userState to the full overload below.
            Me.SearchPosterForCountryAsync(HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Country, IncludeEnglish, Priority1Type, Priority2Type, Priority3Type, Locale, Nothing)
        End Sub
        
        Public Overloads Sub SearchPosterForCountryAsync(ByVal HandShake As String, ByVal UserId As String, ByVal MovieGuid As String, ByVal IMDBId As String, ByVal BelneBexId As String, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal Priority1Type As String, ByVal Priority2Type As String, ByVal Priority3Type As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SearchPosterForCountryOperationCompleted Is Nothing) Then
                Me.SearchPosterForCountryOperationCompleted = AddressOf Me.OnSearchPosterForCountryOperationCompleted
            End If
            ' Queues the call with the cached delegate. The result is reported through
            ' SearchPosterForCountryCompleted.
            Me.InvokeAsync("SearchPosterForCountry", New Object() {HandShake, UserId, MovieGuid, IMDBId, BelneBexId, Country, IncludeEnglish, Priority1Type, Priority2Type, Priority3Type, Locale}, Me.SearchPosterForCountryOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchPosterForCountryOperationCompleted(ByVal arg As Object)
            ' Skips the wrap-and-raise step when no handler is attached to
            ' SearchPosterForCountryCompleted.
            If (Not (Me.SearchPosterForCountryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchPosterForCountryCompleted(Me, New SearchPosterForCountryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the search calls, this operation sends a document rather than lookup keys. Its
        ''' reply is still read back as an XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SendDiscDetails", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendDiscDetails(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' XmlFile is a String, so its content goes out as escaped character data, not as
            ' embedded elements. For example, "<disc/>" travels as "&lt;disc/&gt;" and the service
            ' receives the markup as text.
            Dim results() As Object = Me.Invoke("SendDiscDetails", New Object() {HandShake, DiscId, XmlFile, Locale})
            ' The reply element is returned as is; nothing here checks its contents.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginSendDiscDetails(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of SendDiscDetails, paired with EndSendDiscDetails.
            Return Me.BeginInvoke("SendDiscDetails", New Object() {HandShake, DiscId, XmlFile, Locale}, callback, asyncState)
        End Function
        
        Public Function EndSendDiscDetails(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any fault from the submission, otherwise returns the reply as XmlNode.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub SendDiscDetailsAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal Locale As Integer)
            ' Passes Nothing as userState to the full overload below.
            Me.SendDiscDetailsAsync(HandShake, DiscId, XmlFile, Locale, Nothing)
        End Sub
        
        Public Overloads Sub SendDiscDetailsAsync(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SendDiscDetailsOperationCompleted Is Nothing) Then
                Me.SendDiscDetailsOperationCompleted = AddressOf Me.OnSendDiscDetailsOperationCompleted
            End If
            ' Queues the submission. Its outcome, including any fault in Error, arrives through
            ' SendDiscDetailsCompleted.
            Me.InvokeAsync("SendDiscDetails", New Object() {HandShake, DiscId, XmlFile, Locale}, Me.SendDiscDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendDiscDetailsOperationCompleted(ByVal arg As Object)
            ' Only builds SendDiscDetailsCompletedEventArgs when SendDiscDetailsCompleted has
            ' handlers.
            If (Not (Me.SendDiscDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendDiscDetailsCompleted(Me, New SendDiscDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same as SendDiscDetails plus UserNation, an Integer written as a decimal element between
        ''' XmlFile and Locale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.filmcatalog.example/WebServiceV3.aspx/SendDiscDetailsV2", RequestNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.filmcatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendDiscDetailsV2(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Five arguments in declared order. UserNation must sit in the fourth slot, ahead of
            ' Locale, since both are Integers and a swap would not be caught by the type system.
            Dim results() As Object = Me.Invoke("SendDiscDetailsV2", New Object() {HandShake, DiscId, XmlFile, UserNation, Locale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginSendDiscDetailsV2(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same five-slot order as the blocking call.
            Return Me.BeginInvoke("SendDiscDetailsV2", New Object() {HandShake, DiscId, XmlFile, UserNation, Locale}, callback, asyncState)
        End Function
        
        Public Function EndSendDiscDetailsV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Waits for the call from BeginSendDiscDetailsV2 if needed, rethrows its error, and
            ' returns the reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub SendDiscDetailsV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal Locale As Integer)
            ' Passes Nothing as userState to the full overload below.
            Me.SendDiscDetailsV2Async(HandShake, DiscId, XmlFile, UserNation, Locale, Nothing)
        End Sub
        
        Public Overloads Sub SendDiscDetailsV2Async(ByVal HandShake As String, ByVal DiscId As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal Locale As Integer, ByVal userState As Object)
            If (Me.SendDiscDetailsV2OperationCompleted Is Nothing) Then
                Me.SendDiscDetailsV2OperationCompleted = AddressOf Me.OnSendDiscDetailsV2OperationCompleted
            End If
            ' Queues SendDiscDetailsV2 with its own cached delegate, so its completion never
            ' raises SendDiscDetailsCompleted.
            Me.InvokeAsync("SendDiscDetailsV2", New Object() {HandShake, DiscId, XmlFile, UserNation, Locale}, Me.SendDiscDetailsV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSendDiscDetailsV2OperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when SendDiscDetailsV2Completed has no handlers.
            If (Not (Me.SendDiscDetailsV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes Results, Error, Cancelled and UserState through unchanged. Handlers must
                ' check Error before reading the result.
                RaiseEvent SendDiscDetailsV2Completed(Me, New SendDiscDetailsV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
