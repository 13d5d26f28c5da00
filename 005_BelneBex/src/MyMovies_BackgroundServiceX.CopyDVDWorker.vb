' Copies a disc to a new folder, either as files or as one ISO image, on a BackgroundWorker, and
' exposes start, cancel, status and progress methods marked OneWay. CopyDVD_Start detects the disc
' type, reads the destination type from user configuration, picks a free folder name, writes a
' marker file, stores the copy details in shared fields and starts the worker. DoWork runs the
' copier and turns its negative return codes into exceptions. RunWorkerCompleted handles the
' error, cancel or success outcome, adding the title to the database on success, and resets the
' progress fields. The status methods only copy these shared fields into their ByRef arguments.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Web.Services.Protocols
Imports System.Xml
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.AddIn
Partial Public Class MyMovies_BackgroundServiceX
    Inherits System.MarshalByRefObject
    Implements Microsoft.MediaCenter.AddIn.IAddInModule, Microsoft.MediaCenter.AddIn.IAddInEntryPoint


    Partial Private Class ThreadDefault

#Region " Copy DVD "

        ''' <summary>
        ''' Set by CopyDVD_Start and read by DoWork; only the exact value "ISO" selects the ISO
        ''' copier, and any other value selects the folder copier.
        ''' </summary>
        Private Shared strDestinationType As String
        ''' <summary>
        ''' Holds the IsoInfo or FolderInfo of the current or last copy; it is typed Object, so
        ''' ProgressDetails reads its members through late binding.
        ''' </summary>
        Private Shared objCurrentInfo As Object

        ''' <summary>
        ''' Runs on the worker thread, and any exception thrown here reaches RunWorkerCompleted as
        ''' e.Error. The copier and info object are typed Object, so CopyFolderFromDisc and the
        ''' Source and Destination members are resolved at run time.
        ''' </summary>
        Private Sub bgwWorker_DoWork(ByVal sender As Object, _
            ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwWorker.DoWork

            Common.WriteLog("AddIn.bgwWorker_DoWork", 255, "log.txt")

            Dim intReturnValue As Integer
            Dim bgwWorkerLocal As BackgroundWorker
            Dim objInfoLocal As Object
            Dim objDiscCopy As Object
            ' CopyDVD_Start builds its argument from this same field, so the cast below matches
            ' the copier; if the two disagreed, the cast would throw and end the run as an error.
            If strDestinationType = "ISO" Then
                Common.WriteLog("AddIn.bgwWorker_DoWork - Destination type is ISO", 255, "log.txt")
                objDiscCopy = New Iso9660
                objInfoLocal = CType(e.Argument, IsoInfo)
                Common.WriteLog("AddIn.bgwWorker_DoWork - Information set to IsoInfo", 255, "log.txt")
            Else
                Common.WriteLog("AddIn.bgwWorker_DoWork - Destination type is Folder", 255, "log.txt")
                objDiscCopy = New Folder
                objInfoLocal = CType(e.Argument, FolderInfo)
                Common.WriteLog("AddIn.bgwWorker_DoWork - Information set to FolderInfo", 255, "log.txt")
            End If

            ' Re-stores the object that CopyDVD_Start already assigned.
            objCurrentInfo = objInfoLocal

            bgwWorkerLocal = CType(sender, BackgroundWorker)

            ' The copier receives the worker and the DoWork arguments along with the source,
            ' destination and info object.
            intReturnValue = objDiscCopy.CopyFolderFromDisc(objInfoLocal.Source, _
                    objInfoLocal.Destination, bgwWorkerLocal, e, objInfoLocal)

            ' Any code not listed here, such as 0, throws nothing, so the run is treated as a
            ' success by RunWorkerCompleted. For example, -6 and -7 both give the same ISO
            ' message.
            Select Case intReturnValue
                Case -4
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -4", 255, "log.txt")
                    ' The localized text becomes e.Error.Message and is shown to the user by the
                    ' completion dialog.
                    Throw New System.Exception(Common.LocalizationString(22805, "", False)) ' There is not enough free space at the Destination Drive/Folder
                Case -3
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -3", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(22806, "", False)) ' The Source Drive cannot be accessed
                Case -2
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -2", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(22807, "", False)) ' The source files cannot be opened
                Case -1
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -1", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(22808, "", False)) ' Error writing to the destination files
                Case -5
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -5", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(22809, "", False)) ' Error creating the destination folder
                Case -6, -7
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -6 or -7", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(50595, "", False)) ' Error creating or writing to the destination ISO file
                Case -8
                    Common.WriteLog("AddIn.bgwWorker_DoWork - Error occurred -8", 255, "log.txt")
                    Throw New System.Exception(Common.LocalizationString(50596, "", False)) ' Error while creating or writing to the destination ISO
                Case 1
                    Common.WriteLog("AddIn.bgwWorker_DoWork - CopyFolderFromDisc Finished Successfully", 255, "log.txt")
            End Select

        End Sub

        ''' <summary>
        ''' Chooses exactly one of three outcomes: e.Error is checked first, then e.Cancelled, and
        ''' otherwise the copy is treated as complete.
        ''' </summary>
        Private Sub bgwWorker_RunWorkerCompleted(ByVal sender As Object, _
            ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwWorker.RunWorkerCompleted

            Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted", 255, "log.txt")

            If (e.Error Is Nothing) = False Then

                ' An error occurred copying the title
                Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process ended with an error: '" & e.Error.Message & "'", 255, "log.txt")

                ' The localized template receives the error message through String.Format.
                objHost.HostControl.Dialog(String.Format(Common.LocalizationString(22820, "", False), e.Error.Message), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)

                ' Try to delete the target folder
                If strCopyDVDTargetFolder Is Nothing = False Then
                    ' Delete failures are ignored, so the partly copied folder can remain on disk.
                    Try
                        Directory.Delete(strCopyDVDTargetFolder, True)
                    Catch ex As Exception

                    End Try
                End If

                ' -1 marks failure; cancel and success both leave 0.
                intCopyDVDReturnStatus = -1
                strCopyDVDReturnMessage = "The process ended with an error: '" & e.Error.Message & "'"

            Else

                ' Cancelled is only true if the copier marked the DoWork arguments as cancelled
                ' after CopyDVD_Cancel.
                If e.Cancelled = True Then

                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process was cancelled", 255, "log.txt")

                    ' The task has been cancelled

                    ' Try to delete the target folder
                    If strCopyDVDTargetFolder Is Nothing = False Then
                        Try
                            Directory.Delete(strCopyDVDTargetFolder, True)
                        Catch ex As Exception

                        End Try
                    End If

                    objHost.HostControl.Dialog(Common.LocalizationString(22821, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)
                    ' Uses the same status as success, so CopyDVD_ReturnStatus alone cannot tell a
                    ' cancel apart from a finished copy.
                    intCopyDVDReturnStatus = 0

                Else

                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - The process finished successfully", 255, "log.txt")

                    ' The task is completed

                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database", 255, "log.txt")

                    ' Add the movie to the database
                    Dim objAddQueueItem As AddQueueItem

                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database - Copy Movie Id '" & strCopyDVDMovieId & "'", 255, "log.txt")
                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Adding the title to the database - Copy Movie Title '" & strCopyDVDMovieTitle & "'", 255, "log.txt")

                    ' A known movie id is preferred; with an empty id, the trimmed title is passed
                    ' in its place so the title can be looked up.
                    If strCopyDVDMovieId <> "" Then
                        objAddQueueItem = New AddQueueItem(-2, strCopyDVDMovieId, "", "", "", "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    Else
                        objAddQueueItem = New AddQueueItem(-2, "", "", "", strCopyDVDMovieTitle, "", "", strCopyDVDTargetFolder, "", "", AddType.Folder, "Owned")
                    End If

                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Collecting Title XML.'", 255, "log.txt")
                    Dim xd As New XmlDocument
                    ' Replaces the XmlDocument created on the line above; a Nothing result means
                    ' no title data was collected.
                    xd = Common.CollectTitleXml(objAddQueueItem, New ArrayList, True)

                    Dim intResultTitleId As Integer
                    If Not xd Is Nothing Then

                        Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Saving title to database.", 255, "log.txt")

                        ' The returned id feeds the event record and the TitleAdded notification
                        ' below; the last-but-two Boolean comes from whether
                        ' GetNextCollectionNumber returns a non-zero value.
                        intResultTitleId = Common.SaveTitleToDatabase(xd, False, True, True, -1, Nothing, 0, Common.GetNextCollectionNumber(Nothing) <> 0, -1, 0)

                        ' Log the move as an event
                        Common.CreateTitleEvent(intResultTitleId, 1, 3, 0, "", Nothing)
                        EventHandling.TitleAdded(intResultTitleId, 3, 0)

                        Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Title saved successfully.", 255, "log.txt")

                    Else

                        ' The copied folder is kept even though nothing is saved, and the success
                        ' dialog and status 0 still follow.
                        Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Title data could not be downloaded, alerting user", 255, "log.txt")

                        objHost.HostControl.Dialog(Common.LocalizationString(22858, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)
                    End If

                    ' Remove the mymovies.ign file
                    Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Deleting 'mymovies.ign' file", 255, "log.txt")
                    ' Removes the marker written by CopyDVD_Start, whether or not the database
                    ' step succeeded; a failed delete is ignored.
                    Try
                        File.Delete(strCopyDVDTargetFolder & "\mymovies.ign")
                    Catch ex As Exception

                    End Try

                    objHost.HostControl.Dialog(Common.LocalizationString(22385, "", False), "My Movies", New Integer() {1}, 0, True, Common.GetInstallPath() & "MyMovies.png", Nothing)
                    intCopyDVDReturnStatus = 0
                End If
            End If

            Common.WriteLog("AddIn.bgwWorker_RunWorkerCompleted - Ending with status " & CStr(intCopyDVDReturnStatus) & ".", 255, "log.txt")

            ' Runs after all three outcomes; clearing the flag makes ProgressDetails report 100
            ' percent.
            bolCopyDVDInProgress = False

            ' -1 marks the size counters as having no copy in progress.
            intCopyDVDTotalSizeKB = -1
            intCopyDVDTransferredKB = -1

        End Sub
        ''' <summary>
        ''' Returns early without touching bolStarted if a copy is already running.
        ''' </summary>
        <OneWay()> _
        Public Sub CopyDVD_Start(ByVal strSourceDrive As String, ByVal strTargetFolder As String, ByVal strMovieId As String, ByVal strMovieTitle As String, ByRef bolStarted As Boolean)

            Common.WriteLog("AddIn.CopyDVD_Start - Source '" & strSourceDrive & "', Target '" & strTargetFolder & "'", 255, "log.txt")

            If bgwWorker.IsBusy Then Exit Sub

            Dim strSourceType As String

            ' Work out the destination type
            If Common.IsValidDVD(strSourceDrive) = 0 Then
                strSourceType = "DVD"
                ' Each disc type has its own setting, defaulting to "Folder". If no type matches,
                ' strSourceType stays Nothing and strDestinationType keeps its value from the
                ' previous start.
                strDestinationType = Common.GetUserConfiguration("DestinationType-DVD", "Background Service\CopyDisc", "Folder", Nothing)
            ElseIf Common.IsValidHDDVD(strSourceDrive) = 0 Then
                strSourceType = "HD DVD"
                strDestinationType = Common.GetUserConfiguration("DestinationType-HDDVD", "Background Service\CopyDisc", "Folder", Nothing)
            ElseIf Common.IsValidBluRay(strSourceDrive) = 0 Then
                strSourceType = "Blu-ray"
                strDestinationType = Common.GetUserConfiguration("DestinationType-BluRay", "Background Service\CopyDisc", "Folder", Nothing)
            End If
            Common.WriteLog("AddIn.CopyDVD_Start - Source Type is '" & strSourceType & "'", 255, "log.txt")
            Common.WriteLog("AddIn.CopyDVD_Start - Destination Type is '" & strDestinationType & "'", 255, "log.txt")


            ' Ensure the strTargetFolder ends with \
            strTargetFolder = strTargetFolder.Replace("/", "\")
            ' Normalizes separators and adds a trailing backslash so the folder name can be
            ' appended directly.
            If strTargetFolder.EndsWith("\") = False Then strTargetFolder &= "\"

            ' Clean the strMovieTitle from possible errors
            strMovieTitle = strMovieTitle.Trim()

            Common.WriteLog("AddIn.CopyDVD_Start - Movie title is '" & strMovieTitle & "'", 255, "log.txt")

            ' Create the target folder
            Dim strDestinationFolder As String
            ' Tries the sanitized title first, then "Title (1)", "Title (2)" and so on, up to
            ' index 10000; for example, if "Alien" exists, "Alien (1)" is used. If all candidates
            ' exist, the loop ends on "Alien (10000)", which already exists.
            Dim intFolderIndex As Integer = 0
            Do
                ' The suffixed name is built on every pass, but for index 0 it is replaced by the
                ' bare name.
                strDestinationFolder = strTargetFolder & Common.SecureFileName(strMovieTitle, "-", False) & " (" & intFolderIndex & ")"
                If intFolderIndex = 0 Then
                    strDestinationFolder = strTargetFolder & Common.SecureFileName(strMovieTitle, "-", False)
                End If
                If Directory.Exists(strDestinationFolder) = False Then
                    Exit Do
                End If
                intFolderIndex = intFolderIndex + 1
            Loop Until intFolderIndex > 10000

            Common.WriteLog("AddIn.CopyDVD_Start - Destination Folder is '" & strDestinationFolder & "'", 255, "log.txt")

            ' Save parameters to be returned when the background worker has completed its job
            strCopyDVDMovieId = strMovieId
            ' These shared fields carry the request to RunWorkerCompleted, which uses them for
            ' cleanup and for adding the title.
            strCopyDVDMovieTitle = strMovieTitle
            strCopyDVDSourceDrive = strSourceDrive
            strCopyDVDTargetFolder = strDestinationFolder

            ' Failures creating the folder or marker are swallowed, and the copy is still started.
            Try
                Common.WriteLog("AddIn.CopyDVD_Start.CopyDisc.btnStart_Click - Creating directory '" & strDestinationFolder & "'", 255, "log.txt")

                Directory.CreateDirectory(strDestinationFolder)

                ' Add mymovies.ign file to the destination folder. This will be removed at the end
                Dim fsIgnoreFile As FileStream

                Common.WriteLog("AddIn.CopyDVD_Start - Creating mymovies.ign file '" & strDestinationFolder & "\mymovies.ign'", 255, "log.txt")

                ' The marker file is created and closed at once; RunWorkerCompleted deletes it
                ' after a successful copy, and the folder delete removes it after an error or
                ' cancel.
                fsIgnoreFile = File.Create(strDestinationFolder & "\mymovies.ign")
                fsIgnoreFile.Close()
            Catch ex As Exception

            End Try

            ' Start the background task
            If strDestinationType = "ISO" Then

                Common.WriteLog("AddIn.CopyDVD_Start - IsoInfo Source '" & strSourceDrive & "', Target '" & strDestinationFolder & "\" & strMovieTitle & ".ISO'", 255, "log.txt")

                ' The ISO goes inside the new folder and is named after the sanitized title,
                ' unlike the raw title written to the log above.
                Dim objInfo As IsoInfo = New IsoInfo(strSourceDrive, strDestinationFolder & "\" & Common.SecureFileName(strMovieTitle, "-", False) & ".ISO")

                ' Cancellation must be enabled, because BackgroundWorker.CancelAsync throws if
                ' WorkerSupportsCancellation is false.
                bgwWorker.WorkerSupportsCancellation = True

                bgwWorker.WorkerReportsProgress = True

                ' Set before RunWorkerAsync so that a progress query made right after the start
                ' sees the copy as running.
                bolCopyDVDInProgress = True
                objCurrentInfo = objInfo

                ' Start the process in the background worker
                bgwWorker.RunWorkerAsync(objInfo)

            Else

                Common.WriteLog("AddIn.CopyDVD_Start - FolderInfo Source '" & strSourceDrive & "', Target '" & strDestinationFolder & "'", 255, "log.txt")

                Dim objInfo As FolderInfo = New FolderInfo(strSourceDrive, strDestinationFolder)

                bgwWorker.WorkerSupportsCancellation = True

                bgwWorker.WorkerReportsProgress = True

                bolCopyDVDInProgress = True
                objCurrentInfo = objInfo

                ' Start the process in the background worker
                bgwWorker.RunWorkerAsync(objInfo)

            End If

            ' Only reached when a copy was actually started; the early busy exit leaves this
            ' untouched.
            bolStarted = True

        End Sub
        <OneWay()> _
        Public Sub CopyDVD_Cancel()

            Common.WriteLog("AddIn.CopyDVD_Cancel", 255, "log.txt")

            ' Only requests cancellation; the copy stops only when the copier observes the pending
            ' request.
            bgwWorker.CancelAsync()

        End Sub
        <OneWay()> _
        Public Sub CopyDVD_ReturnStatus(ByRef intReturnStatus As Integer)

            Common.WriteLog("AddIn.CopyDVD_ReturnStatus", 255, "log.txt")

            ' Reports the status left by the last completed run.
            intReturnStatus = intCopyDVDReturnStatus

        End Sub
        <OneWay()> _
        Public Sub CopyDVD_InProgress(ByRef bolInProgress As Boolean)

            Common.WriteLog("AddIn.CopyDVD_InProgress", 255, "log.txt")

            bolInProgress = bolCopyDVDInProgress

        End Sub
        <OneWay()> _
        Public Sub CopyDVD_ProgressDetails(ByRef intPercentComplete As Integer, ByRef intTotalSizeKB As Integer, ByRef intTransferredKB As Integer, ByRef intTimeElapsed As Integer, ByRef intTimeRemaining As Integer, ByRef intReadRateKB As Integer)

            ' Requires a copy to have been started at least once, since objCurrentInfo is set only
            ' when a copy is started.
            intTotalSizeKB = objCurrentInfo.TotalSize
            ' Each value is read from the copier's info object through late binding.
            intTransferredKB = objCurrentInfo.Transferred

            intTimeElapsed = objCurrentInfo.TimeElapsed
            intTimeRemaining = objCurrentInfo.TimeRemaining

            If bolCopyDVDInProgress = True Then
                intPercentComplete = objCurrentInfo.PercentComplete
                ' Caps the value at 99 while the flag is set, so 100 appears only after
                ' RunWorkerCompleted has finished. For example, a copier reporting 100 before
                ' completion is shown as 99.
                If intPercentComplete > 99 Then intPercentComplete = 99
            Else
                intPercentComplete = 100
            End If

            ' Read even when no copy is running, so it shows the rate from the last copy.
            intReadRateKB = objCurrentInfo.TransferRate

        End Sub

#End Region

    End Class

End Class
