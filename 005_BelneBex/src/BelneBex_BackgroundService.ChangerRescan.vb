' Scans the Media Center media changers for discs whose type is Unknown and forces them to be
' identified again. The full rescan makes two passes over every changer. A read-only pass counts
' the unknown discs in drive 0 and in slots 1 to 200 into intRescanTotalDiscs. A locked pass then
' rescans drive 0 and moves each unknown slot disc into drive 0 to rescan it, advancing
' intRescanScannedDiscs as it goes. bolRescanInProgress is raised for the whole of that work and
' cleared even when it fails, while two read-only helpers count empty slots and report whether any
' unknown disc exists.
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports MSR.LSTG.MyMovies
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Threading
Imports MSR.LSTG.Configuration

Partial Public Class BelneBex_BackgroundService
  Inherits MarshalByRefObject
  Implements IAddInModule
  Implements IAddInEntryPoint

  Partial Private Class ThreadDefault

#Region "Media Changer"
    ''' <summary>
    ''' Rescans all DVDs in CD/DVDChanger.
    ''' </summary>
    Private Function MediaChangerFirewire_RescanDiscss() As Boolean
      WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name, 255, "log.txt")
      ' Only lock, rescan, unload, load and unlock failures set this. Failures to read drive or
      ' slot data are logged but leave it False, so they do not change the return value.
      Dim bolError As Boolean = False

      ' Raised before the Try so that the Finally at the end always clears it, whether both passes
      ' finish or an exception escapes.
      bolRescanInProgress = True
      Try
        ' Both counters are fields, reset on each call. The first pass fills the total before the
        ' second pass starts advancing the scanned count, so the pair shows how far the rescan has
        ' come.
        intRescanTotalDiscs = 0
        intRescanScannedDiscs = 0

        WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Counting the amount of discs that needs to be re-scanned, in the " & objHost.MediaCenterEnvironment.MediaChangers.Count & " changer(s).", 255, "log.txt")
        For intChanger As Integer = 0 To objHost.MediaCenterEnvironment.MediaChangers.Count - 1
          Dim changer As MediaChanger = objHost.MediaCenterEnvironment.MediaChangers(intChanger)
          Dim colDriveDiscDatas As Collection(Of DiscData) = Nothing
          Try
            colDriveDiscDatas = changer.GetDriveDiscData
          Catch excError As Exception
            WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
          End Try
          ' Only entry 0 is tested, so only drive 0 is counted. When reading drive data threw, the
          ' drive is left out of the total, but the slots below are still counted.
          If colDriveDiscDatas IsNot Nothing AndAlso colDriveDiscDatas(0).DiscType = DiscType.Unknown Then
            intRescanTotalDiscs = intRescanTotalDiscs + 1
          End If

          Dim colSlotDiscDatas As Collection(Of DiscData)
          Try
            colSlotDiscDatas = changer.GetSlotDiscData
          Catch excError As Exception
            WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
            ' Without slot data, this changer's slots add nothing to the total and the loop moves
            ' on to the next changer.
            Continue For
          End Try
          ' Slots are numbered 1 to 200 and read at index intSlot - 1. The slot collection must
          ' therefore hold at least 200 entries; a shorter one makes the indexer throw out of this
          ' method.
          For intSlot As Integer = 1 To 200
            Dim SlotDiscData As DiscData = colSlotDiscDatas(intSlot - 1)
            If SlotDiscData.DiscType = DiscType.Unknown Then
              intRescanTotalDiscs = intRescanTotalDiscs + 1
            End If
          Next
        Next

        WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - The Media Changers holds " & intRescanTotalDiscs & " discs that requires a re-scan.", 255, "log.txt")
        For intChanger As Integer = 0 To objHost.MediaCenterEnvironment.MediaChangers.Count - 1
          Dim changer As MediaChanger = objHost.MediaCenterEnvironment.MediaChangers(intChanger)
          ' Lock changer
          Try
            ' A failed lock is recorded in bolError, but the changer is still processed, and the
            ' Finally below calls Unlock either way.
            changer.Lock()
          Catch excError As Exception
            bolError = True
            WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error locking the changer, exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
          End Try

          Try
            ' Get Driv DiscData
            Dim colDriveDiscDatas As Collection(Of DiscData) = Nothing
            Try
              colDriveDiscDatas = changer.GetDriveDiscData
            Catch excError As Exception
              WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
            End Try
            ' This is the same test as the counting pass. A disc already in drive 0 with an
            ' Unknown type is rescanned in place before the slot loop unloads it.
            If colDriveDiscDatas IsNot Nothing AndAlso colDriveDiscDatas(0).DiscType = DiscType.Unknown Then
              WriteLog("AddIn.UpdateChangerContents." & strUserName & "." & Thread.CurrentThread.Name & " - Rescanning disc in drive 0 of changer " & intChanger & ".", 255, "log.txt")
              Try
                changer.RescanDisc(0)
              Catch excError As Exception
                bolError = True
                WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error rescanning disc in drive 0 of changer " & intChanger & ", exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
              End Try
              ' Counted even when RescanDisc threw, so the scanned count tracks attempts rather
              ' than successes.
              intRescanScannedDiscs = intRescanScannedDiscs + 1
            End If

            Dim colSlotDiscDatas As Collection(Of DiscData)
            Try
              colSlotDiscDatas = changer.GetSlotDiscData
            Catch excError As Exception
              WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
              ' Continue For leaves the Try, so the Finally still unlocks this changer before the
              ' next one is taken.
              Continue For
            End Try
            Dim bolDriveLoaded As Boolean = False
            For intSlot As Integer = 1 To 200
              Dim SlotDiscData As DiscData = colSlotDiscDatas(intSlot - 1)
              If SlotDiscData.DiscType = DiscType.Unknown Then
                Dim intUnloadResult As Integer = -1

                ' colDriveDiscDatas is the drive state read before this slot loop. Loads made inside
                ' the loop do not refresh it, so bolDriveLoaded records them.
                If bolDriveLoaded OrElse colDriveDiscDatas Is Nothing OrElse colDriveDiscDatas(0).DiscType <> DiscType.Empty Then
                  ' Drive 0 is unloaded unless it is known to be Empty. If drive data could not be
                  ' read, the drive is treated as occupied.
                  WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Unloading disc in drive 0 of changer " & intChanger & ".", 255, "log.txt")
                  Try
                    intUnloadResult = changer.UnloadDisc(0)
                  Catch excError As Exception
                    bolError = True
                    WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error unloading disc in drive 0 of changer " & intChanger & ", exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
                  End Try
                Else
                  ' A drive read as Empty needs no unload, and 0 lets the load below proceed.
                  intUnloadResult = 0
                End If

                ' Any result other than -1 counts as a free drive. When the unload threw, the -1
                ' set above stays and the slot is skipped without being scanned or counted.
                ' Example: drive 0 Unknown with slots 3 and 7 Unknown gives a total of 3. Drive 0
                ' is rescanned in place, slot 3 is then loaded from index 2 after an unload, and
                ' slot 7 is loaded from index 6 after another unload because bolDriveLoaded is now
                ' True.
                If intUnloadResult <> -1 Then
                  ' Load the disc into the drive
                  WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Loading disc from slot " & intSlot & " into drive 0 of changer " & intChanger & ".", 255, "log.txt")
                  Try
                    ' LoadDisc takes the zero-based slot index and the target drive.
                    ' bolDriveLoaded is set only after the call returns, so a failed load does not
                    ' on its own force the next unload.
                    changer.LoadDisc(intSlot - 1, 0)
                    bolDriveLoaded = True
                  Catch excError As Exception
                    bolError = True
                    WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error loading disc from slot " & intSlot & " into drive 0 of changer " & intChanger & ", exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
                  End Try

                  ' Rescan the disc...
                  WriteLog("AddIn.UpdateChangerContents." & strUserName & "." & Thread.CurrentThread.Name & " - Rescanning disc in drive 0 of changer " & intChanger & ".", 255, "log.txt")
                  Try
                    ' Runs even when the load failed, rescanning whatever drive 0 then holds.
                    changer.RescanDisc(0)
                  Catch excError As Exception
                    bolError = True
                    WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error rescanning disc in drive 0 of changer " & intChanger & ", exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
                  End Try

                  ' Incremented whether or not the load and rescan succeeded, matching the drive 0
                  ' case above.
                  intRescanScannedDiscs = intRescanScannedDiscs + 1
                End If
              End If

            Next
          Finally
            ' Unlock changer
            Try
              ' Runs for every changer reached in the second pass, including after a failed Lock
              ' or an early Continue For.
              changer.Unlock()
            Catch excError As Exception
              bolError = True
              WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - There was an error unlocking the changer, exception occured: '" & excError.Message & excError.StackTrace & "'.", 255, "log.txt")
            End Try
          End Try
        Next

        WriteLog("AddIn.MediaChangerFirewire_RescanDiscss." & strUserName & "." & Thread.CurrentThread.Name & " - Full rescan is finished.", 255, "log.txt")
      Finally
        ' Cleared here so that an exception escaping either pass does not leave the flag raised.
        bolRescanInProgress = False
      End Try

      ' True when no lock, unload, load, rescan or unlock failed. It is also True when there are
      ' no changers, since neither pass does anything.
      Return Not bolError
    End Function

    ''' <summary>
    ''' Counts the slots reporting DiscType.Empty across every changer and returns the total through
    ''' the implicit function variable EmptySlots, which starts at 0. Changers whose slot data
    ''' cannot be read add nothing.
    ''' </summary>
    Private Function EmptySlots() As Integer
      WriteLog("AddIn.EmptySlots." & strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")

      For intChanger As Integer = 0 To objHost.MediaCenterEnvironment.MediaChangers.Count - 1
        Dim changer As MediaChanger = objHost.MediaCenterEnvironment.MediaChangers(intChanger)

        Dim colSlotDiscDatas As Collection(Of DiscData)
        Try
          colSlotDiscDatas = changer.GetSlotDiscData
        Catch excError As Exception
          WriteLog("AddIn.EmptySlots." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
          Continue For
        End Try

        For intSlot As Integer = 1 To 200
          Dim SlotDiscData As DiscData = colSlotDiscDatas(intSlot - 1)
          ' If reading DiscType throws, the slot keeps Unknown and is not counted as empty.
          Dim intDiscType As DiscType = DiscType.Unknown
          Try
            intDiscType = SlotDiscData.DiscType
          Catch excError As Exception
            WriteLog("AddIn.EmptySlots." & strUserName & "." & Thread.CurrentThread.Name & " - Unable to get Disc Type, '" & excError.Message & "'.", 255, "log.txt")
          End Try

          If intDiscType = DiscType.Empty Then
            ' The log shows the zero-based index, one less than the slot number used in the other
            ' loops.
            WriteLog("AddIn.EmptySlots." & strUserName & "." & Thread.CurrentThread.Name & " - DiscType of slot '" & intSlot - 1 & "' was empty.", 255, "log.txt")
            EmptySlots = EmptySlots + 1
          End If
        Next
      Next

      WriteLog("AddIn.EmptySlots." & strUserName & "." & Thread.CurrentThread.Name & " - There were '" & EmptySlots & "' empty slots.", 255, "log.txt")
    End Function

    ''' <summary>
    ''' Returns True at the first Unknown disc found in drive 0 or in slots 1 to 200 of any changer.
    ''' It uses the same tests as the counting pass of the rescan, so True means that the rescan
    ''' would find at least one disc to count.
    ''' </summary>
    Private Function MediaChangerFirewire_ContainsUnknownDiscs() As Boolean
      WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")
      For intChanger As Integer = 0 To objHost.MediaCenterEnvironment.MediaChangers.Count - 1
        Dim changer As MediaChanger = objHost.MediaCenterEnvironment.MediaChangers(intChanger)

        Dim colDriveDiscDatas As Collection(Of DiscData) = Nothing
        Try
          colDriveDiscDatas = changer.GetDriveDiscData
        Catch excError As Exception
          WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
        End Try
        ' When drive data could not be read, colDriveDiscDatas stays Nothing and the slots are
        ' checked instead. An Unknown drive returns at once without looking at the slots.
        If colDriveDiscDatas IsNot Nothing AndAlso colDriveDiscDatas(0).DiscType = DiscType.Unknown Then
          WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & " - DriveDiscData is unknown, returning true", 255, "log.txt")
          Return True
        Else
          Dim colSlotDiscDatas As Collection(Of DiscData)
          Try
            colSlotDiscDatas = changer.GetSlotDiscData
          Catch excError As Exception
            WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
            ' A changer whose slot data cannot be read is skipped, not treated as holding unknown
            ' discs.
            Continue For
          End Try
          ' The same 200-entry requirement applies as in the rescan loops.
          For intSlot As Integer = 1 To 200
            Dim SlotDiscData As DiscData = colSlotDiscDatas(intSlot - 1)
            If SlotDiscData.DiscType = DiscType.Unknown Then
              WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & " - SlotDiscData " & intSlot & " is unknown, returning true", 255, "log.txt")
              Return True
            End If
          Next
        End If
      Next
      WriteLog("AddIn.MediaChangerFirewire_ContainsUnknownDiscs." & strUserName & "." & Thread.CurrentThread.Name & " - There were no unknown discs in the changer(s). Returning False.", 255, "log.txt")

      ' Also reached when there are no changers at all.
      Return False
    End Function
#End Region

  End Class

End Class
