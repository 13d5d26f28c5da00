' A client-side proxy for a SOAP licensing service, built on SoapHttpClientProtocol. Six remote
' operations are each exposed three ways: as a blocking call that returns the reply as an XmlNode,
' as a Begin/End pair built on IAsyncResult, and as an ...Async method that reports back through a
' ...Completed event. Every route hands the operation name and an argument array to the base
' class. The base class builds the SOAP request from the named method's attribute and parameter
' list, and returns the decoded reply as an object array whose first item is the result. For the
' event route, a SendOrPostCallback per operation is created on first use and kept in a private
' field, and a private handler wraps the base class's InvokeCompletedEventArgs in an
' operation-specific args type before raising the event. The event argument classes at the end
' keep the raw reply array and release its first item only after checking for an error or
' cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for RequestPriorPurchaseLicenseAsync. It stays Nothing until the
        ''' first asynchronous call of that operation, then the same instance is handed to
        ''' InvokeAsync on every later call.
        ''' </summary>
        Private RequestPriorPurchaseLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for PurchaseLicenseAsync, bound to
        ''' OnPurchaseLicenseOperationCompleted.
        ''' </summary>
        Private PurchaseLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for PurchaseLicenseV2Async.
        ''' </summary>
        Private PurchaseLicenseV2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for PurchaseLicenseV3Async.
        ''' </summary>
        Private PurchaseLicenseV3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for ActivateLicenseAsync.
        ''' </summary>
        Private ActivateLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for ActivateLicenseV2Async.
        ''' </summary>
        Private ActivateLicenseV2OperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Event RequestLicenseCompleted As RequestLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event RequestPriorPurchaseLicenseCompleted As RequestPriorPurchaseLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event PurchaseLicenseCompleted As PurchaseLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event PurchaseLicenseV2Completed As PurchaseLicenseV2CompletedEventHandler
        
        '''<remarks/>
        Public Event PurchaseLicenseV3Completed As PurchaseLicenseV3CompletedEventHandler
        
        '''<remarks/>
        Public Event ActivateLicenseCompleted As ActivateLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event ActivateLicenseV2Completed As ActivateLicenseV2CompletedEventHandler
        
        ''' <summary>
        ''' Raises RequestLicenseCompleted from the completion callback the base class posts when an
        ''' asynchronous RequestLicense call ends. It follows the same shape as the other handlers
        ''' in this class.
        ''' </summary>
        Private Sub OnRequestLicenseOperationCompleted(ByVal arg As Object)
            ' RequestLicenseCompletedEvent is the hidden delegate field Visual Basic generates for
            ' the event. It is Nothing while no handler is attached, and in that case the finished
            ' call's result, error and cancellation flag are dropped without notice.
            If (Not (Me.RequestLicenseCompletedEvent) Is Nothing) Then
                ' The base class passes its completion data as Object, so it is cast back here;
                ' anything other than InvokeCompletedEventArgs would make this cast throw
                ' InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is passed on, so the args type can read the return value
                ' from index 0 later, after its own error check.
                RaiseEvent RequestLicenseCompleted(Me, New RequestLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/RequestPriorPurchaseLicense", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestPriorPurchaseLicense(ByVal HandShake As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Invoke finds this method by the name given and reads its SoapDocumentMethodAttribute
            ' for the action and namespaces. It writes the five values as child elements of one
            ' wrapped request element, pairing them by position with the parameter list, so the
            ' array must stay in signature order. The call blocks until the reply arrives and
            ' throws a SoapException if the service returns a fault.
            Dim results() As Object = Me.Invoke("RequestPriorPurchaseLicense", New Object() {HandShake, InstallerKey, MachineId, Reference, Locale})
            ' In the Wrapped style the reply carries one return value, which lands at index 0.
            ' Because the declared type is XmlNode, the service's XML comes back as a node for the
            ' caller to walk rather than as a typed object.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginRequestPriorPurchaseLicense(ByVal HandShake As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same five values without blocking. The callback is called when the reply
            ' is in, and asyncState comes back as IAsyncResult.AsyncState.
            Return Me.BeginInvoke("RequestPriorPurchaseLicense", New Object() {HandShake, InstallerKey, MachineId, Reference, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRequestPriorPurchaseLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the call is still running and rethrows any fault, so asyncResult
            ' has to be the one BeginRequestPriorPurchaseLicense returned on this proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RequestPriorPurchaseLicenseAsync(ByVal HandShake As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal Locale As Integer)
            ' Overload that passes Nothing as userState, so handlers of the completed event get no
            ' state to tell this call from others.
            Me.RequestPriorPurchaseLicenseAsync(HandShake, InstallerKey, MachineId, Reference, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RequestPriorPurchaseLicenseAsync(ByVal HandShake As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal Reference As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is built only once; later calls reuse the stored instance instead of
            ' allocating a new one each time.
            If (Me.RequestPriorPurchaseLicenseOperationCompleted Is Nothing) Then
                Me.RequestPriorPurchaseLicenseOperationCompleted = AddressOf Me.OnRequestPriorPurchaseLicenseOperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context, so the completion
            ' delegate is posted back to that context, such as a Windows Forms UI thread, rather
            ' than running on a network thread. userState is handed back unchanged in the event
            ' args, and it is the key CancelAsync uses to find this call.
            Me.InvokeAsync("RequestPriorPurchaseLicense", New Object() {HandShake, InstallerKey, MachineId, Reference, Locale}, Me.RequestPriorPurchaseLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the context captured when the call started and turns the generic completion data
        ''' into RequestPriorPurchaseLicenseCompletedEventArgs.
        ''' </summary>
        Private Sub OnRequestPriorPurchaseLicenseOperationCompleted(ByVal arg As Object)
            ' With no subscriber, a failed call is lost as silently as a successful one, so a
            ' caller that needs to see errors must attach its handler before starting the call.
            If (Not (Me.RequestPriorPurchaseLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed on exactly as the base class reported
                ' them.
                RaiseEvent RequestPriorPurchaseLicenseCompleted(Me, New RequestPriorPurchaseLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/PurchaseLicense", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PurchaseLicense(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseType As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Five values again: HandShake, InstallerName, InstallerKey, the Integer LicenseType
            ' and the Integer Locale, each sent as an element named after its parameter.
            Dim results() As Object = Me.Invoke("PurchaseLicense", New Object() {HandShake, InstallerName, InstallerKey, LicenseType, Locale})
            ' The reply node from index 0 is returned as is; any status it carries is left for the
            ' caller to read.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginPurchaseLicense(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseType As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The non-blocking form of PurchaseLicense, with the same five values in the same
            ' order.
            Return Me.BeginInvoke("PurchaseLicense", New Object() {HandShake, InstallerName, InstallerKey, LicenseType, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPurchaseLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Must receive the IAsyncResult from BeginPurchaseLicense; a fault raised by the
            ' service surfaces here, not in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseType As Integer, ByVal Locale As Integer)
            ' Starts the call with no userState.
            Me.PurchaseLicenseAsync(HandShake, InstallerName, InstallerKey, LicenseType, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseType As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' First asynchronous PurchaseLicense call binds the delegate to
            ' OnPurchaseLicenseOperationCompleted.
            If (Me.PurchaseLicenseOperationCompleted Is Nothing) Then
                Me.PurchaseLicenseOperationCompleted = AddressOf Me.OnPurchaseLicenseOperationCompleted
            End If
            ' Returns at once; the outcome arrives only through PurchaseLicenseCompleted.
            Me.InvokeAsync("PurchaseLicense", New Object() {HandShake, InstallerName, InstallerKey, LicenseType, Locale}, Me.PurchaseLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the base class's completion data as PurchaseLicenseCompletedEventArgs.
        ''' </summary>
        Private Sub OnPurchaseLicenseOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when PurchaseLicenseCompleted has no handlers.
            If (Not (Me.PurchaseLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Keeps the Results array intact so index 0 is still the reply node.
                RaiseEvent PurchaseLicenseCompleted(Me, New PurchaseLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/PurchaseLicenseV2", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PurchaseLicenseV2(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Sends eleven values. Compared with PurchaseLicense, LicenseKey sits after
            ' InstallerKey, and the five strings BIOSID, CPUID, MBID, HDID and MACID sit between
            ' LicenseType and Locale. Moving a value in the array without moving its parameter
            ' would send it under the wrong element name.
            Dim results() As Object = Me.Invoke("PurchaseLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Locale})
            ' Same single reply node at index 0 as the earlier operations.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginPurchaseLicenseV2(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array here must match the one in PurchaseLicenseV2, because both describe the
            ' same eleven-element request.
            Return Me.BeginInvoke("PurchaseLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPurchaseLicenseV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs only with BeginPurchaseLicenseV2.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseV2Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Locale As Integer)
            ' Adds a Nothing userState and defers to the full overload.
            Me.PurchaseLicenseV2Async(HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseV2Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate for this operation is separate from PurchaseLicense's, so each version
            ' raises its own event.
            If (Me.PurchaseLicenseV2OperationCompleted Is Nothing) Then
                Me.PurchaseLicenseV2OperationCompleted = AddressOf Me.OnPurchaseLicenseV2OperationCompleted
            End If
            ' The eleven values go out in the same order as the blocking call.
            Me.InvokeAsync("PurchaseLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Locale}, Me.PurchaseLicenseV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the completion data into PurchaseLicenseV2CompletedEventArgs.
        ''' </summary>
        Private Sub OnPurchaseLicenseV2OperationCompleted(ByVal arg As Object)
            ' A result for PurchaseLicenseV2 without listeners is discarded.
            If (Not (Me.PurchaseLicenseV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The UserState given to PurchaseLicenseV2Async comes back here unchanged.
                RaiseEvent PurchaseLicenseV2Completed(Me, New PurchaseLicenseV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/PurchaseLicenseV3", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PurchaseLicenseV3(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Manufacturer As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Twelve values: the PurchaseLicenseV2 list with Manufacturer inserted right after
            ' MACID, just before Locale.
            Dim results() As Object = Me.Invoke("PurchaseLicenseV3", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Manufacturer, Locale})
            ' The reply is still taken from index 0 and cast to XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginPurchaseLicenseV3(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Manufacturer As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same twelve-value array as the blocking PurchaseLicenseV3.
            Return Me.BeginInvoke("PurchaseLicenseV3", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Manufacturer, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPurchaseLicenseV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs only with BeginPurchaseLicenseV3.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseV3Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Manufacturer As String, ByVal Locale As Integer)
            ' Delegates with Nothing as userState.
            Me.PurchaseLicenseV3Async(HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Manufacturer, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PurchaseLicenseV3Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal LicenseKey As String, ByVal LicenseType As Integer, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Manufacturer As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Binds OnPurchaseLicenseV3OperationCompleted on first use.
            If (Me.PurchaseLicenseV3OperationCompleted Is Nothing) Then
                Me.PurchaseLicenseV3OperationCompleted = AddressOf Me.OnPurchaseLicenseV3OperationCompleted
            End If
            ' The twelve values in signature order, with Manufacturer at index 10 and Locale at
            ' index 11.
            Me.InvokeAsync("PurchaseLicenseV3", New Object() {HandShake, InstallerName, InstallerKey, LicenseKey, LicenseType, BIOSID, CPUID, MBID, HDID, MACID, Manufacturer, Locale}, Me.PurchaseLicenseV3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds PurchaseLicenseV3CompletedEventArgs from the generic completion data.
        ''' </summary>
        Private Sub OnPurchaseLicenseV3OperationCompleted(ByVal arg As Object)
            ' No handlers means no notification for this call.
            If (Not (Me.PurchaseLicenseV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through unchanged.
                RaiseEvent PurchaseLicenseV3Completed(Me, New PurchaseLicenseV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/ActivateLicense", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateLicense(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Fourteen values: MachineId comes before LicenseKey, Software and Version follow the
            ' five hardware strings, and the Boolean Auto is written as an XML boolean element
            ' just before the Integer Locale.
            Dim results() As Object = Me.Invoke("ActivateLicense", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Locale})
            ' As with the purchase calls, the caller reads the activation outcome from the
            ' returned node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginActivateLicense(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form carrying the same fourteen values.
            Return Me.BeginInvoke("ActivateLicense", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndActivateLicense(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs only with BeginActivateLicense.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ActivateLicenseAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Locale As Integer)
            ' Passes Nothing as userState to the full overload.
            Me.ActivateLicenseAsync(HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActivateLicenseAsync(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Delegate for ActivateLicenseAsync, created on first use.
            If (Me.ActivateLicenseOperationCompleted Is Nothing) Then
                Me.ActivateLicenseOperationCompleted = AddressOf Me.OnActivateLicenseOperationCompleted
            End If
            ' The fourteen values in signature order, with Auto at index 12 and Locale at index
            ' 13.
            Me.InvokeAsync("ActivateLicense", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Locale}, Me.ActivateLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds ActivateLicenseCompletedEventArgs for ActivateLicenseCompleted.
        ''' </summary>
        Private Sub OnActivateLicenseOperationCompleted(ByVal arg As Object)
            ' Without listeners the activation result is dropped.
            If (Not (Me.ActivateLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is True when the call was cancelled through CancelAsync with its
                ' userState.
                RaiseEvent ActivateLicenseCompleted(Me, New ActivateLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://licensing.example/WebServiceV3.aspx/ActivateLicenseV2", RequestNamespace:="https://licensing.example/WebServiceV3.aspx", ResponseNamespace:="https://licensing.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateLicenseV2(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Manufacturer As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Fifteen values: the ActivateLicense list with Manufacturer placed between Auto and
            ' Locale. Here Manufacturer comes after Software, Version and Auto, unlike
            ' PurchaseLicenseV3, where it follows MACID directly.
            Dim results() As Object = Me.Invoke("ActivateLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Manufacturer, Locale})
            ' Returns the reply node from index 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Function BeginActivateLicenseV2(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Manufacturer As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same fifteen-value array as ActivateLicenseV2, in the same order.
            Return Me.BeginInvoke("ActivateLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Manufacturer, Locale}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndActivateLicenseV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Pairs only with BeginActivateLicenseV2.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ActivateLicenseV2Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Manufacturer As String, ByVal Locale As Integer)
            ' Supplies Nothing for userState.
            Me.ActivateLicenseV2Async(HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Manufacturer, Locale, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActivateLicenseV2Async(ByVal HandShake As String, ByVal InstallerName As String, ByVal InstallerKey As String, ByVal MachineId As String, ByVal LicenseKey As String, ByVal BIOSID As String, ByVal CPUID As String, ByVal MBID As String, ByVal HDID As String, ByVal MACID As String, ByVal Software As String, ByVal Version As String, ByVal Auto As Boolean, ByVal Manufacturer As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Delegate for ActivateLicenseV2Async, created on first use.
            If (Me.ActivateLicenseV2OperationCompleted Is Nothing) Then
                Me.ActivateLicenseV2OperationCompleted = AddressOf Me.OnActivateLicenseV2OperationCompleted
            End If
            ' Manufacturer sits at index 13 and Locale at index 14 of this array.
            Me.InvokeAsync("ActivateLicenseV2", New Object() {HandShake, InstallerName, InstallerKey, MachineId, LicenseKey, BIOSID, CPUID, MBID, HDID, MACID, Software, Version, Auto, Manufacturer, Locale}, Me.ActivateLicenseV2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds ActivateLicenseV2CompletedEventArgs for ActivateLicenseV2Completed.
        ''' </summary>
        Private Sub OnActivateLicenseV2OperationCompleted(ByVal arg As Object)
            ' Skipped when ActivateLicenseV2Completed has no handlers.
            If (Not (Me.ActivateLicenseV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array and status flags travel on unchanged.
                RaiseEvent ActivateLicenseV2Completed(Me, New ActivateLicenseV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending asynchronous call registered
            ' under userState; calls started with Nothing as userState give it no specific state
            ' to match.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a URL whose host is localhost and whose port is 1024 or higher.
        ''' For example, an http localhost URL with port 8080 gives True, while one with no port
        ''' gets the default 80 and gives False. Any other host gives False whatever its port.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before reaching the Uri constructor, which
            ' would throw on either.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Text that is not an absolute URI makes this constructor throw UriFormatException,
            ' and the method does not catch it.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Ports 0 to 1023 are the well-known range, so port 1023 fails and 1024 passes. The
            ' host comparison ignores case, so LOCALHOST matches, but a numeric loopback address
            ' does not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class UnloadLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array from the base class; only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these args. The exception, cancelled and
        ''' userState arguments go to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' MyBase.New has to be the first statement, and it stores the values that
            ' RaiseExceptionIfNecessary checks later.
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored as received.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled, so the reply is handed out only
                ' for a completed, successful call.
                Me.RaiseExceptionIfNecessary
                ' CType leaves a Nothing entry as Nothing and throws InvalidCastException for
                ' anything that is not an XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ConfirmLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as UnloadLicenseCompletedEventArgs: the base class's reply array, read only
        ''' at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Hands the status values to AsyncCompletedEventArgs and keeps the reply array for Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error and Cancelled must be stored before Result can check them.
            MyBase.New(exception, cancelled, userState)
            ' Stores the reply array for Result to read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The check runs on every read, so each access to Result after a failed call
                ' throws again.
                Me.RaiseExceptionIfNecessary
                ' Index 0 holds the node the service returned.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetMusicProviderLicenseKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array read at index 0 by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only from inside this assembly; the status values go to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores Error, Cancelled and UserState for the check in Result.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the reply array for later.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Guards Result so a cancelled or failed call never yields a node.
                Me.RaiseExceptionIfNecessary
                ' Converts the first reply item to XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestActivationKeyExtendedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for this event type; only its first item is used.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same constructor shape as the other args classes in this namespace.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the status values to AsyncCompletedEventArgs.
            MyBase.New(exception, cancelled, userState)
            ' Stores the reply array for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Rethrows the stored failure, or reports cancellation, before any data is
                ' returned.
                Me.RaiseExceptionIfNecessary
                ' Returns the first reply item as XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RequestActivationKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for RequestActivationKeyCompletedEventArgs, read at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Builds the args with the status values and the reply array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Status values go to the base class first.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the reply array for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A failed or cancelled call throws here, before the reply is read.
                Me.RaiseExceptionIfNecessary
                ' Returns the first reply item as an XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
End Namespace
