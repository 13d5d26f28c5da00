Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.MediaCenter.UI
Imports System
Imports System.Drawing
Imports System.Timers
Imports System.Threading
Imports System.Windows.Forms
Imports System.Collections
Imports System.Diagnostics.Process
Imports System.Text
Imports System.IO
Imports System.Management
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml
Imports System.Net.Sockets
Imports System.Web
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates


Partial Public Class BelneBex_BackgroundService
    Inherits System.MarshalByRefObject
    Implements Microsoft.MediaCenter.Hosting.IAddInModule
    Implements Microsoft.MediaCenter.Hosting.IAddInEntryPoint

    Partial Private Class ThreadDefault
        ' Refresh rate check timer
        Private tmrCheckRefreshRate As New System.Timers.Timer

        ''' <summary>
        ''' Handles one disc insertion end to end and blocks while it runs: the readiness polling
        ''' below can take up to two minutes. Any exception is logged and swallowed, so a failure at
        ''' any step ends the call with no dialog.
        ''' </summary>
        Private Sub DiscInserted(ByVal strDrive As String)
            Try
                ' Write to the log file
                Common.WriteLog("AddIn.DiscInserted - '" & strDrive & "'", 255, "log.txt", True)

                ' Make sure the drive letter is followed by a backslash
                If Not strDrive.EndsWith("\") Then
                    ' Does the string only contain the drive letter? If it does, we need to add ':\' to it
                    If strDrive.Length = 1 Then
                        ' A bare letter such as "D" becomes "D:\". The result must match
                        ' DriveConfiguration.DriveLetter exactly, because both lookups below
                        ' compare with "=".
                        strDrive = strDrive & ":\"
                    Else
                        ' For example, "D:" becomes "D:\". A value that already ends in "\" is
                        ' left as it is.
                        strDrive = strDrive & "\"
                    End If
                End If

                ' Write to the log file
                Common.WriteLog("AddIn.DiscInserted - Drive '" & strDrive & "'.", 255, "log.txt", True)

                ' Both stay Nothing unless cached metadata supplies them. The dialogs then fall
                ' back to the volume name and the install-path image.
                Dim strTitle As String = Nothing
                Dim strFrontImage As String = Nothing

                ' Set only in two cases: the copier is enabled and a matching drive entry is in
                ' Prompt mode and not mounted, or the copier is disabled and PromptForPlayOrCopy
                ' is 1.
                Dim bolDownloadData As Boolean = False

                ' Write to the log file
                Common.WriteLog("AddIn.DiscInserted - Checking drive configuration.", 255, "log.txt", True)

                ' Check if the media insertion should be handled according to the disc copier configuration
                If CInt(Common.GetMachineConfiguration("Enabled", "DiscCopier", 0)) = 1 Then
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Disc copier is enabled.", 255, "log.txt", True)

                    ' Get all the drive configurations
                    Dim colDriveConfiguration As List(Of DiscDriveConfiguration) = Common.GetDiscDriveConfigurationCollection("SOFTWARE\BelneBex\DriveConfiguration", "LocalMachine")

                    ' Match the drive configuration with the specified disc drive
                    Dim objDriveConfiguration As DiscDriveConfiguration = Nothing
                    ' Exit For only runs for a Prompt match. A matching entry in another mode
                    ' keeps the scan going, so a later entry for the same letter can still set the
                    ' flag.
                    For Each driveConfiguration As DiscDriveConfiguration In colDriveConfiguration
                        If driveConfiguration.DriveLetter = strDrive Then
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - Drive found in configuration.", 255, "log.txt", True)

                            objDriveConfiguration = driveConfiguration

                            If Not objDriveConfiguration Is Nothing Then
                                Select Case objDriveConfiguration.OperationMode
                                    Case DiscDriveOperationMode.Prompt
                                        ' Write to the log file
                                        Common.WriteLog("AddIn.DiscInserted - Drive is configured for prompt.", 255, "log.txt", True)

                                        ' Is the drive a mounted drive?
                                        If Not Common.IsDriveMounted(strDrive) Then
                                            ' Write to the log file
                                            Common.WriteLog("AddIn.DiscInserted - Drive is not mounted.", 255, "log.txt", True)

                                            ' This only flags the metadata fetch. The dialog
                                            ' itself is decided in the second configuration pass
                                            ' further down.
                                            bolDownloadData = True
                                        Else
                                            ' Write to the log file
                                            Common.WriteLog("AddIn.DiscInserted - Drive is mounted. Ignoring.", 255, "log.txt", True)
                                        End If

                                        Exit For
                                    Case Else
                                        ' Write to the log file
                                        Common.WriteLog("AddIn.DiscInserted - Drive is not configured for prompt.", 255, "log.txt", True)
                                End Select
                            End If
                        End If
                    Next
                Else
                    ' Check if the media insertion should be prompted for play or copy
                    If CInt(Common.GetUserConfiguration("PromptForPlayOrCopy", "MCML Interface", 0, Nothing)) = 1 Then
                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - Prompt for play or copy is enabled.", 255, "log.txt", True)

                        ' The drive configuration is not consulted on this path, so every drive
                        ' qualifies.
                        bolDownloadData = True
                    Else
                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - Disc copier and prompt for play or copy is not enabled.", 255, "log.txt", True)
                    End If
                End If

                ' Should we download the data?
                If bolDownloadData Then
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Data should be downloaded.", 255, "log.txt", True)

                    ' strDiscType is still Nothing when handed to GetDiscId. The DVD and Blu-ray
                    ' branches below only run if that call leaves "DVD" or "Blu-ray" in it.
                    Dim strDiscType As String = Nothing
                    Dim strDiscId As String = Nothing
                    Dim strOnlineId As String = Nothing

                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Getting disc id for disc type '" & strDiscType & "'.", 255, "log.txt", True)

                    ' Get the disc id using the cache file
                    strDiscId = Common.GetDiscId(strDrive, strDiscType)

                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Disc Id '" & strDiscId & "'.", 255, "log.txt", True)

                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Getting Online Id.", 255, "log.txt", True)

                    ' Get the online id
                    If strDiscType = "DVD" Then
                        ' Get the online id of the disc
                        Try
                            ' A failure here leaves strOnlineId as Nothing. The cache save below
                            ' still runs with that Nothing.
                            strOnlineId = DVD.OnlineId(strDrive & "\VIDEO_TS")
                        Catch ex As System.Exception
                        End Try
                    ElseIf strDiscType = "Blu-ray" Then
                        Try
                            strOnlineId = BluRay.OnlineId(strDrive)
                        Catch ex As System.Exception
                        End Try
                    End If

                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Online Id '" & strOnlineId & "'.", 255, "log.txt", True)

                    ' Get the belnebex.xml file from the cache if the disc was read successfully
                    If Not strDiscId Is Nothing Then
                        ' Check if the belnebex.xml file not already exists in the cache
                        If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml") Then
                            ' Store the disc to the cache
                            Try
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Storing disc to cache.", 255, "log.txt", True)

                                ' Runs only when belnebex.xml is missing. A failure is logged and
                                ' not rethrown, so the File.Exists check that follows decides
                                ' whether metadata is used.
                                Common.SaveDiscToCache(strDiscId, strDrive, strOnlineId, strDiscType, Nothing)

                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Disc saved to cache", 255, "log.txt", True)
                            Catch excp As System.Exception
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Disc save to cache failed '" & excp.Message & "'", 255, "log.txt", True)
                            End Try
                        Else
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - Data exists in cache. The file '" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BelneBex\DvdInfoCache\" & strDiscId & "\belnebex.xml' exist.", 255, "log.txt", True)
                        End If

                        ' Get the details if the xml file exists
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml") Then
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - Data exists in cache. The file '" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BelneBex\DvdInfoCache\" & strDiscId & "\belnebex.xml' exist.", 255, "log.txt", True)

                            ' Create a new xml document
                            Dim doc As New XmlDocument
                            ' Load the nfo file
                            doc.Load(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml")

                            ' Check whether the xml file is encrypted
                            If Not doc.GetElementsByTagName("EncryptedData")(0) Is Nothing Then

                                ' Decrypt the data
                                Dim aes As New System.Security.Cryptography.MD5CryptoServiceProvider
                                Dim des As New TripleDESCryptoServiceProvider

                                ' The key is the MD5 hash of a fixed ASCII string, which gives 16
                                ' bytes, a two-key TripleDES length. Cached files can only be read
                                ' with the same string, so changing it makes DecryptData fail for
                                ' every existing cache entry.
                                des.Key = aes.ComputeHash(Encoding.ASCII.GetBytes("<SECRET_KEY>"))

                                ' Only the first EncryptedData element is decrypted. Any later
                                ' ones stay encrypted in the document.
                                Dim elem As XmlElement = CType((doc.GetElementsByTagName("EncryptedData")(0)), XmlElement)
                                Dim data As New EncryptedData
                                data.LoadXml(elem)
                                Dim ex As New EncryptedXml
                                ' A wrong key or a malformed element throws here. The outer Catch
                                ' then ends the whole method, so the user gets no prompt for that
                                ' disc.
                                Dim rgbOutput As Byte() = ex.DecryptData(data, des)

                                ' The element is replaced in the in-memory document only.
                                ' belnebex.xml on disk stays encrypted, so every insertion decrypts
                                ' it again.
                                ex.ReplaceData(elem, rgbOutput)
                            End If

                            ' The paths below are relative to the document element, so the root
                            ' must be named Title for any of them to match.
                            If Not doc.DocumentElement Is Nothing Then
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - XML document exists for disc with disc id '" & strDiscId & "'.", 255, "log.txt", True)

                                ' Get the title from the .nfo-file
                                If Not doc.SelectSingleNode("Title/LocalTitle") Is Nothing Then
                                    ' An empty LocalTitle leaves strTitle as Nothing, and the
                                    ' dialog then shows the volume name instead.
                                    If doc.SelectSingleNode("Title/LocalTitle").InnerText <> "" Then
                                        strTitle = doc.SelectSingleNode("Title/LocalTitle").InnerText
                                    End If
                                End If

                                ' Check if there exists a front cover
                                If Not doc.SelectSingleNode("Title/Covers/Front") Is Nothing Then
                                    ' Check if there exists an entry about a front cover
                                    If doc.SelectSingleNode("Title/Covers/Front").InnerText <> "" Then
                                        ' There is no separator between "bigthumb" and the cover
                                        ' name. Front "front.jpg" gives "...\bigthumbfront.png"
                                        ' first, then "...\bigthumbfront.jpg".
                                        Dim strCoverFileName As String = doc.SelectSingleNode("Title/Covers/Front").InnerText
                                        If Not String.IsNullOrEmpty(strCoverFileName) Then
                                            ' Replace swaps every ".jpg" in the name and is
                                            ' case-sensitive, so "FRONT.JPG" is only looked up
                                            ' unchanged.
                                            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFileName.Replace(".jpg", ".png")) Then
                                                strFrontImage = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFileName.Replace(".jpg", ".png")
                                            ElseIf File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFileName) Then
                                                ' If neither file exists, strFrontImage stays
                                                ' Nothing and the default image is used.
                                                strFrontImage = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFileName
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Reached when the save threw or finished without producing
                            ' belnebex.xml.
                            Common.WriteLog("AddIn.DiscInserted - Data is not downloaded to cache. The file '" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BelneBex\DvdInfoCache\" & strDiscId & "\belnebex.xml' does not exist.", 255, "log.txt", True)
                        End If
                    Else
                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - Disc id not read. Data should not be downloaded.", 255, "log.txt", True)
                    End If
                Else
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Data is not set to be downloaded.", 255, "log.txt", True)
                End If

                ' Check if the media insertion should be performing now
                If CInt(Common.GetMachineConfiguration("Enabled", "DiscCopier", 0)) = 1 Then
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Disc copier is enabled", 255, "log.txt", True)

                    ' Get all drives to be handled by BelneBex
                    Dim colDriveConfiguration As List(Of DiscDriveConfiguration) = Common.GetDiscDriveConfigurationCollection("SOFTWARE\BelneBex\DriveConfiguration", "LocalMachine")

                    ' Match the drive configuration to the current drive
                    Dim objDriveConfiguration As DiscDriveConfiguration = Nothing
                    ' The configuration is read again here rather than reusing the first pass.
                    ' Automatic and Prompt both leave the method. Any other mode, or no matching
                    ' entry, falls through to the PromptForPlayOrCopy section.
                    For Each drvConfiguration As DiscDriveConfiguration In colDriveConfiguration
                        If drvConfiguration.DriveLetter = strDrive Then
                            objDriveConfiguration = drvConfiguration

                            If Not objDriveConfiguration Is Nothing Then
                                Select Case objDriveConfiguration.OperationMode
                                    Case DiscDriveOperationMode.Automatic
                                        ' Write to the log file
                                        Common.WriteLog("AddIn.DiscInserted - The drive is configured to be handled automatically, existing, to avoid prompting for playback through the play or copy prompt.", 255, "log.txt", True)

                                        ' Leaves before the PromptForPlayOrCopy section, so an
                                        ' Automatic drive never gets a dialog, even when that user
                                        ' setting is 1.
                                        Exit Sub
                                    Case DiscDriveOperationMode.Prompt
                                        ' Write to the log file
                                        Common.WriteLog("AddIn.DiscInserted - The drive is configured to be handled as prompt.", 255, "log.txt", True)

                                        ' Is the drive is a mounted drive?
                                        If Not Common.IsDriveMounted(strDrive) Then
                                            ' Write to the log file
                                            Common.WriteLog("AddIn.DiscInserted - Checking if drive '" & strDrive & "' is ready.", 255, "log.txt", True)

                                            ' Define timer to count number of seconds passed
                                            Dim StartTime As Date = Now()

                                            ' Only whether this is non-Nothing is read. The
                                            ' detected type is not used after the loop.
                                            Dim strMediaType As String = Nothing

                                            ' The drive is probed about every 5 seconds for up to
                                            ' 120 seconds. A value of 0 from an IsValid check is
                                            ' treated as a recognised disc.
                                            While strMediaType Is Nothing And DateAndTime.DateDiff(DateInterval.Second, StartTime, Now) < 120
                                                If Common.IsValidDVD(strDrive) = 0 Then
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - Disc is a DVD", 255, "log.txt", True)
                                                    ' The checks run in a fixed order, and the first one
                                                    ' to return 0 decides the type.
                                                    strMediaType = "DVD"
                                                ElseIf Common.IsValidHDDVD(strDrive) = 0 Then
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - Disc is a HD DVD", 255, "log.txt", True)
                                                    strMediaType = "HD DVD"
                                                ElseIf Common.IsValidBluRay(strDrive) = 0 Then
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - Disc is a Blu-ray", 255, "log.txt", True)
                                                    strMediaType = "Blu-ray"
                                                End If
                                                If Not strMediaType Is Nothing Then
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - Drive '" & strDrive & "' is now ready with a supported disc.", 255, "log.txt", True)
                                                Else
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - Drive '" & strDrive & "' is not ready with a supported disc. Waiting five second before trying again.", 255, "log.txt", True)

                                                    ' Wait for the drive to become ready
                                                    System.Threading.Thread.Sleep(5000)
                                                End If
                                            End While

                                            ' Did it take more than 120 seconds for the dvr to become ready?
                                            If strMediaType Is Nothing Then
                                                ' Write to the log file
                                                Common.WriteLog("AddIn.DiscInserted - The drive did not become ready with a supported disc within two minutes.", 255, "log.txt", True)
                                            Else
                                                ' Write to the log file
                                                Common.WriteLog("AddIn.DiscInserted - Asking user if the disc should be copied or played.", 255, "log.txt", True)

                                                ' Setup the play disc/copy disc dialog
                                                Dim dialogOptions As New ArrayList
                                                ' The custom buttons answer 100, 101 and 102 in this
                                                ' order: 101 is Play Disc and 102 Copy Disc. Any other
                                                ' result, including -1, is handled as Cancel.
                                                dialogOptions.Add(Common.LocalizationString(52579, "", False)) ' Cancel
                                                dialogOptions.Add(Common.LocalizationString(52580, "", False)) ' Play Disc
                                                dialogOptions.Add(Common.LocalizationString(52581, "", False)) ' Copy Disc

                                                ' Remains -1 only if no Dialog call runs. Every
                                                ' branch below assigns it.
                                                Dim intResponse As Integer = -1

                                                ' Check if we have a title or a volume label
                                                If Not strTitle Is Nothing Then
                                                    ' The title is shown only together with a cover
                                                    ' image. With a title but no image, the volume name
                                                    ' is shown instead.
                                                    If Not strFrontImage Is Nothing Then
                                                        ' Display the play disc/copy disc dialog with the disc image
                                                        intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(52578, "", False), strTitle, strDrive), "BelneBex", dialogOptions, 0, True, strFrontImage, Nothing)
                                                    Else
                                                        ' Display the play disc/copy disc dialog with the default disc image
                                                        intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(52578, "", False), Common.GetVolumeName(strDrive), strDrive), "BelneBex", dialogOptions, 0, True, Common.GetInstallPath() & Common.GrantedInstallerWindowsMediaCenterImage(), Nothing)
                                                    End If
                                                Else
                                                    intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(52578, "", False), Common.GetVolumeName(strDrive), strDrive), "BelneBex", dialogOptions, 0, True, Common.GetInstallPath() & Common.GrantedInstallerWindowsMediaCenterImage(), Nothing)
                                                End If

                                                If intResponse = 101 Then ' Play Disc
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - User responded 'Play Disc'.", 255, "log.txt", True)

                                                    ' Play the disc
                                                    Dim objParams As New ArrayList
                                                    ' Only the first character of the drive is passed.
                                                    ' For example, "D:\" gives "PDIDD".
                                                    objParams.Add("PDID" & strDrive.Substring(0, 1))

                                                    objHost.MediaCenterEnvironment.LaunchEntryPoint(New Guid("{8cab995a-5eef-4ea3-8b77-5c2e1c537c71}"), New Guid("{b7602e3a-4bb8-4b77-b025-64a76fa47d33}"), objParams.ToArray())
                                                ElseIf intResponse = 102 Then  ' Copy Disc
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - User responded 'Copy Disc'.", 255, "log.txt", True)

                                                    ' Request copy of the disc
                                                    Common.SetMachineConfiguration("RequestCopy" & strDrive, 1, "DiscCopier", True)
                                                Else
                                                    ' Write to the log file
                                                    Common.WriteLog("AddIn.DiscInserted - User responded 'Cancel'.", 255, "log.txt", True)
                                                End If
                                            End If
                                        Else
                                            ' Write to the log file
                                            Common.WriteLog("AddIn.DiscInserted - The disc is a mounted image. Ignoring it.", 255, "log.txt", True)
                                        End If

                                        ' Write to the log file
                                        Common.WriteLog("AddIn.DiscInserted - Existing, to avoid prompting for playback through the play or copy prompt.", 255, "log.txt", True)

                                        ' A Prompt drive always leaves here, mounted or not. This
                                        ' stops the PromptForPlayOrCopy section from showing a
                                        ' second dialog for the same insertion.
                                        Exit Sub
                                End Select
                            End If
                        End If
                    Next
                Else
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Disc copier is not enabled", 255, "log.txt", True)
                End If

                ' Is play or copy of the disc prompted for
                If CInt(Common.GetUserConfiguration("PromptForPlayOrCopy", "MCML Interface", 0, Nothing)) = 1 Then
                    ' Write to the log file
                    Common.WriteLog("AddIn.DiscInserted - Play or Copy prompt is enabled", 255, "log.txt", True)

                    ' Is the drive is a mounted drive?
                    If Not Common.IsDriveMounted(strDrive) Then
                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - Checking if drive '" & strDrive & "' is ready.", 255, "log.txt", True)

                        ' Define timer to count number of seconds passed
                        Dim StartTime As Date = Now()

                        Dim strMediaType As String = Nothing

                        ' This is the same readiness polling as above, but here a timeout ends the
                        ' method.
                        While strMediaType Is Nothing And DateAndTime.DateDiff(DateInterval.Second, StartTime, Now) < 120
                            If Common.IsValidDVD(strDrive) = 0 Then
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Disc is a DVD", 255, "log.txt", True)
                                strMediaType = "DVD"
                            ElseIf Common.IsValidHDDVD(strDrive) = 0 Then
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Disc is a HD DVD", 255, "log.txt", True)
                                strMediaType = "HD DVD"
                            ElseIf Common.IsValidBluRay(strDrive) = 0 Then
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Disc is a Blu-ray", 255, "log.txt", True)
                                strMediaType = "Blu-ray"
                            End If
                            If Not strMediaType Is Nothing Then
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Drive '" & strDrive & "' is now ready with a supported disc.", 255, "log.txt", True)
                            Else
                                ' Write to the log file
                                Common.WriteLog("AddIn.DiscInserted - Drive '" & strDrive & "' is not ready with a supported disc. Waiting five second before trying again.", 255, "log.txt", True)

                                ' Wait for the drive to become ready
                                System.Threading.Thread.Sleep(5000)
                            End If
                        End While

                        ' Did it take more than 120 seconds for the dvr to become ready?
                        If strMediaType Is Nothing Then
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - The drive did not become ready with a supported disc within two minutes.", 255, "log.txt", True)
                            ' Only reached when no supported disc was recognised before the polling
                            ' ended.
                            Exit Sub
                        End If

                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - Asking user if the disc should be copied or played.", 255, "log.txt", True)

                        ' Setup the play disc/copy disc dialog
                        Dim dialogOptions As New ArrayList
                        ' The text and options depend on the copier setting. Enabled gives text
                        ' 52578 with Cancel, Play Disc and Copy Disc. Disabled gives text 52836
                        ' with Cancel and 52581 only.
                        Dim strDialogText As String
                        dialogOptions.Add(Common.LocalizationString(52579, "", False)) ' Cancel

                        ' Check if request copy is enabled
                        If CInt(Common.GetMachineConfiguration("Enabled", "DiscCopier", 0)) = 1 Then
                            strDialogText = Common.LocalizationString(52578, "", False)
                            dialogOptions.Add(Common.LocalizationString(52580, "", False)) ' Play Disc
                        Else
                            strDialogText = Common.LocalizationString(52836, "", False)
                        End If
                        dialogOptions.Add(Common.LocalizationString(52581, "", False)) ' Copy Disc

                        Dim intResponse As Integer = -1

                        ' Check if we have a title or a volume label
                        If Not strTitle Is Nothing Then
                            If Not strFrontImage Is Nothing Then
                                ' Display the play disc/copy disc dialog with the disc image
                                intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(strDialogText, strTitle, strDrive), "BelneBex", dialogOptions, 0, True, strFrontImage, Nothing)
                            Else
                                ' Display the play disc/copy disc dialog with the default disc image
                                intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(strDialogText, Common.GetVolumeName(strDrive), strDrive), "BelneBex", dialogOptions, 0, True, Common.GetInstallPath() & Common.GrantedInstallerWindowsMediaCenterImage(), Nothing)
                            End If
                        Else
                            intResponse = objHost.MediaCenterEnvironment.Dialog(String.Format(strDialogText, Common.GetVolumeName(strDrive), strDrive), "BelneBex", dialogOptions, 0, True, Common.GetInstallPath() & Common.GrantedInstallerWindowsMediaCenterImage(), Nothing)
                        End If

                        If intResponse = 101 And dialogOptions.Count = 3 Then ' Play Disc
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - User responded 'Play Disc'.", 255, "log.txt", True)

                            ' Play the disc
                            Dim objParams As New ArrayList
                            ' Only the first character of the drive is passed. For example, "D:\"
                            ' gives "PDIDD".
                            objParams.Add("PDID" & strDrive.Substring(0, 1))
                            objHost.MediaCenterEnvironment.LaunchEntryPoint(New Guid("{8cab995a-5eef-4ea3-8b77-5c2e1c537c71}"), New Guid("{b7602e3a-4bb8-4b77-b025-64a76fa47d33}"), objParams.ToArray())
                        ElseIf intResponse = 99 + dialogOptions.Count Then  ' Copy Disc, the last button
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - User responded 'Copy Disc'.", 255, "log.txt", True)

                            ' Request copy of the disc
                            Common.SetMachineConfiguration("RequestCopy" & strDrive, 1, "DiscCopier", True)
                        Else
                            ' Write to the log file
                            Common.WriteLog("AddIn.DiscInserted - User responded 'Cancel'.", 255, "log.txt", True)
                        End If
                    Else
                        ' Write to the log file
                        Common.WriteLog("AddIn.DiscInserted - The disc is a mounted image. Ignoring it.", 255, "log.txt", True)
                    End If
                End If
            Catch ex As System.Exception
                ' Write to the log file
                Common.WriteLog("AddIn.DiscInserted - There was an exception in the disc inserted function, '" & ex.Message & "'", 255, "log.txt", True)
            End Try
        End Sub

        ''' <summary>
        ''' Only the rescan flag gates this. A tick that arrives while an earlier check thread is
        ''' still running starts another thread.
        ''' </summary>
        Private Sub CheckLibraryTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            ' Check if a rescan is in progress
            If Not BelneBex_BackgroundService.bolRescanInProgress Then
                ' Define a new thread
                Dim thrCheckLibraryTimer As New System.Threading.Thread(AddressOf ThreadCheckLibraryTimer_Elapsed)

                ' Set the priority of the thread
                thrCheckLibraryTimer.Priority = Threading.ThreadPriority.Highest

                ' Set the name of the thread
                thrCheckLibraryTimer.Name = "CheckLibraryTimer"

                ' Start the thread
                thrCheckLibraryTimer.Start()
            End If
        End Sub

        ''' <summary>
        ''' The timer is stopped first so that Elapsed does not fire again while the refresh rate is
        ''' being reset.
        ''' </summary>
        Private Sub CheckRefreshRateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            ' Stop the timer
            tmrCheckRefreshRate.Enabled = False

            ' Check if we should revert back to the previous refresh rate when coming out of media center
            If CInt(Common.GetUserConfiguration("AutomaticRefreshRateRevertRequired", "MCML Interface", 0, Nothing)) = 1 Then
                ' Write to the log file
                Common.WriteLog("AddIn.CheckRefreshRateTimer_Elapsed - Refresh rate revert required.", 255, "log.txt", True)

                ' Restore the refresh rate
                ResolutionChanger.ResetRefreshRate(False)

                ' Write to the log file
                Common.WriteLog("AddIn.CheckRefreshRateTimer_Elapsed - Setting AutomaticRefreshRateRevertRequired back to 0.", 255, "log.txt", True)

                ' Set revert back to 0 regardless
                Common.SetUserConfiguration("AutomaticRefreshRateRevertRequired", 0, "MCML Interface", True, Nothing, True)
            End If

            ' Start the timer again
            tmrCheckRefreshRate.Interval = 2000
            ' Restarts on a 2-second interval whatever the interval was before. The flag is
            ' cleared after each reset, so the next tick does nothing until it is set to 1 again.
            tmrCheckRefreshRate.Enabled = True
        End Sub
    End Class
End Class
