' Copies a DVD, HD DVD or Blu-ray disc's folder structure from a source drive into a target
' folder, then registers the copy as an owned title and tells the user the outcome through Media
' Center dialogs. CopyDVD sets up the run, detects the disc type and sums the bytes with
' CalculateDirectorySize. It then hands each top-level disc folder to CopyDirectory, which
' recurses into subfolders. The methods share state through the strCopyDVD…, intCopyDVD…,
' bolCopyDVD… and datCopyDVD… fields: status code, message, cancel flag and progress counters in
' KB. Every step checks that a negative status or a set cancel flag stops further work.
Imports System
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports System.Security
Imports System.Runtime.Remoting

Imports System.IO
Imports System.Xml
Imports System.Math
Imports System.Xml.XPath
Imports MyMoviesCommon.Main
Imports MyMoviesBackgroundService.Main.EventHandling
Imports System.Collections
Imports Microsoft.MediaCenter.UI
Imports System.Data.Common
Imports Microsoft.MediaCenter.Data
Imports System.Timers
Imports System.Web

Partial Public Class MyMovies_BackgroundServiceVistaWin7
    Inherits System.MarshalByRefObject
    Implements IAddInModule
    Implements IAddInEntryPoint

    Partial Private Class ThreadDefault

        ''' <summary>
        ''' Host handle used only for the Media Center dialogs at the end of CopyDVD, so it must be
        ''' assigned before CopyDVD reaches that point.
        ''' </summary>
        Public objHost As AddInHost
        Private Sub CopyDVD()

            WriteLog("AddIn.CopyDVD", LogImportance.INFO, "log.txt")

            Dim strSourceType As String

            ' A trailing backslash is forced on both paths because every later path is built by
            ' plain concatenation, such as strCopyDVDSourceDrive & "BDMV".
            If Not strCopyDVDSourceDrive.EndsWith("\") Then strCopyDVDSourceDrive = strCopyDVDSourceDrive + "\"
            If Not strCopyDVDTargetFolder.EndsWith("\") Then strCopyDVDTargetFolder = strCopyDVDTargetFolder + "\"

            ' Status starts at 0 and every later step only proceeds while it is still 0, so it
            ' must be reset here before any check can set it negative.
            bolCopyDVDInProgress = True
            intCopyDVDReturnStatus = 0
            strCopyDVDReturnMessage = ""

            ' The HVDVD_TS folder is tested before BDMV; when neither exists the disc is treated
            ' as a DVD and VIDEO_TS is assumed.
            strSourceType = "DVD"
            If Directory.Exists(strCopyDVDSourceDrive & "HVDVD_TS") Then
                strSourceType = "HD DVD"
            ElseIf Directory.Exists(strCopyDVDSourceDrive & "BDMV") Then
                strSourceType = "Blu-ray"
            End If
            WriteLog("AddIn.CopyDVD - Source type detected to be '" & strSourceType & "'", LogImportance.INFO, "log.txt")

            ' A result below 1250 sets status -5. That skips the size calculation and the copy,
            ' because both need status 0, but the target folder and ignore file are still created.
            If GetConfirmedPoints() < 1250 Then
                intCopyDVDReturnStatus = -5
                strCopyDVDReturnMessage = "Points not confirmed"
            End If

            WriteLog("AddIn.CopyDVD - Checking if target directory '" & strCopyDVDTargetFolder & "' exists", LogImportance.INFO, "log.txt")
            ' Records whether this run created the target folder, so the cleanup below deletes
            ' only folders it owns and never a folder that already existed.
            Dim bolCreatedTargetFolder As Boolean = False
            If Not Directory.Exists(strCopyDVDTargetFolder) Then
                WriteLog("AddIn.CopyDVD - Target directory does not exist, creating it '" & strCopyDVDTargetFolder & "'", LogImportance.INFO, "log.txt")
                Try
                    Directory.CreateDirectory(strCopyDVDTargetFolder)
                    bolCreatedTargetFolder = True
                Catch ex As Exception
                    intCopyDVDReturnStatus = -2
                    strCopyDVDReturnMessage = "Creating target directory failed, '" & strCopyDVDTargetFolder & "'."
                End Try
            Else
                WriteLog("AddIn.CopyDVD - Target directory already exists", LogImportance.INFO, "log.txt")
            End If

            WriteLog("AddIn.CopyDVD - Creating 'mymovies.ign' file", LogImportance.INFO, "log.txt")
            ' The mymovies.ign marker is written into the target folder before copying starts. It
            ' is deleted again only after a successful, uncancelled copy.
            Try
                Dim ignoreFile As System.IO.FileStream
                ignoreFile = IO.File.Create(strCopyDVDTargetFolder & "mymovies.ign")
                ignoreFile.Close()
                WriteLog("AddIn.CopyDVD - Created", LogImportance.INFO, "log.txt")
            Catch ex As Exception
                intCopyDVDReturnStatus = -2
                strCopyDVDReturnMessage = "Creating 'mymovies.ign' failed, full path '" & strCopyDVDTargetFolder & "mymovies.ign" & "', message '" & ex.Message & "'."
            End Try

            If intCopyDVDReturnStatus = 0 Then

                WriteLog("AddIn.CopyDVD - Calculating total size in bytes", LogImportance.INFO, "log.txt")

                Dim intDVDSize As Long
                intDVDSize = 0

                ' The byte total covers the same folders that are copied below, so the KB total
                ' and the KB transferred count refer to the same set of files.
                Select Case strSourceType
                    Case "DVD"
                        intDVDSize += CalculateDirectorySize(strCopyDVDSourceDrive & "VIDEO_TS", False)
                    Case "HD DVD"
                        intDVDSize += CalculateDirectorySize(strCopyDVDSourceDrive & "HVDVD_TS", False)
                        intDVDSize += CalculateDirectorySize(strCopyDVDSourceDrive & "ADV_OBJ", False)
                    Case "Blu-ray"
                        intDVDSize += CalculateDirectorySize(strCopyDVDSourceDrive & "BDMV", True)
                        intDVDSize += CalculateDirectorySize(strCopyDVDSourceDrive & "CERTIFICATE", True)
                End Select

                WriteLog("AddIn.CopyDVD - Total size in bytes is '" + intDVDSize.ToString + "'", LogImportance.INFO, "log.txt")

                ' Bytes are divided by 1024 and rounded with Math.Round's default banker's
                ' rounding; for example, 4,700,000,000 bytes / 1024 = 4,589,843.75, which becomes
                ' 4,589,844 KB.
                If intDVDSize > 0 Then
                    ' We need the 1024 KB and not the 1000 KB
                    intCopyDVDTotalSizeKB = Round(intDVDSize / 1024)
                Else
                    intCopyDVDTotalSizeKB = 0
                End If

                WriteLog("AddIn.CopyDVD - Total size in KB is '" + intCopyDVDTotalSizeKB.ToString + "'", LogImportance.INFO, "log.txt")

                ' The start time is taken just before the first byte is copied, so it excludes the
                ' folder setup and size scan.
                datCopyDVDStarted = Now
                WriteLog("AddIn.CopyDVD - Starting file copy", LogImportance.INFO, "log.txt")

                Select Case strSourceType
                    Case "DVD"
                        CopyDirectory(strCopyDVDSourceDrive & "VIDEO_TS", strCopyDVDTargetFolder & "VIDEO_TS", True)
                    Case "HD DVD"
                        CopyDirectory(strCopyDVDSourceDrive & "HVDVD_TS", strCopyDVDTargetFolder & "HVDVD_TS", True)
                        ' The second folder's copy starts its transferred-byte counter at the
                        ' first folder's size, so progress keeps rising across both calls instead
                        ' of restarting from zero. The sector counter does restart at 0.
                        CopyDirectory(strCopyDVDSourceDrive & "ADV_OBJ", strCopyDVDTargetFolder & "ADV_OBJ", True, 0, CalculateDirectorySize(strCopyDVDSourceDrive & "HVDVD_TS", False))
                    Case "Blu-ray"
                        CopyDirectory(strCopyDVDSourceDrive & "BDMV", strCopyDVDTargetFolder & "BDMV", True)
                        CopyDirectory(strCopyDVDSourceDrive & "CERTIFICATE", strCopyDVDTargetFolder & "CERTIFICATE", True, 0, CalculateDirectorySize(strCopyDVDSourceDrive & "BDMV", True))
                End Select
            End If

            ' This deletes the whole target folder recursively, when this copy created it. A cancel
            ' arrives here with status 0, so the cancel flag must be checked separately.
            If bolCreatedTargetFolder And ((intCopyDVDReturnStatus < 0) Or (bolCopyDVDCancel = True)) Then
                Try
                    Directory.Delete(strCopyDVDTargetFolder, True)
                Catch ex As Exception
                End Try
            End If

            If intCopyDVDReturnStatus = 0 Then
                If bolCopyDVDCancel = False Then
                    WriteLog("AddIn.CopyDVD - Copy finished.'", LogImportance.INFO, "log.txt")

                    ' Collect Title Information and save to DB

                    Dim objAddQueueItem As AddQueueItem
                    ' A known movie id is preferred; only when it is empty is the user-entered
                    ' title passed instead. Either way the item points at the target folder as an
                    ' owned folder entry.
                    If strCopyDVDMovieId <> "" Then
                        objAddQueueItem = New AddQueueItem(-2, strCopyDVDMovieId, "", "", "", "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    Else
                        objAddQueueItem = New AddQueueItem(-2, "", "", "", strCopyDVDMovieTitle, "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    End If

                    WriteLog("AddIn.CopyDVD - Collecting Title XML.'", LogImportance.INFO, "log.txt")

                    Dim objTitleXml As New XmlDocument
                    ' A Nothing result means no title data was obtained. Nothing is saved then,
                    ' and the user gets a localized dialog instead.
                    objTitleXml = CollectTitleXml(objAddQueueItem, New ArrayList(), True)

                    Dim intTitleId As Integer
                    If objTitleXml IsNot Nothing Then

                        WriteLog("AddIn.CopyDVD - Saving title to database.", LogImportance.INFO, "log.txt")
                        ' The id returned by the save is the key for the owned event and for the
                        ' TitleAdded notification that follow.
                        intTitleId = SaveTitleToDatabase(objTitleXml, False, True, True, -1, Nothing, 0, GetNextCollectionNumber(Nothing) <> 0, -1, 0)
                        CreateTitleEvent(intTitleId, 1, MyMoviesEventType.Owned, 0, "", Nothing)
                        TitleAdded(intTitleId, MyMoviesEventType.Owned, 0)
                        WriteLog("AddIn.CopyDVD - Title saved successfully.", LogImportance.INFO, "log.txt")
                    Else
                        WriteLog("AddIn.CopyDVD - Title data could not be downloaded, alerting user", LogImportance.INFO, "log.txt")
                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(22858, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                    End If

                    ' Delete ignore file
                    WriteLog("AddIn.CopyDVD - Deleting mymovies.ign file.", LogImportance.INFO, "log.txt")
                    ' Errors from deleting the marker are swallowed so the success dialog is still
                    ' shown.
                    Try
                        IO.File.Delete(strCopyDVDTargetFolder & "mymovies.ign")
                    Catch ex As Exception
                    End Try

                    ' Only a finished, uncancelled copy reaches this dialog. A cancelled copy ends
                    ' with status 0 and shows no dialog at all, while any negative status shows
                    ' the failure dialog below.
                    objHost.MediaCenterEnvironment.Dialog(LocalizationString(22385, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                End If
            Else
                objHost.MediaCenterEnvironment.Dialog(LocalizationString(22386, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
            End If

            WriteLog("AddIn.CopyDVD - Ending with status '" & intCopyDVDReturnStatus & "', and message '" & strCopyDVDReturnMessage & "'", LogImportance.INFO, "log.txt")

            ' Clearing the in-progress flag and setting both KB counters back to -1 leaves no
            ' progress values from this run for the next one.
            bolCopyDVDInProgress = False
            intCopyDVDTotalSizeKB = -1
            intCopyDVDTransferredKB = -1

        End Sub

        ''' <summary>
        ''' The byte counter and sector counter arrive by value, so a nested call's progress never
        ''' flows back to the caller. The caller makes up for this by adding each subfolder's size
        ''' after the recursive call returns.
        ''' </summary>
        Private Sub CopyDirectory(ByVal strSourceDirectory As String, ByVal strTargetDirectory As String, ByVal bolRecursive As Boolean, Optional ByVal intCurrentSector As Integer = 0, Optional ByVal intTotalTransferredBytes As Long = 0)

            WriteLog("AddIn.CopyDVD.CopyDirectory - Source '" & strSourceDirectory & "', Target '" & strTargetDirectory & "', Recursive '" & bolRecursive.ToString & "', Current Sector '" & intCurrentSector.ToString & "', Total Transferred Bytes '" & intTotalTransferredBytes.ToString & "'", LogImportance.INFO, "log.txt")

            ' Create target directory
            If Directory.Exists(strTargetDirectory) = False Then
                WriteLog("AddIn.CopyDVD.CopyDirectory - Creating directory '" & strTargetDirectory & "'", LogImportance.INFO, "log.txt")
                Try
                    Directory.CreateDirectory(strTargetDirectory)
                Catch ex As Exception
                    intCopyDVDReturnStatus = -1
                    strCopyDVDReturnMessage = "Creating target folder '" & strTargetDirectory & "' failed."
                    WriteLog("AddIn.CopyDVD.CopyDirectory - Creation failed", LogImportance.INFO, "log.txt")
                End Try
            End If

            If intCopyDVDReturnStatus = 0 Then
                ' Copy Files from Source to Target Directory
                If Directory.Exists(strSourceDirectory) = True Then
                    ' Only files directly in the folder are copied here. Subfolders are handled
                    ' after the file loop, and they are visited whatever value bolRecursive has.
                    Dim strSourceFilesInDirectory() As String = Directory.GetFiles(strSourceDirectory)
                    Dim strSourceFileInDirectory As String
                    Dim shortName
                    For Each strSourceFileInDirectory In strSourceFilesInDirectory
                        ' Keeps the text after the last backslash; for example,
                        ' "D:\VIDEO_TS\VTS_01_1.VOB" gives "VTS_01_1.VOB".
                        shortName = Right(strSourceFileInDirectory, Len(strSourceFileInDirectory) - InStrRev(strSourceFileInDirectory, "\"))
                        Dim hSource As System.IO.FileStream = Nothing
                        Dim hDestination As System.IO.FileStream = Nothing
                        ' VB array bounds are upper indexes, so this buffer holds 2049 bytes, and
                        ' each read asks for up to that many.
                        Dim Buffer(2048) As Byte
                        Dim bytesRead As Integer
                        Try
                            hSource = New System.IO.FileStream(strSourceFileInDirectory, FileMode.Open, FileAccess.Read)
                            hDestination = New System.IO.FileStream(strTargetDirectory & "\" & shortName, FileMode.Create, FileAccess.Write)
                            ' The condition only ends on cancel. A finished file, a write failure
                            ' or a read giving up each leave through Exit Do.
                            Do While 1 = 1 And bolCopyDVDCancel = False
                                Array.Clear(Buffer, 0, Buffer.Length)
                                Dim intRetryCounter As Integer = 0
                                Dim bolSectorRead As Boolean = False
                                ' A failing read is retried up to 10 times. Each successful read
                                ' advances intCurrentSector, the number reported in the error
                                ' messages.
                                While intRetryCounter < 10 And bolSectorRead = False And bolCopyDVDCancel = False
                                    Try
                                        bytesRead = hSource.Read(Buffer, 0, Buffer.Length)
                                        bolSectorRead = True
                                        intCurrentSector = intCurrentSector + 1
                                    Catch ex As Exception
                                        intRetryCounter += 1
                                    End Try
                                End While
                                If bolCopyDVDCancel = False Then
                                    ' A retry count below 10 means the read succeeded. After 10
                                    ' failures the status becomes -4, using the localized
                                    ' unreadable-sector message.
                                    If intRetryCounter < 10 Then
                                        Try
                                            hDestination.Write(Buffer, 0, bytesRead)
                                        Catch ex As Exception
                                            intCopyDVDReturnStatus = -3
                                            strCopyDVDReturnMessage = "Writing sector " & intCurrentSector & " to disc failed."
                                            Exit Do
                                        End Try
                                        intTotalTransferredBytes += bytesRead
                                        ' Progress is published in KB once more than 1024 bytes
                                        ' have moved; for example, 3,000,000 bytes / 1024 =
                                        ' 2929.69, which rounds to 2930 KB.
                                        If intTotalTransferredBytes > 1024 Then
                                            ' We need the 1024 KB and not the 1000 KB
                                            intCopyDVDTransferredKB = Round(intTotalTransferredBytes / 1024)
                                        Else
                                            intCopyDVDTransferredKB = 0
                                        End If
                                        ' A zero-byte read marks end of file. The write just
                                        ' before it wrote nothing, so leaving here keeps the file
                                        ' intact.
                                        If bytesRead <= 0 Then Exit Do
                                    Else
                                        intCopyDVDReturnStatus = -4
                                        strCopyDVDReturnMessage = String.Format(LocalizationString(23319, "", False), intCurrentSector)
                                        Exit Do
                                    End If
                                End If
                            Loop
                        Catch ex As Exception
                            ' Any failure to open either stream, or any other unexpected error,
                            ' sets status -5 with a localized message carrying the exception text.
                            intCopyDVDReturnStatus = -5
                            strCopyDVDReturnMessage = String.Format(LocalizationString(23318, "", False), ex.Message)
                        End Try
                        ' Both streams are closed separately and close errors are ignored, so a
                        ' partly written file is still released before the next step.
                        If hSource IsNot Nothing Then
                            Try
                                hSource.Close()
                            Catch ex As Exception
                            End Try
                        End If
                        If hDestination IsNot Nothing Then
                            Try
                                hDestination.Close()
                            Catch ex As Exception
                            End Try
                        End If
                        ' A cancel is turned into status 0 with a localized cancel message. Either
                        ' case leaves the file loop, and the subfolder block below is then skipped
                        ' too.
                        If intCopyDVDReturnStatus < 0 Or bolCopyDVDCancel = True Then
                            If bolCopyDVDCancel = True Then
                                intCopyDVDReturnStatus = 0
                                strCopyDVDReturnMessage = LocalizationString(23317, "", False)
                            End If
                            Exit For
                        End If
                    Next
                    ' Copy sub directories
                    If (intCopyDVDReturnStatus >= 0 And bolCopyDVDCancel = False) Then
                        Dim strSubSourceDirsInDirectory() As String = Directory.GetDirectories(strSourceDirectory)
                        Dim strSubSourceDirInDirectory, shortSubName As String
                        For Each strSubSourceDirInDirectory In strSubSourceDirsInDirectory
                            shortSubName = Right(strSubSourceDirInDirectory, Len(strSubSourceDirInDirectory) - InStrRev(strSubSourceDirInDirectory, "\"))
                            CopyDirectory(strSubSourceDirInDirectory, strTargetDirectory & "\" & shortSubName, True, intCurrentSector, intTotalTransferredBytes)
                            ' Adds the subfolder's full size so the next sibling starts its
                            ' progress from the right byte count.
                            intTotalTransferredBytes += CalculateDirectorySize(strSubSourceDirInDirectory, True)
                        Next
                    End If

                Else
                    WriteLog("AddIn.CopyDVD.CopyDirectory - Source directory does not exist.", LogImportance.INFO, "log.txt")
                End If

            End If

        End Sub

        ''' <summary>
        ''' Returns the total byte length of all files under the folder, or 0 when the folder is
        ''' missing. Subfolders are always included, and bolRecursive only appears in the log line.
        ''' </summary>
        Private Function CalculateDirectorySize(ByVal strSourceDirectory As String, ByVal bolRecursive As Boolean) As Long

            WriteLog("AddIn.CopyDVD.CalculateDirectorySize - Source '" & strSourceDirectory & "', Recursive '" & bolRecursive.ToString & "'.", LogImportance.INFO, "log.txt")

            Dim sourceFileInfo As FileInfo
            CalculateDirectorySize = 0

            If Not Directory.Exists(strSourceDirectory) Then Exit Function

            ' Add Files Size
            For Each strSourceFileInDirectory As String In Directory.GetFiles(strSourceDirectory)
                sourceFileInfo = New FileInfo(strSourceFileInDirectory)
                CalculateDirectorySize += sourceFileInfo.Length
            Next

            ' Add Directory size
            For Each strSubSourceDirInDirectory As String In Directory.GetDirectories(strSourceDirectory)
                ' Recursion adds each nested folder's total, so the result is the sum of every
                ' file at any depth.
                CalculateDirectorySize += CalculateDirectorySize(strSubSourceDirInDirectory, True)
            Next

        End Function

    End Class

End Class
