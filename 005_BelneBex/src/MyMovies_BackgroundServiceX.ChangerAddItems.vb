Imports System.Xml
Imports System.Data.Common
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports Microsoft.MediaCenter.AddIn
Imports Microsoft.MediaCenter.Extensibility
Imports System.Threading

Partial Public Class MyMovies_BackgroundServiceX
    Inherits MarshalByRefObject
    Implements IAddInEntryPoint, IAddInModule

    Partial Private Class ThreadDefault


        ' Attached Media Changers
        Private Sub MediaChangerFirewire_AddItems(Optional ByVal bolInform As Boolean = True)

            ' Scans every attached media changer, reconciles the DVDs found against tblDiscs, and
            ' adds titles for discs the database does not know. drvDiscData holds the drive
            ' contents and slotDiscData the slot contents of the changer being scanned. Both are
            ' overwritten for each changer in turn.
            Dim drvDiscData As DiscData()
            Dim slotDiscData As DiscData()

            ' addChangerDiscData collects ChangerDisc entries whose id matched no row in location
            ' 5 or 3, and knownChangerDiscData collects those that did. Both lists span all
            ' changers and feed the removal pass, the location updates and the add pass.
            Dim addChangerDiscData As ArrayList
            Dim knownChangerDiscData As ArrayList
            Dim intTitleId As Integer
            Dim intAddType As Integer
            Dim nvcDiscIdSideA As String
            Dim nvcDiscIdSideB As String
            Dim nvcDiscIdStored As String
            Dim intId As Integer
            ' toRemoveTitles and toKeepCopies hold title ids, stored as boxed Integers. They are
            ' queued for deletion or for being set offline, and are only acted on after the whole
            ' title list has been read.
            Dim toRemoveTitles As ArrayList
            Dim toKeepCopies As ArrayList
            Dim intEmptySlotsPrev As Integer
            Dim objComm As DbCommand

            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Attached Media Changers found: " & objHost.MediaChangers.Length, 255, "log.txt")

            Dim objConnNew As System.Data.Common.DbConnection
            ' The provider factory named by GetDatabaseProviderName chooses the concrete
            ' connection type at run time. Every command below is created from this one connection
            ' object.
            objConnNew = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
            objConnNew.ConnectionString = GetConnectionString(30, Nothing)

            WriteLog("AddIn.MediaChangerFirewire_AddItems- Open objConn", 255, "log.txt")
            ' The connection is opened before the Try, so the Finally block that closes it is
            ' entered only once OpenConn has been called. The same object is closed and reopened
            ' several more times further down.
            BelneBex.Database.OpenConn(objConnNew)
            Try

            addChangerDiscData = New ArrayList
            knownChangerDiscData = New ArrayList
            ' intEmptySlots is a field that keeps its value between calls. Its old value is saved
            ' as the previous count before it is reset, and the new count sums empty slots over
            ' all changers. Example: 3 empty slots last call and 5 now gives a previous count of 3
            ' and a current count of 5, which later triggers the alert.
            intEmptySlotsPrev = intEmptySlots
            intEmptySlots = 0
            For i As Integer = 0 To objHost.MediaChangers.Length - 1
                Dim changer As MediaChanger = objHost.MediaChangers(i)

                ' If reading DriveDiscData throws, the method leaves at once. The Finally still
                ' closes the connection, but no removal, update or add work happens. intEmptySlots
                ' keeps the partial count reached so far, and that count becomes the previous
                ' count on the next call.
                Try
                    drvDiscData = changer.DriveDiscData
                Catch ex As Exception
                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
                    Exit Sub
                End Try

                ' Only drive 0 of each changer is inspected. Its disc is recorded with slot number
                ' 0, which keeps it apart from the slots, numbered from 1.
                Select Case drvDiscData(0).DiscType

                    Case DiscType.Empty
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', drive number 0 is empty.", 255, "log.txt")

                    Case DiscType.Unknown
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', drive number 0 has not been identified.", 255, "log.txt")

                    Case DiscType.Dvd
                        objComm = objConnNew.CreateCommand()

                        ' Disc ids are normalised by replacing "|" with "-" and upper-casing, so
                        ' "ab|cd" becomes "AB-CD". In this lookup the side A column is compared
                        ' with the id with only the pipe replaced, while side B and the stored id
                        ' use the upper-cased form. Only rows in location 5 or 3 count as known.
                        objComm.CommandText = "SELECT intId FROM tblDiscs WHERE (intLocation = 5 Or intLocation = 3) AND (nvcDiscIdSideA = '" & Replace(drvDiscData(0).DiscId, "|", "-") & "' OR nvcDiscIdSideB = '" & Replace(drvDiscData(0).DiscId, "|", "-").ToUpper & "' OR nvcDiscIdStored = '" & Replace(drvDiscData(0).DiscId, "|", "-").ToUpper & "')"

                        WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                        Dim objDR As DbDataReader = Database.ExecuteReader(objComm)
                        objComm.Dispose()
                        ' One matching row is enough. A found disc goes to the known list and any
                        ' other disc to the add list; both entries keep the normalised id and the
                        ' volume label.
                        If objDR.Read() = True Then
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The DiscId '" & Replace(drvDiscData(0).DiscId, "|", "-").ToUpper() & "' with volumne label '" & drvDiscData(0).VolumeLabel & "' in changer '" & CStr(i) & "', drive number 0 is already known by the database.", 255, "log.txt")
                            knownChangerDiscData.Add(New ChangerDisc(i, 0, -1, Replace(drvDiscData(0).DiscId, "|", "-").ToUpper(), drvDiscData(0).VolumeLabel))
                        Else
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The DiscId '" & Replace(drvDiscData(0).DiscId, "|", "-").ToUpper() & "' with volumne label '" & drvDiscData(0).VolumeLabel & "' in changer '" & CStr(i) & "', drive number 0 is not known by the database. Queueing it up to be added.", 255, "log.txt")
                            addChangerDiscData.Add(New ChangerDisc(i, 0, -1, Replace(drvDiscData(0).DiscId, "|", "-").ToUpper(), drvDiscData(0).VolumeLabel))
                        End If

                        objDR.Close()

                    ' Any disc that is not a DVD, like an empty or unidentified drive, is only
                    ' logged and nothing is queued. A title whose disc sits here is therefore
                    ' treated as absent by the removal pass below.
                    Case Else
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', drive number 0 is is of type '" & drvDiscData(0).DiscType & "'.", 255, "log.txt")

                End Select

                Try
                    slotDiscData = changer.SlotDiscData
                Catch ex As Exception
                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
                    ' A failed SlotDiscData read takes the same early exit as a failed drive read,
                    ' with the same effect on intEmptySlots.
                    Exit Sub
                End Try

                ' Each changer is read as exactly 200 slots, numbered 1 to 200 and mapped to array
                ' indexes 0 to 199. slotDiscData must hold at least 200 entries.
                For j As Integer = 1 To 200
                    Dim slotDiscDataDrvDisc As DiscData = slotDiscData(j - 1)

                    Select Case slotDiscDataDrvDisc.DiscType

                        Case DiscType.Empty
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', slot number " & CStr(j) & " is empty.", 255, "log.txt")
                            ' Only slots reported as Empty add to intEmptySlots. Unknown slots and
                            ' slots of other types leave the count unchanged.
                            intEmptySlots += 1

                        Case DiscType.Unknown
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', slot number " & CStr(j) & " has not been identified.", 255, "log.txt")

                        Case DiscType.Dvd
                            objComm = objConnNew.CreateCommand()

                            ' This is the same lookup as for the drive, except that the slot
                            ' number j is stored in the ChangerDisc instead of 0.
                            objComm.CommandText = "SELECT intId FROM tblDiscs WHERE (intLocation = 5 Or intLocation = 3) AND (nvcDiscIdSideA = '" & Replace(slotDiscDataDrvDisc.DiscId, "|", "-") & "' OR nvcDiscIdSideB = '" & Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper & "' OR nvcDiscIdStored = '" & Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper & "')"

                            WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                            Dim objDR As DbDataReader = Database.ExecuteReader(objComm)
                            objComm.Dispose()
                            If objDR.Read() = True Then
                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The DiscId '" & Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper() & "' with volumne label '" & slotDiscDataDrvDisc.VolumeLabel & "' in changer '" & CStr(i) & "', slot number " & CStr(j) & " is already known by the database.", 255, "log.txt")
                                knownChangerDiscData.Add(New ChangerDisc(i, j, -1, Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper(), slotDiscDataDrvDisc.VolumeLabel))
                            Else
                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The DiscId '" & Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper() & "' with volumne label '" & slotDiscDataDrvDisc.VolumeLabel & "' in changer '" & CStr(i) & "', slot number " & CStr(j) & " is not known by the database. Queueing it up to be added.", 255, "log.txt")
                                addChangerDiscData.Add(New ChangerDisc(i, j, -1, Replace(slotDiscDataDrvDisc.DiscId, "|", "-").ToUpper(), slotDiscDataDrvDisc.VolumeLabel))
                            End If

                            objDR.Close()

                        Case Else
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Changer '" & CStr(i) & "', slot number " & CStr(j) & " is is of type '" & slotDiscDataDrvDisc.DiscType & "'.", 255, "log.txt")

                    End Select
                Next
            Next


            ' The user is alerted when there are unknown discs, or when the empty-slot total grew
            ' since the last call. A previous count of -1 or lower suppresses the slot-based
            ' alert. Examples: previous 4 and now 6 alerts; previous 6 and now 4 does not;
            ' previous -1 and now 6 does not.
            If addChangerDiscData.Count > 0 Or (intEmptySlots > intEmptySlotsPrev And intEmptySlots > 0 And intEmptySlotsPrev > -1) Then
                If addChangerDiscData.Count > 0 Then
                    ' bolInform only changes the log wording here and decides whether the dialog
                    ' below is shown. The database work runs either way.
                    If bolInform = True Then
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - There were " & CStr(addChangerDiscData.Count) & " unknown discs in the changer, alerting the user that the library will be updated.", 255, "log.txt")
                    Else
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - There were " & CStr(addChangerDiscData.Count) & " unknown discs in the changer.", 255, "log.txt")
                    End If
                Else
                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - There were " & CStr(intEmptySlots) & " empty slots, against previously " & CStr(intEmptySlotsPrev) & " empty slots, alerting the user that the library will be updated.", 255, "log.txt")
                End If

                If bolInform = True Then
                    ' The first of two localized dialogs, shown before any database changes are
                    ' made. The second, after the add pass, is shown under the same condition.
                    objHost.HostControl.Dialog(LocalizationString(22451, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                End If
            End If

            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Removing discs that are no longer in changer.", 255, "log.txt")

            ' These three lists are built from the title rows read below. knownDiscIds holds title
            ' ids, not disc ids, for titles that still have at least one disc present in a
            ' changer.
            toRemoveTitles = New ArrayList()
            toKeepCopies = New ArrayList()
            Dim knownDiscIds As New ArrayList()

            Dim objCommTitle As DbCommand = objConnNew.CreateCommand()

            ' Reads every disc row in changer location 5, on side A or side B, together with its
            ' title's add type. A title with several discs yields several rows, which is why the
            ' queues below are deduplicated.
            objCommTitle.CommandText = "SELECT tblTitles.intId As intTitleId, tblTitles.intAddType, tblDiscs.nvcDiscIdSideA, tblDiscs.nvcDiscIdSideB, tblDiscs.nvcDiscIdStored FROM tblTitles, tblDiscs WHERE tblTitles.intId = tblDiscs.intTitle AND (tblDiscs.intLocation = 5 OR tblDiscs.intLocationSideB = 5)"

            WriteLog("AddIn." & strUserName & "." & objCommTitle.CommandText, 255, "log.txt")
            Dim objDR_Title As DbDataReader = Database.ExecuteReader(objCommTitle)
            objCommTitle.Dispose()
            While objDR_Title.Read()
                ' NULL columns fall back to 0 or an empty string, so the comparisons below never
                ' see DBNull.
                intTitleId = 0
                If objDR_Title.IsDBNull(0) = False Then
                    intTitleId = CInt(objDR_Title.GetValue(0))
                End If

                intAddType = 0
                If objDR_Title.IsDBNull(1) = False Then
                    intAddType = CInt(objDR_Title.GetValue(1))
                End If

                nvcDiscIdSideA = ""
                If objDR_Title.IsDBNull(2) = False Then
                    nvcDiscIdSideA = CStr(objDR_Title.GetValue(2))
                End If

                nvcDiscIdSideB = ""
                If objDR_Title.IsDBNull(3) = False Then
                    nvcDiscIdSideB = CStr(objDR_Title.GetValue(3))
                End If

                nvcDiscIdStored = ""
                If objDR_Title.IsDBNull(4) = False Then
                    nvcDiscIdStored = CStr(objDR_Title.GetValue(4))
                End If

                Dim blnFound As Boolean = False

                ' A row counts as present if any scanned DVD, known or newly queued, has an id
                ' equal to the row's side A, side B or stored id, ignoring case.
                For Each driveDrive As ChangerDisc In knownChangerDiscData
                    If driveDrive.DiscId.ToUpper() = nvcDiscIdSideA.ToUpper() Or driveDrive.DiscId.ToUpper() = nvcDiscIdSideB.ToUpper() Or driveDrive.DiscId.ToUpper() = nvcDiscIdStored.ToUpper() Then
                        blnFound = True
                    End If
                Next
                For Each driveDrive As ChangerDisc In addChangerDiscData
                    If driveDrive.DiscId.ToUpper() = nvcDiscIdSideA.ToUpper() Or driveDrive.DiscId.ToUpper() = nvcDiscIdSideB.ToUpper() Or driveDrive.DiscId.ToUpper() = nvcDiscIdStored.ToUpper() Then
                        blnFound = True
                    End If
                Next
                If blnFound = False Then
                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc with disc id's '" & nvcDiscIdSideA & "', '" & nvcDiscIdSideB & "', '" & nvcDiscIdStored & "' is no longer in a Media Changer.", 255, "log.txt")


                    ' Titles created from a changer follow the ChangerRemovedTitle user setting in
                    ' the Background Service section. Only the exact value "Keep" keeps them; any
                    ' other value, including the "Remove" default, queues them for deletion.
                    ' Titles added any other way are always kept and set offline.
                    If (intAddType = AddType.Changer) Then
                        If (GetUserConfiguration("ChangerRemovedTitle", "Background Service", "Remove", Nothing) = "Keep") Then
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to keep titles. Queing it to be kept.", 255, "log.txt")
                            ' A title already in knownDiscIds is never queued, and each id is
                            ' queued at most once per list.
                            If knownDiscIds.Contains(intTitleId) = False And toKeepCopies.Contains(intTitleId) = False Then
                                toKeepCopies.Add(intTitleId)
                            End If
                        Else
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to remove titles. Queing it to be deleted.", 255, "log.txt")
                            If knownDiscIds.Contains(intTitleId) = False And toRemoveTitles.Contains(intTitleId) = False Then
                                toRemoveTitles.Add(intTitleId)
                            End If
                        End If
                    Else
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from as offline title. Queing it to be kept.", 255, "log.txt")
                        If knownDiscIds.Contains(intTitleId) = False And toKeepCopies.Contains(intTitleId) = False Then
                            toKeepCopies.Add(intTitleId)
                        End If
                    End If
                Else
                    ' Once any disc of a title is found, the title is marked known and pulled out
                    ' of both queues. Example: title 7 has two discs in location 5. If the missing
                    ' disc's row is read first, 7 is queued and then removed when the present
                    ' disc's row arrives; in the reverse order the known check stops it being
                    ' queued. Either way title 7 is left alone.
                    If knownDiscIds.Contains(intTitleId) = False Then
                        knownDiscIds.Add(intTitleId)
                    End If

                    If toRemoveTitles.Contains(intTitleId) = True Then
                        toRemoveTitles.Remove(intTitleId)
                    End If

                    If toKeepCopies.Contains(intTitleId) = True Then
                        toKeepCopies.Remove(intTitleId)
                    End If

                End If
            End While
            ' The reader is closed before the queued deletes and updates run on the same
            ' connection.
            objDR_Title.Close()

            ' intId is the Integer declared above, so each boxed id in the list is converted on
            ' assignment. DeleteTitle receives this open connection.
            For Each intId In toRemoveTitles
                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Deleting title with id '" & intId & "'.", 255, "log.txt")
                Common.DeleteTitle(intId, True, objConnNew)
            Next

            For Each intId In toKeepCopies
                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Setting title with id '" & intId & "' to offline.", 255, "log.txt")
                objComm = objConnNew.CreateCommand()
                ' Marks every disc row of the title offline on both sides, with location 3, and
                ' clears both location texts. The title stays in the library with no changer
                ' position.
                objComm.CommandText = "UPDATE tblDiscs SET intLocation = 3, nvcLocation = '', intLocationSideB = 3, nvcLocationSideB = '' WHERE intTitle = " & CStr(intId)
                WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                Database.ExecuteNonQuery(objComm)
                objComm.Dispose()
            Next

            ' Each known disc's row gets the changer index and slot where this scan found it.
            ' Three updates cover a match on side A, side B or the stored id. The first two also
            ' copy the id into nvcDiscIdStored, so later lookups can match on it.
            If knownChangerDiscData.Count > 0 Then
                For Each aChangerDisc As ChangerDisc In knownChangerDiscData

                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Updating disc location for disc in slot '" & CStr(aChangerDisc.Slot) & "'", 255, "log.txt")

                    objComm = objConnNew.CreateCommand()
                    objComm.CommandText = "UPDATE tblDiscs SET nvcLocation = '" & CStr(aChangerDisc.Changer) & "', nvcSlot = '" & CStr(aChangerDisc.Slot) & "', intLocation = 5, nvcDiscIdStored = '" & aChangerDisc.DiscId.ToUpper() & "' WHERE nvcDiscIdSideA = '" & aChangerDisc.DiscId.ToUpper() & "'"
                    WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                    Database.ExecuteNonQuery(objComm)
                    objComm.Dispose()

                    objComm = objConnNew.CreateCommand()
                    objComm.CommandText = "UPDATE tblDiscs SET nvcLocation = '" & CStr(aChangerDisc.Changer) & "', nvcSlot = '" & CStr(aChangerDisc.Slot) & "', intLocation = 5, nvcDiscIdStored = '" & aChangerDisc.DiscId.ToUpper() & "' WHERE nvcDiscIdSideB = '" & aChangerDisc.DiscId.ToUpper() & "'"
                    WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                    Database.ExecuteNonQuery(objComm)
                    objComm.Dispose()

                    objComm = objConnNew.CreateCommand()
                    ' A row found through the stored id alone already holds that id, so only its
                    ' position and location are written.
                    objComm.CommandText = "UPDATE tblDiscs SET nvcLocation = '" & CStr(aChangerDisc.Changer) & "', nvcSlot = '" & CStr(aChangerDisc.Slot) & "', intLocation = 5 WHERE nvcDiscIdStored = '" & aChangerDisc.DiscId.ToUpper() & "'"
                    WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                    Database.ExecuteNonQuery(objComm)
                    objComm.Dispose()
                Next
            End If

            WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
            ' The connection is closed before the add pass. Each disc below reopens it for its own
            ' lookup and closes it again on both branches, and the Finally closes it once more at
            ' the end.
            BelneBex.Database.CloseConn(objConnNew)

            ' This section adds any titles that needs to be added to the database

            If addChangerDiscData.Count > 0 Then
                ' Search the web service for all discs - V

                For Each addDisc As ChangerDisc In addChangerDiscData
                    ' Each unknown disc is either attached to an existing offline disc row or
                    ' turned into a new title.
                    WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Adding disc with id '" & addDisc.DiscId.ToUpper() & "' and label '" & addDisc.VolumneLabel & "' in slot '" & addDisc.Slot & "' to database.", 255, "log.txt")

                    'Check if the DiscId is part of a already added discs, if it is part of a disc then at it the correct disc number!

                    WriteLog("AddIn.MediaChangerFirewire_AddItems- Open objConn", 255, "log.txt")
                    BelneBex.Database.OpenConn(objConnNew)

                    objComm = objConnNew.CreateCommand()
                    ' Looks for an offline row, location 3, whose side A or side B id equals this
                    ' disc, which means the disc already belongs to a title profile. Only the
                    ' first matching row is used.
                    objComm.CommandText = "SELECT intId, nvcDiscIdSideA, nvcDiscIdSideB FROM tblDiscs WHERE (intLocation = 3 And nvcDiscIdSideA = '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "') OR (intLocationSideB = 3 And nvcDiscIdSideB = '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "')"
                    WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                    Dim objDR As DbDataReader = Database.ExecuteReader(objComm)
                    objComm.Dispose()
                    If objDR.Read() = True Then
                        ' The row is read into locals and the reader is closed before the updates,
                        ' because the updates run on the same connection.
                        Dim discRowId As Integer = CInt(objDR.GetValue(0))
                        Dim nvcDiscIdSideA2 As String = ""
                        If objDR.IsDBNull(1) = False Then
                            nvcDiscIdSideA2 = CStr(objDR.GetValue(1))
                        End If

                        Dim nvcDiscIdSideB2 As String = ""
                        If objDR.IsDBNull(2) = False Then
                            nvcDiscIdSideB2 = CStr(objDR.GetValue(2))
                        End If

                        objDR.Close()

                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The disc with id '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "' and label '" & addDisc.VolumneLabel & "' was a part of one of already added title profiles, adding the disc to that title.", 255, "log.txt")

                        ' The side that matched decides what changes. A side A match sets the
                        ' row's main location to 5 with this changer and slot; a side B match sets
                        ' the side B location fields instead. Both store the disc id and the slot,
                        ' and if both ids equal this disc, both updates run.
                        If nvcDiscIdSideA2.ToUpper = Replace(addDisc.DiscId, "|", "-").ToUpper Then
                            objComm = objConnNew.CreateCommand()
                            objComm.CommandText = "UPDATE tblDiscs SET nvcLocation = '" & CStr(addDisc.Changer) & "', nvcSlot = '" & CStr(addDisc.Slot) & "', intLocation = 5, nvcDiscIdStored = '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "' WHERE intId = " & CStr(discRowId)
                            WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                            Database.ExecuteNonQuery(objComm)
                            objComm.Dispose()
                        End If

                        If nvcDiscIdSideB2.ToUpper = Replace(addDisc.DiscId, "|", "-").ToUpper Then
                            objComm = objConnNew.CreateCommand()
                            objComm.CommandText = "UPDATE tblDiscs SET nvcLocationSideB = '" & CStr(addDisc.Changer) & "', nvcSlot = '" & CStr(addDisc.Slot) & "', intLocationSideB = 5, nvcDiscIdStored = '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "' WHERE intId = " & CStr(discRowId)
                            WriteLog("AddIn." & strUserName & "." & objComm.CommandText, 255, "log.txt")
                            Database.ExecuteNonQuery(objComm)
                            objComm.Dispose()
                        End If

                        WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
                        BelneBex.Database.CloseConn(objConnNew)

                    Else
                        objDR.Close()
                        WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
                        BelneBex.Database.CloseConn(objConnNew)
                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - The disc with id '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "' and label '" & addDisc.VolumneLabel & "' is not part of any other profiles in the database. Adding the disc as a new title.", 255, "log.txt")

                        'Construct file name and path
                        If System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache") = False Then
                            ' The cache folder is keyed by the normalised disc id under the common
                            ' application data folder, ending in DvdInfoCache\AB-CD for the
                            ' example id. The cover lookup further down searches this folder.
                            System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache")
                        End If
                        Dim changerDiscFolderPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & Replace(addDisc.DiscId, "|", "-").ToUpper()

                        'Create directory for disc id information and/or photos
                        If System.IO.Directory.Exists(changerDiscFolderPath) = False Then
                            System.IO.Directory.CreateDirectory(changerDiscFolderPath)
                        End If

                        ' titleId receives the new title's id from SaveTitleToDatabase.
                        ' webServiceType records the data source: 1 for the cache file, 2 once the
                        ' web service call returns, and 3 for a title built from the volume label
                        ' only.
                        Dim titleId As Integer = 0
                        Dim webServiceType As Integer = 0
                        Dim webServiceId As String = ""

                        ' titleXMLDoc stays an empty document unless the cache file is loaded or
                        ' CollectTitleXml replaces it. An empty document is caught by the
                        ' DocumentElement check before anything is saved.
                        Dim titleXMLDoc As New XmlDocument()
                        Dim queueItem As AddQueueItem = Nothing
                        Dim useCache As Boolean = False
                        ' A cached mymovies.xml skips the web service lookup, but only when its
                        ' WebServiceID element holds text.
                        If System.IO.File.Exists(changerDiscFolderPath & "\" & "mymovies.xml") = True Then

                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - There is already an XML document for thid disc id in the DvdInfoCache folder '" & changerDiscFolderPath & "'.", 255, "log.txt")

                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Loading title XML from folder '" & changerDiscFolderPath & "'.", 255, "log.txt")
                            titleXMLDoc.Load(changerDiscFolderPath & "\" & "mymovies.xml")

                            'Check if the title profile has sensetive info in it, if yes decrypt it
                            If titleXMLDoc.GetElementsByTagName("EncryptedData")(0) IsNot Nothing Then
                                Dim md5Hasher As New MD5CryptoServiceProvider()
                                Dim tripleDESKey As New TripleDESCryptoServiceProvider()
                                tripleDESKey.Key = md5Hasher.ComputeHash(Text.Encoding.ASCII.GetBytes("YOUR_CACHE_ENCRYPTION_KEY"))
                                Dim ed As XmlElement = CType(titleXMLDoc.GetElementsByTagName("EncryptedData")(0), XmlElement)
                                Dim edElem As New EncryptedData()
                                edElem.LoadXml(ed)
                                Dim exmlED As New EncryptedXml()
                                Dim plainText As Byte() = exmlED.DecryptData(edElem, tripleDESKey)
                                exmlED.ReplaceData(ed, plainText)
                            End If

                            ' Title/WebServiceID must exist in the cache file, because its
                            ' InnerText is read without a check. If its text is empty, the cache
                            ' is not used and the web service path runs with the loaded document
                            ' still held in titleXMLDoc.
                            If titleXMLDoc.SelectSingleNode("Title/WebServiceID").InnerText <> "" Then
                                useCache = True

                                webServiceType = 1
                                webServiceId = Replace(addDisc.DiscId, "|", "-").ToUpper()

                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Cache file is being used, updating all locations of the discs.", 255, "log.txt")

                                ' Every Disc node in the cached profile is rewritten to show where
                                ' this changer disc sits. Discs that do not match it are reset to
                                ' offline on side A.
                                Dim discs As XmlNodeList = titleXMLDoc.SelectNodes("Title/Discs/Disc")
                                Dim intDiscNumber As Integer = 0

                                For Each discNode As XmlNode In discs
                                    intDiscNumber += 1

                                    'side A
                                    Dim locationSideA As String = ""
                                    ' These are the defaults for a disc that does not match: side
                                    ' A offline (3) with no location, and side B -1. The code uses
                                    ' -1 for a side that is not in use.
                                    Dim locationTypeSideA As Integer = 3
                                    Dim locationSideB As String = ""
                                    Dim locationTypeSideB As Integer = -1

                                    Dim chosen As Boolean = False
                                    Dim objChangerDisc As ChangerDisc = addDisc
                                    Dim nodeDiscIdSideA As XmlNode = discNode.SelectSingleNode("DiscIdSideA")
                                    Dim nodeDiscIdSideB As XmlNode = discNode.SelectSingleNode("DiscIdSideB")
                                    Dim doubleSided As Boolean = False
                                    ' DoubleSided is parsed with CBool, so its text must be a
                                    ' boolean string such as "True" or "False". When the element
                                    ' is absent, the disc is treated as single sided.
                                    If discNode.SelectSingleNode("DoubleSided") Is Nothing = False Then
                                        doubleSided = CBool(discNode.SelectSingleNode("DoubleSided").InnerText)
                                    End If

                                    ' Every Disc node must contain DiscIdSideA, because its
                                    ' InnerText is read without a check. On a match, side A gets
                                    ' location 5 with the changer index as its location text. Side
                                    ' B becomes 3 when the disc is double sided and -1 otherwise.
                                    If nodeDiscIdSideA.InnerText.ToUpper = objChangerDisc.DiscId.Replace("|", "-").ToUpper Then
                                        WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc number " & CStr(intDiscNumber) & "'s Side A matches our changer disc. Setting this discs side A to location type 5, changer " & CStr(objChangerDisc.Changer) & ", slot " & CStr(objChangerDisc.Slot) & ".", 255, "log.txt")

                                        locationSideA = CStr(objChangerDisc.Changer)
                                        locationTypeSideA = 5
                                        If doubleSided = True Then
                                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc number " & CStr(intDiscNumber) & "'s Side B is set to locationtype 3 as the disc id double sided.", 255, "log.txt")
                                            locationSideB = ""
                                            locationTypeSideB = 3
                                        Else
                                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc number " & CStr(intDiscNumber) & "'s Side B is set to locationtype -1 as the disc is not double sided.", 255, "log.txt")
                                            locationSideB = ""
                                            locationTypeSideB = -1
                                        End If

                                        chosen = True
                                    End If

                                    Dim intSlotSide As Integer = 0

                                    'side B
                                    If doubleSided = True Then
                                        ' Side B is only checked on double-sided discs, and a side
                                        ' B match overrides a side A result. Example: a
                                        ' double-sided disc whose side B id equals the changer
                                        ' disc ends with side A "" and 3, side B set to the
                                        ' changer index and 5, and SlotSide 1.
                                        If nodeDiscIdSideB Is Nothing = False Then
                                            If nodeDiscIdSideB.InnerText.ToUpper = objChangerDisc.DiscId.Replace("|", "-").ToUpper Then
                                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc number " & CStr(intDiscNumber) & "'s Side B matches our changer disc. Setting this discs side B to location type 5, changer " & CStr(objChangerDisc.Changer) & ", slot " & CStr(objChangerDisc.Slot) & ".", 255, "log.txt")

                                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Disc number " & CStr(intDiscNumber) & "'s Side A is set to locationtype 3 as the disc id double sided.", 255, "log.txt")

                                                intSlotSide = 1
                                                locationSideA = ""
                                                locationTypeSideA = 3
                                                locationSideB = CStr(objChangerDisc.Changer)
                                                locationTypeSideB = 5
                                                chosen = True
                                            End If
                                        End If
                                    End If

                                    ' Slot and SlotSide are always appended to a matched disc as
                                    ' new elements. DiscIdStored and the four location elements
                                    ' below are reused if present and created otherwise.
                                    If chosen = True Then
                                        Dim slotElemSide As XmlElement = titleXMLDoc.CreateElement("Slot")
                                        slotElemSide.InnerText = CStr(objChangerDisc.Slot)
                                        discNode.AppendChild(slotElemSide)
                                    End If
                                    If chosen = True Then
                                        Dim slotSideElemSide As XmlElement = titleXMLDoc.CreateElement("SlotSide")
                                        slotSideElemSide.InnerText = CStr(intSlotSide)
                                        discNode.AppendChild(slotSideElemSide)
                                    End If
                                    If chosen = True Then

                                        Dim DiscIdStoredElemSide As XmlElement
                                        If discNode.SelectSingleNode("DiscIdStored") Is Nothing Then
                                            DiscIdStoredElemSide = titleXMLDoc.CreateElement("DiscIdStored")
                                            discNode.AppendChild(DiscIdStoredElemSide)
                                        Else
                                            DiscIdStoredElemSide = CType(discNode.SelectSingleNode("DiscIdStored"), XmlElement)
                                        End If

                                        DiscIdStoredElemSide.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper()

                                    End If


                                    'Side A
                                    Dim locationSideAElem As XmlElement
                                    ' The four location elements are written for every Disc node,
                                    ' matched or not, so stale changer positions from the cache
                                    ' are overwritten.
                                    If discNode.SelectSingleNode("LocationSideA") Is Nothing Then
                                        locationSideAElem = titleXMLDoc.CreateElement("LocationSideA")
                                        discNode.AppendChild(locationSideAElem)
                                    Else
                                        locationSideAElem = CType(discNode.SelectSingleNode("LocationSideA"), XmlElement)
                                    End If
                                    locationSideAElem.InnerText = locationSideA

                                    Dim locationTypeSideAElem As XmlElement
                                    If discNode.SelectSingleNode("LocationTypeSideA") Is Nothing Then
                                        locationTypeSideAElem = titleXMLDoc.CreateElement("LocationTypeSideA")
                                        discNode.AppendChild(locationTypeSideAElem)
                                    Else
                                        locationTypeSideAElem = CType(discNode.SelectSingleNode("LocationTypeSideA"), XmlElement)
                                    End If
                                    locationTypeSideAElem.InnerText = locationTypeSideA.ToString()

                                    'Side B
                                    Dim locationSideBElem As XmlElement
                                    If discNode.SelectSingleNode("LocationSideB") Is Nothing Then
                                        locationSideBElem = titleXMLDoc.CreateElement("LocationSideB")
                                        discNode.AppendChild(locationSideBElem)
                                    Else
                                        locationSideBElem = CType(discNode.SelectSingleNode("LocationSideB"), XmlElement)
                                    End If
                                    locationSideBElem.InnerText = locationSideB

                                    Dim locationTypeSideBElem As XmlElement
                                    If discNode.SelectSingleNode("LocationTypeSideB") Is Nothing Then
                                        locationTypeSideBElem = titleXMLDoc.CreateElement("LocationTypeSideB")
                                        discNode.AppendChild(locationTypeSideBElem)
                                    Else
                                        locationTypeSideBElem = CType(discNode.SelectSingleNode("LocationTypeSideB"), XmlElement)
                                    End If
                                    locationTypeSideBElem.InnerText = locationTypeSideB.ToString()

                                Next

                                ' A cached profile with no Disc node gets one built from the
                                ' changer disc alone. It is named with a localized string plus "
                                ' 1", has its side A id and DiscIdStored set to the disc id, has
                                ' side A at location 5 on this changer with its slot, and has side
                                ' B set to -1 and left empty.
                                If discs.Count = 0 Then
                                    Dim discsElem As XmlElement = titleXMLDoc.CreateElement("Discs")
                                    Dim discElem As XmlElement = titleXMLDoc.CreateElement("Disc")
                                    Dim nameElem As XmlElement = titleXMLDoc.CreateElement("Name")
                                    nameElem.InnerText = LocalizationString(20366, "", False) & " 1"

                                    'Discs
                                    Dim discIdSideAElem As XmlElement = titleXMLDoc.CreateElement("DiscIdSideA")
                                    discIdSideAElem.InnerText = ""

                                    Dim discIdSideBElem As XmlElement = titleXMLDoc.CreateElement("DiscIdSideB")
                                    discIdSideBElem.InnerText = ""

                                    'Location
                                    Dim locationSideAElem As XmlElement
                                    Dim locationTypeSideAElem As XmlElement = titleXMLDoc.CreateElement("LocationTypeSideA")

                                    'Location SideB
                                    Dim locationSideBElem As XmlElement
                                    Dim locationTypeSideBElem As XmlElement

                                    Dim objChangerDisc As ChangerDisc = addDisc
                                    Dim DiscIdStoredElem As XmlElement = titleXMLDoc.CreateElement("DiscIdStored")
                                    DiscIdStoredElem.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper()
                                    discElem.AppendChild(DiscIdStoredElem)
                                    discIdSideAElem.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper()
                                    locationSideAElem = titleXMLDoc.CreateElement("LocationSideA")
                                    locationSideAElem.InnerText = CStr(objChangerDisc.Changer)
                                    locationTypeSideAElem.InnerText = "5"
                                    Dim slotElem As XmlElement = titleXMLDoc.CreateElement("Slot")
                                    slotElem.InnerText = CStr(objChangerDisc.Slot)
                                    discElem.AppendChild(slotElem)
                                    locationTypeSideBElem = titleXMLDoc.CreateElement("LocationTypeSideB")
                                    locationTypeSideBElem.InnerText = "-1"
                                    locationSideBElem = titleXMLDoc.CreateElement("LocationSideB")
                                    locationSideBElem.InnerText = ""

                                    discElem.AppendChild(locationSideAElem)
                                    discElem.AppendChild(locationTypeSideAElem)
                                    discElem.AppendChild(locationSideBElem)
                                    discElem.AppendChild(locationTypeSideBElem)

                                    discElem.AppendChild(discIdSideAElem)
                                    discElem.AppendChild(discIdSideBElem)
                                    discElem.AppendChild(nameElem)

                                    ' The new Disc joins an existing Title/Discs element when
                                    ' there is one; otherwise a new Discs element is added under
                                    ' Title.
                                    If titleXMLDoc.SelectSingleNode("Title/Discs") Is Nothing = False Then
                                        titleXMLDoc.SelectSingleNode("Title/Discs").AppendChild(discElem)
                                    Else
                                        discsElem.AppendChild(discElem)
                                        titleXMLDoc.SelectSingleNode("Title").AppendChild(discsElem)
                                    End If

                                End If

                            End If
                        End If

                        If useCache = False Then
                            ' This path runs when no cache file exists, or when the cached
                            ' WebServiceID was empty.
                            WriteLog("AddIn.MediaChangerFirewire_AddItems - There was no XML document found in DvdInfoCache folder, or the XML document was too old.", 255, "log.txt")

                            Dim strUserNameFinding As String = ""
                            strUserNameFinding = CStr(GetMachineConfiguration("UserName", "WebService", ""))
                            Dim strPasswordFinding As String = ""
                            strPasswordFinding = CStr(GetMachineConfiguration("Password", "WebService", ""))
                            ' Credentials come from the machine configuration. Only when both are
                            ' empty and Common.GrantedInstaller returns True are the installer
                            ' name and key used instead.
                            If strUserNameFinding = "" And strPasswordFinding = "" Then
                                If Common.GrantedInstaller() = True Then
                                    strUserNameFinding = Common.GrantedInstallerName()
                                    strPasswordFinding = Common.GrantedInstallerKey()
                                End If
                            End If

                            'Create web service object
                            Dim objMyMoviesWS As New BelneBex.WebService.BackgroundService.WebServiceV3
                            ' The handshake is set up on the proxy before the search call. The
                            ' timeout is 20000 ms, which is 20 seconds.
                            EnsureWebServiceHandShake(objMyMoviesWS, 0)
                            objMyMoviesWS.Timeout = 20000
                            Dim strCountryFinding As String = CStr(GetUserConfiguration("Country", "", "", Nothing))
                            ' AcceptUSOrUK defaults to False and Language to 1033 when they are
                            ' not configured. Adult titles are included only when the
                            ' IncludeAdultTitles machine setting equals 1.
                            Dim bolAcceptUSOrUKFinding As Boolean = CBool(GetUserConfiguration("AcceptUSOrUK", "", False.ToString, Nothing))

                            Dim returnNode As XmlNode = Nothing
                            ' Any exception from the call is swallowed and leaves returnNode as
                            ' Nothing, which falls through to the volume-label title below. On
                            ' success, webServiceId joins the disc id and the country with a pipe,
                            ' as in "AB-CD|" followed by the configured country.
                            Try
                                WriteLog("AddIn.MediaChangerFirewire_AddItems - Searching WebService for Disc Id '" & Replace(addDisc.DiscId, "|", "-").ToUpper() & "' on country '" & strCountryFinding & "'.", 255, "log.txt")
                                returnNode = objMyMoviesWS.SearchDiscV2(strWebServiceHandShake, strUserNameFinding, strPasswordFinding, Replace(addDisc.DiscId, "|", "-").ToUpper(), "", strCountryFinding, bolAcceptUSOrUKFinding, IIf(Common.GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), CInt(GetUserConfiguration("Language", "", "1033", Nothing)))
                                webServiceType = 2
                                webServiceId = Replace(addDisc.DiscId, "|", "-").ToUpper() & "|" & strCountryFinding
                            Catch ex As Exception
                            End Try

                            ' Generate the MyMovies title XML and create the title in the database.
                            If returnNode Is Nothing = False Then
                                ' Status "ok" uses the first titles/title element, and "none"
                                ' builds a title named after the volume label. Any other status
                                ' leaves queueItem as Nothing, so no XML is collected and whatever
                                ' titleXMLDoc already holds is used. Both queued items are marked
                                ' as changer additions and "Owned".
                                If GetNodeAttribute(returnNode, "status", "") = "ok" Then
                                    Dim titleNode As XmlNode = returnNode.SelectSingleNode("titles/title")
                                    Dim webID As String = GetNodeAttribute(titleNode, "id", "")
                                    Dim webTitle As String = GetNodeAttribute(titleNode, "title", "")
                                    Dim webRegion As String = GetNodeAttribute(titleNode, "region", "")
                                    Dim webCountry As String = GetNodeAttribute(titleNode, "country", "")
                                    Dim webDataProvider As String = GetNodeAttribute(titleNode, "dataprovider", "")
                                    Dim webDataProviderId As String = GetNodeAttribute(titleNode, "dataproviderid", "")
                                    queueItem = New AddQueueItem(-1, webID, "", "", webTitle, webRegion, webCountry, addDisc, webDataProvider, webDataProviderId, AddType.Changer, "Owned")
                                ElseIf GetNodeAttribute(returnNode, "status", "") = "none" Then
                                    WriteLog("AddIn.MediaChangerFirewire_AddItems - No results found, adding without meta data but instead with volumnename '" & addDisc.VolumneLabel & "'.", 255, "log.txt")
                                    webServiceType = 3
                                    webServiceId = ""
                                    ' No results.
                                    queueItem = New AddQueueItem(-1, "", "", "", addDisc.VolumneLabel, "", "", addDisc, "", "", AddType.Changer, "Owned")
                                End If
                            Else
                                WriteLog("AddIn.MediaChangerFirewire_AddItems - WebService responded in incorrect way, adding without meta data but instead with volumnename '" & addDisc.VolumneLabel & "'.", 255, "log.txt")
                                webServiceType = 3
                                webServiceId = ""
                                queueItem = New AddQueueItem(-1, "", "", "", addDisc.VolumneLabel, "", "", addDisc, "", "", AddType.Changer, "Owned")
                            End If

                        End If
                        ' queueItem is only set on the web service path. On the cache path the
                        ' edited cache document is saved directly. CollectTitleXml's result
                        ' replaces titleXMLDoc and is checked for Nothing below.
                        If queueItem Is Nothing = False Then
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Collecting title XML, from sources.", 255, "log.txt")
                            titleXMLDoc = CollectTitleXml(queueItem, New ArrayList(), True)
                        End If
                        If titleXMLDoc Is Nothing = False Then
                            If titleXMLDoc.DocumentElement Is Nothing = False Then

                                'Title defaults
                                Dim CoversFront As XmlElement
                                Dim CoversBack As XmlElement
                                Dim coversElemChosen As Boolean = False

                                ' A Covers element is ensured under Title, so Front and Back can
                                ' be attached to it.
                                Dim coversElem As XmlElement = CType(titleXMLDoc.SelectSingleNode("Title/Covers"), XmlElement)

                                If coversElem Is Nothing Then
                                    coversElem = titleXMLDoc.CreateElement("Covers")
                                    titleXMLDoc.SelectSingleNode("Title").AppendChild(coversElem)
                                End If

                                'Cover (Front) position possibilities
                                CoversFront = CType(coversElem.SelectSingleNode("Front"), XmlElement)
                                ' If an existing front or back path points to a file on disk, all
                                ' cover paths stay as they are. Only when neither does are covers
                                ' looked up in the disc's cache folder.
                                If CoversFront Is Nothing = False Then
                                    If CoversFront.InnerText <> "" Then
                                        If System.IO.File.Exists(CoversFront.InnerText) = True Then
                                            coversElemChosen = True
                                        End If
                                    End If
                                End If

                                'Cover (Back) position possibilities
                                CoversBack = CType(coversElem.SelectSingleNode("Back"), XmlElement)
                                If CoversBack Is Nothing = False Then
                                    If CoversBack.InnerText <> "" Then
                                        If System.IO.File.Exists(CoversBack.InnerText) = True Then
                                            coversElemChosen = True
                                        End If
                                    End If
                                End If

                                If coversElemChosen = False Then

                                    If CoversFront Is Nothing = True Then
                                        CoversFront = titleXMLDoc.CreateElement("Front")
                                        coversElem.AppendChild(CoversFront)
                                    End If

                                    If CoversBack Is Nothing = True Then
                                        CoversBack = titleXMLDoc.CreateElement("Back")
                                        coversElem.AppendChild(CoversBack)
                                    End If

                                    ' The TViX-Store user setting chooses the cover naming; it
                                    ' falls back to the machine setting and then to 0. When it is
                                    ' 1, mymovies-front and mymovies-back .jpg files are renamed
                                    ' to .mmc and the .mmc pair is preferred. Otherwise any .mmc
                                    ' files are renamed back to .jpg.
                                    If GetUserConfiguration("TViX-Store", "", GetMachineConfiguration("TViX-Store", "", 0), Nothing) = 1 Then
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-front.jpg") = True Then
                                            System.IO.File.Move(changerDiscFolderPath & "\mymovies-front.jpg", changerDiscFolderPath & "\mymovies-front.mmc")
                                        End If
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-back.jpg") = True Then
                                            System.IO.File.Move(changerDiscFolderPath & "\mymovies-back.jpg", changerDiscFolderPath & "\mymovies-back.mmc")
                                        End If

                                        ' The fallback order here is the .mmc pair, then Front.jpg
                                        ' with Back.jpg, then Front.jpg alone, then Folder.jpg
                                        ' alone as the front. A back cover is only set as part of
                                        ' a full pair.
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-front.mmc") = True And System.IO.File.Exists(changerDiscFolderPath & "\mymovies-back.mmc") = True Then
                                            CoversFront.InnerText = changerDiscFolderPath & "\mymovies-front.mmc"
                                            CoversBack.InnerText = changerDiscFolderPath & "\mymovies-back.mmc"
                                        Else
                                            If System.IO.File.Exists(changerDiscFolderPath & "\Front.jpg") = True And System.IO.File.Exists(changerDiscFolderPath & "\Back.jpg") = True Then
                                                CoversFront.InnerText = changerDiscFolderPath & "\Front.jpg"
                                                CoversBack.InnerText = changerDiscFolderPath & "\Back.jpg"
                                            Else
                                                If System.IO.File.Exists(changerDiscFolderPath & "\Front.jpg") = True Then
                                                    CoversFront.InnerText = changerDiscFolderPath & "\Front.jpg"
                                                Else
                                                    If System.IO.File.Exists(changerDiscFolderPath & "\Folder.jpg") = True Then
                                                        CoversFront.InnerText = changerDiscFolderPath & "\Folder.jpg"
                                                    End If
                                                End If
                                            End If
                                        End If

                                    Else
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-front.mmc") = True Then
                                            System.IO.File.Move(changerDiscFolderPath & "\mymovies-front.mmc", changerDiscFolderPath & "\mymovies-front.jpg")
                                        End If
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-back.mmc") = True Then
                                            System.IO.File.Move(changerDiscFolderPath & "\mymovies-back.mmc", changerDiscFolderPath & "\mymovies-back.jpg")
                                        End If

                                        ' The fallback order here is the mymovies .jpg pair,
                                        ' Front.jpg with Back.jpg, Folder.jpg with Back.jpg, then
                                        ' Front.jpg or Folder.jpg alone as the front. If nothing
                                        ' is found, Front and Back keep their previous text.
                                        If System.IO.File.Exists(changerDiscFolderPath & "\mymovies-front.jpg") = True And System.IO.File.Exists(changerDiscFolderPath & "\mymovies-back.jpg") = True Then
                                            CoversFront.InnerText = changerDiscFolderPath & "\mymovies-front.jpg"
                                            CoversBack.InnerText = changerDiscFolderPath & "\mymovies-back.jpg"
                                        Else
                                            If System.IO.File.Exists(changerDiscFolderPath & "\Front.jpg") = True And System.IO.File.Exists(changerDiscFolderPath & "\Back.jpg") = True Then
                                                CoversFront.InnerText = changerDiscFolderPath & "\Front.jpg"
                                                CoversBack.InnerText = changerDiscFolderPath & "\Back.jpg"
                                            Else
                                                If System.IO.File.Exists(changerDiscFolderPath & "\Folder.jpg") = True And System.IO.File.Exists(changerDiscFolderPath & "\Back.jpg") = True Then
                                                    CoversFront.InnerText = changerDiscFolderPath & "\Folder.jpg"
                                                    CoversBack.InnerText = changerDiscFolderPath & "\Back.jpg"
                                                Else
                                                    If System.IO.File.Exists(changerDiscFolderPath & "\Front.jpg") = True Then
                                                        CoversFront.InnerText = changerDiscFolderPath & "\Front.jpg"
                                                    Else
                                                        If System.IO.File.Exists(changerDiscFolderPath & "\Folder.jpg") = True Then
                                                            CoversFront.InnerText = changerDiscFolderPath & "\Folder.jpg"
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                End If

                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Adding title to database.", 255, "log.txt")
                                Dim intCollectionNumber As Integer = GetNextCollectionNumber(Nothing)
                                ' Saves the title as a changer addition and returns its id. That
                                ' id then labels the title event and the TitleAdded notification.
                                ' The connection is closed at this point, and Nothing is passed
                                ' for the connection argument.
                                titleId = SaveTitleToDatabase(titleXMLDoc, False, True, True, AddType.Changer, Nothing, 0, True, GetNextCollectionNumber(Nothing), 0)

                                CreateTitleEvent(titleId, 1, 4, 0, "", Nothing)

                                BelneBex.EventHandling.TitleAdded(titleId, 4, 0)
                            Else
                                WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - XML document was empty, title not created or updated.", 255, "log.txt")
                            End If
                        Else
                            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - XML was nothing, title not created or updated.", 255, "log.txt")
                        End If
                    End If
                Next
            End If

            ' The condition is the same as for the first alert, so the second localized dialog
            ' appears after the add pass whenever the first one did, provided bolInform is True.
            If addChangerDiscData.Count > 0 Or (intEmptySlots > intEmptySlotsPrev And intEmptySlots > 0 And intEmptySlotsPrev > -1) Then
                If bolInform = True Then
                    objHost.HostControl.Dialog(LocalizationString(22452, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                End If
            End If

            Finally
                ' Runs on every exit from the Try, including the early Exit Sub after a failed
                ' changer read, so the connection is closed in those cases too. Handling a
                ' connection that is already closed is left to CloseConn.
                BelneBex.Database.CloseConn(objConnNew)
            End Try

            ' The early exits skip this line, so a scan without this log entry ended before the
            ' changers were processed.
            WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & Thread.CurrentThread.Name & " - Finished updating changers.", 255, "log.txt")

        End Sub

    End Class

End Class
