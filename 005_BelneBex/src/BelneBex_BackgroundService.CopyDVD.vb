' Runs a disc copy on a BackgroundWorker and exposes methods to start it, cancel it and poll its
' state. CopyDVD_Start picks ISO or folder output from the disc type and user settings, reserves a
' free folder, records the job in shared fields and hands an IsoInfo or FolderInfo to the worker.
' bgwWorker_DoWork runs the matching copier and turns negative result codes into exceptions.
' bgwWorker_RunWorkerCompleted turns error, cancel or success into dialogs, cleanup, a database
' entry and a status value. The polling methods read those shared fields and objCurrentInfo, so
' Start must have run before ProgressDetails is called.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Runtime.Remoting.Messaging
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting

Partial Public Class BelneBex_BackgroundService
    Inherits MarshalByRefObject
    Implements IAddInModule
    Implements IAddInEntryPoint

    Partial Private Class ThreadDefault

        ''' <summary>
        ''' Runs on the worker thread and reads strDestinationType, which CopyDVD_Start sets before
        ''' RunWorkerAsync. Any exception thrown here reaches bgwWorker_RunWorkerCompleted as
        ''' e.Error.
        ''' </summary>
        Private Sub bgwWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwWorker.DoWork

            Common.WriteLog("AddIn.bgwWorker_DoWork", 255, "log.txt")

            Dim intResult As Integer
            ' Both locals are declared As Object, so the copier and info members used below are
            ' resolved late, at run time.
            Dim objDiscCopy As Object
            Dim objInfo As Object

            ' This is the same case-sensitive test CopyDVD_Start uses to build the argument, so
            ' the copier and the cast always match; any value other than exactly "ISO" takes the
            ' folder path.
            If strDestinationType = "ISO" Then
                Common.WriteLog("AddIn.bgwWorker_DoWork - Destination type is ISO", 255, "log.txt")
                objDiscCopy = New Iso9660()
                objInfo = CType(e.Argument, IsoInfo)
                Common.WriteLog("AddIn.bgwWorker_DoWork - Information set to IsoInfo", 255, "log.txt")
            Else
                Common.WriteLog("AddIn.bgwWorker_DoWork - Destination type is Folder", 255, "log.txt")
                objDiscCopy = New Folder()
                objInfo = CType(e.Argument, FolderInfo)
                Common.WriteLog("AddIn.bgwWorker_DoWork - Information set to FolderInfo", 255, "log.txt")
            End If

            ' Points objCurrentInfo at the same info object that CopyDVD_Start already stored
            ' there, which is the object that ProgressDetails reads.
            objCurrentInfo = objInfo

            ' Do some time-consuming work on this thread.
            Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

            ' The copier receives the worker and the event args, so it can report progress and
            ' observe cancellation. It also receives the info object that the progress getters
            ' read.
            intResult = objDiscCopy.CopyFolderFromDisc(objInfo.Source, objInfo.Destination, worker, e, objInfo)
            ' Each listed negative code becomes an exception with its own localized message, and
            ' -6 and -7 share one message. 1, and any unlisted value, returns normally, so
            ' RunWorkerCompleted takes the success branch unless the copier set e.Cancel.
            Select Case intResult
                Case -4
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -4", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(22805, "", False))
                Case -3
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -3", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(22806, "", False))
                Case -2
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -2", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(22807, "", False))
                Case -1
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -1", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(22808, "", False))
                Case -5
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -5", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(22809, "", False))
                Case -6, -7
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -6 or -7", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(50595, "", False))
                Case -8
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -8", 255, "log.txt")
                    Throw New Exception(Common.LocalizationString(50596, "", False))
                Case 1
                    Common.WriteLog("AddIn.bgwWorker_DoWork - CopyFolderFromDisc Finished Successfully", 255, "log.txt")
            End Select

        End Sub

        ''' <summary>
        ''' Error is checked before Cancelled, so a failed run is always reported as an error, even
        ''' if cancellation was also requested.
        ''' </summary>
        Private Sub bgwWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwWorker.RunWorkerCompleted

            Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted", 255, "log.txt")

            If Not (e.Error Is Nothing) Then
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process ended with an error: '" + e.Error.Message + "'", 255, "log.txt")
                objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(22820, "", False), e.Error.Message), "BelneBex", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath() & "BelneBex.png", Nothing)
                ' Deletes the whole destination folder recursively, including the partial copy and
                ' the marker file. A failed delete is swallowed so that the status fields below
                ' are still set.
                If (Not (strCopyDVDTargetFolder Is Nothing)) Then
                    Try
                        Directory.Delete(strCopyDVDTargetFolder, True)
                    Catch ex_1 As Exception
                    End Try
                End If
                ' An error yields -1, while both cancel and success yield 0, so a caller cannot
                ' tell a cancelled copy from a finished one by the status alone.
                intCopyDVDReturnStatus = -1
                strCopyDVDReturnMessage = "The process ended with an error: '" + e.Error.Message + "'"
            ElseIf (e.Cancelled) Then
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process was cancelled", 255, "log.txt")
                If (Not (strCopyDVDTargetFolder Is Nothing)) Then
                    Try
                        Directory.Delete(strCopyDVDTargetFolder, True)
                    Catch ex_1 As Exception
                    End Try
                End If
                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22821, "", False), "BelneBex", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath() & "BelneBex.png", Nothing)
                intCopyDVDReturnStatus = 0
            Else
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process finished successfully", 255, "log.txt")
                Dim xmlDoc As XmlDocument
                Dim intTitleId As Integer
                Dim newTitle As AddQueueItem

                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database", 255, "log.txt")
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database - Copy Movie Id '" + strCopyDVDMovieId + "'", 255, "log.txt")
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database - Copy Movie Title '" + strCopyDVDMovieTitle + "'", 255, "log.txt")

                ' A non-empty movie id is passed with an empty title. Otherwise the trimmed title
                ' is passed in its own slot with no id. The target folder is passed in both cases.
                If strCopyDVDMovieId <> "" Then
                    newTitle = New AddQueueItem(-2, strCopyDVDMovieId, "", "", "", "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                Else
                    newTitle = New AddQueueItem(-2, "", "", "", strCopyDVDMovieTitle, "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                End If
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Collecting Title XML.'", 255, "log.txt")
                xmlDoc = New XmlDocument
                xmlDoc = Common.CollectTitleXml(newTitle, New ArrayList, True)
                ' Nothing means no title data was found. The copied files then stay on disk
                ' without a database entry, and the run still ends with status 0 and the finished
                ' dialog.
                If (xmlDoc IsNot Nothing) Then
                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Saving title to database.", 255, "log.txt")
                    ' CBool turns the next collection number into the flag, so 0 gives False and
                    ' any other value, such as 5, gives True.
                    intTitleId = Common.SaveTitleToDatabase(xmlDoc, False, True, True, -1, Nothing, 0, CBool(Common.GetNextCollectionNumber(Nothing)), -1, 0)
                    Call Common.CreateTitleEvent(intTitleId, 1, 3, 0, "", Nothing)
                    Call EventHandling.TitleAdded(intTitleId, 3, 0)
                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Title saved successfully.", 255, "log.txt")
                Else
                    'Not Found
                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Title data could not be downloaded, alerting user", 255, "log.txt")
                    objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22858, "", False), "BelneBex", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath() & "BelneBex.png", Nothing)
                End If

                ' The marker file is removed only on success. The error and cancel branches delete
                ' the whole folder instead.
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Deleting 'belnebex.ign' file", 255, "log.txt")
                Try
                    File.Delete(strCopyDVDTargetFolder & "\belnebex.ign")
                Catch ex_1 As Exception
                End Try

                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22385, "", False), "BelneBex", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath() & "BelneBex.png", Nothing)
                intCopyDVDReturnStatus = 0
            End If

            Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Ending with status " & intCopyDVDReturnStatus & ".", 255, "log.txt")
            ' These resets run after every branch. Once the flag is False, ProgressDetails reports
            ' 100 percent. Its sizes come from objCurrentInfo, not from these -1 fields.
            bolCopyDVDInProgress = False
            intCopyDVDTotalSizeKB = -1
            intCopyDVDTransferredKB = -1

        End Sub

        <OneWay()> _
        Public Sub CopyDVD_Start(ByVal strSourceDrive As String, ByVal strTargetFolder As String, ByVal strMovieId As String, ByVal strMovieTitle As String, ByRef bolStarted As Boolean)

            Common.WriteLog("AddIn.CopyDVD_Start - Source '" + strSourceDrive + "', Target '" + strTargetFolder + "'", 255, "log.txt")
            Dim strSourceType As String
            Dim strDestinationFolder As String
            Dim intTitleNumberAdder As Integer

            ' Only one copy can run at a time. A second request is refused with bolStarted False,
            ' and the running job's fields are left untouched.
            If bgwWorker.IsBusy Then
                Common.WriteLog("AddIn.CopyDVD_Start - A copy is already running", 255, "log.txt")
                bolStarted = False
                Exit Sub
            End If

            ' Disc types are tested in order DVD, HD DVD, Blu-ray, and the first check returning 0
            ' wins. Each type reads its own setting, which defaults to "Folder". An unrecognised
            ' disc is always copied as a folder.
            If Common.IsValidDVD(strSourceDrive) = 0 Then
                'DVD
                strSourceType = "DVD"
                strDestinationType = Common.GetUserConfiguration("DestinationType-DVD", "Background Service\CopyDisc", "Folder", Nothing)
            ElseIf Common.IsValidHDDVD(strSourceDrive) = 0 Then
                'HDDVD
                strSourceType = "HD DVD"
                strDestinationType = Common.GetUserConfiguration("DestinationType-HDDVD", "Background Service\CopyDisc", "Folder", Nothing)
            ElseIf Common.IsValidBluRay(strSourceDrive) = 0 Then
                'BluRay
                strSourceType = "Blu-ray"
                strDestinationType = Common.GetUserConfiguration("DestinationType-BluRay", "Background Service\CopyDisc", "Folder", Nothing)
            Else
                strDestinationType = "Folder"
            End If

            Common.WriteLog("AddIn.CopyDVD_Start - Source Type is '" + strSourceType + "'", 255, "log.txt")
            Common.WriteLog("AddIn.CopyDVD_Start - Destination Type is '" + strDestinationType + "'", 255, "log.txt")

            ' Normalizes the target folder to backslashes with one trailing backslash, so
            ' "D:/Movies" becomes "D:\Movies\".
            strTargetFolder = strTargetFolder.Replace("/", "\")
            If Not strTargetFolder.EndsWith("\") Then
                strTargetFolder = strTargetFolder + "\"
            End If

            strMovieTitle = strMovieTitle.Trim()
            Common.WriteLog("AddIn.CopyDVD_Start - Movie title is '" + strMovieTitle + "'", 255, "log.txt")

            ' Attempt 0 uses the bare sanitized title, and later attempts add " (n)". If
            ' "D:\Movies\Alien" exists, the next candidate is "D:\Movies\Alien (1)", then "Alien
            ' (2)", and so on. If every candidate exists, the loop ends holding "Alien (10000)".
            For intTitleNumberAdder = 0 To 10000
                strDestinationFolder = strTargetFolder & Common.SecureFileName(strMovieTitle, "-", False) & " (" & intTitleNumberAdder & ")"
                If intTitleNumberAdder = 0 Then
                    strDestinationFolder = strTargetFolder & Common.SecureFileName(strMovieTitle, "-", False)
                End If
                If Not Directory.Exists(strDestinationFolder) Then
                    Exit For
                End If
            Next

            Common.WriteLog("AddIn.CopyDVD_Start - Destination Folder is '" + strDestinationFolder + "'", 255, "log.txt")

            ' These fields carry the job to bgwWorker_RunWorkerCompleted, which uses them to
            ' register the title and to clean up the folder.
            strCopyDVDMovieId = strMovieId
            strCopyDVDMovieTitle = strMovieTitle
            strCopyDVDSourceDrive = strSourceDrive
            strCopyDVDTargetFolder = strDestinationFolder

            'Below is the code from CopyDisc - don't do anything with it unless specificially instructed
            Try
                ' A failure to create the folder or the marker file is only logged. The copy is
                ' still started below.
                Common.WriteLog("AddIn.CopyDVD_Start.CopyDisc.btnStart_Click - Creating directory '" + strDestinationFolder + "'", 255, "log.txt")
                Directory.CreateDirectory(strDestinationFolder)
                'create the ign file
                Common.WriteLog("AddIn.CopyDVD_Start - Creating belnebex.ign file '" + strDestinationFolder + "\belnebex.ign'", 255, "log.txt")
                ' The marker file is created empty and closed at once so no handle stays open on
                ' it.
                Dim fs As FileStream = File.Create(strDestinationFolder & "\belnebex.ign")
                fs.Close()
            Catch ex As Exception
                Common.WriteLog("AddIn.CopyDVD_Start - Could not prepare '" + strDestinationFolder + "': '" + ex.Message + "'", 255, "log.txt")
            End Try

            ' In ISO mode, the image goes inside the new folder and is named after the sanitized
            ' title, for example "D:\Movies\Alien\Alien.ISO".
            If strDestinationType = "ISO" Then
                Common.WriteLog("AddIn.CopyDVD_Start - IsoInfo Source '" + strSourceDrive + "', Target '" + strDestinationFolder + "\" + strMovieTitle + ".ISO'", 255, "log.txt")
                Dim objInfo As New IsoInfo(strSourceDrive, strDestinationFolder + "\" + Common.SecureFileName(strMovieTitle, "-", False) + ".ISO")
                ' Cancellation support must be on, or the CancelAsync call in CopyDVD_Cancel
                ' throws InvalidOperationException. Progress reporting must be on for the worker's
                ' ReportProgress calls.
                bgwWorker.WorkerSupportsCancellation = True
                bgwWorker.WorkerReportsProgress = True
                ' The in-progress flag is set before RunWorkerAsync, so a poll made right after
                ' this call already sees a running copy.
                bolCopyDVDInProgress = True
                objCurrentInfo = objInfo
                bgwWorker.RunWorkerAsync(objInfo)
            Else
                Common.WriteLog("AddIn.CopyDVD_Start - FolderInfo Source '" + strSourceDrive + "', Target '" + strDestinationFolder + "'", 255, "log.txt")
                Dim objInfo As New FolderInfo(strSourceDrive, strDestinationFolder)
                bgwWorker.WorkerSupportsCancellation = True
                bgwWorker.WorkerReportsProgress = True
                bolCopyDVDInProgress = True
                objCurrentInfo = objInfo
                bgwWorker.RunWorkerAsync(objInfo)
            End If

            bolStarted = True

        End Sub

        ''' <summary>
        ''' Only requests a stop. The copier has to notice CancellationPending and set e.Cancel;
        ''' only then does RunWorkerCompleted take the cancelled branch and delete the folder.
        ''' </summary>
        <OneWay()> _
        Public Sub CopyDVD_Cancel()
            Common.WriteLog("AddIn.CopyDVD_Cancel", 255, "log.txt")
            bgwWorker.CancelAsync()
        End Sub

        <OneWay()> _
        Public Sub CopyDVD_ReturnStatus(ByRef intReturnStatus As Integer)
            Common.WriteLog("AddIn.CopyDVD_ReturnStatus", 255, "log.txt")
            intReturnStatus = intCopyDVDReturnStatus
        End Sub

        <OneWay()> _
        Public Sub CopyDVD_InProgress(ByRef bolInProgress As Boolean)
            Common.WriteLog("AddIn.CopyDVD_InProgress", 255, "log.txt")
            bolInProgress = bolCopyDVDInProgress
        End Sub

        ''' <summary>
        ''' Reads live figures from objCurrentInfo, which CopyDVD_Start must have set first. While
        ''' the copy runs, the percentage is capped at 99, so a copier showing 100 still shows 99.
        ''' It reads 100 only after RunWorkerCompleted has cleared the in-progress flag.
        ''' </summary>
        <OneWay()> _
        Public Sub CopyDVD_ProgressDetails(ByRef intPercentComplete As Integer, ByRef intTotalSizeKB As Integer, ByRef intTransferredKB As Integer, ByRef intTimeElapsed As Integer, ByRef intTimeRemaining As Integer, ByRef intReadRateKB As Integer)
            intTotalSizeKB = objCurrentInfo.TotalSize
            intTransferredKB = objCurrentInfo.Transferred
            intTimeElapsed = objCurrentInfo.TimeElapsed
            intTimeRemaining = objCurrentInfo.TimeRemaining
            If bolCopyDVDInProgress = True Then
                intPercentComplete = objCurrentInfo.PercentComplete
                If intPercentComplete > 99 Then
                    intPercentComplete = 99
                End If
            Else
                intPercentComplete = 100
            End If
            intReadRateKB = objCurrentInfo.TransferRate
        End Sub

    End Class

End Class
