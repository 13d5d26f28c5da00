' Client-side SOAP calls for user-account and title operations on a remote web service. Each call
' sends a HandShake string as its first argument, and the blocking and Begin/End forms return an
' XmlNode. Most operations come in three forms. The first is a blocking call built on Invoke. The
' second is a Begin/End pair built on BeginInvoke and EndInvoke. The third is an event-based Async
' call built on InvokeAsync, whose completion passes through a private On…OperationCompleted
' callback that raises the matching …Completed event. Those callbacks live in the
' SendOrPostCallback fields of the class; each is created on the first Async call of its operation
' and reused afterwards. Every form packs its arguments into an Object array in the order of the
' method's parameters, and the name string it passes must match the method carrying the
' SoapDocumentMethodAttribute so the base class can find how to serialize the request.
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
        ''' Completion delegate for ModeratorAsync, shared by every such call on this instance; it
        ''' stays Nothing until the first call assigns it, so an instance that only uses blocking
        ''' calls never allocates it.
        ''' </summary>
        Private ModeratorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy pattern for LostPasswordAsync; giving each operation its own delegate lets a
        ''' completion go straight to that operation's event without inspecting which method
        ''' finished.
        ''' </summary>
        Private LostPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for CreateUserAsync only; CreateUserV2 keeps a separate field, so
        ''' pending calls of the two operations raise their own events.
        ''' </summary>
        Private CreateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for CreateUserV2Async, assigned on its first call.
        ''' </summary>
        Private CreateUserV2OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for UpdateUserAsync, assigned on its first call.
        ''' </summary>
        Private UpdateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ReadGuideAsync, assigned on its first call.
        ''' </summary>
        Private ReadGuideOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for CheckTitleUpdatesAsync, assigned on its first call.
        ''' </summary>
        Private CheckTitleUpdatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for CheckTitleDatesAsync, assigned on its first call.
        ''' </summary>
        Private CheckTitleDatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for CheckTitleExistanceAsync, assigned on its first call.
        ''' </summary>
        Private CheckTitleExistanceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for DeleteTitleAsync; AddDiscIdLookup at the end of the class is
        ''' called only through its blocking method, so it has no such field.
        ''' </summary>
        Private DeleteTitleOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Overloads Sub ModeratorAsync(ByVal HandShake As String, ByVal UserId As String, ByVal userState As Object)
            ' The delegate is built once and then reused; it always points at
            ' OnModeratorOperationCompleted, so reuse only saves an allocation on each later call.
            If (Me.ModeratorOperationCompleted Is Nothing) Then
                Me.ModeratorOperationCompleted = AddressOf Me.OnModeratorOperationCompleted
            End If
            ' InvokeAsync returns at once. HandShake and UserId go into the request in this order,
            ' and userState is handed back unchanged in the completion arguments, so a caller with
            ' several pending Moderator calls can tell them apart or pass it to CancelAsync.
            Me.InvokeAsync("Moderator", New Object() {HandShake, UserId}, Me.ModeratorOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes, on the synchronization context captured when the call
        ''' started, so in a forms application handlers of ModeratorCompleted run on the thread that
        ''' made the call.
        ''' </summary>
        Private Sub OnModeratorOperationCompleted(ByVal arg As Object)
            ' ModeratorCompletedEvent is the hidden delegate field that Visual Basic creates for
            ' the ModeratorCompleted event; with no handler attached it is Nothing and the result
            ' is dropped without building event arguments.
            If (Not (Me.ModeratorCompletedEvent) Is Nothing) Then
                ' The base class hands this callback an InvokeCompletedEventArgs; Results is the
                ' array of returned values, and Error carries any fault or transport exception
                ' instead of throwing it here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged; turning element
                ' 0 of Results into a typed value is left to the event-args class.
                RaiseEvent ModeratorCompleted(Me, New ModeratorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/LostPassword", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LostPassword(ByVal HandShake As String, ByVal Email As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Invoke blocks until the response arrives; in wrapped literal style HandShake, Email
            ' and intLocale become child elements of a LostPassword element, and a SOAP fault from
            ' the server is thrown as SoapException rather than returned.
            Dim results() As Object = Me.Invoke("LostPassword", New Object() {HandShake, Email, intLocale})
            ' Element 0 of the results array holds the return value; ByRef parameters would follow
            ' it, and this method has none. CType only narrows the Object reference.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginLostPassword(ByVal HandShake As String, ByVal Email As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke starts the request and returns an IAsyncResult at once; callback is
            ' invoked when the response is in, and asyncState comes back as its AsyncState.
            Return Me.BeginInvoke("LostPassword", New Object() {HandShake, Email, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLostPassword(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the request is still running and rethrows any exception raised
            ' during it, so failures of BeginLostPassword surface here, not at the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same unpacking as the blocking form: element 0 is the returned node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LostPasswordAsync(ByVal HandShake As String, ByVal Email As String, ByVal intLocale As Integer)
            ' Passing Nothing as userState means this call cannot later be singled out by
            ' CancelAsync, and the completed event sees Nothing in UserState.
            Me.LostPasswordAsync(HandShake, Email, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LostPasswordAsync(ByVal HandShake As String, ByVal Email As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The check keeps one delegate per instance, however many LostPassword calls are
            ' started.
            If (Me.LostPasswordOperationCompleted Is Nothing) Then
                Me.LostPasswordOperationCompleted = AddressOf Me.OnLostPasswordOperationCompleted
            End If
            ' The array must hold three items in the order HandShake, Email, intLocale, the same
            ' as the blocking LostPassword; the Integer is boxed here and written as XML text, for
            ' example intLocale 3 as <intLocale>3</intLocale>.
            Me.InvokeAsync("LostPassword", New Object() {HandShake, Email, intLocale}, Me.LostPasswordOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class once the LostPassword request ends, whether it succeeded,
        ''' failed or was cancelled.
        ''' </summary>
        Private Sub OnLostPasswordOperationCompleted(ByVal arg As Object)
            ' With no handler on LostPasswordCompleted there is nothing to notify, so the outcome,
            ' including any error, is discarded.
            If (Not (Me.LostPasswordCompletedEvent) Is Nothing) Then
                ' The cast is needed because SendOrPostCallback passes its state as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args get the whole Results array; reading the XmlNode out of it is
                ' left to LostPasswordCompletedEventArgs.
                RaiseEvent LostPasswordCompleted(Me, New LostPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/CreateUser", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateUser(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal bolDisplayCredits As Boolean, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Seven arguments go into the request in this order; element names come from the
            ' parameter names, so bolDisplayCredits True and intLocale 3 are sent as
            ' <bolDisplayCredits>true</bolDisplayCredits> and <intLocale>3</intLocale>, and
            ' renaming a parameter changes what the service receives.
            Dim results() As Object = Me.Invoke("CreateUser", New Object() {HandShake, Name, UserName, Email, Password, bolDisplayCredits, intLocale})
            ' The reply node is returned as is; this method does not inspect it for success or
            ' failure.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginCreateUser(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal bolDisplayCredits As Boolean, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same seven arguments as CreateUser, followed by the callback and state that
            ' BeginInvoke keeps for the completion.
            Return Me.BeginInvoke("CreateUser", New Object() {HandShake, Name, UserName, Email, Password, bolDisplayCredits, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCreateUser(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call started by BeginCreateUser; asyncResult must come
            ' from that call on this instance.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateUserAsync(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal bolDisplayCredits As Boolean, ByVal intLocale As Integer)
            ' Delegates to the overload below with no userState.
            Me.CreateUserAsync(HandShake, Name, UserName, Email, Password, bolDisplayCredits, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateUserAsync(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal bolDisplayCredits As Boolean, ByVal intLocale As Integer, ByVal userState As Object)
            ' The delegate is created only on the first CreateUserAsync call of this instance.
            If (Me.CreateUserOperationCompleted Is Nothing) Then
                Me.CreateUserOperationCompleted = AddressOf Me.OnCreateUserOperationCompleted
            End If
            ' The argument order must match CreateUser exactly, because the base class serializes
            ' the array by position against that method's parameters.
            Me.InvokeAsync("CreateUser", New Object() {HandShake, Name, UserName, Email, Password, bolDisplayCredits, intLocale}, Me.CreateUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the CreateUser outcome on the caller's synchronization context.
        ''' </summary>
        Private Sub OnCreateUserOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when nobody listens to CreateUserCompleted.
            If (Not (Me.CreateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are forwarded unchanged, so handlers must check
                ' Error before using the result.
                RaiseEvent CreateUserCompleted(Me, New CreateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/CreateUserV2", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateUserV2(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Nine arguments: the parameter here is DisplayCredits rather than bolDisplayCredits,
            ' so its element name differs from CreateUser's, and Newsletter and Country sit
            ' between it and intLocale.
            Dim results() As Object = Me.Invoke("CreateUserV2", New Object() {HandShake, Name, UserName, Email, Password, DisplayCredits, Newsletter, Country, intLocale})
            ' Returns the service's reply node for the new account as received.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginCreateUserV2(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Argument list identical in order to CreateUserV2, followed by callback and
            ' asyncState.
            Return Me.BeginInvoke("CreateUserV2", New Object() {HandShake, Name, UserName, Email, Password, DisplayCredits, Newsletter, Country, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCreateUserV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Must receive the IAsyncResult returned by BeginCreateUserV2; any failure of that
            ' call is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateUserV2Async(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer)
            ' Forwards to the overload below with userState Nothing.
            Me.CreateUserV2Async(HandShake, Name, UserName, Email, Password, DisplayCredits, Newsletter, Country, intLocale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub CreateUserV2Async(ByVal HandShake As String, ByVal Name As String, ByVal UserName As String, ByVal Email As String, ByVal Password As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' First call of CreateUserV2Async on this instance creates the delegate; later calls
            ' reuse it.
            If (Me.CreateUserV2OperationCompleted Is Nothing) Then
                Me.CreateUserV2OperationCompleted = AddressOf Me.OnCreateUserV2OperationCompleted
            End If
            ' The nine items follow the same order as the blocking CreateUserV2, since the base
            ' class maps them to parameters by position.
            Me.InvokeAsync("CreateUserV2", New Object() {HandShake, Name, UserName, Email, Password, DisplayCredits, Newsletter, Country, intLocale}, Me.CreateUserV2OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Completion for CreateUserV2Async, raised on the context that started the call.
        ''' </summary>
        Private Sub OnCreateUserV2OperationCompleted(ByVal arg As Object)
            ' Does nothing when CreateUserV2Completed has no handler.
            If (Not (Me.CreateUserV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw outcome in CreateUserV2CompletedEventArgs for handlers.
                RaiseEvent CreateUserV2Completed(Me, New CreateUserV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/UpdateUser", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateUser(ByVal HandShake As String, ByVal UserId As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Identifies the account by UserId and sends only DisplayCredits, Newsletter, Country
            ' and intLocale; name, email and password are not part of this request.
            Dim results() As Object = Me.Invoke("UpdateUser", New Object() {HandShake, UserId, DisplayCredits, Newsletter, Country, intLocale})
            ' Element 0 of the results holds the service's reply node.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginUpdateUser(ByVal HandShake As String, ByVal UserId As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same six arguments as UpdateUser, then the callback and state kept by BeginInvoke.
            Return Me.BeginInvoke("UpdateUser", New Object() {HandShake, UserId, DisplayCredits, Newsletter, Country, intLocale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndUpdateUser(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the UpdateUser call finishes and rethrows its failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub UpdateUserAsync(ByVal HandShake As String, ByVal UserId As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer)
            ' Calls the userState overload with Nothing.
            Me.UpdateUserAsync(HandShake, UserId, DisplayCredits, Newsletter, Country, intLocale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub UpdateUserAsync(ByVal HandShake As String, ByVal UserId As String, ByVal DisplayCredits As Boolean, ByVal Newsletter As Boolean, ByVal Country As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The delegate is set once per instance, on the first UpdateUserAsync call.
            If (Me.UpdateUserOperationCompleted Is Nothing) Then
                Me.UpdateUserOperationCompleted = AddressOf Me.OnUpdateUserOperationCompleted
            End If
            ' Array order must stay HandShake, UserId, DisplayCredits, Newsletter, Country,
            ' intLocale to match UpdateUser's parameters.
            Me.InvokeAsync("UpdateUser", New Object() {HandShake, UserId, DisplayCredits, Newsletter, Country, intLocale}, Me.UpdateUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raised on the starting context when the UpdateUser request ends.
        ''' </summary>
        Private Sub OnUpdateUserOperationCompleted(ByVal arg As Object)
            ' Results are dropped when UpdateUserCompleted has no handler.
            If (Not (Me.UpdateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome unchanged; Error is set instead of an exception being
                ' thrown.
                RaiseEvent UpdateUserCompleted(Me, New UpdateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/ReadGuide", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadGuide(ByVal HandShake As String, ByVal UserId As String) As System.Xml.XmlNode
            ' Only two arguments, HandShake and UserId; unlike most calls here no intLocale is
            ' sent.
            Dim results() As Object = Me.Invoke("ReadGuide", New Object() {HandShake, UserId})
            ' Returns the reply node for the given user.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginReadGuide(ByVal HandShake As String, ByVal UserId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts ReadGuide without blocking; the reply is read by EndReadGuide.
            Return Me.BeginInvoke("ReadGuide", New Object() {HandShake, UserId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndReadGuide(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call begun by BeginReadGuide.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReadGuideAsync(ByVal HandShake As String, ByVal UserId As String)
            ' Forwards to the overload below without userState.
            Me.ReadGuideAsync(HandShake, UserId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReadGuideAsync(ByVal HandShake As String, ByVal UserId As String, ByVal userState As Object)
            ' Creates the ReadGuide completion delegate on first use.
            If (Me.ReadGuideOperationCompleted Is Nothing) Then
                Me.ReadGuideOperationCompleted = AddressOf Me.OnReadGuideOperationCompleted
            End If
            ' Sends HandShake then UserId, the same two items as the blocking ReadGuide.
            Me.InvokeAsync("ReadGuide", New Object() {HandShake, UserId}, Me.ReadGuideOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the caller's context once ReadGuide finishes.
        ''' </summary>
        Private Sub OnReadGuideOperationCompleted(ByVal arg As Object)
            ' No handler on ReadGuideCompleted means no event arguments are built.
            If (Not (Me.ReadGuideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands handlers the raw Results array together with Error, Cancelled and
                ' UserState.
                RaiseEvent ReadGuideCompleted(Me, New ReadGuideCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/CheckTitleUpdates", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckTitleUpdates(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' XmlFile is a String, so any XML it holds is sent as escaped text inside the XmlFile
            ' element, not as nested elements; the service must parse it itself.
            Dim results() As Object = Me.Invoke("CheckTitleUpdates", New Object() {HandShake, XmlFile, intLocale})
            ' The reply node is returned without checking its content.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginCheckTitleUpdates(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same three arguments as CheckTitleUpdates, then callback and state.
            Return Me.BeginInvoke("CheckTitleUpdates", New Object() {HandShake, XmlFile, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCheckTitleUpdates(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call begun by BeginCheckTitleUpdates.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckTitleUpdatesAsync(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer)
            ' Calls the userState overload with Nothing.
            Me.CheckTitleUpdatesAsync(HandShake, XmlFile, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckTitleUpdatesAsync(ByVal HandShake As String, ByVal XmlFile As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Delegate created on the first CheckTitleUpdatesAsync call of this instance.
            If (Me.CheckTitleUpdatesOperationCompleted Is Nothing) Then
                Me.CheckTitleUpdatesOperationCompleted = AddressOf Me.OnCheckTitleUpdatesOperationCompleted
            End If
            ' Keeps the order HandShake, XmlFile, intLocale, as in the blocking form.
            Me.InvokeAsync("CheckTitleUpdates", New Object() {HandShake, XmlFile, intLocale}, Me.CheckTitleUpdatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raised when the CheckTitleUpdates request finishes, on the starting context.
        ''' </summary>
        Private Sub OnCheckTitleUpdatesOperationCompleted(ByVal arg As Object)
            ' Outcome discarded when no handler is attached.
            If (Not (Me.CheckTitleUpdatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the outcome in CheckTitleUpdatesCompletedEventArgs.
                RaiseEvent CheckTitleUpdatesCompleted(Me, New CheckTitleUpdatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/CheckTitleDates", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckTitleDates(ByVal HandShake As String, ByVal Id As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Sends a single title Id with HandShake and intLocale, three arguments in all.
            Dim results() As Object = Me.Invoke("CheckTitleDates", New Object() {HandShake, Id, intLocale})
            ' Returns the reply node for that Id.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginCheckTitleDates(ByVal HandShake As String, ByVal Id As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of CheckTitleDates with the same argument order.
            Return Me.BeginInvoke("CheckTitleDates", New Object() {HandShake, Id, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCheckTitleDates(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call begun by BeginCheckTitleDates.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckTitleDatesAsync(ByVal HandShake As String, ByVal Id As String, ByVal intLocale As Integer)
            ' Forwards with userState Nothing.
            Me.CheckTitleDatesAsync(HandShake, Id, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckTitleDatesAsync(ByVal HandShake As String, ByVal Id As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The CheckTitleDates delegate is allocated only once per instance.
            If (Me.CheckTitleDatesOperationCompleted Is Nothing) Then
                Me.CheckTitleDatesOperationCompleted = AddressOf Me.OnCheckTitleDatesOperationCompleted
            End If
            ' Order HandShake, Id, intLocale must match CheckTitleDates.
            Me.InvokeAsync("CheckTitleDates", New Object() {HandShake, Id, intLocale}, Me.CheckTitleDatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called when CheckTitleDates completes, on the starting context.
        ''' </summary>
        Private Sub OnCheckTitleDatesOperationCompleted(ByVal arg As Object)
            ' Skips work when CheckTitleDatesCompleted has no handler.
            If (Not (Me.CheckTitleDatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw outcome to CheckTitleDatesCompletedEventArgs.
                RaiseEvent CheckTitleDatesCompleted(Me, New CheckTitleDatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/CheckTitleExistance", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckTitleExistance(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' The name string must stay exactly CheckTitleExistance, matching this method and the
            ' SOAPAction in its attribute, so renaming only one of them breaks the call; Barcode
            ' and Country come before intLocale.
            Dim results() As Object = Me.Invoke("CheckTitleExistance", New Object() {HandShake, Barcode, Country, intLocale})
            ' Returns the reply node for the Barcode and Country pair.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginCheckTitleExistance(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four arguments as CheckTitleExistance, then callback and state.
            Return Me.BeginInvoke("CheckTitleExistance", New Object() {HandShake, Barcode, Country, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCheckTitleExistance(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call begun by BeginCheckTitleExistance.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckTitleExistanceAsync(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal intLocale As Integer)
            ' Calls the userState overload with Nothing.
            Me.CheckTitleExistanceAsync(HandShake, Barcode, Country, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckTitleExistanceAsync(ByVal HandShake As String, ByVal Barcode As String, ByVal Country As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' Delegate created on the first CheckTitleExistanceAsync call.
            If (Me.CheckTitleExistanceOperationCompleted Is Nothing) Then
                Me.CheckTitleExistanceOperationCompleted = AddressOf Me.OnCheckTitleExistanceOperationCompleted
            End If
            ' Order HandShake, Barcode, Country, intLocale mirrors the blocking form.
            Me.InvokeAsync("CheckTitleExistance", New Object() {HandShake, Barcode, Country, intLocale}, Me.CheckTitleExistanceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the starting context when CheckTitleExistance finishes.
        ''' </summary>
        Private Sub OnCheckTitleExistanceOperationCompleted(ByVal arg As Object)
            ' Outcome dropped when nothing handles CheckTitleExistanceCompleted.
            If (Not (Me.CheckTitleExistanceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome wrapped in CheckTitleExistanceCompletedEventArgs.
                RaiseEvent CheckTitleExistanceCompleted(Me, New CheckTitleExistanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/DeleteTitle", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Sends UserId and Identifier, so the title to delete is named for one user, followed
            ' by intLocale.
            Dim results() As Object = Me.Invoke("DeleteTitle", New Object() {HandShake, UserId, Identifier, intLocale})
            ' Returns the service's reply node; this method does not check it for success.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginDeleteTitle(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of DeleteTitle with the same four arguments.
            Return Me.BeginInvoke("DeleteTitle", New Object() {HandShake, UserId, Identifier, intLocale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDeleteTitle(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any failure of the call begun by BeginDeleteTitle.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer)
            ' Forwards with userState Nothing.
            Me.DeleteTitleAsync(HandShake, UserId, Identifier, intLocale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteTitleAsync(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal intLocale As Integer, ByVal userState As Object)
            ' The DeleteTitle delegate is built once and reused.
            If (Me.DeleteTitleOperationCompleted Is Nothing) Then
                Me.DeleteTitleOperationCompleted = AddressOf Me.OnDeleteTitleOperationCompleted
            End If
            ' Order HandShake, UserId, Identifier, intLocale must match DeleteTitle.
            Me.InvokeAsync("DeleteTitle", New Object() {HandShake, UserId, Identifier, intLocale}, Me.DeleteTitleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called on the starting context once DeleteTitle ends.
        ''' </summary>
        Private Sub OnDeleteTitleOperationCompleted(ByVal arg As Object)
            ' No event arguments are built when DeleteTitleCompleted has no handler.
            If (Not (Me.DeleteTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the raw Results array plus Error, Cancelled and UserState.
                RaiseEvent DeleteTitleCompleted(Me, New DeleteTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://webservice.moviecatalog.example/WebServiceV3.aspx/AddDiscIdLookup", RequestNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", ResponseNamespace:="https://webservice.moviecatalog.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddDiscIdLookup(ByVal HandShake As String, ByVal UserId As String, ByVal Identifier As String, ByVal DiscId As String, ByVal intLocale As Integer) As System.Xml.XmlNode
            ' Five arguments link DiscId to the title named by Identifier for UserId; this
            ' operation has only this blocking form, so it always waits for the response on the
            ' calling thread.
            Dim results() As Object = Me.Invoke("AddDiscIdLookup", New Object() {HandShake, UserId, Identifier, DiscId, intLocale})
            ' Returns element 0 of the results as the reply node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
    End Class
    
End Namespace
