Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.Win32
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Security.Principal
Imports System.Reflection
Imports System.Environment
Imports System.IO.Ports
Imports System.Timers
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Security.Cryptography

Partial Public Class BelneBex_BackgroundService
    Inherits MarshalByRefObject
    Implements Microsoft.MediaCenter.Hosting.IAddInModule
    Implements Microsoft.MediaCenter.Hosting.IAddInEntryPoint

#Region " System "

    Private Shared strAddInVersion As String = ""
    Private Shared strUserName As String = Environment.UserName
    Private Shared strCopyDVDSourceDrive As String = Nothing
    Private Shared strCopyDVDTargetFolder As String = Nothing
    Private Shared bolCopyDVDCancel As Boolean = False
    Private Shared bolCopyDVDInProgress As Boolean = False
    Private Shared datCopyDVDStarted As Date = Nothing
    Private Shared intCopyDVDTotalSizeKB As Integer = -1
    Private Shared intCopyDVDTransferredKB As Integer = -1
    Private Shared intCopyDVDReturnStatus As Integer = -1
    Private Shared strCopyDVDReturnMessage As String = ""
    Private Shared strCopyDVDMovieId As String = ""
    Private Shared strCopyDVDMovieTitle As String = ""
    Private Shared bolRescanInProgress As Boolean = False
    Private Shared intRescanTotalDiscs As Integer = -1
    Private Shared intRescanScannedDiscs As Integer = -1
    Private Shared bolIgnoreAddedTitles As Boolean = False
    Private Shared datLastConfirmTime As Date = SqlTypes.SqlDateTime.MinValue.Value
    Private Shared strCategory As String
    Private Shared bolCopyDVDIntegrated As Boolean = False
    Private Shared bolInitialChangerStatus As Boolean = True

    Private WaitEvent As ManualResetEvent

    Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer

    Public Sub Initialize(ByVal appInfo As System.Collections.Generic.Dictionary(Of String, Object), ByVal entryPointInfo As System.Collections.Generic.Dictionary(Of String, Object)) Implements Microsoft.MediaCenter.Hosting.IAddInModule.Initialize

        Common.WriteLog("--------------------------------------------------", Common.DebugLevel.Notification, "log.txt")
        Common.WriteLog("BelneBex - Background Add-In", Common.DebugLevel.Notification, "log.txt")
        Common.WriteLog("Machine Name: " & Environment.MachineName, Common.DebugLevel.Notification, "log.txt")

        'Get the version of the currently executing assembly.
        Dim strFullVersion = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        Dim strVersion As String

        'Verify if this is a prerelease
        If _
            Integer.Parse(strFullVersion.Split(".")(3)) > 0 Then

            'Version 1.5.21.1
            strVersion = _
                Integer.Parse( _
                    strFullVersion.Split(".")(0)).ToString & _
                "." & _
                strFullVersion.Split(".")(1) & _
                Integer.Parse( _
                    strFullVersion.Split(".")(2)).ToString

        ElseIf _
            Integer.Parse(strFullVersion.Split(".")(2)) > 0 Then

            'Version 1.5.21
            strVersion = _
                Integer.Parse( _
                    strFullVersion.Split(".")(0)).ToString & _
                "." & _
                strFullVersion.Split(".")(1) & _
                (Integer.Parse( _
                    strFullVersion.Split(".")(2)) - 1).ToString

        Else

            'Version 1.5.21
            strVersion = _
                Integer.Parse( _
                    strFullVersion.Split(".")(0)).ToString & _
                "." & _
                (Integer.Parse( _
                    strFullVersion.Split(".")(1)) - 1).ToString & _
                (Integer.Parse( _
                    strFullVersion.Split(".")(2)) + 9).ToString

        End If

        'Adding pre-release information
        If _
            Integer.Parse(strFullVersion.Split(".")(3)) > 0 Then
            strVersion = _
                strVersion & " (Pre Release " & strFullVersion.Split(".")(3) & ")"
        End If

        strFullVersion = strVersion

        'Log the current version information
        Common.WriteLog("Version: " & strFullVersion, Common.DebugLevel.Notification, "log.txt")

        'Saving the informatio in a global variable
        strAddInVersion = strFullVersion

        'All unhandled exception in the .Net framework will be captured by this subroutine
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler

        Try
            strCategory = entryPointInfo.Item("category").ToString().ToLower()
        Catch ex As Exception
            'Key not found in the information Dictionary, all good
        End Try

    End Sub

    Public Sub Launch(ByVal inHost As Microsoft.MediaCenter.Hosting.AddInHost) Implements Microsoft.MediaCenter.Hosting.IAddInEntryPoint.Launch

        Common.WriteLog("Media Center Major Version: " & inHost.MediaCenterEnvironment.Version.Major.ToString, Common.DebugLevel.Notification, "log.txt")
        Common.WriteLog("Media Center Minor Version: " & inHost.MediaCenterEnvironment.Version.Minor.ToString, Common.DebugLevel.Notification, "log.txt")

        Common.WriteLog("Windows Major Version: " & Environment.OSVersion.Version.Major.ToString, Common.DebugLevel.Notification, "log.txt")
        Common.WriteLog("Windows Minor Version: " & Environment.OSVersion.Version.Minor.ToString, Common.DebugLevel.Notification, "log.txt")
        Common.WriteLog("Windows Minor Revision: " & Environment.OSVersion.Version.MinorRevision.ToString, Common.DebugLevel.Notification, "log.txt")
        Using keyCurrentVersion As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", False)
            Common.WriteLog("Windows Build Number: " & keyCurrentVersion.GetValue("CurrentBuild").ToString, Common.DebugLevel.Notification, "log.txt")
        End Using

        Common.WriteLog("--------------------------------------------------", Common.DebugLevel.Notification, "log.txt")

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Creating ThreadDefault", Common.DebugLevel.Notification, "log.txt")
        'Instantiate a DefaultThread instance
        Dim LaunchThread As New ThreadDefault

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Adding inHost to ThreadDefault", Common.DebugLevel.Notification, "log.txt")
        Try
            'Pass the AddInHost to the DefaultThread
            LaunchThread.objHost = inHost
        Catch ex As Exception
            Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Could not add inHost to ThreadDefault, '" & ex.Message & "'", Common.DebugLevel.Notification, "log.txt")
        End Try

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Creating WaitEvent", Common.DebugLevel.Notification, "log.txt")
        'Spin off a separate thread for the UI. It will run forever.

        'You will ever uninitialize unless shutting down. Only the windows UI will close. That is why you need an event.
        WaitEvent = New ManualResetEvent(False)

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Creating DefaultThread", Common.DebugLevel.Notification, "log.txt")
        Dim DefaultThread As New Thread(AddressOf LaunchThread.Launch)

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Setting priority to 'Lowest'", Common.DebugLevel.Notification, "log.txt")
        DefaultThread.Priority = ThreadPriority.Lowest

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Setting name to 'DefaultThread'", Common.DebugLevel.Notification, "log.txt")
        DefaultThread.Name = "DefaultThread"

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Starting thread", Common.DebugLevel.Notification, "log.txt")
        DefaultThread.Start()

        Common.WriteLog("AddIn.Launch" & strUserName & ".LaunchThread - Waiting one on waitevent", Common.DebugLevel.Notification, "log.txt")
        'The UI photo window will run on a new thread. upon closing the window,
        'it will stay alive. We don't want the thread to die, so just wait on a
        'not yet set event. When mc shuts down, it will uninitialize this add
        'in, setting the event. When set, the thread will die and be properly
        'disposed.
        WaitEvent.WaitOne()
    End Sub

    Public Sub Uninitialize() Implements Microsoft.MediaCenter.Hosting.IAddInModule.Uninitialize
        'When media center closes, you need to be sure that your UI thread is closed. If it is not
        'closing on its own, call the close or dispose methods on the UI here.
        WaitEvent.Set()
        Common.WriteLog("AddIn.Uninitialize." & strUserName & ".LaunchThread", Common.DebugLevel.Notification, "log.txt")
    End Sub

    Public Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Common.WriteLog("AddIn.UnhandledExceptionHandler." & strUserName & ".LaunchThread" & " - " & e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, Common.DebugLevel.Critical, "log.txt")

        'Create an instance of the web service
        Try
            Dim intService_Timeout As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 3))
            Dim WebService As New WebService.BackgroundService.WebServiceV3

            'Pass that value to the web service in milliseconds
            WebService.Timeout = intService_Timeout * 1000

            'Call the LogException method
            WebService.ReportExceptionV2(e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, "Background Service", strAddInVersion, CStr(Common.GetMachineConfiguration("UserName", "WebService", "")))

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
