Imports System.Threading
Imports System.IO
Imports System.Diagnostics
Imports System.Reflection
Imports System.Security.Principal
Imports System.Web
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Checks the web service for a newer build, asks the user on the Media Center UI thread, downloads
''' the installer on a worker thread and then runs it silently. The version name, URL and install
''' path are kept in fields because each stage runs later through a deferred call, a new thread or a
''' download event.
''' </summary>
Public Class AutomaticUpdate


    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below are wired to whichever instance
    ''' DownloadUpdate assigns here.
    ''' </summary>
    Dim WithEvents wfdDownloader As WebFileDownloader


    ''' <summary>
    ''' Set by CheckForUpdate from the chosen Release node and later read by the prompt text, the
    ''' temp folder name and the log lines.
    ''' </summary>
    Dim strVersionName As String = Nothing
    Dim strDownloadUrl As String = Nothing
    ''' <summary>
    ''' Full local path of the downloaded installer, built in DownloadUpdate and executed by
    ''' InstallUpdate.
    ''' </summary>
    Dim strInstallFile As String = Nothing
    ''' <summary>
    ''' Total size reported by the downloader, the divisor for the progress percentage.
    ''' </summary>
    Dim lngDownloadSize As Long = Nothing
    Dim intDownloadAttempts As Integer = Nothing

    Public Sub CheckForUpdate()

        WriteLog("MCML.AutomaticUpdate.CheckForUpdate", LogType.Informational_Message, "log.txt")

        ' Offline mode stops the check before any wait or network call.
        If CInt(GetUserConfiguration("OfflineMode", "MCML Interface", 0)) = 1 Then
            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - System is in offline mode, won't check.", LogType.Informational_Message, "log.txt")
            Exit Sub
        End If

        ' Both release and pre-release updates must be switched off to skip the check; if either
        ' is on, the check goes ahead.
        If CInt(GetUserConfiguration("AutomaticReleaseUpdates", "MCML Interface", 1)) <> 1 And _
            CInt(GetUserConfiguration("AutomaticPreReleaseUpdates", "MCML Interface", 0)) <> 1 Then
            Exit Sub
        End If

        If Not Application.Current.PlayControl.IsExtender Then

            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Waiting 10 seconds to ensure we do not pop up while loading", LogType.Informational_Message, "log.txt")
            ' Holds the calling thread for 10 seconds before contacting the service, so any prompt
            ' appears after start-up has had time to finish.
            Thread.Sleep(10000)

            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Checking for update", LogType.Informational_Message, "log.txt")

            ' Configured in seconds with a default of 5, then converted to milliseconds for the
            ' proxy timeout below.
            Dim intLatestReleasesTimeout As Integer = CInt(GetMachineConfiguration("MinimumTimeOut", "WebService", 5))

            Dim wsWebService3 As New WebService.WebServiceV3

            ' Fills Application.Current.strWebServiceHandShake, which is passed as the first
            ' argument of LatestReleasesV2.
            Application.Current.EnsureWebServiceHandShake(wsWebService3, 0)

            wsWebService3.Timeout = intLatestReleasesTimeout * 1000

            Dim intCurrentVersion As Integer = Integer.Parse(Assembly.GetExecutingAssembly().GetName().Version.ToString().Replace(".", ""))
            Dim FullVersion As String = ""
            Dim strAssemblyVersion As String = Assembly.GetExecutingAssembly().GetName().Version.ToString()

            Dim Version As String
            If Integer.Parse(strAssemblyVersion.Split("."c)(3)) > 0 Then
                Version = Integer.Parse(strAssemblyVersion.Split("."c)(0)).ToString & "." & strAssemblyVersion.Split("."c)(1) & Integer.Parse(strAssemblyVersion.Split("."c)(2)).ToString
                FullVersion = Version
            Else
                If Integer.Parse(strAssemblyVersion.Split("."c)(2)) > 0 Then
                    Version = Integer.Parse(strAssemblyVersion.Split("."c)(0)).ToString & "." & strAssemblyVersion.Split("."c)(1) & (Integer.Parse(strAssemblyVersion.Split("."c)(2)) - 1).ToString
                    FullVersion = Version
                Else
                    Version = Integer.Parse(strAssemblyVersion.Split("."c)(0)).ToString & "." & (Integer.Parse(strAssemblyVersion.Split("."c)(1)) - 1).ToString & (Integer.Parse(strAssemblyVersion.Split("."c)(2)) + 9).ToString
                    FullVersion = Version
                End If
            End If

            ' A pre-release build gets its fourth part as a suffix, e.g. "4.32 (Pre Release 5)".
            If Integer.Parse(strAssemblyVersion.Split("."c)(3)) > 0 Then FullVersion &= " (Pre Release " & strAssemblyVersion.Split("."c)(3) & ")"

            If intCurrentVersion < 10000 Then intCurrentVersion = intCurrentVersion * 10

            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Product Type '" & GetMachineConfiguration("ProductType", "", "-") & "'", LogType.Informational_Message, "log.txt")
            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Current Version '" & intCurrentVersion & "'", LogType.Informational_Message, "log.txt")

            Dim xnReply As System.Xml.XmlNode = Nothing

            Try

                ' Any exception from the call is swallowed and leaves xnReply as Nothing, which
                ' ends in the "did not respond" log entry; the same happens when no network is
                ' available.
                If My.Computer.Network.IsAvailable Then xnReply = wsWebService3.LatestReleasesV2(Application.Current.strWebServiceHandShake, intCurrentVersion, CStr(GetMachineConfiguration("ProductType", "", "-")), CInt(GetUserConfiguration("Language", "", "1033")))

            Catch ex As Exception

            End Try

            If Not xnReply Is Nothing Then

                WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Response '" & xnReply.OuterXml & "'", LogType.Informational_Message, "log.txt")

                ' Boolean.ToString yields "False", so this matches a Release child whose
                ' prerelease attribute is exactly "False".
                Dim xnRelease As System.Xml.XmlNode = xnReply.SelectSingleNode("Release[@prerelease = '" & False.ToString & "']")

                If Not xnRelease Is Nothing Then

                    WriteLog("MCML.AutomaticUpdate.CheckForUpdate - There was an update available.", LogType.Informational_Message, "log.txt")

                    strVersionName = GetNodeAttribute(xnRelease, "name", "")
                    strDownloadUrl = GetNodeAttribute(xnRelease, "downloadurl", "")

                    'ask user if they want to update
                    WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Prompting user for update", LogType.Informational_Message, "log.txt")

                    ' Defers the prompt to the Media Center UI thread one tick from now, since
                    ' this method may be running on a background thread.
                    Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf AskToUpdateRelease, Nothing, New TimeSpan(1))

                End If

                ' A pre-release is offered only when no regular release was found and pre-release
                ' updates are enabled, so at most one prompt is scheduled per check.
                If xnRelease Is Nothing AndAlso CInt(GetUserConfiguration("AutomaticPreReleaseUpdates", "MCML Interface", 0)) = 1 Then

                    xnRelease = xnReply.SelectSingleNode("Release[@prerelease = '" & True.ToString & "']")

                    If Not xnRelease Is Nothing Then

                        WriteLog("MCML.AutomaticUpdate.CheckForUpdate - There was an update available.", LogType.Informational_Message, "log.txt")

                        strVersionName = GetNodeAttribute(xnRelease, "name", "")
                        strDownloadUrl = GetNodeAttribute(xnRelease, "downloadurl", "")

                        'ask user if they want to update
                        WriteLog("MCML.AutomaticUpdate.CheckForUpdate - Prompting user for update", LogType.Informational_Message, "log.txt")

                        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf AskToUpdatePreRelease, Nothing, New TimeSpan(1))

                    End If

                End If


            Else

                WriteLog("MCML.AutomaticUpdate.CheckForUpdate - WebService did not respond", LogType.Informational_Message, "log.txt")

            End If

        End If

    End Sub

    Private Sub AskToUpdateRelease()

        WriteLog("MCML.AutomaticUpdate.AskToUpdateRelease", LogType.Informational_Message, "log.txt")

        ' Shows a modal Yes/No dialog with the version name filled into the localized text;
        ' anything other than Yes leaves the update alone.
        If AddInHost.Current.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(50452), strVersionName), LocalizationString(50451), Microsoft.MediaCenter.DialogButtons.No Or Microsoft.MediaCenter.DialogButtons.Yes, 0, True) = Microsoft.MediaCenter.DialogResult.Yes Then

            SetUserConfiguration("ChangerRemovedTitle", "Remove", "Background Service")

            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - User responded yes to download and install update", LogType.Informational_Message, "log.txt")

            'lets download the file
            Dim thrDownloadUpdate As New Thread(AddressOf DownloadUpdate)
            thrDownloadUpdate.Name = "DownloadUpdate"
            thrDownloadUpdate.Start()

        End If

    End Sub

    Private Sub AskToUpdatePreRelease()

        WriteLog("MCML.AutomaticUpdate.AskToUpdatePreRelease", LogType.Informational_Message, "log.txt")

        ' Same flow as AskToUpdateRelease but with the pre-release prompt text.
        If AddInHost.Current.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(50464), strVersionName), LocalizationString(50451), Microsoft.MediaCenter.DialogButtons.No Or Microsoft.MediaCenter.DialogButtons.Yes, 0, True) = Microsoft.MediaCenter.DialogResult.Yes Then

            SetUserConfiguration("ChangerRemovedTitle", "Remove", "Background Service")

            WriteLog("MCML.AutomaticUpdate.CheckForUpdate - User responded yes to download and install pre release update", LogType.Informational_Message, "log.txt")

            'lets download the file
            Dim thrDownloadUpdate As New Thread(AddressOf DownloadUpdate)
            thrDownloadUpdate.Name = "DownloadUpdate"
            thrDownloadUpdate.Start()

        End If

    End Sub

    Private Sub DownloadUpdate()

        WriteLog("MCML.AutomaticUpdate.DownloadUpdate - '" + strVersionName + "', '" & strDownloadUrl & "'", LogType.Informational_Message, "log.txt")

        ' Creates the per-version temp folder; an existing folder is left as it is.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update")

        ' URL-decodes and turns slashes into backslashes so Path.GetFileName returns the last
        ' segment, e.g. ".../files/Setup%20X.exe" gives "Setup X.exe".
        Dim strFileName As String = Path.GetFileName(HttpUtility.UrlDecode(strDownloadUrl).Replace("/", "\"))

        WriteLog("MCML.AutomaticUpdate.DownloadUpdate - FileName '" + strFileName + "'", LogType.Informational_Message, "log.txt")

        strInstallFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update\" & strFileName

        'check if file already exists and delete it if it does
        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update\" & strFileName) Then
            ' A failed delete is ignored; the existence check below then decides what happens.
            Try
                File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update\" & strFileName)
            Catch ex As Exception

            End Try
        End If

        ' If the old file is still there after the delete attempt, it is installed directly
        ' instead of being downloaded again.
        If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update\" & strFileName) Then

            ' A fresh downloader per download; completion, failure, size and progress arrive
            ' through the handlers in the Download Method region.
            wfdDownloader = New WebFileDownloader
            wfdDownloader.DownloadFileWithProgress(strDownloadUrl, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strVersionName & "-Update\" & strFileName)

        Else
            ' On this path InstallUpdate runs on the download thread, not through a deferred UI
            ' call.
            InstallUpdate()
        End If

    End Sub

    Private Sub InstallUpdate()

        WriteLog("MCML.AutomaticUpdate.InstallUpdate", LogType.Informational_Message, "log.txt")

        'ok, the file exists, lets run it and close myMovies
        Dim me_environment As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment

        ' Informs the user before the installer starts; the OK dialog is modal, so the installer
        ' runs only after it is closed.
        me_environment.Dialog(LocalizationString(50433), LocalizationString(50432), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)

        WriteLog("MCML.AutomaticUpdate.InstallUpdate - Location '" & strInstallFile & "'", LogType.Informational_Message, "log.txt")

        Try

            Dim psiStartUp As New Diagnostics.ProcessStartInfo
            psiStartUp.FileName = strInstallFile
            ' Runs the installer with the /silent switch through the shell with a hidden window.
            psiStartUp.Arguments = "/silent"
            psiStartUp.UseShellExecute = True
            psiStartUp.CreateNoWindow = True
            psiStartUp.WindowStyle = ProcessWindowStyle.Hidden

            Dim prcStartUp As Process = Process.Start(psiStartUp)
            ' Blocks the calling thread until the installer exits, so the exit code below is
            ' final.
            prcStartUp.WaitForExit()

            ' Exit code 0 counts as success and closes the application; any other code shows the
            ' failure dialog and keeps it running.
            If prcStartUp.ExitCode = 0 Then

                me_environment.Dialog(LocalizationString(50435), LocalizationString(50434), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
                Application.Current.GoExit()

            Else
                me_environment.Dialog(LocalizationString(50436), LocalizationString(50437), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
            End If


        Catch ex As Exception

            ' Covers failures such as a missing file or a process that cannot start; the same
            ' failure dialog as a non-zero exit code is shown.
            WriteLog("MCML.AutomaticUpdate.InstallUpdate - Exception '" & ex.Message & ex.StackTrace & "'", LogType.Informational_Message, "log.txt")

            me_environment.Dialog(LocalizationString(50436), LocalizationString(50437), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)

        End Try

    End Sub

#Region "Download Method"

    Private Sub wfdDownloader_FileDownloadSizeObtained(ByVal iFileSize As Long) Handles wfdDownloader.FileDownloadSizeObtained
        ' Stored for the percentage calculation in the progress handler.
        lngDownloadSize = iFileSize
    End Sub

    Private Sub wfdDownloader_FileDownloadComplete() Handles wfdDownloader.FileDownloadComplete

        WriteLog("MCML.AutomaticUpdate.wfdDownloader_FileDownloadComplete", LogType.Informational_Message, "log.txt")

        intDownloadAttempts = intDownloadAttempts + 1

        WriteLog("MCML.AutomaticUpdate.wfdDownloader_FileDownloadComplete - Location '" & strInstallFile & "'", LogType.Informational_Message, "log.txt")

        ' Moves the install onto the Media Center UI thread, since download events can be raised
        ' on another thread.
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf InstallUpdate, Nothing, New TimeSpan(1))

    End Sub

    Private Sub wfdDownloader_FileDownloadFailed(ByVal ex As System.Exception) Handles wfdDownloader.FileDownloadFailed

        WriteLog("MCML.AutomaticUpdate.wfdDownloader_FileDownloadFailed", LogType.Informational_Message, "log.txt")

        Dim me_environment As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment

        ' Only reports the failure; nothing here retries the download.
        me_environment.Dialog(LocalizationString(50438), LocalizationString(50439), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)

    End Sub

    Private Sub wfdDownloader_AmountDownloadedChanged(ByVal iNewProgress As Long) Handles wfdDownloader.AmountDownloadedChanged

        ' Fraction of the reported size as a percentage, e.g. 512 of 2048 bytes gives 25.
        Dim progress As Integer = CInt((iNewProgress / lngDownloadSize) * 100)

    End Sub

#End Region

    ''' <summary>
    ''' Returns whether the current user belongs to the built-in Administrators role.
    ''' </summary>
    Private Function IsAdmin() As Boolean
        Return My.User.IsInRole(BuiltInRole.Administrator)
    End Function


End Class
