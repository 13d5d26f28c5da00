' Rescans and inspects the discs held in the media changers that the Media Center add-in host
' reports. The rescan method makes two passes over every changer. The first counts discs whose
' type reads as -1 in drive 0 and slots 1 to 200. The second locks each changer, moves each such
' slot disc into drive 0 in turn, rescans it and unlocks the changer. The other two helpers only
' read the same drive and slot data: one counts slots reported as DiscType.None and one stops at
' the first -1 disc. All three reach the changers through objHost and log each step to log.txt.
Imports Microsoft.MediaCenter.Extensibility
Imports Microsoft.MediaCenter.AddIn
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class MyMovies_BackgroundServiceX
    Inherits MarshalByRefObject
    Implements IAddInModule
    Implements IAddInEntryPoint

    Partial Private Class ThreadDefault

#Region " Old Changer Functions "

        ''' <summary>
        ''' This is the host whose MediaChangers array every method here walks. It has to be
        ''' assigned before any of them is called, because none of them checks it for Nothing.
        ''' </summary>
        Public objHost As AddInHost2

#Region " USB Media Changer "

        ''' <summary>
        ''' Returns True only when no error was recorded along the way. A failure to lock, read the
        ''' drive, rescan, unload, load or unlock sets bolReturnValue, and the work then carries on
        ''' with the next step or changer instead of stopping. A failed SlotDiscData read is logged
        ''' but is not counted as an error.
        ''' </summary>
        Private Function MediaChangerFirewire_RescanDiscss() As Boolean
            Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name, 255, "log.txt")
            Dim bolReturnValue As Boolean = False

            ' The flag is raised before the first changer is read and stays up for both passes.
            MyMovies_BackgroundServiceX.bolRescanInProgress = True
            Try
                ' Both counters start at zero so they describe only this run. The first pass fills
                ' the total and the second pass advances the scanned count as discs are handled.
                ' For example, 3 unknown discs give a total of 3, and the scanned count climbs 1,
                ' 2, 3.
                intRescanTotalDiscs = 0
                intRescanScannedDiscs = 0

                ' In the counting pass, x1 indexes the changers and x2 runs from 1 to 200 as a
                ' one-based slot number.
                Dim x1, x2 As Integer
                Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Counting the amount of discs that needs to be re-scanned, in the " & objHost.MediaChangers.Length & " changer(s).", 255, "log.txt")
                For x1 = 0 To objHost.MediaChangers.Length - 1
                    Dim objChanger As MediaChanger = objHost.MediaChangers(x1)
                    Dim objDriveDiscData() As DiscData = Nothing
                    Dim objSlotDiscData() As DiscData
                    Dim objDiscData As DiscData
                    Try
                        objDriveDiscData = objChanger.DriveDiscData
                    Catch objException As Exception
                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
                    End Try
                    ' A DiscType of -1 marks a disc that needs a rescan. The Nothing check covers
                    ' the case where the DriveDiscData read above threw, so a changer whose drive
                    ' can't be read still has its slots counted.
                    If objDriveDiscData IsNot Nothing AndAlso objDriveDiscData(0).DiscType = -1 Then intRescanTotalDiscs += 1

                    Try
                        objSlotDiscData = objChanger.SlotDiscData
                    Catch objException As Exception
                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
                        Continue For
                    End Try

                    ' The loop assumes each SlotDiscData array holds at least 200 entries. Slot x2
                    ' is read at index x2 - 1, so slot 1 is entry 0 and slot 200 is entry 199.
                    For x2 = 1 To 200
                        objDiscData = objSlotDiscData(x2 - 1)
                        If objDiscData.DiscType = -1 Then intRescanTotalDiscs += 1
                    Next
                Next
                Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - The Media Changers holds " & intRescanTotalDiscs & " discs that requires a re-scan.", 255, "log.txt")

                ' The work pass repeats the same walk, but this time it changes what is in the
                ' drive, so each changer is locked first.
                For x1 = 0 To objHost.MediaChangers.Length - 1
                    Dim objChanger As MediaChanger = objHost.MediaChangers(x1)
                    Dim objDriveDiscData() As DiscData = Nothing
                    Dim objSlotDiscData() As DiscData
                    Dim objDiscData As DiscData

                    ' A failed lock is logged as an error but does not skip the changer; the
                    ' rescan of its discs still goes ahead.
                    Try
                        objChanger.Lock()
                    Catch objException As Exception
                        bolReturnValue = True
                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error locking the changer, exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                    End Try

                    ' The Finally below attempts Unlock on every way out of this block, including
                    ' the Continue For statements after a failed read.
                    Try
                        Try
                            objDriveDiscData = objChanger.DriveDiscData
                        Catch objException As Exception
                            bolReturnValue = True
                            Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
                            Continue For
                        End Try
                        ' The disc already in drive 0 is handled first, before any slot disc is
                        ' loaded over it. The scanned count rises even if RescanDisc throws.
                        If objDriveDiscData(0).DiscType = -1 Then
                            Common.WriteLog("AddIn.UpdateChangerContents." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Rescanning disc in drive 0 of changer " & x1 & ".", 255, "log.txt")
                            Try
                                objChanger.RescanDisc(0)
                            Catch objException As Exception
                                bolReturnValue = True
                                Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error rescanning disc in drive 0 of changer " & x1 & ", exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                            End Try
                            intRescanScannedDiscs += 1
                        End If

                        Try
                            objSlotDiscData = objChanger.SlotDiscData
                        Catch objException As Exception
                            Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
                            Continue For
                        End Try

                        ' Every slot disc with type -1 is brought into drive 0 in turn, because
                        ' drive 0 is the only drive this code rescans.
                        For x2 = 1 To 200
                            objDiscData = objSlotDiscData(x2 - 1)
                            If objDiscData.DiscType = -1 Then
                                ' result stays -1 only when UnloadDisc returned -1 or threw, and
                                ' in that case the slot is skipped, so no load into the
                                ' still-occupied drive is attempted. An empty drive
                                ' (DiscType.None) sets result to 0, so the load goes straight
                                ' ahead.
                                Dim result As Integer = -1
                                ' After the first load, objDriveDiscData describes the disc the
                                ' previous iteration loaded. So a drive filled from slot 4 is
                                ' unloaded before slot 9 goes in.
                                If objDriveDiscData(0).DiscType <> DiscType.None Then
                                    Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Unloading disc in drive 0 of changer " & x1 & ".", 255, "log.txt")
                                    Try
                                        result = objChanger.UnloadDisc(0)
                                    Catch objException As Exception
                                        bolReturnValue = True
                                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error unloading disc in drive 0 of changer " & x1 & ", exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                                    End Try
                                Else
                                    result = 0
                                End If
                                If result <> -1 Then
                                    Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Loading disc from slot " & x2 & " into drive 0 of changer " & x1 & ".", 255, "log.txt")
                                    Try
                                        ' The slot number is converted back to a zero-based index,
                                        ' so slot 7 loads from index 6. Re-reading DriveDiscData
                                        ' right after the load keeps the drive check above current
                                        ' for the next slot. If LoadDisc throws, the old drive
                                        ' data is kept.
                                        objChanger.LoadDisc(x2 - 1, 0)
                                        objDriveDiscData = objChanger.DriveDiscData
                                    Catch objException As Exception
                                        bolReturnValue = True
                                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error loading disc from slot " & x2 & " into drive 0 of changer " & x1 & ", exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                                    End Try
                                    Common.WriteLog("AddIn.UpdateChangerContents." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Rescanning disc in drive 0 of changer " & x1 & ".", 255, "log.txt")
                                    ' The rescan is still attempted when the load failed, and the
                                    ' scanned count advances either way, so the count reflects
                                    ' attempts rather than successful scans.
                                    Try
                                        objChanger.RescanDisc(0)
                                    Catch objException As Exception
                                        bolReturnValue = True
                                        Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error rescanning disc in drive 0 of changer " & x1 & ", exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                                    End Try
                                    intRescanScannedDiscs += 1
                                End If
                            End If
                        Next

                    Finally
                        Try
                            objChanger.Unlock()
                        Catch objException As Exception
                            bolReturnValue = True
                            Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There was an error unlocking the changer, exception occured: '" & objException.Message & objException.StackTrace & "'.", 255, "log.txt")
                        End Try
                    End Try
                Next
                Common.WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Full rescan is finished.", 255, "log.txt")
            Finally
                ' The flag is cleared once the run ends, also when an exception escapes.
                MyMovies_BackgroundServiceX.bolRescanInProgress = False
            End Try
            ' The flag is inverted so the caller gets True for a run with no recorded error. For
            ' example, one failed unload among ten discs yields False.
            Return Not bolReturnValue
        End Function

        ''' <summary>
        ''' Counts, across every changer, how many of slots 1 to 200 read as DiscType.None. A
        ''' changer whose SlotDiscData can't be read adds nothing, so two readable changers with 3
        ''' and 5 empty slots return 8.
        ''' </summary>
        Private Function EmptySlots() As Integer
            Dim intEmpty As Integer
            Dim x1, x2 As Integer

            Common.WriteLog("AddIn.EmptySlots." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")
            intEmpty = 0
            For x1 = 0 To objHost.MediaChangers.Length - 1
                Dim objChanger As MediaChanger = objHost.MediaChangers(x1)
                Dim objSlotDiscData() As DiscData
                Dim objDiscData As DiscData

                Try
                    objSlotDiscData = objChanger.SlotDiscData
                Catch objException As Exception
                    Common.WriteLog("AddIn.EmptySlots." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
                    Continue For
                End Try

                For x2 = 1 To 200
                    objDiscData = objSlotDiscData(x2 - 1)
                    ' Starting at -1 means a slot whose DiscType read throws is treated as not
                    ' empty and is left out of the count.
                    Dim intDiscType As DiscType = -1
                    Try
                        intDiscType = objDiscData.DiscType
                    Catch objException As Exception
                        Common.WriteLog("AddIn.EmptySlots." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Unable to get Disc Type, '" & objException.Message & "'.", 255, "log.txt")
                    End Try
                    If intDiscType = DiscType.None Then
                        Common.WriteLog("AddIn.EmptySlots." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - DiscType of slot '" & x2 - 1 & "' was empty.", 255, "log.txt")
                        intEmpty += 1
                    End If
                Next
            Next
            Common.WriteLog("AddIn.EmptySlots." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There were '" & intEmpty & "' empty slots.", 255, "log.txt")
            Return intEmpty
        End Function

        ''' <summary>
        ''' Applies the same -1 test as the rescan's counting pass to drive 0 and slots 1 to 200. It
        ''' returns True at the first such disc without looking further. It returns False only after
        ''' every readable changer has been checked, and a changer whose data read throws is skipped
        ''' rather than treated as unknown.
        ''' </summary>
        Private Function MediaChangerFirewire_ContainsUnknownDiscs() As Boolean
            Dim x1, x2 As Integer

            Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")
            For x1 = 0 To objHost.MediaChangers.Length - 1
                Dim objChanger As MediaChanger = objHost.MediaChangers(x1)
                Dim objDriveDiscData() As DiscData = Nothing
                Dim objSlotDiscData() As DiscData
                Dim objDiscData As DiscData

                Try
                    objDriveDiscData = objChanger.DriveDiscData
                Catch objException As Exception
                    Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
                End Try
                ' As in the rescan's count, the Nothing check lets the slots still be examined
                ' when the drive read threw.
                If objDriveDiscData IsNot Nothing AndAlso objDriveDiscData(0).DiscType = -1 Then
                    Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - DriveDiscData is unknown, returning true", 255, "log.txt")
                    Return True
                End If

                Try
                    objSlotDiscData = objChanger.SlotDiscData
                Catch objException As Exception
                    Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
                    Continue For
                End Try

                For x2 = 1 To 200
                    objDiscData = objSlotDiscData(x2 - 1)
                    If objDiscData.DiscType = -1 Then
                        Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - SlotDiscData " & x2 & " is unknown, returning true", 255, "log.txt")
                        Return True
                    End If
                Next
            Next

            Common.WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & MyMovies_BackgroundServiceX.strUserName & "." & Thread.CurrentThread.Name & " - There were no unknown discs in the changer(s). Returning False.", 255, "log.txt")
            Return False
        End Function

#End Region

#End Region

    End Class

End Class
