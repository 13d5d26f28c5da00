Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace MyMoviesCommon

    ''' <summary>
    ''' The disc drives: which drives there are, what disc a drive holds, the disc's id and label, and
    ''' ejecting it. A drive is the root of a disc ending with a separator, such as "D:\": an optical
    ''' drive, or a folder that holds a disc's files (VIDEO_TS, BDMV or HVDVD_TS) listed in the machine
    ''' setting DiscDrives.
    ''' </summary>
    Partial Public Module Common

        ''' <summary>
        ''' The disc drives' roots joined with "|": the optical drives, then the folders of the machine
        ''' setting DiscDrives (a "|"-joined list of folders that act as drives).
        ''' </summary>
        Public Function DVDDrives() As String
            WriteLog("Common.DVDDrives - '" & String.Join("|", DiscDrives()) & "'.", 255, "log.txt")
            Return String.Join("|", DiscDrives())
        End Function

        ''' <summary>The disc drives' roots, as DVDDrives joins them.</summary>
        Public Function DiscDrives() As List(Of String)
            Dim lstDrives As New List(Of String)
            For Each objDrive As DriveInfo In DriveInfo.GetDrives()
                If objDrive.DriveType = DriveType.CDRom Then lstDrives.Add(DriveRoot(objDrive.RootDirectory.FullName))
            Next
            For Each strFolder As String In CStr(GetMachineConfiguration("DiscDrives", "", "")).Split("|"c)
                If strFolder <> "" Then lstDrives.Add(DriveRoot(strFolder))
            Next
            Return lstDrives
        End Function

        ''' <summary>
        ''' The disc drives' configurations: the settings DriveLetter0, OperationMode0, DriveLetter1, ... of
        ''' the section named by the key's last part (machine settings for "LocalMachine", else user
        ''' settings); an unknown mode is Unknown.
        ''' </summary>
        Public Function GetDiscDriveConfigurationCollection(ByVal strKey As String, ByVal strHive As String) As List(Of DiscDriveConfiguration)
            Dim strSection As String = strKey.Substring(strKey.LastIndexOf("\"c) + 1)
            Dim lstConfiguration As New List(Of DiscDriveConfiguration)
            Dim intDrive As Integer = 0
            Do
                Dim objDriveLetter As Object = If(strHive = "LocalMachine", GetMachineConfiguration("DriveLetter" & intDrive, strSection), GetUserConfiguration("DriveLetter" & intDrive, strSection))
                If objDriveLetter Is Nothing Then Return lstConfiguration
                Dim strMode As String = CStr(If(strHive = "LocalMachine", GetMachineConfiguration("OperationMode" & intDrive, strSection, ""), GetUserConfiguration("OperationMode" & intDrive, strSection, "")))
                Dim enuMode As DiscDriveOperationMode = DiscDriveOperationMode.Unknown
                [Enum].TryParse(strMode, enuMode)
                lstConfiguration.Add(New DiscDriveConfiguration With {.DriveLetter = CStr(objDriveLetter), .OperationMode = enuMode})
                intDrive += 1
            Loop
        End Function

        ''' <summary>
        ''' True when the drive is a mounted disc image (a virtual drive) rather than a physical drive:
        ''' on Linux, a file system mounted there from a loop device.
        ''' </summary>
        Public Function IsDriveMounted(ByVal strDrive As String) As Boolean
            Dim strMountPoint As String = strDrive.TrimEnd("\"c, "/"c)
            If Not File.Exists("/proc/mounts") Then Return False
            For Each strLine As String In File.ReadAllLines("/proc/mounts")
                Dim aryFields() As String = strLine.Split(" "c)
                If aryFields.Length > 1 AndAlso aryFields(1).Replace("\040", " ") = strMountPoint AndAlso aryFields(0).StartsWith("/dev/loop") Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' 0 when the drive holds a DVD (VIDEO_TS with VIDEO_TS.IFO); 1 = no drive or no disc in it,
        ''' 2 = no VIDEO_TS folder, 3 = no VIDEO_TS.IFO.
        ''' </summary>
        Public Function IsValidDVD(ByVal strDrive As String) As Integer
            Return CheckDisc(strDrive, "VIDEO_TS", "VIDEO_TS.IFO")
        End Function

        ''' <summary>
        ''' 0 when the drive holds an HD DVD (HVDVD_TS); 1 = no drive or no disc in it, 2 = no HVDVD_TS
        ''' folder.
        ''' </summary>
        Public Function IsValidHDDVD(ByVal strDrive As String) As Integer
            Return CheckDisc(strDrive, "HVDVD_TS", Nothing)
        End Function

        ''' <summary>
        ''' 0 when the drive holds a Blu-ray disc (BDMV with index.bdmv); 1 = no drive or no disc in it,
        ''' 2 = no BDMV folder, 3 = no index.bdmv.
        ''' </summary>
        Public Function IsValidBluRay(ByVal strDrive As String) As Integer
            Return CheckDisc(strDrive, "BDMV", "index.bdmv")
        End Function

        ''' <summary>
        ''' The disc's id: the SHA-1 of the disc folder's file names and sizes and of its index file
        ''' (VIDEO_TS.IFO, index.bdmv), its first 8 bytes as upper-case hex digits in four groups
        ''' ("4E2A-81C3-77F0-1D2B"). The type ("DVD", "HD DVD" or "Blu-ray") is found and filled in when
        ''' empty. Nothing when the drive holds no disc of that type.
        ''' </summary>
        Public Function GetDiscId(ByVal strDrive As String, ByRef strDiscType As String) As String
            If String.IsNullOrEmpty(strDiscType) Then
                If IsValidHDDVD(strDrive) = 0 Then
                    strDiscType = "HD DVD"
                ElseIf IsValidBluRay(strDrive) = 0 Then
                    strDiscType = "Blu-ray"
                ElseIf IsValidDVD(strDrive) = 0 Then
                    strDiscType = "DVD"
                Else
                    WriteLog("Common.GetDiscId - No disc in drive '" & strDrive & "'.", 255, "log.txt")
                    Return Nothing
                End If
            End If
            Dim strFolder As String = "VIDEO_TS"
            Dim strIndexFile As String = "VIDEO_TS.IFO"
            If strDiscType = "HD DVD" Then
                strFolder = "HVDVD_TS"
                strIndexFile = Nothing
            ElseIf strDiscType = "Blu-ray" Then
                strFolder = "BDMV"
                strIndexFile = "index.bdmv"
            End If
            If CheckDisc(strDrive, strFolder, strIndexFile) <> 0 Then
                WriteLog("Common.GetDiscId - No " & strDiscType & " in drive '" & strDrive & "'.", 255, "log.txt")
                Return Nothing
            End If

            Dim sbdFiles As New StringBuilder
            AddFileList(sbdFiles, New DirectoryInfo(strDrive & strFolder), "")
            Dim lstData As New List(Of Byte)(Encoding.UTF8.GetBytes(sbdFiles.ToString))
            If strIndexFile IsNot Nothing Then lstData.AddRange(File.ReadAllBytes(strDrive & strFolder & "\" & strIndexFile))
            Dim strHash As String = HashText(lstData.ToArray).Substring(0, 16)
            Dim strDiscId As String = strHash.Substring(0, 4) & "-" & strHash.Substring(4, 4) & "-" & strHash.Substring(8, 4) & "-" & strHash.Substring(12, 4)
            WriteLog("Common.GetDiscId - " & strDiscType & " in drive '" & strDrive & "' has disc id '" & strDiscId & "'.", 255, "log.txt")
            Return strDiscId
        End Function

        ''' <summary>
        ''' The disc's volume label: for a folder that acts as a drive, and for an optical drive on
        ''' Linux (mounted at a folder named after the label), the folder's name.
        ''' </summary>
        Public Function GetVolumeName(ByVal strDrive As String) As String
            Dim strPath As String = strDrive.TrimEnd("\"c, "/"c)
            Return strPath.Substring(strPath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        End Function

        ''' <summary>
        ''' Ejects the disc of an optical drive with the system's eject command. A folder that acts as a
        ''' drive has nothing to eject.
        ''' </summary>
        Public Sub EjectDrive(ByVal strDrive As String)
            For Each objDrive As DriveInfo In DriveInfo.GetDrives()
                If objDrive.DriveType = DriveType.CDRom AndAlso DriveRoot(objDrive.RootDirectory.FullName) = DriveRoot(strDrive) Then
                    WriteLog("Common.EjectDrive - Ejecting drive '" & strDrive & "'.", 255, "log.txt")
                    Process.Start("eject", """" & objDrive.RootDirectory.FullName & """").WaitForExit()
                    Return
                End If
            Next
            WriteLog("Common.EjectDrive - Drive '" & strDrive & "' is not an optical drive, nothing to eject.", 255, "log.txt")
        End Sub

        ''' <summary>
        ''' A drive's root ending with a separator.
        ''' </summary>
        Private Function DriveRoot(ByVal strPath As String) As String
            If strPath.EndsWith("\") OrElse strPath.EndsWith("/") Then Return strPath
            Return strPath & Path.DirectorySeparatorChar
        End Function

        ''' <summary>
        ''' 0 when the drive holds the disc folder and, if named, the index file in it; else 1 (no
        ''' drive), 2 (no folder) or 3 (no index file).
        ''' </summary>
        Private Function CheckDisc(ByVal strDrive As String, ByVal strFolder As String, ByVal strIndexFile As String) As Integer
            If Not Directory.Exists(strDrive) Then Return 1
            If Not Directory.Exists(strDrive & strFolder) Then Return 2
            If strIndexFile IsNot Nothing AndAlso Not File.Exists(strDrive & strFolder & "\" & strIndexFile) Then Return 3
            Return 0
        End Function

        ''' <summary>
        ''' Adds a line "NAME|size" for each file under a folder, names relative to the disc folder in
        ''' upper case, in name order.
        ''' </summary>
        Private Sub AddFileList(ByVal sbdFiles As StringBuilder, ByVal dirFolder As DirectoryInfo, ByVal strPrefix As String)
            For Each fileItem As FileInfo In dirFolder.GetFiles().OrderBy(Function(x) x.Name.ToUpperInvariant, StringComparer.Ordinal)
                sbdFiles.Append(strPrefix & fileItem.Name.ToUpperInvariant & "|" & fileItem.Length & vbLf)
            Next
            For Each dirItem As DirectoryInfo In dirFolder.GetDirectories().OrderBy(Function(x) x.Name.ToUpperInvariant, StringComparer.Ordinal)
                AddFileList(sbdFiles, dirItem, strPrefix & dirItem.Name.ToUpperInvariant & "/")
            Next
        End Sub

        ''' <summary>
        ''' The SHA-1 of the data as 40 upper-case hex digits.
        ''' </summary>
        Friend Function HashText(ByVal bytData() As Byte) As String
            Using objSha As SHA1 = SHA1.Create()
                Return BitConverter.ToString(objSha.ComputeHash(bytData)).Replace("-", "")
            End Using
        End Function

    End Module

    ''' <summary>What the program does with a disc inserted in a drive.</summary>
    Public Enum DiscDriveOperationMode
        Unknown
        Manual
        BelneBexPlayback
        Prompt
        Automatic
    End Enum

    ''' <summary>A disc drive's root (such as "D:\") and its mode.</summary>
    Public Class DiscDriveConfiguration
        Public Property DriveLetter As String
        Public Property OperationMode As DiscDriveOperationMode
    End Class

    ''' <summary>
    ''' A DVD's online id, the id the web service looks DVDs up by.
    ''' </summary>
    Public Class DVD

        ''' <summary>
        ''' The SHA-1 of the disc's VIDEO_TS.IFO as 40 upper-case hex digits; the path is the disc's
        ''' VIDEO_TS folder. Throws when the file cannot be read.
        ''' </summary>
        Public Shared Function OnlineId(ByVal strVideoTsPath As String) As String
            Return HashText(File.ReadAllBytes(strVideoTsPath & "\VIDEO_TS.IFO"))
        End Function

    End Class

    ''' <summary>
    ''' A Blu-ray disc's online id, the id the web service looks Blu-ray discs up by.
    ''' </summary>
    Public Class BluRay

        ''' <summary>
        ''' The SHA-1 as 40 upper-case hex digits of the disc's AACS\Unit_Key_RO.inf, or of its
        ''' BDMV\index.bdmv when the disc has no AACS folder; the path is the drive's root. Throws when
        ''' the file cannot be read.
        ''' </summary>
        Public Shared Function OnlineId(ByVal strDriveRoot As String) As String
            If File.Exists(strDriveRoot & "AACS\Unit_Key_RO.inf") Then Return HashText(File.ReadAllBytes(strDriveRoot & "AACS\Unit_Key_RO.inf"))
            Return HashText(File.ReadAllBytes(strDriveRoot & "BDMV\index.bdmv"))
        End Function

    End Class

End Namespace
