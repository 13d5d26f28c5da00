' Acts as a typed SOAP client for a remote web service, turning each of its operations into
' ordinary method calls: uploading file chunks, looking up an uploaded file's hash and a cover
' hash, checking person updates and dates, and contributing person data, photos, fan art and
' language files. Each operation comes in three forms, and all of them end up in the base
' SoapHttpClientProtocol: a blocking call through Invoke, a Begin/End pair through BeginInvoke and
' EndInvoke, and an event-based Async call through InvokeAsync. The event-based form relies on one
' SendOrPostCallback field per operation, filled on first use and reused after that, and it
' reports back through a private handler that raises the matching Completed event. The operation
' name string passed to the base class identifies the attributed synchronous method whose SOAP
' metadata is read, so the Begin and Async forms depend on that method staying in place under that
' exact name.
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
        ''' Completion callback for UploadFileChunkAsync. It stays Nothing until the first
        ''' event-based call binds it to OnUploadFileChunkOperationCompleted, and later calls reuse
        ''' that same delegate instead of creating a new one.
        ''' </summary>
        Private UploadFileChunkOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for UploadedFileHashAsync, assigned lazily. No lock guards the first
        ''' assignment, so two threads making their first call at once may each create a delegate,
        ''' but both target the same handler.
        ''' </summary>
        Private UploadedFileHashOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for FrontCoverHashAsync, bound on first use and then kept for the
        ''' life of this instance.
        ''' </summary>
        Private FrontCoverHashOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for CheckPersonUpdatesControlledAsync. It is kept apart from the
        ''' CheckPersonUpdates field below so each operation raises its own Completed event.
        ''' </summary>
        Private CheckPersonUpdatesControlledOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for CheckPersonUpdatesAsync, bound on first use.
        ''' </summary>
        Private CheckPersonUpdatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for CheckPersonDatesAsync, bound on first use.
        ''' </summary>
        Private CheckPersonDatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for ContributePersonDataAsync, bound on first use.
        ''' </summary>
        Private ContributePersonDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for ContributePersonPhotoAsync, bound on first use.
        ''' </summary>
        Private ContributePersonPhotoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for ContributeFanArtAsync, bound on first use.
        ''' </summary>
        Private ContributeFanArtOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for ContributeLanguageAsync, bound to
        ''' OnContributeLanguageOperationCompleted on the first event-based call.
        ''' </summary>
        Private ContributeLanguageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Sends one piece of a file and blocks until the reply arrives. Buffer is marked
        ''' base64Binary, so the bytes travel as base64 text inside the XML body. Offset is a Long,
        ''' so positions past 2,147,483,647 still fit, while BytesRead is limited to the Integer
        ''' range. The Begin and Async forms name this same operation, so they pick up this
        ''' attribute metadata as well.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/UploadFileChunk", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFileChunk(ByVal FileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Buffer() As Byte, ByVal Offset As Long, ByVal BytesRead As Integer) As Boolean
            ' Invoke serializes the array by position against this method's parameters, so the
            ' element order must match the signature exactly. results(0) holds the return value.
            Dim results() As Object = Me.Invoke("UploadFileChunk", New Object() {FileName, Buffer, Offset, BytesRead})
            ' Should results(0) ever be Nothing, CType turns it into False rather than throwing,
            ' so a missing value would look the same as a reply of false.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the upload without blocking. The callback may run on a thread other than the
        ''' caller's, and asyncState comes back through the returned IAsyncResult. Each call needs a
        ''' matching EndUploadFileChunk to collect the result.
        ''' </summary>
        Public Function BeginUploadFileChunk(ByVal FileName As String, ByVal Buffer() As Byte, ByVal Offset As Long, ByVal BytesRead As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UploadFileChunk", New Object() {FileName, Buffer, Offset, BytesRead}, callback, asyncState)
        End Function
        
        Public Function EndUploadFileChunk(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits if the call is still running and rethrows any SOAP fault or
            ' transport error here, not in BeginUploadFileChunk.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the Completed event has no token that tells this call
        ''' apart from other pending uploads.
        ''' </summary>
        Public Overloads Sub UploadFileChunkAsync(ByVal FileName As String, ByVal Buffer() As Byte, ByVal Offset As Long, ByVal BytesRead As Integer)
            Me.UploadFileChunkAsync(FileName, Buffer, Offset, BytesRead, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field must be set before InvokeAsync, because InvokeAsync takes it as the
        ''' completion target. userState is carried through to the completion arguments and is the
        ''' key that CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub UploadFileChunkAsync(ByVal FileName As String, ByVal Buffer() As Byte, ByVal Offset As Long, ByVal BytesRead As Integer, ByVal userState As Object)
            If (Me.UploadFileChunkOperationCompleted Is Nothing) Then
                Me.UploadFileChunkOperationCompleted = AddressOf Me.OnUploadFileChunkOperationCompleted
            End If
            ' InvokeAsync captures the current synchronization context, so in a UI application the
            ' completion handler runs back on the thread that started the upload.
            Me.InvokeAsync("UploadFileChunk", New Object() {FileName, Buffer, Offset, BytesRead}, Me.UploadFileChunkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's generic completion into the typed UploadFileChunkCompleted event.
        ''' </summary>
        Private Sub OnUploadFileChunkOperationCompleted(ByVal arg As Object)
            ' When no handler is attached this does nothing, so the result, any error and any
            ' cancellation of that call are dropped without notice.
            If (Not (Me.UploadFileChunkCompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync hands this callback an
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the operation-specific
                ' arguments. A handler needs to look at Error and Cancelled before relying on the
                ' result.
                RaiseEvent UploadFileChunkCompleted(Me, New UploadFileChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Asks the service for a string tied to FileName, the same kind of argument that
        ''' UploadFileChunk takes. The call blocks until the reply arrives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/UploadedFileHash", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadedFileHash(ByVal FileName As String) As String
            ' The single argument is wrapped in an array because Invoke accepts parameters only as
            ' a positional Object array.
            Dim results() As Object = Me.Invoke("UploadedFileHash", New Object() {FileName})
            ' CType leaves a Nothing result as Nothing, so a caller comparing hashes has to allow
            ' for a missing value.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Non-blocking form of the hash query. The result is available only through
        ''' EndUploadedFileHash.
        ''' </summary>
        Public Function BeginUploadedFileHash(ByVal FileName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UploadedFileHash", New Object() {FileName}, callback, asyncState)
        End Function
        
        Public Function EndUploadedFileHash(ByVal asyncResult As System.IAsyncResult) As String
            ' Faults raised during the request surface from this EndInvoke call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UploadedFileHashAsync(ByVal FileName As String)
            ' Passes Nothing as userState, which leaves no token for CancelAsync to target this
            ' call by.
            Me.UploadedFileHashAsync(FileName, Nothing)
        End Sub
        
        Public Overloads Sub UploadedFileHashAsync(ByVal FileName As String, ByVal userState As Object)
            ' Lazy binding of the shared callback. It must happen before the InvokeAsync call
            ' below, which uses the field.
            If (Me.UploadedFileHashOperationCompleted Is Nothing) Then
                Me.UploadedFileHashOperationCompleted = AddressOf Me.OnUploadedFileHashOperationCompleted
            End If
            Me.InvokeAsync("UploadedFileHash", New Object() {FileName}, Me.UploadedFileHashOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UploadedFileHashCompleted when at least one handler is attached; otherwise the
        ''' outcome is discarded.
        ''' </summary>
        Private Sub OnUploadedFileHashOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadedFileHashCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed arguments take over the base results, so the hash string and any error
                ' reach the handler together.
                RaiseEvent UploadedFileHashCompleted(Me, New UploadedFileHashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking query taking HandShake, Id and Locale that returns an XmlNode. The caller
        ''' receives raw XML and has to read the values out of it itself.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/FrontCoverHash", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FrontCoverHash(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The order HandShake, Id, Locale must match the signature, since Invoke maps values
            ' to parameters by position.
            Dim results() As Object = Me.Invoke("FrontCoverHash", New Object() {HandShake, Id, Locale})
            ' The returned node is handed over as is. A Nothing result stays Nothing, so callers
            ' must check before walking it.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Begin form of FrontCoverHash. It must be paired with EndFrontCoverHash.
        ''' </summary>
        Public Function BeginFrontCoverHash(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FrontCoverHash", New Object() {HandShake, Id, Locale}, callback, asyncState)
        End Function
        
        Public Function EndFrontCoverHash(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke rethrows any fault from the request at this point.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub FrontCoverHashAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer)
            ' Passes Nothing as userState for callers that do not track individual requests.
            Me.FrontCoverHashAsync(HandShake, Id, Locale, Nothing)
        End Sub
        
        Public Overloads Sub FrontCoverHashAsync(ByVal HandShake As String, ByVal Id As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Binds the callback on first use and reuses it on later calls.
            If (Me.FrontCoverHashOperationCompleted Is Nothing) Then
                Me.FrontCoverHashOperationCompleted = AddressOf Me.OnFrontCoverHashOperationCompleted
            End If
            ' The completion is posted through the captured synchronization context to
            ' OnFrontCoverHashOperationCompleted.
            Me.InvokeAsync("FrontCoverHash", New Object() {HandShake, Id, Locale}, Me.FrontCoverHashOperationCompleted, userState)
        End Sub
        
        Private Sub OnFrontCoverHashOperationCompleted(ByVal arg As Object)
            ' With no subscriber the XML result is dropped.
            If (Not (Me.FrontCoverHashCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FrontCoverHashCompleted(Me, New FrontCoverHashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Differs from CheckPersonUpdates only by the extra UserId, which is sent second. The
        ''' array order HandShake, UserId, XmlFile, intLocale has to stay in step with this
        ''' signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/CheckPersonUpdatesControlled", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckPersonUpdatesControlled(ByVal HandShake As String, ByVal UserId As String, ByVal XmlFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' XmlFile is sent as a plain string element, so any XML in it travels as escaped text
            ' rather than as nested elements.
            Dim results() As Object = Me.Invoke("CheckPersonUpdatesControlled", New Object() {HandShake, UserId, XmlFile, intLocale})
            ' The reply is returned as an XmlNode for the caller to interpret.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginCheckPersonUpdatesControlled(ByVal HandShake As String, ByVal UserId As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same argument order as the blocking call; EndCheckPersonUpdatesControlled collects
            ' the result.
            Return Me.BeginInvoke("CheckPersonUpdatesControlled", New Object() {HandShake, UserId, XmlFile, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndCheckPersonUpdatesControlled(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Errors from the request surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub CheckPersonUpdatesControlledAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XmlFile As String, ByVal intLocale As Integer)
            ' Passes Nothing as userState.
            Me.CheckPersonUpdatesControlledAsync(HandShake, UserId, XmlFile, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub CheckPersonUpdatesControlledAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The callback field is checked and filled before InvokeAsync so that the base class
            ' receives a non-Nothing completion target.
            If (Me.CheckPersonUpdatesControlledOperationCompleted Is Nothing) Then
                Me.CheckPersonUpdatesControlledOperationCompleted = AddressOf Me.OnCheckPersonUpdatesControlledOperationCompleted
            End If
            Me.InvokeAsync("CheckPersonUpdatesControlled", New Object() {HandShake, UserId, XmlFile, intLocale}, Me.CheckPersonUpdatesControlledOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckPersonUpdatesControlledOperationCompleted(ByVal arg As Object)
            ' Raises the Completed event only when a handler exists; otherwise the reply is lost.
            If (Not (Me.CheckPersonUpdatesControlledCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckPersonUpdatesControlledCompleted(Me, New CheckPersonUpdatesControlledCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same as CheckPersonUpdatesControlled but without UserId, so the request carries three
        ''' parameters: HandShake, XmlFile and intLocale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/CheckPersonUpdates", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckPersonUpdates(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Positional arguments must follow the three-parameter signature above.
            Dim results() As Object = Me.Invoke("CheckPersonUpdates", New Object() {HandShake, XmlFile, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginCheckPersonUpdates(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form; the matching End method must be called to obtain the XmlNode.
            Return Me.BeginInvoke("CheckPersonUpdates", New Object() {HandShake, XmlFile, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndCheckPersonUpdates(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke rethrows any fault from the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub CheckPersonUpdatesAsync(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer)
            Me.CheckPersonUpdatesAsync(HandShake, XmlFile, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub CheckPersonUpdatesAsync(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazy callback binding shared by every CheckPersonUpdatesAsync call on this instance.
            If (Me.CheckPersonUpdatesOperationCompleted Is Nothing) Then
                Me.CheckPersonUpdatesOperationCompleted = AddressOf Me.OnCheckPersonUpdatesOperationCompleted
            End If
            Me.InvokeAsync("CheckPersonUpdates", New Object() {HandShake, XmlFile, intLocale}, Me.CheckPersonUpdatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckPersonUpdatesOperationCompleted(ByVal arg As Object)
            ' Without a handler the result of the check is dropped.
            If (Not (Me.CheckPersonUpdatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckPersonUpdatesCompleted(Me, New CheckPersonUpdatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a PersonName instead of an XML document and returns the reply as an XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/CheckPersonDates", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckPersonDates(ByVal HandShake As String, ByVal PersonName As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Order HandShake, PersonName, intLocale matches the signature; swapping the two
            ' strings would not fail at compile time, because both are String.
            Dim results() As Object = Me.Invoke("CheckPersonDates", New Object() {HandShake, PersonName, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginCheckPersonDates(ByVal HandShake As String, ByVal PersonName As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of CheckPersonDates.
            Return Me.BeginInvoke("CheckPersonDates", New Object() {HandShake, PersonName, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndCheckPersonDates(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Faults surface from EndInvoke.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub CheckPersonDatesAsync(ByVal HandShake As String, ByVal PersonName As String, ByVal intLocale As Integer)
            Me.CheckPersonDatesAsync(HandShake, PersonName, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub CheckPersonDatesAsync(ByVal HandShake As String, ByVal PersonName As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Binds the callback once, then reuses it for each later call.
            If (Me.CheckPersonDatesOperationCompleted Is Nothing) Then
                Me.CheckPersonDatesOperationCompleted = AddressOf Me.OnCheckPersonDatesOperationCompleted
            End If
            Me.InvokeAsync("CheckPersonDates", New Object() {HandShake, PersonName, intLocale}, Me.CheckPersonDatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckPersonDatesOperationCompleted(ByVal arg As Object)
            ' Completion is raised only to attached handlers.
            If (Not (Me.CheckPersonDatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckPersonDatesCompleted(Me, New CheckPersonDatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The widest request here, with six parameters. Both DataLocale (a String) and intLocale
        ''' (an Integer) are sent as separate values. UserId, PersonName and DataLocale are all
        ''' strings, so mixing up their order compiles but sends the wrong data.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/ContributePersonData", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributePersonData(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal DataLocale As String, ByVal XmlFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' The array must list the six values in signature order, because Invoke pairs them
            ' with parameters by position.
            Dim results() As Object = Me.Invoke("ContributePersonData", New Object() {HandShake, UserId, PersonName, DataLocale, XmlFile, intLocale})
            ' The service's reply comes back as raw XML.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributePersonData(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal DataLocale As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form; the argument order is identical to the blocking call.
            Return Me.BeginInvoke("ContributePersonData", New Object() {HandShake, UserId, PersonName, DataLocale, XmlFile, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributePersonData(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Any error from the request is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributePersonDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal DataLocale As String, ByVal XmlFile As String, ByVal intLocale As Integer)
            ' Passes Nothing as userState.
            Me.ContributePersonDataAsync(HandShake, UserId, PersonName, DataLocale, XmlFile, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributePersonDataAsync(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal DataLocale As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Lazy binding of the ContributePersonData callback before InvokeAsync needs it.
            If (Me.ContributePersonDataOperationCompleted Is Nothing) Then
                Me.ContributePersonDataOperationCompleted = AddressOf Me.OnContributePersonDataOperationCompleted
            End If
            Me.InvokeAsync("ContributePersonData", New Object() {HandShake, UserId, PersonName, DataLocale, XmlFile, intLocale}, Me.ContributePersonDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributePersonDataOperationCompleted(ByVal arg As Object)
            ' Without subscribers the reply and any error are dropped.
            If (Not (Me.ContributePersonDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributePersonDataCompleted(Me, New ContributePersonDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Photo is a String, not a Byte array, so unlike UploadFileChunk no base64Binary attribute
        ''' applies. Turning the image into text is left to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/ContributePersonPhoto", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributePersonPhoto(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal Photo As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Five values sent in signature order.
            Dim results() As Object = Me.Invoke("ContributePersonPhoto", New Object() {HandShake, UserId, PersonName, Photo, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributePersonPhoto(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal Photo As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ContributePersonPhoto.
            Return Me.BeginInvoke("ContributePersonPhoto", New Object() {HandShake, UserId, PersonName, Photo, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributePersonPhoto(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Errors surface from EndInvoke.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributePersonPhotoAsync(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal Photo As String, ByVal intLocale As Integer)
            Me.ContributePersonPhotoAsync(HandShake, UserId, PersonName, Photo, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributePersonPhotoAsync(ByVal HandShake As String, ByVal UserId As String, ByVal PersonName As String, ByVal Photo As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Binds the callback once for all later photo uploads.
            If (Me.ContributePersonPhotoOperationCompleted Is Nothing) Then
                Me.ContributePersonPhotoOperationCompleted = AddressOf Me.OnContributePersonPhotoOperationCompleted
            End If
            Me.InvokeAsync("ContributePersonPhoto", New Object() {HandShake, UserId, PersonName, Photo, intLocale}, Me.ContributePersonPhotoOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributePersonPhotoOperationCompleted(ByVal arg As Object)
            ' Completion is raised only when a handler exists.
            If (Not (Me.ContributePersonPhotoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributePersonPhotoCompleted(Me, New ContributePersonPhotoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends Identifier and Cover as strings, together with HandShake, UserId and intLocale,
        ''' and returns the reply as XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/ContributeFanArt", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeFanArt(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' The order HandShake, UserId, Identifier, Cover, intLocale must match the signature.
            Dim results() As Object = Me.Invoke("ContributeFanArt", New Object() {HandShake, UserId, Identifier, Cover, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeFanArt(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ContributeFanArt.
            Return Me.BeginInvoke("ContributeFanArt", New Object() {HandShake, UserId, Identifier, Cover, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeFanArt(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Faults from the request surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeFanArtAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer)
            Me.ContributeFanArtAsync(HandShake, UserId, Identifier, Cover, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeFanArtAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal Cover As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Binds the callback on first use.
            If (Me.ContributeFanArtOperationCompleted Is Nothing) Then
                Me.ContributeFanArtOperationCompleted = AddressOf Me.OnContributeFanArtOperationCompleted
            End If
            Me.InvokeAsync("ContributeFanArt", New Object() {HandShake, UserId, Identifier, Cover, intLocale}, Me.ContributeFanArtOperationCompleted, userState)
        End Sub
        
        Private Sub OnContributeFanArtOperationCompleted(ByVal arg As Object)
            ' With no handler attached the result is dropped.
            If (Not (Me.ContributeFanArtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContributeFanArtCompleted(Me, New ContributeFanArtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter is spelled XMLFile here. With wrapped literal style and no element
        ''' attribute, parameter names become the request's element names, so renaming any parameter
        ''' changes what is sent over the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.belnebex.example/WebServiceV3.aspx/ContributeLanguage", RequestNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.belnebex.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContributeLanguage(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Four values in signature order, including UserId.
            Dim results() As Object = Me.Invoke("ContributeLanguage", New Object() {HandShake, UserId, XMLFile, intLocale})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Function BeginContributeLanguage(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ContributeLanguage.
            Return Me.BeginInvoke("ContributeLanguage", New Object() {HandShake, UserId, XMLFile, intLocale}, callback, asyncState)
        End Function
        
        Public Function EndContributeLanguage(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Faults surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub ContributeLanguageAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLocale As Integer)
            ' Passes Nothing as userState.
            Me.ContributeLanguageAsync(HandShake, UserId, XMLFile, intLocale, Nothing)
        End Sub
        
        Public Overloads Sub ContributeLanguageAsync(ByVal HandShake As String, ByVal UserId As String, ByVal XMLFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Binds the callback to OnContributeLanguageOperationCompleted on first use.
            If (Me.ContributeLanguageOperationCompleted Is Nothing) Then
                Me.ContributeLanguageOperationCompleted = AddressOf Me.OnContributeLanguageOperationCompleted
            End If
            ' Same event-based path as the other operations. The completion is posted through the
            ' captured context to the bound callback.
            Me.InvokeAsync("ContributeLanguage", New Object() {HandShake, UserId, XMLFile, intLocale}, Me.ContributeLanguageOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
