' Client-side SOAP proxy operations that send title-versioning contributions, cover contributions
' in five signatures and raw file uploads to a remote web service, each returning the service's
' XML reply as an XmlNode. Every operation is exposed three ways: a blocking call through Invoke,
' a Begin/End pair through BeginInvoke and EndInvoke, and an event-based Async call through
' InvokeAsync. On the Async path, one SendOrPostCallback per operation is created lazily and kept
' in a private field. The base class calls that delegate when the reply arrives, and it raises the
' matching Completed event. The operation name string given to the base class must match the
' attributed synchronous method.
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
        ''' Cached completion delegate for the event-based ContributeTitleVersioningV3 call. It
        ''' stays Nothing until the first Async call creates it, and every later call on this
        ''' instance reuses the same delegate; the fields below follow the same rule, each for its
        ''' own operation.
        ''' </summary>
        Private ContributeTitleVersioningV3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContributeTitleVersioningV4OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContributeCoverOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContributeCoverV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContributeCoverV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each cover version has its own field, so replies from different cover operations are
        ''' never routed to each other's handler or event.
        ''' </summary>
        Private ContributeCoverV4OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContributeCoverV5OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for UploadFileAsync, created and reused in the same way as the
        ''' contribution delegates above.
        ''' </summary>
        Private UploadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The attribute fixes the SOAPAction header and the request and response namespaces. With
        ''' Literal use and Wrapped style, the arguments become child elements of one element named
        ''' after the operation, and those child elements take the parameter names, so renaming a
        ''' parameter changes the element the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeTitleVersioningV3", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeTitleVersioningV3(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Invoke finds this method's SOAP metadata by the name string and maps the array onto
            ' the parameters by position, so the array must list all ten arguments in declared
            ' order; intLocale is element 9. A SOAP fault from the service surfaces as an
            ' exception from this call, not as a returned node.
            Dim results() As Object = Me.Invoke("ContributeTitleVersioningV3", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, intLocale})
            ' The reply's return value is the first element of results, and with no ByRef
            ' parameters nothing else is in the array. If the reply carries no value, results(0)
            ' is Nothing and CType passes Nothing through, so callers must be ready for a null
            ' node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The returned IAsyncResult must later be handed
        ''' to EndContributeTitleVersioningV3, and callback, if given, runs once the reply is ready.
        ''' </summary>
        Public Function BeginContributeTitleVersioningV3(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ContributeTitleVersioningV3", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeTitleVersioningV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits for the reply if it has not arrived yet, and rethrows any transport
            ' or SOAP error raised by the request started in BeginContributeTitleVersioningV3.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Starts the event-based call with no user state, so the only way to get the result is the
        ''' ContributeTitleVersioningV3Completed event.
        ''' </summary>
        Public Overloads Sub ContributeTitleVersioningV3Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal intLocale As Integer)
            Me.ContributeTitleVersioningV3Async(HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, intLocale, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back unchanged in the completed event args, so a caller with several of
        ''' these calls in flight can tell the replies apart; it is also the token that the base
        ''' class's CancelAsync uses to identify the call.
        ''' </summary>
        Public Overloads Sub ContributeTitleVersioningV3Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' The delegate is assigned before InvokeAsync so the base class always has a callback
            ' to post the reply to, and the Is Nothing check keeps a single shared instance.
            If (Me.ContributeTitleVersioningV3OperationCompleted Is Nothing) Then
                Me.ContributeTitleVersioningV3OperationCompleted = AddressOf Me.OnContributeTitleVersioningV3OperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error is ready, the base class
            ' posts it to the cached delegate through the synchronization context captured for the
            ' operation, so the handler runs there, for example on the UI thread of a forms
            ' application.
            Me.InvokeAsync("ContributeTitleVersioningV3", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, intLocale}, Me.ContributeTitleVersioningV3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs as a plain Object and turns it into
        ''' the operation-specific event args.
        ''' </summary>
        Private Sub OnContributeTitleVersioningV3OperationCompleted(ByVal arg As Object)
            ' ContributeTitleVersioningV3CompletedEvent is the hidden field Visual Basic generates
            ' for the ContributeTitleVersioningV3Completed event. It is Nothing when no handler is
            ' attached, and in that case the reply, including any error, is dropped without
            ' notice.
            If (Not (Me.ContributeTitleVersioningV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged. A handler
                ' should check Error and Cancelled before reading the result, because after a
                ' failure Results holds no reply.
                RaiseEvent ContributeTitleVersioningV3Completed(Me, New ContributeTitleVersioningV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as ContributeTitleVersioningV3 but with its own SOAPAction, so the service
        ''' dispatches it to a separate operation; the only signature difference is bolPersonal,
        ''' inserted before intLocale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeTitleVersioningV4", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeTitleVersioningV4(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal bolPersonal As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Eleven arguments: bolPersonal sits at index 9 and intLocale moves to index 10, so an
            ' array copied from the V3 call would put the locale in the wrong slot.
            Dim results() As Object = Me.Invoke("ContributeTitleVersioningV4", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, bolPersonal, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeTitleVersioningV4(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal bolPersonal As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Packs the same eleven-element array as the synchronous call; if the signature
            ' changes, all three array literals for this operation must change together.
            Return Me.BeginInvoke("ContributeTitleVersioningV4", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, bolPersonal, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeTitleVersioningV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The cast has the same Nothing handling as the synchronous call.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeTitleVersioningV4Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal bolPersonal As Boolean, ByVal intLocale As Integer)
            Me.ContributeTitleVersioningV4Async(HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, bolPersonal, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeTitleVersioningV4Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Barcode As String, ByVal Country As String, ByVal XmlFile As String, ByVal intVersion As Integer, ByVal bolRollback As Boolean, ByVal bolAcceptDuplication As Boolean, ByVal bolPersonal As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' Uses a delegate field separate from the V3 one, so V3 and V4 replies raise different
            ' events.
            If (Me.ContributeTitleVersioningV4OperationCompleted Is Nothing) Then
                Me.ContributeTitleVersioningV4OperationCompleted = AddressOf Me.OnContributeTitleVersioningV4OperationCompleted
            End If
            Me.InvokeAsync("ContributeTitleVersioningV4", New Object() {HandShake, UserId, Identifier, Barcode, Country, XmlFile, intVersion, bolRollback, bolAcceptDuplication, bolPersonal, intLocale}, Me.ContributeTitleVersioningV4OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeTitleVersioningV4OperationCompleted(ByVal arg As Object)
            ' Without a subscriber to ContributeTitleVersioningV4Completed, the result and any
            ' error are discarded.
            If (Not (Me.ContributeTitleVersioningV4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeTitleVersioningV4Completed(Me, New ContributeTitleVersioningV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The smallest cover operation: identifier, front and back cover strings, and a locale,
        ''' with no flags.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeCover", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeCover(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Six elements: FrontCover at index 3, BackCover at 4, intLocale at 5. The covers
            ' travel as strings inside the XML body, whereas UploadFile sends raw bytes as base64.
            Dim results() As Object = Me.Invoke("ContributeCover", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeCover(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The caller owns the returned IAsyncResult and must pass it to EndContributeCover to
            ' receive the node or the exception.
            Return Me.BeginInvoke("ContributeCover", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeCover(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeCoverAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal intLocale As Integer)
            ' Passes Nothing as the user state, so completions from several concurrent calls of
            ' this overload cannot be told apart by state.
            Me.ContributeCoverAsync(HandShake, UserId, Identifier, FrontCover, BackCover, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeCoverAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeCoverOperationCompleted Is Nothing) Then
                Me.ContributeCoverOperationCompleted = AddressOf Me.OnContributeCoverOperationCompleted
            End If
            Me.InvokeAsync("ContributeCover", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, intLocale}, Me.ContributeCoverOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeCoverOperationCompleted(ByVal arg As Object)
            ' Like the other handlers, this does nothing when ContributeCoverCompleted has no
            ' subscribers.
            If (Not (Me.ContributeCoverCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeCoverCompleted(Me, New ContributeCoverCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds the Confirmation flag after BackCover. Each cover version has its own SOAPAction,
        ''' so the service decides per operation how the extra flags are treated.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeCoverV2", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeCoverV2(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Seven elements: Confirmation at index 5 pushes intLocale to index 6. The Boolean is
            ' boxed into the Object array and serialized as an XML boolean value.
            Dim results() As Object = Me.Invoke("ContributeCoverV2", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeCoverV2(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ContributeCoverV2", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeCoverV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeCoverV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal intLocale As Integer)
            Me.ContributeCoverV2Async(HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeCoverV2Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' The V2 delegate is kept apart from the plain ContributeCover one, so each version
            ' raises only its own Completed event.
            If (Me.ContributeCoverV2OperationCompleted Is Nothing) Then
                Me.ContributeCoverV2OperationCompleted = AddressOf Me.OnContributeCoverV2OperationCompleted
            End If
            Me.InvokeAsync("ContributeCoverV2", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, intLocale}, Me.ContributeCoverV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeCoverV2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ContributeCoverV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeCoverV2Completed(Me, New ContributeCoverV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds RollBack after Confirmation; otherwise the binding matches the earlier cover
        ''' versions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeCoverV3", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeCoverV3(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Eight elements: Confirmation at 5, RollBack at 6, intLocale at 7. Because both flags
            ' are Boolean, swapping them in the array would still compile and serialize, but each
            ' value would go out under the other's element name.
            Dim results() As Object = Me.Invoke("ContributeCoverV3", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeCoverV3(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must keep the same eight-element order as the synchronous call, for the same
            ' positional reason.
            Return Me.BeginInvoke("ContributeCoverV3", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeCoverV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeCoverV3Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal intLocale As Integer)
            Me.ContributeCoverV3Async(HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeCoverV3Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeCoverV3OperationCompleted Is Nothing) Then
                Me.ContributeCoverV3OperationCompleted = AddressOf Me.OnContributeCoverV3OperationCompleted
            End If
            Me.InvokeAsync("ContributeCoverV3", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, intLocale}, Me.ContributeCoverV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeCoverV3OperationCompleted(ByVal arg As Object)
            If (Not (Me.ContributeCoverV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeCoverV3Completed(Me, New ContributeCoverV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds Replacement after RollBack.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeCoverV4", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeCoverV4(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Nine elements: Replacement at index 7, intLocale at 8.
            Dim results() As Object = Me.Invoke("ContributeCoverV4", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeCoverV4(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ContributeCoverV4", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeCoverV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeCoverV4Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal intLocale As Integer)
            Me.ContributeCoverV4Async(HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeCoverV4Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazily creates the V4 delegate, in the same way as the other Async methods.
            If (Me.ContributeCoverV4OperationCompleted Is Nothing) Then
                Me.ContributeCoverV4OperationCompleted = AddressOf Me.OnContributeCoverV4OperationCompleted
            End If
            Me.InvokeAsync("ContributeCoverV4", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, intLocale}, Me.ContributeCoverV4OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeCoverV4OperationCompleted(ByVal arg As Object)
            If (Not (Me.ContributeCoverV4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeCoverV4Completed(Me, New ContributeCoverV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds Personal after Replacement, giving four Boolean flags in a row, which is the place
        ''' where positional mistakes are hardest to see.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/ContributeCoverV5", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeCoverV5(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal Personal As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Ten elements. For example, Confirmation True, RollBack False, Replacement True,
            ' Personal False produce True, False, True, False at indices 5 through 8, with
            ' intLocale at 9.
            Dim results() As Object = Me.Invoke("ContributeCoverV5", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, Personal, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeCoverV5(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal Personal As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same ten-element array as the synchronous call, followed by the callback and state
            ' that BeginInvoke takes separately.
            Return Me.BeginInvoke("ContributeCoverV5", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, Personal, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeCoverV5(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeCoverV5Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal Personal As Boolean, ByVal intLocale As Integer)
            Me.ContributeCoverV5Async(HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, Personal, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeCoverV5Async(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal FrontCover As String, ByVal BackCover As String, ByVal Confirmation As Boolean, ByVal RollBack As Boolean, ByVal Replacement As Boolean, ByVal Personal As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            If (Me.ContributeCoverV5OperationCompleted Is Nothing) Then
                Me.ContributeCoverV5OperationCompleted = AddressOf Me.OnContributeCoverV5OperationCompleted
            End If
            Me.InvokeAsync("ContributeCoverV5", New Object() {HandShake, UserId, Identifier, FrontCover, BackCover, Confirmation, RollBack, Replacement, Personal, intLocale}, Me.ContributeCoverV5OperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeCoverV5OperationCompleted(ByVal arg As Object)
            ' A reply that arrives with no ContributeCoverV5Completed subscriber is dropped,
            ' errors included.
            If (Not (Me.ContributeCoverV5CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeCoverV5Completed(Me, New ContributeCoverV5CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the contribution operations, this one takes only the file content: no handshake,
        ''' user id or locale goes with it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://catalog-service.example/WebServiceV3.aspx/UploadFile", RequestNamespace:="https://catalog-service.example/WebServiceV3.aspx", ResponseNamespace:="https://catalog-service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFile(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Content() As Byte) As System.Xml.XmlNode
            ' The byte array is one argument, so it is wrapped as the only element of the Object
            ' array rather than being spread across it.
            Dim results() As Object = Me.Invoke("UploadFile", New Object() {Content})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginUploadFile(ByVal Content() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Content parameter here carries no base64 attribute, yet serialization follows
            ' UploadFile's metadata because the call is identified by the name string.
            Return Me.BeginInvoke("UploadFile", New Object() {Content}, callback, asyncState)
        End Function
        
        Public Function EndUploadFile(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke rethrows any fault from the upload. Otherwise the first result is the
            ' service's XML reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub UploadFileAsync(ByVal Content() As Byte)
            ' Forwards Nothing as user state, as the other short Async overloads do.
            Me.UploadFileAsync(Content, Nothing)
        End Sub
        
        Public Overloads Sub UploadFileAsync(ByVal Content() As Byte, ByVal userState As Object)
            ' Creates the upload completion delegate on first use and reuses it for every later
            ' upload on this instance.
            If (Me.UploadFileOperationCompleted Is Nothing) Then
                Me.UploadFileOperationCompleted = AddressOf Me.OnUploadFileOperationCompleted
            End If
            ' The byte array is handed to InvokeAsync as is. The reply reaches
            ' OnUploadFileOperationCompleted through the cached delegate.
            Me.InvokeAsync("UploadFile", New Object() {Content}, Me.UploadFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadFileOperationCompleted(ByVal arg As Object)
            ' Returns without raising anything when UploadFileCompleted has no handler, so the
            ' upload's outcome is then never observed.
            If (Not (Me.UploadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args wrap the base class's results, error, cancellation flag and user
                ' state unchanged.
                RaiseEvent UploadFileCompleted(Me, New UploadFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
End Namespace
