Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceV3Soap", [Namespace]:="https://webservice.example/WebServiceV3.aspx")>  _
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Callback slots for the asynchronous calls, one for each Completed event declared at the
        ''' end of the class.
        ''' </summary>
        Private UnloadLicenseOperationCompleted As System.Threading.SendOrPostCallback

        Private ConfirmLicenseOperationCompleted As System.Threading.SendOrPostCallback

        Private GetMusicProviderLicenseKeyOperationCompleted As System.Threading.SendOrPostCallback

        Private RequestActivationKeyExtendedOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while the constructor's own choice for a local file-system address stands. It
        ''' becomes True once a caller sets UseDefaultCredentials or the address is remote, and the
        ''' Url setter then leaves credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The address comes from the setting declared for it in My/Settings.Designer.vb.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint address is read from the application settings, so it can be changed in
            ' configuration.
            Me.Url = Global.BelneBex.My.MySettings.Default.BelneBex_BackgroundService_NET2_0_WebService_BackgroundService_WebServiceV3
            ' For a local file-system address, default credentials are switched on but not marked
            ' as explicit. Later moving Url to a remote address then turns them off again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above. Assigning Me.UseDefaultCredentials goes
                ' through the shadowed setter, which marks the choice explicit, so this line
                ' resets the flag.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote address, credentials count as the caller's decision, so Url changes
                ' never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old address (MyBase.Url) is compared with the new one (value). Built with a
                ' local address and flag False, assigning a remote address turns default
                ' credentials off before storing it. Assigning another local address, or any
                ' address after a caller set credentials, leaves them unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is written directly so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment by a caller, even of the current value, marks credentials
                ' explicit, so later Url changes keep them.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        '''<remarks/>
        Public Event UnloadLicenseCompleted As UnloadLicenseCompletedEventHandler

        '''<remarks/>
        Public Event ConfirmLicenseCompleted As ConfirmLicenseCompletedEventHandler

        '''<remarks/>
        Public Event GetMusicProviderLicenseKeyCompleted As GetMusicProviderLicenseKeyCompletedEventHandler

        '''<remarks/>
        Public Event RequestActivationKeyExtendedCompleted As RequestActivationKeyExtendedCompletedEventHandler
    End Class

    ''' <summary>
    ''' Handler signatures for the Completed events; each receives the sender and the event
    ''' arguments of its own operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UnloadLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As UnloadLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UpdateUserCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UnlockTitlePartCompletedEventHandler(ByVal sender As Object, ByVal e As UnlockTitlePartCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UnlockTitleCompletedEventHandler(ByVal sender As Object, ByVal e As UnlockTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UploadFileCompletedEventHandler(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UploadFileChunkCompletedEventHandler(ByVal sender As Object, ByVal e As UploadFileChunkCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UploadedFileHashCompletedEventHandler(ByVal sender As Object, ByVal e As UploadedFileHashCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscDetailsV5CompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscDetailsV5CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscInfoCompletedEventArgs)
End Namespace
