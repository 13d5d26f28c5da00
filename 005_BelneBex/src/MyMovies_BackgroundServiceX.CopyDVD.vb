' Copies a DVD, HD DVD or Blu-ray disc's folder structure from a drive into a target folder on a
' background thread, then adds the copied folder to the library as an owned title. CopyDVD runs
' the whole job: it detects the disc type, totals the bytes with CalculateDirectorySize, then
' calls CopyDirectory once or twice depending on the type. Progress and outcome pass through class
' fields rather than return values: a status code and message, total and transferred sizes in KB,
' an in-progress flag, and a cancel flag that the copy loop checks between reads. A status of 0
' means no error so far, each failure sets a negative code, and later steps skip their work once
' the status is non-zero.
Imports System.Xml
Imports Microsoft.MediaCenter.AddIn
Imports MyMoviesCommon
Imports System.Security.Principal
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Remoting.Lifetime

Partial Public Class MyMovies_BackgroundServiceX
    Inherits MarshalByRefObject
    Implements IAddInModule, IAddInEntryPoint

#Region "Thread Classes"

    Partial Private Class ThreadDefault

#Region "Copy DVD"

        ''' <summary>
        ''' Running byte total shared by CopyDVD and every recursive CopyDirectory call.
        ''' CopyDirectory takes its byte count ByVal, so this field is how bytes copied in a
        ''' subdirectory, or in the first top-level folder, reach the next call.
        ''' </summary>
        Private mlngCopyDVDTransferredBytes As Long = 0

        ''' <summary>
        ''' Runs the copy in a fixed order: normalise paths, detect the disc type, check points,
        ''' prepare the target folder and marker file, size and copy, clean up on failure or cancel,
        ''' then register the title and show a dialog. Every path ends by clearing the in-progress
        ''' flag and resetting the KB fields.
        ''' </summary>
        Private Sub CopyDVD()

            Common.WriteLog("AddIn.CopyDVD", 255, "log.txt")

            '------------------------------------------------------------------------------------------------------------------
            'Add the path separator character if missing
            '------------------------------------------------------------------------------------------------------------------
            If Not strCopyDVDSourceDrive.EndsWith("\") Then strCopyDVDSourceDrive += "\"
            ' With a trailing separator, later paths are built by plain concatenation; for example
            ' "D:" becomes "D:\", and "D:\" & "VIDEO_TS" gives "D:\VIDEO_TS".
            If Not strCopyDVDTargetFolder.EndsWith("\") Then strCopyDVDTargetFolder += "\"

            '------------------------------------------------------------------------------------------------------------------
            'Initialise variables and set the status of the background process, this is used to stop repeat clicks
            '------------------------------------------------------------------------------------------------------------------
            bolCopyDVDInProgress = True
            ' Reset before any step runs so a status left by an earlier run is not mistaken for a
            ' failure of this one; every later check treats 0 as no error.
            intCopyDVDReturnStatus = 0
            strCopyDVDReturnMessage = ""

            '------------------------------------------------------------------------------------------------------------------
            'Determine whether the disc being copied is a DVD, HD DVD or Blu-ray
            '------------------------------------------------------------------------------------------------------------------
            Dim strCopyDVDSourceType As String = "DVD"
            ' HVDVD_TS is tested first, so a disc holding both HVDVD_TS and BDMV is treated as HD
            ' DVD. A disc with neither stays "DVD" even without VIDEO_TS, and then sizing returns
            ' 0 and nothing is copied.
            If Directory.Exists(strCopyDVDSourceDrive & "HVDVD_TS") = True Then
                strCopyDVDSourceType = "HD DVD"
            ElseIf Directory.Exists(strCopyDVDSourceDrive & "BDMV") = True Then
                strCopyDVDSourceType = "Blu-ray"
            End If
            Common.WriteLog("AddIn.CopyDVD - Source type detected to be '" & strCopyDVDSourceType & "'", 255, "log.txt")

            '------------------------------------------------------------------------------------------------------------------
            'Check the user has enough confirmed points
            '------------------------------------------------------------------------------------------------------------------
            If Common.GetConfirmedPoints() < 1250 Then
                ' A shortfall does not return here. The target folder and marker file are still
                ' created, but the non-zero status skips the copy, cleanup deletes the folder if
                ' this run made it, and the failed dialog is shown.
                intCopyDVDReturnStatus = -5
                strCopyDVDReturnMessage = "Points not confirmed"
            End If

            '------------------------------------------------------------------------------------------------------------------
            'Create the target directory if it doesn't already exist - check if it exists
            '------------------------------------------------------------------------------------------------------------------
            Common.WriteLog("AddIn.CopyDVD - Checking if target directory '" & strCopyDVDTargetFolder & "' exists", 255, "log.txt")
            ' Records whether this run made the folder, so cleanup deletes only a folder it
            ' created and never one that already existed.
            Dim bolCreatedTargetFolder As Boolean = False
            If Directory.Exists(strCopyDVDTargetFolder) = False Then
                '------------------------------------------------------------------------------------------------------------------
                'Target doesn't exist, create it.
                '------------------------------------------------------------------------------------------------------------------
                Common.WriteLog("AddIn.CopyDVD - Target directory does not exist, creating it '" & strCopyDVDTargetFolder & "'", 255, "log.txt")
                Try
                    Directory.CreateDirectory(strCopyDVDTargetFolder)
                    bolCreatedTargetFolder = True
                Catch ex As Exception
                    intCopyDVDReturnStatus = -2
                    strCopyDVDReturnMessage = "Creating target directory failed, '" & strCopyDVDTargetFolder & "'."
                End Try
            Else
                Common.WriteLog("AddIn.CopyDVD - Target directory already exists", 255, "log.txt")
            End If

            '------------------------------------------------------------------------------------------------------------------
            'Create the 'mymovies.ign' file so My Movies doesn't get confused or upset
            '------------------------------------------------------------------------------------------------------------------
            Common.WriteLog("AddIn.CopyDVD - Creating 'mymovies.ign' file", 255, "log.txt")
            Try
                ' File.Create leaves an empty marker file, and closing the stream at once releases
                ' the handle. This step runs even after an earlier failure, and its own failure
                ' replaces the earlier status message.
                Dim objStream As FileStream = File.Create(strCopyDVDTargetFolder & "mymovies.ign")
                objStream.Close()
                Common.WriteLog("AddIn.CopyDVD - Created", 255, "log.txt")
            Catch ex As Exception
                intCopyDVDReturnStatus = -2
                strCopyDVDReturnMessage = "Creating 'mymovies.ign' failed, full path '" & strCopyDVDTargetFolder & "mymovies.ign', message '" & ex.Message & "'."
            End Try

            '------------------------------------------------------------------------------------------------------------------
            'Total up the size of the files on the DVD to copy
            '------------------------------------------------------------------------------------------------------------------
            If intCopyDVDReturnStatus = 0 Then

                'Calculate the total size of the data to copy
                Common.WriteLog("AddIn.CopyDVD - Calculating total size in bytes", 255, "log.txt")
                Dim intTotalSizeBytes As Int64 = 0
                ' Sizing uses the same folders as the copy below, so the KB total matches what is
                ' copied. HD DVD and Blu-ray each add two folders, and a missing folder adds 0.
                Select Case strCopyDVDSourceType
                    Case "DVD"
                        intTotalSizeBytes += CalculateDirectorySize(strCopyDVDSourceDrive & "VIDEO_TS", False)
                    Case "HD DVD"
                        intTotalSizeBytes += CalculateDirectorySize(strCopyDVDSourceDrive & "HVDVD_TS", False)
                        intTotalSizeBytes += CalculateDirectorySize(strCopyDVDSourceDrive & "ADV_OBJ", False)
                    Case "Blu-ray"
                        intTotalSizeBytes += CalculateDirectorySize(strCopyDVDSourceDrive & "BDMV", True)
                        intTotalSizeBytes += CalculateDirectorySize(strCopyDVDSourceDrive & "CERTIFICATE", True)
                End Select
                Common.WriteLog("AddIn.CopyDVD - Total size in bytes is '" & intTotalSizeBytes.ToString & "'", 255, "log.txt")
                If intTotalSizeBytes > 0 Then
                    ' For example, 4,700,000,000 bytes / 1024 gives 4,589,843.75. VB's / operator
                    ' yields a Double, which is converted to the field's type on assignment.
                    intCopyDVDTotalSizeKB = intTotalSizeBytes / 1024
                Else
                    intCopyDVDTotalSizeKB = 0
                End If
                Common.WriteLog("AddIn.CopyDVD - Total size in KB is '" & intCopyDVDTotalSizeKB.ToString & "'", 255, "log.txt")

                '------------------------------------------------------------------------------------------------------------------
                'Copy the DVD
                '------------------------------------------------------------------------------------------------------------------
                datCopyDVDStarted = Now()
                ' Reset so the transferred counter starts at zero for this run, and not at the
                ' total of a previous copy.
                mlngCopyDVDTransferredBytes = 0

                Common.WriteLog("AddIn.CopyDVD - Starting file copy", 255, "log.txt")
                Select Case strCopyDVDSourceType
                    Case "DVD"
                        ' A single folder is copied, so the defaults start the sector and byte
                        ' counts at 0.
                        CopyDirectory(strCopyDVDSourceDrive & "VIDEO_TS", strCopyDVDTargetFolder & "VIDEO_TS", True)
                    Case "HD DVD"
                        CopyDirectory(strCopyDVDSourceDrive & "HVDVD_TS", strCopyDVDTargetFolder & "HVDVD_TS", True)
                        ' The second call passes the byte total left by the first, so transferred
                        ' KB keeps rising across both folders, while the sector count starts again
                        ' at 0. If the first call failed, the non-zero status makes this call
                        ' create only its target folder.
                        CopyDirectory(strCopyDVDSourceDrive & "ADV_OBJ", strCopyDVDTargetFolder & "ADV_OBJ", True, 0, mlngCopyDVDTransferredBytes)
                    Case "Blu-ray"
                        CopyDirectory(strCopyDVDSourceDrive & "BDMV", strCopyDVDTargetFolder & "BDMV", True)
                        CopyDirectory(strCopyDVDSourceDrive & "CERTIFICATE", strCopyDVDTargetFolder & "CERTIFICATE", True, 0, mlngCopyDVDTransferredBytes)
                End Select

            End If

            '------------------------------------------------------------------------------------------------------------------
            'Delete the target folder if this copy created it and there has been an error or the user hit cancel
            '------------------------------------------------------------------------------------------------------------------
            If bolCreatedTargetFolder And (intCopyDVDReturnStatus < 0 Or bolCopyDVDCancel = True) Then
                Try
                    Directory.Delete(strCopyDVDTargetFolder, True)
                Catch ex As Exception
                    'Do nothing, couldn't delete target folder
                End Try
            End If

            '------------------------------------------------------------------------------------------------------------------
            'Add movie to library
            '------------------------------------------------------------------------------------------------------------------
            If intCopyDVDReturnStatus = 0 Then

                'Add movie to library
                If Not bolCopyDVDCancel = True Then

                    Common.WriteLog("AddIn.CopyDVD - Copy finished.'", 255, "log.txt")

                    Dim objAddQueueItem As AddQueueItem
                    ' The movie id is preferred, and the title is used only when no id is set.
                    ' Both items point at the copied target folder.
                    If strCopyDVDMovieId <> "" Then
                        objAddQueueItem = New AddQueueItem(-2, strCopyDVDMovieId, "", "", "", "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    Else
                        objAddQueueItem = New AddQueueItem(-2, "", "", "", strCopyDVDMovieTitle, "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    End If

                    'Get Title Data XML
                    Common.WriteLog("AddIn.CopyDVD - Collecting Title XML.'", 255, "log.txt")
                    Dim xmlTitleData As New XmlDocument
                    ' The returned document replaces the one created on the line above. Nothing
                    ' means no title data was obtained, which sends control to the error dialog.
                    xmlTitleData = Common.CollectTitleXml(objAddQueueItem, New ArrayList, True)

                    'Save to Database
                    If Not xmlTitleData Is Nothing Then
                        Common.WriteLog("AddIn.CopyDVD - Saving title to database.", 255, "log.txt")
                        ' The id returned by the save is passed to both CreateTitleEvent and
                        ' TitleAdded, so all three refer to the same library record.
                        Dim intMediaTitleId As Integer = Common.SaveTitleToDatabase(xmlTitleData, False, True, True, -1, Nothing, 0, CBool(Common.GetNextCollectionNumber(Nothing)), -1, 0)
                        Common.CreateTitleEvent(intMediaTitleId, 1, 3, 0, "", Nothing)

                        'Raise the TitleAdded event
                        EventHandling.TitleAdded(intMediaTitleId, 3, 0)

                        Common.WriteLog("AddIn.CopyDVD - Title saved successfully.", 255, "log.txt")
                    Else
                        'Error adding the movie to the Library
                        Common.WriteLog("AddIn.CopyDVD - Title data could not be downloaded, alerting user", 255, "log.txt")
                        ' Failing to obtain title data only shows this dialog. The copied files
                        ' are kept, the marker is still deleted and the completed dialog still
                        ' follows.
                        objHost.HostControl.Dialog(Common.LocalizationString(22858, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)
                    End If

                    '------------------------------------------------------------------------------------------------------------------
                    'Delete the 'mymovies.ign' file so My Movies gets to work with the disc
                    '------------------------------------------------------------------------------------------------------------------
                    Common.WriteLog("AddIn.CopyDVD - Deleting mymovies.ign file.", 255, "log.txt")
                    Try
                        ' This file is only removed on the success path. On failure or cancel, the
                        ' folder delete above removes it when this copy created the folder.
                        File.Delete(strCopyDVDTargetFolder & "mymovies.ign")
                    Catch ex As Exception
                        'Do Nothing, Couldn't delete file
                    End Try

                    'Copy completed
                    objHost.HostControl.Dialog(Common.LocalizationString(22385, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)

                End If

            Else
                'Copy Failed
                objHost.HostControl.Dialog(Common.LocalizationString(22386, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)
            End If

            'Copy finished
            Common.WriteLog("AddIn.CopyDVD - Ending with status '" & intCopyDVDReturnStatus & "', and message '" & strCopyDVDReturnMessage & "'", 255, "log.txt")
            ' Cleared on every path, which lets a new copy start. Setting -1 in both KB fields
            ' separates this idle state from a real size or progress of 0.
            bolCopyDVDInProgress = False
            intCopyDVDTotalSizeKB = -1
            intCopyDVDTransferredKB = -1

        End Sub

        ''' <summary>
        ''' Copies each file in the source folder into the target folder, then recurses into each
        ''' subdirectory. Errors are reported through the status fields rather than thrown. The
        ''' sector and byte counters are ByVal, so bytes come back to the caller only through
        ''' mlngCopyDVDTransferredBytes.
        ''' </summary>
        Private Sub CopyDirectory(ByVal strSourceDirectory As String, ByVal strTargetDirectory As String, ByVal bolRecursive As Boolean, Optional ByVal intCurrentSector As Integer = 0, Optional ByVal intTotalTransferredBytes As Long = 0)

            Common.WriteLog("AddIn.CopyDVD.CopyDirectory - Source '" & strSourceDirectory & "', Target '" & strTargetDirectory & "', Recursive '" & bolRecursive.ToString & "', Current Sector '" & intCurrentSector.ToString & "', Total Transferred Bytes '" & intTotalTransferredBytes.ToString & "'", 255, "log.txt")

            '------------------------------------------------------------------------------------------------------------------
            'Create the destination folder
            '------------------------------------------------------------------------------------------------------------------
            If Directory.Exists(strTargetDirectory) = False Then
                Common.WriteLog("AddIn.CopyDVD.CopyDirectory - Creating directory '" & strTargetDirectory & "'", 255, "log.txt")
                Try
                    Directory.CreateDirectory(strTargetDirectory)
                Catch ex As Exception
                    ' -1 marks a folder creation failure. The status check below then skips this
                    ' folder's files and subfolders.
                    intCopyDVDReturnStatus = -1
                    strCopyDVDReturnMessage = "Creating target folder '" & strTargetDirectory & "' failed."
                    Common.WriteLog("AddIn.CopyDVD.CopyDirectory - Creation failed", 255, "log.txt")
                End Try
            End If

            '------------------------------------------------------------------------------------------------------------------
            'Copy files from the current directory
            '------------------------------------------------------------------------------------------------------------------
            If intCopyDVDReturnStatus = 0 Then

                ' A missing source folder is only logged and is not an error, so a Blu-ray without
                ' CERTIFICATE keeps a status of 0.
                If Directory.Exists(strSourceDirectory) Then

                    'Its OK to do this, directory is there!
                    Dim strFiles() As String = Directory.GetFiles(strSourceDirectory)
                    Dim intFile As Integer
                    For intFile = 0 To strFiles.Length - 1

                        Dim strSourceFile As String = strFiles(intFile)

                        ' For example, "D:\VIDEO_TS\VTS_01_1.VOB" has length 24 and its last "\"
                        ' is at position 12, so Right takes 12 characters and gives
                        ' "VTS_01_1.VOB".
                        Dim strFilename = Microsoft.VisualBasic.Right(strSourceFile, Microsoft.VisualBasic.Len(strSourceFile) - Microsoft.VisualBasic.InStrRev(strSourceFile, "\"))

                        Dim objSourceFileStream As FileStream = Nothing
                        Dim objTargetFileStream As FileStream = Nothing
                        ' In VB the bound is the upper index, so this array holds 2049 bytes and
                        ' each Read asks for up to that many.
                        Dim bytContents(2048) As Byte
                        Dim intBytesRead As Integer

                        Try
                            objSourceFileStream = New FileStream(strSourceFile, FileMode.Open, FileAccess.Read)
                            objTargetFileStream = New FileStream(strTargetDirectory & "\" & strFilename, FileMode.Create, FileAccess.Write)

                            ' The loop ends on an end-of-file read, on a write failure, when
                            ' retries run out, or when the cancel flag is seen before the next
                            ' chunk.
                            While 1 = 1 And bolCopyDVDCancel = False

                                Array.Clear(bytContents, 0, bytContents.Length)

                                'Read 2048 bytes from the input stream, retry up to 10 times
                                Dim intRetries As Integer = 0
                                Dim bolSuccess As Boolean = False
                                ' intRetries is declared inside the outer loop, so each chunk gets
                                ' a fresh 10 attempts at the same stream position. Only a
                                ' successful read advances the sector count.
                                While intRetries < 10 And bolSuccess = False And bolCopyDVDCancel = False
                                    Try
                                        intBytesRead = objSourceFileStream.Read(bytContents, 0, bytContents.Length)
                                        bolSuccess = True
                                        intCurrentSector += 1
                                    Catch ex As Exception
                                        intRetries = intRetries + 1
                                    End Try
                                End While

                                If bolCopyDVDCancel <> True Then

                                    'When the number of retries is reached throw an error
                                    If intRetries < 10 Then

                                        'Write the 2048 bytes just read to the output stream
                                        Try
                                            ' Only intBytesRead bytes are written, so a short last
                                            ' chunk writes no padding from the buffer.
                                            objTargetFileStream.Write(bytContents, 0, intBytesRead)
                                        Catch ex As Exception
                                            intCopyDVDReturnStatus = -3
                                            strCopyDVDReturnMessage = "Writing sector " & intCurrentSector & " to disc failed."
                                            Exit While
                                        End Try

                                        intTotalTransferredBytes += intBytesRead
                                        mlngCopyDVDTransferredBytes = intTotalTransferredBytes
                                        ' For example, three full chunks give 6147 bytes and 6147
                                        ' / 1024 ≈ 6.0 KB. Totals of 1024 bytes or less report 0.
                                        If intTotalTransferredBytes > 1024 Then
                                            intCopyDVDTransferredKB = intTotalTransferredBytes / 1024
                                        Else
                                            intCopyDVDTransferredKB = 0
                                        End If

                                        ' A read of 0 marks end of file. It is tested after the
                                        ' write and the counter updates, which add nothing for
                                        ' that read, but it has already raised the sector count by
                                        ' one.
                                        If intBytesRead <= 0 Then Exit While

                                    Else

                                        'Throw and error and quit the copy at this point
                                        intCopyDVDReturnStatus = -4
                                        ' -4 means retries ran out. The localized message is
                                        ' formatted with the sector count reached so far in this
                                        ' file tree.
                                        strCopyDVDReturnMessage = String.Format(Common.LocalizationString(23319, "", False), intCurrentSector)
                                        Exit While

                                    End If

                                End If
                            End While
                        Catch ex As Exception
                            ' This catches failures outside the inner handlers, chiefly opening
                            ' either stream. It uses -5, the same code as the points check, but
                            ' with a different message.
                            intCopyDVDReturnStatus = -5
                            strCopyDVDReturnMessage = String.Format(Common.LocalizationString(23318, "", False), ex.Message)
                        End Try

                        ' Both streams are closed on every outcome, including error and cancel,
                        ' before the next file is opened, and close errors are ignored.
                        If Not objSourceFileStream Is Nothing Then
                            Try
                                objSourceFileStream.Close()
                            Catch ex As Exception
                            End Try
                        End If
                        If Not objTargetFileStream Is Nothing Then
                            Try
                                objTargetFileStream.Close()
                            Catch ex As Exception
                            End Try
                        End If

                        ' A cancel is not reported as an error. The status is set back to 0 with
                        ' the cancelled message, so CopyDVD deletes a target folder it created because of
                        ' the cancel flag and shows neither the completed nor the failed dialog.
                        If intCopyDVDReturnStatus < 0 Or bolCopyDVDCancel = True Then
                            If bolCopyDVDCancel Then
                                intCopyDVDReturnStatus = 0
                                strCopyDVDReturnMessage = Common.LocalizationString(23317, "", False)
                            End If
                            Exit For
                        End If

                    Next

                    ' Subdirectories are copied only after every file in this folder is copied
                    ' without error or cancel.
                    If intCopyDVDReturnStatus >= 0 And bolCopyDVDCancel = False Then
                        'Get the directories below this one and process those too
                        Dim strDirectories() As String = Directory.GetDirectories(strSourceDirectory)
                        Dim intFolder As Integer
                        For intFolder = 0 To strDirectories.Length - 1
                            Dim strSubSourceDirectory As String = strDirectories(intFolder)
                            Dim strSubDirectoryName As String = Microsoft.VisualBasic.Right(strSubSourceDirectory, Microsoft.VisualBasic.Len(strSubSourceDirectory) - Microsoft.VisualBasic.InStrRev(strSubSourceDirectory, "\"))
                            ' Because the counters are passed ByVal, the child's changes to the
                            ' sector and byte counts do not come back through these arguments.
                            CopyDirectory(strSubSourceDirectory, strTargetDirectory & "\" & strSubDirectoryName, True, intCurrentSector, intTotalTransferredBytes)
                            ' Reading the shared field back picks up the bytes the child copied,
                            ' so the next sibling folder continues from the correct total.
                            intTotalTransferredBytes = mlngCopyDVDTransferredBytes
                        Next
                    End If

                Else

                    'Source directory does not exist
                    Common.WriteLog("AddIn.CopyDVD.CopyDirectory - Source directory does not exist.", 255, "log.txt")

                End If

            End If

        End Sub

        ''' <summary>
        ''' Returns the byte total of all files in a folder and of every subdirectory below it,
        ''' found by recursion. A missing folder returns 0. CopyDVD uses it only to fill the
        ''' total-size KB before copying starts.
        ''' </summary>
        Private Function CalculateDirectorySize(ByVal strSourceDirectory As String, ByVal bolRecursive As Boolean) As Int64

            Common.WriteLog("AddIn.CopyDVD.CalculateDirectorySize - Source '" & strSourceDirectory & "', Recursive '" & bolRecursive.ToString & "'.", 255, "log.txt")

            Dim intTotalSize As Int64 = 0
            If Directory.Exists(strSourceDirectory) = False Then Return intTotalSize

            'Calculate the size of all the files in the current directory
            Dim strFiles() As String = Directory.GetFiles(strSourceDirectory)
            Dim intFile As Integer
            For intFile = 0 To strFiles.Length - 1
                Dim strSourceFile As String = strFiles(intFile)
                Dim fi As New System.IO.FileInfo(strSourceFile)
                ' FileInfo.Length is in bytes. The Int64 total holds disc sizes beyond the Int32
                ' range.
                intTotalSize += fi.Length
            Next

            'Calculate the size of sub-directories below this one
            Dim strDirectories() As String = Directory.GetDirectories(strSourceDirectory)
            Dim intFolder As Integer
            For intFolder = 0 To strDirectories.Length - 1
                Dim strSubSourceDirectory As String = strDirectories(intFolder)
                ' Each subdirectory's total is added to this folder's, so the result covers the
                ' whole tree.
                intTotalSize += CalculateDirectorySize(strSubSourceDirectory, True)
            Next

            'Return the total size in BYTES
            Return intTotalSize

        End Function

#End Region

    End Class

#End Region

End Class
