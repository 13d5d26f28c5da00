Imports System.IO
Imports System.Xml

Namespace MyMoviesCommon

    ''' <summary>
    ''' The program's common functions: logging and settings.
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
            Dim nodSetting As XmlNode = FindSetting(LoadSettings(), "Machine", strSection, strName)
            If nodSetting Is Nothing Then Return objDefault
            Return nodSetting.InnerText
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
        Private Function LoadSettings() As XmlDocument
            Dim xmlSettings As New XmlDocument()
            If File.Exists(GetDataPath() & "Settings.xml") Then
                xmlSettings.Load(GetDataPath() & "Settings.xml")
            Else
                xmlSettings.AppendChild(xmlSettings.CreateElement("Settings"))
            End If
            Return xmlSettings
        End Function

        Private Function FindSetting(ByVal xmlSettings As XmlDocument, ByVal strScope As String, ByVal strSection As String, ByVal strName As String) As XmlNode
            For Each nodSetting As XmlElement In xmlSettings.DocumentElement.ChildNodes.OfType(Of XmlElement)()
                If nodSetting.Name = strScope AndAlso String.Equals(nodSetting.GetAttribute("Section"), If(strSection, ""), StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(nodSetting.GetAttribute("Name"), strName, StringComparison.OrdinalIgnoreCase) Then Return nodSetting
            Next
            Return Nothing
        End Function

    End Module

End Namespace
