Imports System.IO
Imports System.Xml

''' <summary>
''' Gets the data of the disc inserted in a drive. The disc is identified by its disc id, and its profile
''' is downloaded from the web service into the disc information cache (Common.SaveDiscToCache) unless the
''' cache has it already. Notify then gets the title's data, the cover from the cache and how complete the
''' service's data of the title is. For a disc the service does not know, InfoRequest asks the user about
''' the disc first, and Notify then gets no title.
''' </summary>
Public Class DiscDataDownloader

    Public Delegate Sub InfoRequestDelegate(ByVal strDrive As String, ByVal strDiscId As String)
    Public Delegate Sub NotifyDelegate(ByVal strTitle As String, ByVal strDrive As String, ByVal strType As String, ByVal strEdition As String, ByVal strDisc As String, ByVal strCountry As String, ByVal strCover As String, ByVal intComplete As Integer)

    Public Property InfoRequest As InfoRequestDelegate
    Public Property Notify As NotifyDelegate

    ''' <summary>
    ''' Runs on the thread of the disc insert. A drive without a DVD, HD DVD or Blu-ray disc is left alone.
    ''' Errors are logged, so that they do not end the program.
    ''' </summary>
    Public Sub DownloadData(ByVal strDrive As String)
        WriteLog("Tray.DiscDataDownloader.DownloadData '" & strDrive & "'")

        Try
            Dim strDiscType As String = ""
            Dim strDiscId As String = GetDiscId(strDrive, strDiscType)
            If strDiscId Is Nothing Then
                WriteLog("Tray.DiscDataDownloader.DownloadData - No disc to identify in drive '" & strDrive & "'.")
                Exit Sub
            End If

            Dim strOnlineId As String = ""
            If strDiscType = "DVD" Then
                strOnlineId = DVD.OnlineId(strDrive & "VIDEO_TS")
            ElseIf strDiscType = "Blu-ray" Then
                strOnlineId = BluRay.OnlineId(strDrive)
            End If

            Dim strCache As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\"
            If Not File.Exists(strCache & "mymovies.xml") Then
                WriteLog("Tray.DiscDataDownloader.DownloadData - Downloading the data of disc '" & strDiscId & "'.")
                SaveDiscToCache(strDiscId, strDrive, strOnlineId, strDiscType, Nothing)
            End If

            If File.Exists(strCache & "mymovies.xml") Then
                Dim xmlTitle As New XmlDocument()
                xmlTitle.Load(strCache & "mymovies.xml")
                Dim strCover As String = TitleText(xmlTitle, "Title/Covers/Front")
                If Not strCover = "" Then
                    strCover = strCache & "med" & strCover
                End If
                Notify.Invoke(TitleText(xmlTitle, "Title/LocalTitle"), strDrive, TitleText(xmlTitle, "Title/Type"), TitleText(xmlTitle, "Title/Edition"), GetVolumeName(strDrive), TitleText(xmlTitle, "Title/Country"), strCover, CompletePercentage(TitleText(xmlTitle, "Title/WebServiceID")))
            Else
                WriteLog("Tray.DiscDataDownloader.DownloadData - Disc '" & strDiscId & "' is not known by the web service.")
                InfoRequest.Invoke(strDrive, strDiscId)
                Notify.Invoke(Nothing, strDrive, strDiscType, Nothing, Nothing, Nothing, Nothing, 0)
            End If
        Catch ex As Exception
            WriteLog("Tray.DiscDataDownloader.DownloadData - Exception '" & ex.Message & "'")
        End Try
    End Sub

    ''' <summary>
    ''' How complete the web service's data of a title is, in percent; 0 when the service has none.
    ''' </summary>
    Private Function CompletePercentage(ByVal strId As String) As Integer
        Dim wscTray As New WebService.Tray.WebServiceV3
        wscTray.Timeout = GetMachineConfiguration("MinimumTimeOut", "WebService", 5) * 1000

        Dim strGuid As String = Guid.NewGuid.ToString
        Dim strHandShake As String = New MD5Encryption().Encrypt("MMWS2" & strGuid & "MMWS2")
        wscTray.CreateHandShake(strGuid, strHandShake)

        Dim xmlComplete As XmlNode = wscTray.LoadTitleCompletePercentage(strHandShake, strId, GetUserConfiguration("Language", , "1033"))
        If Not GetNodeAttribute(xmlComplete, "status", "") = "ok" Then
            Return 0
        End If
        Return CInt(xmlComplete.SelectSingleNode("Percentage").InnerText)
    End Function

    ''' <summary>
    ''' The text of a node of the cached profile, or "" when there is none.
    ''' </summary>
    Private Function TitleText(ByVal xmlTitle As XmlDocument, ByVal strPath As String) As String
        If xmlTitle.SelectSingleNode(strPath) Is Nothing Then
            Return ""
        End If
        Return xmlTitle.SelectSingleNode(strPath).InnerText
    End Function

End Class
