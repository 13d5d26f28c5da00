Imports System.ComponentModel
Imports System.IO
Imports System.Text

''' <summary>
''' Progress of one disc copy. The copier fills it in on the worker thread while CopyDVD_ProgressDetails
''' reads it from another thread, so every member takes the same lock. Sizes are in KB, times in
''' seconds, the rate in KB per second.
''' </summary>
Public MustInherit Class DiscCopyInfo

    Private ReadOnly objLock As New Object
    Private ReadOnly strSourceValue As String
    Private ReadOnly strDestinationValue As String
    Private ReadOnly objClock As New Diagnostics.Stopwatch
    Private lngTotalBytes As Long
    Private lngTransferredBytes As Long

    Protected Sub New(ByVal strSource As String, ByVal strDestination As String)
        strSourceValue = strSource
        strDestinationValue = strDestination
    End Sub

    Public ReadOnly Property Source() As String
        Get
            Return strSourceValue
        End Get
    End Property

    Public ReadOnly Property Destination() As String
        Get
            Return strDestinationValue
        End Get
    End Property

    Public ReadOnly Property TotalSize() As Integer
        Get
            SyncLock objLock
                Return CInt(lngTotalBytes \ 1024)
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Transferred() As Integer
        Get
            SyncLock objLock
                Return CInt(lngTransferredBytes \ 1024)
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property TimeElapsed() As Integer
        Get
            SyncLock objLock
                Return CInt(objClock.ElapsedMilliseconds \ 1000)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The bytes still to copy at the average rate so far; 0 before anything is copied.
    ''' </summary>
    Public ReadOnly Property TimeRemaining() As Integer
        Get
            SyncLock objLock
                If lngTransferredBytes = 0 Then Return 0
                Return CInt((lngTotalBytes - lngTransferredBytes) * objClock.ElapsedMilliseconds \ lngTransferredBytes \ 1000)
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property PercentComplete() As Integer
        Get
            SyncLock objLock
                If lngTotalBytes = 0 Then Return 0
                Return CInt(lngTransferredBytes * 100 \ lngTotalBytes)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The average rate since the copy started.
    ''' </summary>
    Public ReadOnly Property TransferRate() As Integer
        Get
            SyncLock objLock
                If objClock.ElapsedMilliseconds = 0 Then Return 0
                Return CInt(lngTransferredBytes * 1000 \ objClock.ElapsedMilliseconds \ 1024)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Sets the bytes to copy and starts the clock.
    ''' </summary>
    Friend Sub Start(ByVal lngBytes As Long)
        SyncLock objLock
            lngTotalBytes = lngBytes
            lngTransferredBytes = 0
            objClock.Restart()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Counts bytes copied; True when the whole percent changed.
    ''' </summary>
    Friend Function Add(ByVal intBytes As Integer) As Boolean
        SyncLock objLock
            Dim intPercent As Integer = PercentComplete
            lngTransferredBytes += intBytes
            Return PercentComplete <> intPercent
        End SyncLock
    End Function

    ''' <summary>
    ''' Stops the clock, so the times stay as they were at the end.
    ''' </summary>
    Friend Sub Finish()
        SyncLock objLock
            objClock.Stop()
        End SyncLock
    End Sub

End Class

''' <summary>
''' Progress of a copy of a disc into a folder.
''' </summary>
Public Class FolderInfo
    Inherits DiscCopyInfo

    Public Sub New(ByVal strSource As String, ByVal strDestination As String)
        MyBase.New(strSource, strDestination)
    End Sub

End Class

''' <summary>
''' Progress of a copy of a disc into an ISO image file.
''' </summary>
Public Class IsoInfo
    Inherits DiscCopyInfo

    Public Sub New(ByVal strSource As String, ByVal strDestination As String)
        MyBase.New(strSource, strDestination)
    End Sub

End Class

