Imports System.Reflection
Imports System.ComponentModel

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.AddIn

Imports System.Runtime
Imports System.Threading
Imports System.Xml.Schema

Imports System.Web
Imports System.Web.Services.Protocols

Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Channels.Http
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Remoting.Messaging

Imports System.Runtime.InteropServices

Imports Microsoft.Win32

Partial Public Class MyMovies_BackgroundServiceX
    Inherits MarshalByRefObject
    Implements IAddInModule, IAddInEntryPoint

#Region "Variables - Shared"
    ''' <summary>
    ''' Filled in by Initialize with the formatted version text, then read by
    ''' UnhandledExceptionHandler when it reports an exception, so both use the same value.
    ''' </summary>
    Private Shared strAddInVersion As String = ""
    ''' <summary>
    ''' Read once when the type is first used; the log lines in Launch, Uninitialize and
    ''' UnhandledExceptionHandler put it into their prefixes.
    ''' </summary>
    Private Shared strUserName As String = Environment.UserName

    ''' <summary>
    ''' These fields are Shared, so every instance and thread of this class sees the same values.
    ''' </summary>
    Private Shared strCopyDVDSourceDrive As String = Nothing
    Private Shared strCopyDVDTargetFolder As String = Nothing
    Private Shared bolCopyDVDCancel As Boolean = False
    Private Shared bolCopyDVDInProgress As Boolean = False
    Private Shared datCopyDVDStarted As DateTime = Nothing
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
    ''' <summary>
    ''' Starts at the smallest value SqlDateTime allows, so any real timestamp compares as later.
    ''' </summary>
    Private Shared datLastConfirmTime As DateTime = SqlTypes.SqlDateTime.MinValue.Value
    Private Shared strCategory As String
    Private Shared bolCopyDVDIntegrated As Boolean = False
    Private Shared bolInitialChangerStatus As Boolean = True
#End Region

    ''' <summary>
    ''' Instance field. Launch creates it and waits on it, and Uninitialize signals it, so Launch
    ''' must run before Uninitialize.
    ''' </summary>
    Private WaitEvent As ManualResetEvent

#Region "Interface for external calls"
    ''' <summary>
    ''' Binds to the ANSI form of the Win32 call; VBByRefStr passes the drive string by reference in
    ''' the VB string style.
    ''' </summary>
    <DllImport("kernel32", SetLastError:=True, CharSet:=CharSet.Ansi, EntryPoint:="GetDriveTypeA", ExactSpelling:=True)> _
    Public Shared Function GetDriveType(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef nDrive As String) As Integer
    End Function
