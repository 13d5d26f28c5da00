Imports System.Data.Common
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

Namespace MyMoviesCommon

    ''' <summary>
    ''' The program's common functions: logging, the settings store, the shared variables, texts
    ''' and the database's connection.
    ''' </summary>
    Public Module Common

        Private ReadOnly objLogLock As New Object

        ''' <summary>
        ''' Appends a dated line to the named log file in the program's log folder when the level is
        ''' within the configured log level (machine setting LogLevel; 0 is the most important, 255
        ''' the most detailed), or always when it is forced.
        ''' </summary>
        Public Sub WriteLog(ByVal strLog As String, Optional ByVal intLevel As Integer = 0, Optional ByVal strFile As String = "log.txt", Optional ByVal bolForced As Boolean = False)
            If Not bolForced And intLevel > CInt(GetMachineConfiguration("LogLevel", "", 255)) Then Return
            SyncLock objLogLock
                Using swLog As New StreamWriter(New FileStream(GetDataPath() & "Logs\" & strFile, FileMode.Append, FileAccess.Write, FileShare.ReadWrite))
                    swLog.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " - " & strLog)
                End Using
            End SyncLock
        End Sub

        ''' <summary>
        ''' A machine setting from the settings store, or the default when it is not set.
        ''' </summary>
        Public Function GetMachineConfiguration(ByVal strName As String, Optional ByVal strSection As String = "", Optional ByVal objDefault As Object = Nothing) As Object
            Return ReadSetting("Machine", strSection, strName, objDefault)
        End Function

        ''' <summary>
        ''' Stores a machine setting in the settings store.
        ''' </summary>
        Public Sub SetMachineConfiguration(ByVal strName As String, ByVal objValue As Object, Optional ByVal strSection As String = "", Optional ByVal bolAllUsers As Boolean = False)
            SaveSetting("Machine", strSection, strName, objValue)
        End Sub

        ''' <summary>
        ''' A user setting from the settings store, or the default when it is not set.
        ''' </summary>
        Public Function GetUserConfiguration(ByVal strName As String, Optional ByVal strSection As String = "", Optional ByVal objDefault As Object = Nothing, Optional ByVal strUserName As String = Nothing) As Object
            Return ReadSetting("User", strSection, strName, objDefault)
        End Function

        ''' <summary>
        ''' Stores a user setting in the settings store.
        ''' </summary>
        Public Sub SetUserConfiguration(ByVal strName As String, ByVal objValue As Object, Optional ByVal strSection As String = "", Optional ByVal bolAllUsers As Boolean = False, Optional ByVal strUserName As String = Nothing, Optional ByVal bolNow As Boolean = False)
            SaveSetting("User", strSection, strName, objValue)
        End Sub

        ''' <summary>
        ''' A setting of the server the collection lies on (shared by every machine that uses it), or
        ''' the default when it is not set.
        ''' </summary>
        Public Function GetServerConfiguration(ByVal strName As String, ByVal strDefault As String) As String
            Return CStr(ReadSetting("Server", "", strName, strDefault))
        End Function

        ''' <summary>
        ''' The file storage folder (covers, backdrops, photos, user customization), ending with a
        ''' separator: machine setting FileStorage, by default FileStorage in the data folder.
        ''' </summary>
        Public Function GetFilePath() As String
            Dim strPath As String = CStr(GetMachineConfiguration("FileStorage", "", GetDataPath() & "FileStorage\"))
            If Not strPath.EndsWith("\") And Not strPath.EndsWith("/") Then strPath = strPath & "\"
            Return strPath
        End Function

        ''' <summary>
        ''' The folders listed under a registry key of a hive ("CurrentUser" or "LocalMachine"): the
        ''' values whose names start with the given name (Folder0, Folder1, ...).
        ''' </summary>
        Public Function GetConfigurationFolderCollection(ByVal strKey As String, ByVal strHive As String, ByVal strValueName As String) As ArrayList
            Dim aryFolders As New ArrayList
            Dim objHive As RegistryKey = If(strHive = "LocalMachine", Registry.LocalMachine, Registry.CurrentUser)
            Using objKey As RegistryKey = objHive.OpenSubKey(strKey)
                If objKey IsNot Nothing Then
                    For Each strValue As String In objKey.GetValueNames()
                        If strValue.StartsWith(strValueName, StringComparison.OrdinalIgnoreCase) Then aryFolders.Add(CStr(objKey.GetValue(strValue)))
                    Next
                End If
            End Using
            Return aryFolders
        End Function

        ''' <summary>
        ''' A variable shared by the program's processes, or Nothing when it is not set.
        ''' </summary>
        Public Function GetMyMoviesVariable(ByVal strName As String) As String
            Return CStr(ReadSetting("Variable", "", strName, Nothing))
        End Function

        ''' <summary>
        ''' Sets a variable shared by the program's processes; Nothing deletes it.
        ''' </summary>
        Public Sub SetMyMoviesVariable(ByVal strName As String, ByVal strValue As String)
            SaveSetting("Variable", "", strName, strValue)
        End Sub

        ''' <summary>
        ''' The folder the program is installed in (where this library lies), ending with a separator.
        ''' </summary>
        Public Function GetInstallPath() As String
            Return Path.GetDirectoryName(GetType(Common).Assembly.Location) & Path.DirectorySeparatorChar
        End Function

        ''' <summary>
        ''' The value of a node's attribute, or the default when the node has no such attribute.
        ''' </summary>
        Public Function GetNodeAttribute(ByVal nodCurrent As XmlNode, ByVal strName As String, Optional ByVal strDefault As String = "") As String
            Dim xmlAttribute As XmlAttribute = If(nodCurrent Is Nothing OrElse nodCurrent.Attributes Is Nothing, Nothing, nodCurrent.Attributes(strName))
            Return If(xmlAttribute Is Nothing, strDefault, xmlAttribute.Value)
        End Function

        ''' <summary>
        ''' Creates or overwrites an attribute of a node.
        ''' </summary>
        Public Sub SetNodeAttribute(ByVal nodCurrent As XmlNode, ByVal strName As String, ByVal strValue As String)
            Dim xmlAttribute As XmlAttribute = nodCurrent.OwnerDocument.CreateAttribute(strName)
            xmlAttribute.Value = strValue
            nodCurrent.Attributes.SetNamedItem(xmlAttribute)
        End Sub

        ''' <summary>
        ''' A text of the program in a language (an LCID such as "1033"; "" is the user's language), from the
        ''' strings file in the install folder. Without a text in that language the English text is used.
        ''' Line breaks are kept when bolText is True, else they become spaces.
        ''' </summary>
        Public Function LocalizationString(ByVal intId As Integer, Optional ByVal strCulture As String = "", Optional ByVal bolText As Boolean = False) As String
            If strCulture = "" Then strCulture = CStr(GetUserConfiguration("Language", "", "1033"))
            Dim xmlStrings As New XmlDocument()
            xmlStrings.Load(GetInstallPath() & "Strings.xml")
            Dim nodString As XmlNode = xmlStrings.SelectSingleNode("Strings/String[@Id='" & intId & "' and @Culture='" & strCulture & "']")
            If nodString Is Nothing Then nodString = xmlStrings.SelectSingleNode("Strings/String[@Id='" & intId & "' and @Culture='1033']")
            If nodString Is Nothing Then Return ""
            Return If(bolText, nodString.InnerText.Replace(vbLf, vbCrLf), nodString.InnerText.Replace(vbLf, " "))
        End Function

        ''' <summary>
        ''' The name of a list value (a genre, a country) in a language ("" is the user's language), from
        ''' the lists file in the install folder; the value itself when the list has no such name.
        ''' </summary>
        Public Function LocalizationListString(ByVal strValue As String, Optional ByVal strCulture As String = "", Optional ByVal strList As String = "/genres/genre") As String
            If strCulture = "" Then strCulture = CStr(GetUserConfiguration("Language", "", "1033"))
            Dim xmlLists As New XmlDocument()
            xmlLists.Load(GetInstallPath() & "Lists.xml")
            For Each nodItem As XmlNode In xmlLists.SelectNodes("Lists" & strList)
                If String.Equals(GetNodeAttribute(nodItem, "Name"), strValue, StringComparison.OrdinalIgnoreCase) Then
                    For Each nodText As XmlNode In nodItem.ChildNodes
                        If GetNodeAttribute(nodText, "Culture") = strCulture Then Return nodText.InnerText
                    Next
                End If
            Next
            Return strValue
        End Function

        ''' <summary>The text with its quotes doubled, for a quoted SQL literal.</summary>
        Public Function SecureSQL(ByVal strText As String) As String
            Return strText.Replace("'", "''")
        End Function

        ''' <summary>The text without the characters a file name cannot hold on any system.</summary>
        Public Function SecureFileName(ByVal strText As String, Optional ByVal strReplacement As String = "", Optional ByVal bolKeepFolders As Boolean = False) As String
            For Each chrInvalid As Char In "\/:*?""<>|" & New String(Path.GetInvalidFileNameChars())
                If bolKeepFolders And (chrInvalid = "\"c Or chrInvalid = "/"c) Then Continue For
                strText = strText.Replace(chrInvalid, strReplacement)
            Next
            Return strText
        End Function

        ''' <summary>
        ''' The parental limits of a user ("" for the machine's): the highest parental rating allowed for
        ''' movies and for TV titles (8: no limit), whether unrated titles are blocked, and the categories
        ''' that restrict, exclude and include titles (0: none). Machine settings, section Parental Controls.
        ''' </summary>
        Public Function GetParentalMaxAllowed(ByVal strUserName As String) As Integer
            Return CInt(GetMachineConfiguration("MaxAllowed", "Parental Controls", 8))
        End Function

        Public Function GetParentalMaxTVAllowed(ByVal strUserName As String) As Integer
            Return CInt(GetMachineConfiguration("MaxTVAllowed", "Parental Controls", 8))
        End Function

        Public Function GetParentalBlockUnrated(ByVal strUserName As String) As Boolean
            Return CInt(GetMachineConfiguration("BlockUnrated", "Parental Controls", 0)) = 1
        End Function

        Public Function GetParentalCategoryRestriction(ByVal strUserName As String) As Integer
            Return CInt(GetMachineConfiguration("CategoryRestriction", "Parental Controls", 0))
        End Function

        Public Function GetParentalCategoryExclude(ByVal strUserName As String) As Integer
            Return CInt(GetMachineConfiguration("CategoryExclude", "Parental Controls", 0))
        End Function

        Public Function GetParentalCategoryInclude(ByVal strUserName As String) As Integer
            Return CInt(GetMachineConfiguration("CategoryInclude", "Parental Controls", 0))
        End Function

        ''' <summary>
        ''' Whether this is an installer's installation: the installer's name and key (machine settings,
        ''' section Installer) must verify. Nothing here makes a key.
        ''' </summary>
        Public Function GrantedInstaller() As Boolean
            If GrantedInstallerName() = "" Or GrantedInstallerKey() = "" Then Return False
            Return New MD5Encryption().Verify("MmCSC-Installer-" & GrantedInstallerName() & "-MmCSC", GrantedInstallerKey())
        End Function

        Public Function GrantedInstallerName() As String
            Return CStr(GetMachineConfiguration("Name", "Installer", ""))
        End Function

        Public Function GrantedInstallerKey() As String
            Return CStr(GetMachineConfiguration("Key", "Installer", ""))
        End Function

        Public Function GrantedInstallerLicenseKey() As String
            Return CStr(GetMachineConfiguration("LicenseKey", "Installer", ""))
        End Function

        ''' <summary>The product's name in dialogs: the installer's, else the program's own.</summary>
        Public Function GrantedInstallerProductName() As String
            Return If(GrantedInstaller(), CStr(GetMachineConfiguration("ProductName", "Installer", "My Movies")), "My Movies")
        End Function

        ''' <summary>The image of the product's dialogs, relative to the install folder.</summary>
        Public Function GrantedInstallerWindowsMediaCenterImage() As String
            Return If(GrantedInstaller(), CStr(GetMachineConfiguration("WindowsMediaCenterImage", "Installer", "MyMovies.png")), "MyMovies.png")
        End Function

        ''' <summary>
        ''' Whether the installation is activated: its licence and activation keys must be stored, and the
        ''' licence service must confirm them for this machine.
        ''' </summary>
        Public Function IsActivated(ByVal bolKeysRequired As Boolean, ByVal bolConfirmOnline As Boolean) As Boolean
            Dim strLicenseKey As String = CStr(GetMachineConfiguration("LicenseKey", "", ""))
            If bolKeysRequired And (strLicenseKey = "" Or CStr(GetMachineConfiguration("ActivationKey", "", "")) = "") Then Return False
            Return ConfirmLicense(strLicenseKey)
        End Function

        ''' <summary>
        ''' Starts the tray program from the install folder unless it runs already; False when it cannot
        ''' be started.
        ''' </summary>
        Public Function EnsureTrayApplication() As Boolean
            For Each prcRunning As Process In Process.GetProcesses()
                Try
                    ' Under Mono the program runs as "mono ... My Movies Tray.exe": its command line names it.
                    If prcRunning.ProcessName = "My Movies Tray" OrElse (File.Exists("/proc/" & prcRunning.Id & "/cmdline") AndAlso File.ReadAllText("/proc/" & prcRunning.Id & "/cmdline").Contains("My Movies Tray.exe")) Then Return True
                Catch ex As Exception
                    ' A process that ended meanwhile.
                End Try
            Next
            If Not File.Exists(GetInstallPath() & "My Movies Tray.exe") Then Return False
            Try
                Process.Start(New ProcessStartInfo(GetInstallPath() & "My Movies Tray.exe") With {.UseShellExecute = True})
                Return True
            Catch ex As Exception
                WriteLog("Common.EnsureTrayApplication - '" & ex.Message & "'", 0, "log.txt")
                Return False
            End Try
        End Function

        ''' <summary>Writes the user settings that are not set yet: the language of the user's system.</summary>
        Public Sub CreateDefaultUserSettings()
            If GetUserConfiguration("Language", "", Nothing) Is Nothing Then SetUserConfiguration("Language", Globalization.CultureInfo.CurrentUICulture.LCID.ToString())
        End Sub

        ''' <summary>
        ''' Sets the machine's country (setting Country) from the system's region, unless it is set: empty
        ''' for the countries whose data is in English (United States, United Kingdom) or when no region
        ''' is known.
        ''' </summary>
        Public Sub ConfigureCountry()
            If GetMachineConfiguration("Country", "", Nothing) IsNot Nothing Then Return
            Dim strCountry As String = ""
            If Not Globalization.CultureInfo.CurrentCulture.IsNeutralCulture AndAlso Globalization.CultureInfo.CurrentCulture.LCID <> Globalization.CultureInfo.InvariantCulture.LCID Then
                Dim objRegion As New Globalization.RegionInfo(Globalization.CultureInfo.CurrentCulture.LCID)
                If objRegion.TwoLetterISORegionName <> "US" And objRegion.TwoLetterISORegionName <> "GB" Then strCountry = objRegion.EnglishName
            End If
            SetMachineConfiguration("Country", strCountry)
        End Sub

        ''' <summary>Whether Windows' autorun is off for disc drives (the cdrom service, or the policy for CD-ROM drives).</summary>
        Public Function IsAutorunDisabled() As Boolean
            Using objService As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\cdrom")
                If objService IsNot Nothing AndAlso CInt(objService.GetValue("AutoRun", 1)) = 0 Then Return True
            End Using
            For Each objHive As RegistryKey In {Registry.CurrentUser, Registry.LocalMachine}
                Using objPolicy As RegistryKey = objHive.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer")
                    If objPolicy IsNot Nothing AndAlso objPolicy.GetValue("NoDriveTypeAutoRun") IsNot Nothing AndAlso AutoRunValues.getAutoRunValues(CInt(objPolicy.GetValue("NoDriveTypeAutoRun"))).CdromDrives Then Return True
                End Using
            Next
            Return False
        End Function

        ''' <summary>The shared variable that names the task helper's task, and its task that turns Media Center's own disc autoplay off.</summary>
        Public Const UACTask As String = "MyMovies-UAC-Task"
        Public Const UACTaskDisableWMCAutoPlay As String = "DisableWMCAutoPlay"

        ''' <summary>The installer's logo for the about page, relative to the install folder; Nothing without one.</summary>
        Public Function GrantedInstallerAboutPageLogo() As String
            If Not GrantedInstaller() Then Return Nothing
            Return CStr(GetMachineConfiguration("AboutPageLogo", "Installer", Nothing))
        End Function

        ''' <summary>The program's version, as major.minor.build.</summary>
        Public Function GetVersion() As String
            Return GetType(Common).Assembly.GetName().Version.ToString(3)
        End Function

        ''' <summary>Whether a barcode (EAN-13, UPC-A or EAN-8) has the right check digit.</summary>
        Public Function ValidateBarCode(ByVal strBarCode As String) As Boolean
            If Not strBarCode.All(Function(chrDigit) Char.IsDigit(chrDigit)) Or Not {8, 12, 13}.Contains(strBarCode.Length) Then Return False
            Dim intSum As Integer = 0
            For intDigit As Integer = 0 To strBarCode.Length - 2
                ' From the right, the digit next to the check digit weighs 3, the next 1, and so on.
                intSum += CInt(CStr(strBarCode(strBarCode.Length - 2 - intDigit))) * If(intDigit Mod 2 = 0, 3, 1)
            Next
            Return (10 - intSum Mod 10) Mod 10 = CInt(CStr(strBarCode(strBarCode.Length - 1)))
        End Function

        ''' <summary>
        ''' The invariant name of the database's ADO.NET provider (machine setting DatabaseProvider).
        ''' </summary>
        Public Function GetDatabaseProviderName() As String
            Return CStr(GetMachineConfiguration("DatabaseProvider", "", "System.Data.SqlClient"))
        End Function

        ''' <summary>
        ''' The database's connection string (machine setting ConnectionString) with a connect timeout in
        ''' seconds.
        ''' </summary>
        Public Function GetConnectionString(Optional ByVal intTimeout As Integer = 30, Optional ByVal objMode As Object = Nothing) As String
            Return CStr(GetMachineConfiguration("ConnectionString", "", "")) & ";Connect Timeout=" & intTimeout
        End Function

        ''' <summary>A new connection to the database, opened, with a connect timeout in seconds.</summary>
        Friend Function OpenDatabase(ByVal intTimeout As Integer) As DbConnection
            Dim objConn As DbConnection = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
            objConn.ConnectionString = GetConnectionString(intTimeout, Nothing)
            BelneBex.Database.OpenConn(objConn)
            Return objConn
        End Function

        ''' <summary>Adds a parameter to a command (Nothing as NULL).</summary>
        Friend Sub AddParameter(ByVal objCommand As DbCommand, ByVal strName As String, ByVal objValue As Object)
            Dim objParameter As DbParameter = objCommand.CreateParameter()
            objParameter.ParameterName = strName
            objParameter.Value = If(objValue, DBNull.Value)
            objCommand.Parameters.Add(objParameter)
        End Sub

        ''' <summary>The oldest program version (as a database version) that may use the database.</summary>
        Public Function GetRequiredClientDatabaseVersion(ByVal conn As DbConnection) As Integer
            Using cmd As DbCommand = conn.CreateCommand()
                cmd.CommandText = "SELECT intRequiredClientVersion FROM tblDatabaseVersion"
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Function

        ''' <summary>
        ''' The version of the database an open connection reaches.
        ''' </summary>
        Public Function GetDatabaseVersion(ByVal conn As DbConnection) As Integer
            Using cmd As DbCommand = conn.CreateCommand()
                cmd.CommandText = "SELECT intVersion FROM tblDatabaseVersion"
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Function

        ''' <summary>
        ''' Removes a title and its records (discs, personal data, persons, categories, ...) through an
        ''' open connection. With bolRecordChange the removal is queued for the online collection
        ''' (tblCollectionChanges type 3) when the title is known there.
        ''' </summary>
        Public Sub DeleteTitle(ByVal intTitle As Integer, ByVal bolRecordChange As Boolean, ByVal conn As DbConnection)
            If bolRecordChange Then
                Using cmdChange As DbCommand = conn.CreateCommand()
                    cmdChange.CommandText = "INSERT INTO tblCollectionChanges (guid, guidTitle, intType) SELECT @guid, nvcWebServiceId, 3 FROM tblTitles WHERE intId = @intTitle AND nvcWebServiceId IS NOT NULL"
                    AddParameter(cmdChange, "@guid", Guid.NewGuid().ToString())
                    AddParameter(cmdChange, "@intTitle", intTitle)
                    BelneBex.Database.ExecuteNonQuery(cmdChange)
                End Using
            End If
            Using cmdDelete As DbCommand = conn.CreateCommand()
                cmdDelete.CommandText = "DELETE FROM tblTitles WHERE intId = @intTitle"
                AddParameter(cmdDelete, "@intTitle", intTitle)
                BelneBex.Database.ExecuteNonQuery(cmdDelete)
            End Using
        End Sub

        ''' <summary>
        ''' The program's data folder under the common application data folder, ending with a separator.
        ''' </summary>
        Private Function GetDataPath() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\"
        End Function

        ''' <summary>
        ''' A value of the settings store, or the default when it is not set.
        ''' </summary>
        Private Function ReadSetting(ByVal strScope As String, ByVal strSection As String, ByVal strName As String, ByVal objDefault As Object) As Object
            Dim nodSetting As XmlNode = FindSetting(LoadSettings(), strScope, strSection, strName)
            If nodSetting Is Nothing Then Return objDefault
            Return nodSetting.InnerText
        End Function

        ''' <summary>
        ''' The settings store: one file that every process of the program reads and writes.
        ''' </summary>
        Private Function LoadSettings() As XmlDocument
            Dim xmlSettings As New XmlDocument()
            If File.Exists(GetDataPath() & "Settings.xml") Then
                xmlSettings.Load(GetDataPath() & "Settings.xml")
            Else
                xmlSettings.AppendChild(xmlSettings.CreateElement("Settings"))
            End If
            Return xmlSettings
        End Function

        ''' <summary>
        ''' Writes one setting (Nothing removes it). A lock file keeps processes that write at once from
        ''' losing each other's changes, and the new file replaces the old one whole, so that readers never
        ''' see half of it.
        ''' </summary>
        Private Sub SaveSetting(ByVal strScope As String, ByVal strSection As String, ByVal strName As String, ByVal objValue As Object)
            Dim strFile As String = GetDataPath() & "Settings.xml"
            Dim fsLock As FileStream = Nothing
            Do While fsLock Is Nothing
                Try
                    fsLock = New FileStream(strFile & ".lock", FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                Catch ex As IOException
                    ' A write takes milliseconds: an older lock is one a process left when it was ended.
                    Dim fiLock As New FileInfo(strFile & ".lock")
                    If fiLock.Exists AndAlso DateTime.UtcNow - fiLock.LastWriteTimeUtc > TimeSpan.FromSeconds(10) Then fiLock.Delete()
                    Threading.Thread.Sleep(10)
                End Try
            Loop
            Using fsLock
                Dim xmlSettings As XmlDocument = LoadSettings()
                Dim nodSetting As XmlElement = CType(FindSetting(xmlSettings, strScope, strSection, strName), XmlElement)
                If nodSetting IsNot Nothing Then xmlSettings.DocumentElement.RemoveChild(nodSetting)
                If objValue IsNot Nothing Then
                    nodSetting = xmlSettings.CreateElement(strScope)
                    nodSetting.SetAttribute("Section", If(strSection, ""))
                    nodSetting.SetAttribute("Name", strName)
                    nodSetting.InnerText = CStr(objValue)
                    xmlSettings.DocumentElement.AppendChild(nodSetting)
                End If
                xmlSettings.Save(strFile & ".new")
                If File.Exists(strFile) Then
                    File.Replace(strFile & ".new", strFile, Nothing)
                Else
                    File.Move(strFile & ".new", strFile)
                End If
            End Using
        End Sub

        Private Function FindSetting(ByVal xmlSettings As XmlDocument, ByVal strScope As String, ByVal strSection As String, ByVal strName As String) As XmlNode
            For Each nodSetting As XmlElement In xmlSettings.DocumentElement.ChildNodes.OfType(Of XmlElement)()
                If nodSetting.Name = strScope AndAlso String.Equals(nodSetting.GetAttribute("Section"), If(strSection, ""), StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(nodSetting.GetAttribute("Name"), strName, StringComparison.OrdinalIgnoreCase) Then Return nodSetting
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The levels the parts log at, in WriteLog's scale (0 the most important, 255 the most detailed).
        ''' </summary>
        Public Enum DebugLevel
            Critical = 0
            Notification = 1
            full = 255
        End Enum

        Public Enum Levels
            User = 1
            Development = 255
        End Enum

        Public Enum LogLevel
            Normal = 255
        End Enum

        Public Enum LogType
            Informational_Message = 255
        End Enum

        Public Enum LogOption
            MC_log = 255
        End Enum

        ''' <summary>
        ''' The kinds of database connection, each valued by the seconds it waits to connect
        ''' (GetConnectionString's first argument).
        ''' </summary>
        Public Enum DatabaseMode
            ReadWrite = 30
        End Enum

    End Module

End Namespace