''' <summary>
''' What both copiers share. Their results: 1 = done, 0 = cancelled (e.Cancel is set), -1 = a
''' destination file can't be written, -2 = a source file can't be opened or read, -3 = the source
''' drive can't be read, -4 = not enough free space at the destination (checked first, and a write
''' that finds the disk full), -5 = a destination folder can't be created, -6 = the ISO file can't
''' be created, -7 = the ISO's volume descriptors and directories can't be written, -8 = file data
''' can't be written into the ISO or the ISO can't be closed.
''' </summary>
Friend Module DiscCopy

    ''' <summary>
    ''' Copies a source file into the stream in 1 MB chunks, counting them in the info and reporting
    ''' each new percent to the worker; stops when the worker is asked to cancel.
    ''' </summary>
    Friend Function CopyData(ByVal fileSource As FileInfo, ByVal objOutput As Stream, ByVal intWriteError As Integer, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal objInfo As DiscCopyInfo) As Integer
        Dim objInput As FileStream
        Dim bytBuffer(1048575) As Byte
        Dim intRead As Integer

        Try
            objInput = New FileStream(fileSource.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Catch ex As Exception
            Common.WriteLog("DiscCopy.CopyData - Cannot open '" & fileSource.FullName & "': " & ex.Message, 255, "log.txt")
            Return -2
        End Try
        Try
            Do
                If worker.CancellationPending Then
                    e.Cancel = True
                    Return 0
                End If
                Try
                    intRead = objInput.Read(bytBuffer, 0, bytBuffer.Length)
                Catch ex As Exception
                    Common.WriteLog("DiscCopy.CopyData - Cannot read '" & fileSource.FullName & "': " & ex.Message, 255, "log.txt")
                    Return -2
                End Try
                If intRead = 0 Then Return 1
                Try
                    objOutput.Write(bytBuffer, 0, intRead)
                Catch ex As Exception
                    Common.WriteLog("DiscCopy.CopyData - Cannot write '" & fileSource.Name & "': " & ex.Message, 255, "log.txt")
                    Return WriteError(ex, intWriteError)
                End Try
                If objInfo.Add(intRead) AndAlso worker.WorkerReportsProgress Then worker.ReportProgress(objInfo.PercentComplete)
            Loop
        Finally
            objInput.Close()
        End Try
    End Function

    ''' <summary>
    ''' The result for a failed write: -4 when the disk is full (Windows errors 39 and 112, which
    ''' Mono uses too), else the given code.
    ''' </summary>
    Friend Function WriteError(ByVal ex As Exception, ByVal intCode As Integer) As Integer
        If (ex.HResult And &HFFFF) = 39 OrElse (ex.HResult And &HFFFF) = 112 Then Return -4
        Return intCode
    End Function

    ''' <summary>
    ''' The free bytes on the destination's drive; Long.MaxValue when that can't be told (a network
    ''' share).
    ''' </summary>
    Friend Function FreeSpace(ByVal strDestination As String) As Long
        Try
            Return New DriveInfo(Path.GetFullPath(strDestination)).AvailableFreeSpace
        Catch ex As Exception
            Return Long.MaxValue
        End Try
    End Function

End Module

''' <summary>
''' Copies a disc, everything under the drive's root (VIDEO_TS, BDMV and CERTIFICATE, HVDVD_TS and
''' ADV_OBJ...), into a folder, keeping the tree.
''' </summary>
Public Class Folder

    ''' <summary>
    ''' Copies the drive's files into the destination folder. Returns a DiscCopy result code.
    ''' </summary>
    Public Function CopyFolderFromDisc(ByVal strSource As String, ByVal strDestination As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal objInfo As FolderInfo) As Integer
        Dim dirSource As DirectoryInfo
        Dim lngTotal As Long
        Dim intResult As Integer

        Try
            dirSource = New DirectoryInfo(strSource)
            For Each fileItem As FileInfo In dirSource.GetFiles("*", SearchOption.AllDirectories)
                lngTotal += fileItem.Length
            Next
        Catch ex As Exception
            Common.WriteLog("Folder.CopyFolderFromDisc - Cannot read '" & strSource & "': " & ex.Message, 255, "log.txt")
            Return -3
        End Try
        If lngTotal > FreeSpace(strDestination) Then Return -4

        objInfo.Start(lngTotal)
        intResult = CopyDirectory(dirSource, strDestination, worker, e, objInfo)
        objInfo.Finish()
        Return intResult
    End Function

    Private Function CopyDirectory(ByVal dirSource As DirectoryInfo, ByVal strTarget As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal objInfo As FolderInfo) As Integer
        Dim objOutput As FileStream
        Dim intResult As Integer

        Try
            Directory.CreateDirectory(strTarget)
        Catch ex As Exception
            Common.WriteLog("Folder.CopyDirectory - Cannot create '" & strTarget & "': " & ex.Message, 255, "log.txt")
            Return -5
        End Try
        For Each fileItem As FileInfo In dirSource.GetFiles()
            Try
                objOutput = New FileStream(Path.Combine(strTarget, fileItem.Name), FileMode.Create, FileAccess.Write)
            Catch ex As Exception
                Common.WriteLog("Folder.CopyDirectory - Cannot create '" & fileItem.Name & "' in '" & strTarget & "': " & ex.Message, 255, "log.txt")
                Return -1
            End Try
            intResult = CopyData(fileItem, objOutput, -1, worker, e, objInfo)
            Try
                objOutput.Close()
            Catch ex As Exception
                If intResult = 1 Then intResult = WriteError(ex, -1)
            End Try
            If intResult <> 1 Then Return intResult
        Next
        For Each dirItem As DirectoryInfo In dirSource.GetDirectories()
            intResult = CopyDirectory(dirItem, Path.Combine(strTarget, dirItem.Name), worker, e, objInfo)
            If intResult <> 1 Then Return intResult
        Next
        Return 1
    End Function

End Class

''' <summary>
''' Copies a disc, everything under the drive's root, into one ISO 9660 image file: the system area,
''' a Primary Volume Descriptor named after the volume label, the terminator, the little- and
''' big-endian path tables, the directories, then the files' data. Names are upper-case level 2
''' names; a file of 4 GB or more is stored in several extents (level 3).
''' </summary>
Public Class Iso9660

    Private Const SectorSize As Integer = 2048
    ''' <summary>
    ''' The largest extent: 4 GB less one sector, a whole number of sectors.
    ''' </summary>
    Private Const MaxExtent As Long = &HFFFFF800L

    ''' <summary>
    ''' A directory or file of the image.
    ''' </summary>
    Private Class IsoEntry
        Public strName As String
        Public objFile As FileInfo
        Public dtmDate As Date
        Public objParent As IsoEntry
        Public lstChildren As New List(Of IsoEntry)
        Public intNumber As Integer
        Public lngSector As Long
        ''' <summary>
        ''' The file's length, or the directory's size in whole sectors.
        ''' </summary>
        Public lngSize As Long
    End Class

    ''' <summary>
    ''' Writes the image of the drive's files to the destination file. Returns a DiscCopy result
    ''' code.
    ''' </summary>
    Public Function CopyFolderFromDisc(ByVal strSource As String, ByVal strDestination As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal objInfo As IsoInfo) As Integer
        Dim objRoot As New IsoEntry
        Dim lstDirectories As New List(Of IsoEntry)
        Dim lstFiles As New List(Of IsoEntry)
        Dim intIndex As Integer
        Dim intPathTableSize As Integer
        Dim intPathTableSectors As Integer
        Dim lngSector As Long
        Dim lngTotal As Long
        Dim bytHeader() As Byte
        Dim objOutput As FileStream
        Dim intResult As Integer

        Try
            objRoot.strName = Chr(0)
            objRoot.objParent = objRoot
            AddEntries(objRoot, New DirectoryInfo(strSource))
        Catch ex As Exception
            Common.WriteLog("Iso9660.CopyFolderFromDisc - Cannot read '" & strSource & "': " & ex.Message, 255, "log.txt")
            Return -3
        End Try

        ' Directories in path table order: by level, then parent, then name.
        lstDirectories.Add(objRoot)
        Do While intIndex < lstDirectories.Count
            lstDirectories(intIndex).intNumber = intIndex + 1
            intPathTableSize += 8 + EvenLength(lstDirectories(intIndex).strName.Length)
            For Each objChild As IsoEntry In lstDirectories(intIndex).lstChildren
                If objChild.objFile Is Nothing Then lstDirectories.Add(objChild) Else lstFiles.Add(objChild)
            Next
            intIndex += 1
        Loop

        ' Sectors: 0-15 system area, 16 Primary Volume Descriptor, 17 terminator, then both path
        ' tables, the directories and the files.
        intPathTableSectors = CInt(Math.Ceiling(intPathTableSize / SectorSize))
        lngSector = 18 + 2 * intPathTableSectors
        For Each objDirectory As IsoEntry In lstDirectories
            objDirectory.lngSector = lngSector
            objDirectory.lngSize = WriteDirectory(objDirectory, Nothing)
            lngSector += objDirectory.lngSize \ SectorSize
        Next
        ReDim bytHeader(CInt(lngSector * SectorSize) - 1)
        For Each objFile As IsoEntry In lstFiles
            objFile.lngSector = lngSector
            lngSector += (objFile.lngSize + SectorSize - 1) \ SectorSize
            lngTotal += objFile.lngSize
        Next
        If lngSector * SectorSize > FreeSpace(strDestination) Then Return -4

        For Each objDirectory As IsoEntry In lstDirectories
            WriteDirectory(objDirectory, bytHeader)
            PutPathTableRecord(bytHeader, 18 * SectorSize, objDirectory, False)
            PutPathTableRecord(bytHeader, (18 + intPathTableSectors) * SectorSize, objDirectory, True)
        Next
        WriteVolumeDescriptors(bytHeader, Common.GetVolumeName(strSource), lngSector, intPathTableSize, intPathTableSectors, objRoot)

        objInfo.Start(lngTotal)

        Try
            objOutput = New FileStream(strDestination, FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            Common.WriteLog("Iso9660.CopyFolderFromDisc - Cannot create '" & strDestination & "': " & ex.Message, 255, "log.txt")
            Return -6
        End Try
        Try
            Try
                objOutput.Write(bytHeader, 0, bytHeader.Length)
            Catch ex As Exception
                Common.WriteLog("Iso9660.CopyFolderFromDisc - Cannot write '" & strDestination & "': " & ex.Message, 255, "log.txt")
                Return WriteError(ex, -7)
            End Try
            For Each objFile As IsoEntry In lstFiles
                ' Seeking past the end leaves the zeros that pad the previous file's last sector.
                objOutput.Position = objFile.lngSector * SectorSize
                intResult = CopyData(objFile.objFile, objOutput, -8, worker, e, objInfo)
                If intResult <> 1 Then Return intResult
            Next
            Try
                objOutput.SetLength(lngSector * SectorSize)
                objOutput.Close()
            Catch ex As Exception
                Common.WriteLog("Iso9660.CopyFolderFromDisc - Cannot finish '" & strDestination & "': " & ex.Message, 255, "log.txt")
                Return WriteError(ex, -8)
            End Try
        Finally
            objInfo.Finish()
            Try
                objOutput.Close()
            Catch ex As Exception
            End Try
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Adds the folder's files and folders to the entry, sorted by their image names, and their
    ''' contents below them.
    ''' </summary>
    Private Sub AddEntries(ByVal objDirectory As IsoEntry, ByVal dirSource As DirectoryInfo)
        objDirectory.dtmDate = dirSource.LastWriteTimeUtc
        For Each dirItem As DirectoryInfo In dirSource.GetDirectories()
            Dim objChild As New IsoEntry With {.strName = IsoName(dirItem.Name, 31), .objParent = objDirectory}
            AddEntries(objChild, dirItem)
            objDirectory.lstChildren.Add(objChild)
        Next
        For Each fileItem As FileInfo In dirSource.GetFiles()
            Dim intDot As Integer = fileItem.Name.LastIndexOf("."c)
            Dim strExtension As String = If(intDot < 0, "", IsoName(fileItem.Name.Substring(intDot + 1), 29))
            Dim strName As String = IsoName(If(intDot < 0, fileItem.Name, fileItem.Name.Substring(0, intDot)), 30 - strExtension.Length)
            objDirectory.lstChildren.Add(New IsoEntry With {.strName = strName & "." & strExtension & ";1", .objFile = fileItem, .dtmDate = fileItem.LastWriteTimeUtc, .lngSize = fileItem.Length, .objParent = objDirectory})
        Next
        objDirectory.lstChildren.Sort(Function(x, y) String.CompareOrdinal(x.strName, y.strName))
    End Sub

    ''' <summary>
    ''' The name in upper case with only A-Z, 0-9 and "_", cut to the length.
    ''' </summary>
    Private Function IsoName(ByVal strName As String, ByVal intLength As Integer) As String
        Dim sbdName As New StringBuilder
        For Each chrItem As Char In strName.ToUpperInvariant()
            If (chrItem >= "A"c AndAlso chrItem <= "Z"c) OrElse (chrItem >= "0"c AndAlso chrItem <= "9"c) Then sbdName.Append(chrItem) Else sbdName.Append("_"c)
        Next
        If sbdName.Length > intLength Then sbdName.Length = intLength
        Return sbdName.ToString
    End Function

    ''' <summary>
    ''' A length rounded up to an even number.
    ''' </summary>
    Private Function EvenLength(ByVal intLength As Integer) As Integer
        Return intLength + (intLength And 1)
    End Function

    ''' <summary>
    ''' Lays out the directory's records ("." and ".." first, one per extent of each file, none
    ''' crossing a sector) and writes them into the image's header when it is given. Returns the
    ''' directory's size in whole sectors.
    ''' </summary>
    Private Function WriteDirectory(ByVal objDirectory As IsoEntry, ByVal bytHeader() As Byte) As Long
        Dim lngPosition As Long
        Dim lstRecords As New List(Of Object())
        Dim lngLeft As Long
        Dim lngExtentSector As Long

        lstRecords.Add(New Object() {Chr(0), objDirectory, objDirectory.lngSector, objDirectory.lngSize, CByte(2)})
        lstRecords.Add(New Object() {Chr(1), objDirectory.objParent, objDirectory.objParent.lngSector, objDirectory.objParent.lngSize, CByte(2)})
        For Each objChild As IsoEntry In objDirectory.lstChildren
            If objChild.objFile Is Nothing Then
                lstRecords.Add(New Object() {objChild.strName, objChild, objChild.lngSector, objChild.lngSize, CByte(2)})
            Else
                lngLeft = objChild.lngSize
                lngExtentSector = objChild.lngSector
                Do
                    lstRecords.Add(New Object() {objChild.strName, objChild, lngExtentSector, Math.Min(lngLeft, MaxExtent), CByte(If(lngLeft > MaxExtent, &H80, 0))})
                    lngLeft -= MaxExtent
                    lngExtentSector += MaxExtent \ SectorSize
                Loop While lngLeft > 0
            End If
        Next

        For Each objRecord As Object() In lstRecords
            Dim strName As String = CStr(objRecord(0))
            Dim intLength As Integer = 33 + EvenLength(strName.Length + 1) - 1
            If lngPosition \ SectorSize <> (lngPosition + intLength - 1) \ SectorSize Then lngPosition = (lngPosition \ SectorSize + 1) * SectorSize
            If bytHeader IsNot Nothing Then PutDirectoryRecord(bytHeader, CInt(objDirectory.lngSector * SectorSize + lngPosition), strName, CType(objRecord(1), IsoEntry).dtmDate, CLng(objRecord(2)), CLng(objRecord(3)), CByte(objRecord(4)))
            lngPosition += intLength
        Next
        Return ((lngPosition + SectorSize - 1) \ SectorSize) * SectorSize
    End Function

    ''' <summary>
    ''' Puts one directory record at the offset.
    ''' </summary>
    Private Sub PutDirectoryRecord(ByVal bytHeader() As Byte, ByVal intOffset As Integer, ByVal strName As String, ByVal dtmDate As Date, ByVal lngSector As Long, ByVal lngSize As Long, ByVal bytFlags As Byte)
        bytHeader(intOffset) = CByte(33 + EvenLength(strName.Length + 1) - 1)
        PutBoth(bytHeader, intOffset + 2, lngSector, 4)
        PutBoth(bytHeader, intOffset + 10, lngSize, 4)
        bytHeader(intOffset + 18) = CByte(dtmDate.Year - 1900)
        bytHeader(intOffset + 19) = CByte(dtmDate.Month)
        bytHeader(intOffset + 20) = CByte(dtmDate.Day)
        bytHeader(intOffset + 21) = CByte(dtmDate.Hour)
        bytHeader(intOffset + 22) = CByte(dtmDate.Minute)
        bytHeader(intOffset + 23) = CByte(dtmDate.Second)
        bytHeader(intOffset + 25) = bytFlags
        PutBoth(bytHeader, intOffset + 28, 1, 2)
        bytHeader(intOffset + 32) = CByte(strName.Length)
        Encoding.ASCII.GetBytes(strName, 0, strName.Length, bytHeader, intOffset + 33)
    End Sub

    ''' <summary>
    ''' Puts the directory's record at the end of the path table that starts at the offset.
    ''' </summary>
    Private Sub PutPathTableRecord(ByVal bytHeader() As Byte, ByVal intOffset As Integer, ByVal objDirectory As IsoEntry, ByVal bolBigEndian As Boolean)
        Do While bytHeader(intOffset) <> 0
            intOffset += 8 + EvenLength(bytHeader(intOffset))
        Loop
        bytHeader(intOffset) = CByte(objDirectory.strName.Length)
        PutNumber(bytHeader, intOffset + 2, objDirectory.lngSector, 4, bolBigEndian)
        PutNumber(bytHeader, intOffset + 6, objDirectory.objParent.intNumber, 2, bolBigEndian)
        Encoding.ASCII.GetBytes(objDirectory.strName, 0, objDirectory.strName.Length, bytHeader, intOffset + 8)
    End Sub

    ''' <summary>
    ''' Puts the Primary Volume Descriptor (sector 16) and the terminator (sector 17).
    ''' </summary>
    Private Sub WriteVolumeDescriptors(ByVal bytHeader() As Byte, ByVal strLabel As String, ByVal lngSectors As Long, ByVal intPathTableSize As Integer, ByVal intPathTableSectors As Integer, ByVal objRoot As IsoEntry)
        Dim intOffset As Integer = 16 * SectorSize
        Dim strNow As String = DateTime.UtcNow.ToString("yyyyMMddHHmmss") & "00"

        bytHeader(intOffset) = 1
        Encoding.ASCII.GetBytes("CD001" & Chr(1), 0, 6, bytHeader, intOffset + 1)
        PutText(bytHeader, intOffset + 8, "", 32)
        PutText(bytHeader, intOffset + 40, IsoName(strLabel, 32), 32)
        PutBoth(bytHeader, intOffset + 80, lngSectors, 4)
        PutBoth(bytHeader, intOffset + 120, 1, 2)
        PutBoth(bytHeader, intOffset + 124, 1, 2)
        PutBoth(bytHeader, intOffset + 128, SectorSize, 2)
        PutBoth(bytHeader, intOffset + 132, intPathTableSize, 4)
        PutNumber(bytHeader, intOffset + 140, 18, 4, False)
        PutNumber(bytHeader, intOffset + 148, 18 + intPathTableSectors, 4, True)
        PutDirectoryRecord(bytHeader, intOffset + 156, Chr(0), objRoot.dtmDate, objRoot.lngSector, objRoot.lngSize, 2)
        PutText(bytHeader, intOffset + 190, "", 623)
        PutText(bytHeader, intOffset + 813, strNow, 16)
        PutText(bytHeader, intOffset + 830, strNow, 16)
        PutText(bytHeader, intOffset + 847, "0000000000000000", 16)
        PutText(bytHeader, intOffset + 864, "0000000000000000", 16)
        bytHeader(intOffset + 881) = 1

        intOffset = 17 * SectorSize
        bytHeader(intOffset) = 255
        Encoding.ASCII.GetBytes("CD001" & Chr(1), 0, 6, bytHeader, intOffset + 1)
    End Sub

    ''' <summary>
    ''' Puts the text padded with spaces to the length.
    ''' </summary>
    Private Sub PutText(ByVal bytHeader() As Byte, ByVal intOffset As Integer, ByVal strText As String, ByVal intLength As Integer)
        Encoding.ASCII.GetBytes(strText.PadRight(intLength), 0, intLength, bytHeader, intOffset)
    End Sub

    ''' <summary>
    ''' Puts the number little-endian then big-endian ("both-byte order").
    ''' </summary>
    Private Sub PutBoth(ByVal bytHeader() As Byte, ByVal intOffset As Integer, ByVal lngValue As Long, ByVal intBytes As Integer)
        PutNumber(bytHeader, intOffset, lngValue, intBytes, False)
        PutNumber(bytHeader, intOffset + intBytes, lngValue, intBytes, True)
    End Sub

    Private Sub PutNumber(ByVal bytHeader() As Byte, ByVal intOffset As Integer, ByVal lngValue As Long, ByVal intBytes As Integer, ByVal bolBigEndian As Boolean)
        For intIndex As Integer = 0 To intBytes - 1
            bytHeader(intOffset + If(bolBigEndian, intBytes - 1 - intIndex, intIndex)) = CByte((lngValue >> (8 * intIndex)) And &HFF)
        Next
    End Sub

End Class