#End Region

    Public Sub Initialize(ByVal dictAppInfo As System.Collections.IDictionary, ByVal dictEntryPoint As System.Collections.IDictionary) _
    Implements Microsoft.MediaCenter.AddIn.IAddInModule.Initialize

        Common.WriteLog("--------------------------------------------------", LogIndentation.None, "log.txt")
        Common.WriteLog("My Movies - Background Add-In", LogIndentation.None, "log.txt")
        Common.WriteLog("Machine Name: " + Environment.MachineName, LogIndentation.None, "log.txt")

        'Build version number
        Dim strVersion As String = Reflection.[Assembly].GetExecutingAssembly().GetName.Version.ToString

        If Integer.Parse(strVersion.Split(".")(3)) > 0 Then
            strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString + "." + strVersion.Split(".")(1) + Integer.Parse(strVersion.Split(".")(2)).ToString + " (Pre Release " + strVersion.Split(".")(3) + ")" 'That's #.##.#.#
        ElseIf Integer.Parse(strVersion.Split(".")(2)) > 0 Then
            strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString + "." + strVersion.Split(".")(1) + CInt(Integer.Parse(strVersion.Split(".")(2)) - 1).ToString 'That's #.##.#
        Else
            strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString + "." + CInt(Integer.Parse(strVersion.Split(".")(1)) - 1).ToString + CInt(Integer.Parse(strVersion.Split(".")(2)) + 9).ToString 'That's #.x#.#
        End If

        Common.WriteLog("Version: " + strVersion, LogIndentation.None, "log.txt")
        'Update version info in the class variable so that it is available to all threads
        strAddInVersion = strVersion

        'Initialize UnhandledExceptionHandler
        Dim curDomain As AppDomain = AppDomain.CurrentDomain
        ' Added each time Initialize runs. It catches unhandled exceptions from any thread in this
        ' AppDomain, including DefaultThread.
        AddHandler curDomain.UnhandledException, AddressOf UnhandledExceptionHandler

        'Initialize public variable strCategory
        Try
            ' If "category" is missing, the lookup returns Nothing and ToString throws. The Catch
            ' then leaves strCategory as it was.
            strCategory = dictEntryPoint("category").ToString.ToLower
        Catch ex As Exception
            'Ignore
        End Try

    End Sub

    ''' <summary>
    ''' Blocks the host's calling thread until Uninitialize signals WaitEvent, while the real work
    ''' runs on DefaultThread.
    ''' </summary>
    Public Sub Launch(ByVal inHost As Microsoft.MediaCenter.AddIn.AddInHost) Implements Microsoft.MediaCenter.AddIn.IAddInEntryPoint.Launch
        'NOTE: For the first addin this is "HostControl"

        'Start new thread
        Common.WriteLog("--------------------------------------------------", LogIndentation.None, "log.txt")
        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Creating ThreadDefault", LogIndentation.None, "log.txt")
        Dim objThreadDefault As New ThreadDefault

        'Pass initial parameters
        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Adding inHost to ThreadDefault", LogIndentation.None, "log.txt")
        ' A failure here is only logged. The thread still starts, and objHost may not be set.
        Try
            objThreadDefault.objHost = inHost
        Catch ex As Exception
            Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Could not add inHost to ThreadDefault, '" + ex.Message + "'", LogIndentation.None, "log.txt")
        End Try

        'Prepare waituntil
        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Creating WaitEvent", LogIndentation.None, "log.txt")
        ' Created non-signaled, so the WaitOne call at the end of Launch blocks until Uninitialize
        ' calls Set.
        WaitEvent = New ManualResetEvent(False)

        'Start new thread
        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Creating DefaultThread", LogIndentation.None, "log.txt")
        Dim thrThread As New Thread(New ThreadStart(AddressOf objThreadDefault.Launch))

        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Setting priority to 'Lowest'", LogIndentation.None, "log.txt")
        ' The lowest priority keeps the background work from competing with the foreground Media
        ' Center UI thread.
        thrThread.Priority = ThreadPriority.Lowest

        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Setting name to 'DefaultThread'", LogIndentation.None, "log.txt")
        thrThread.Name = "DefaultThread"

        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Starting thread", LogIndentation.None, "log.txt")
        thrThread.Start()

        Common.WriteLog("AddIn.Launch" + strUserName + ".LaunchThread - Waiting one on waitevent", LogIndentation.None, "log.txt")
        ' Returns only after Uninitialize calls Set. Because it is a ManualResetEvent, it stays
        ' signaled after that.
        WaitEvent.WaitOne()

    End Sub

    Public Sub Uninitialize() Implements Microsoft.MediaCenter.AddIn.IAddInModule.Uninitialize
        ' Releases the Launch call that is blocked in WaitOne, so the host can finish unloading
        ' the add-in.
        WaitEvent.Set()
        Common.WriteLog("AddIn.Uninitialize." + strUserName + ".LaunchThread", LogIndentation.None, "log.txt")
    End Sub

    ''' <summary>
    ''' ExceptionObject is typed As Object, so Message and StackTrace are resolved by late binding
    ''' at run time.
    ''' </summary>
    Public Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        'Log error
        Common.WriteLog("AddIn.UnhandledExceptionHandler." + strUserName + ".LaunchThread - " & e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, 0, "log.txt")

        ' Any failure while reading settings or calling the web service is swallowed, so the
        ' handler itself never throws. The timeout setting is in seconds and is multiplied by 1000
        ' for the proxy. The default of 3 gives 3000 ms.
        Try
            'Read web service parameters
            Dim intMinimumTimeOut As Integer = CType(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 3), Integer)

            'Send to messaging web service to display popup menu on clients
            Dim objWebService As New WebService.BackgroundService.WebServiceV3
            'Increased timeout value
            objWebService.Timeout = intMinimumTimeOut * 1000
            'CHANGED IN 2.1.4
            objWebService.ReportExceptionV2(e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, "Background Service", strAddInVersion, CType(Common.GetMachineConfiguration("UserName", "WebService", ""), String))
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

End Class
