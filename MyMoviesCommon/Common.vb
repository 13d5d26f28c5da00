Imports System.Data.Common
Imports System.IO
Imports System.Xml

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
        ''' the most detailed).
        ''' </summary>
        Public Sub WriteLog(ByVal strLog As String, Optional ByVal intLevel As Integer = 0, Optional ByVal strFile As String = "log.txt")
            If intLevel > CInt(GetMachineConfiguration("LogLevel", "", 255)) Then Return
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
        Public Sub SetMachineConfiguration(ByVal strName As String, ByVal objValue As Object, Optional ByVal strSection As String = "")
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
        Public Sub SetUserConfiguration(ByVal strName As String, ByVal objValue As Object, Optional ByVal strSection As String = "")
            SaveSetting("User", strSection, strName, objValue)
        End Sub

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
        ''' The program's data folder under the common application data folder, ending with a separator.
        ''' </summary>
        Private Function GetDataPath() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\"
        End Function

        ''' <summary>
        ''' The settings store: one file that every process of the program reads and writes.
        ''' </summary>
        ''' <summary>
        ''' A value of the settings store, or the default when it is not set.
        ''' </summary>
        Private Function ReadSetting(ByVal strScope As String, ByVal strSection As String, ByVal strName As String, ByVal objDefault As Object) As Object
            Dim nodSetting As XmlNode = FindSetting(LoadSettings(), strScope, strSection, strName)
            If nodSetting Is Nothing Then Return objDefault
            Return nodSetting.InnerText
        End Function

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

    End Module

End Namespace
