Imports System.IO
Imports System.Net

''' <summary>
''' Downloads a file to a path, telling its size, its progress and its end (or failure) as events.
''' </summary>
Public Class WebFileDownloader

    Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
    Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
    Public Event FileDownloadComplete()
    Public Event FileDownloadFailed(ByVal ex As Exception)

    ''' <summary>
    ''' Runs synchronously, raising events on the caller's thread. The order is size, then progress
    ''' per chunk, then exactly one of FileDownloadComplete or FileDownloadFailed. An existing file
    ''' at strPath is overwritten.
    ''' </summary>
    Public Sub DownloadFileWithProgress(ByVal strUrl As String, ByVal strPath As String)
        Try
            Using objResponse As WebResponse = WebRequest.Create(strUrl).GetResponse()
                ' ContentLength is -1 when the server sends no length, so handlers must allow for
                ' it.
                RaiseEvent FileDownloadSizeObtained(objResponse.ContentLength)
                Using stmDownload As Stream = objResponse.GetResponseStream(), stmFile As New FileStream(strPath, FileMode.Create)
                    ' A VB upper bound of 65535 gives 65536 bytes.
                    Dim bytBuffer(65535) As Byte
                    Dim lngDownloaded As Long = 0
                    Dim intRead As Integer = stmDownload.Read(bytBuffer, 0, bytBuffer.Length)
                    Do While intRead > 0
                        stmFile.Write(bytBuffer, 0, intRead)
                        lngDownloaded += intRead
                        ' Reports the running total, not the chunk: after two full reads this is
                        ' 131072.
                        RaiseEvent AmountDownloadedChanged(lngDownloaded)
                        intRead = stmDownload.Read(bytBuffer, 0, bytBuffer.Length)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' Any failure ends here, including one mid-transfer, which leaves a partial file at
            ' strPath. Return skips FileDownloadComplete.
            RaiseEvent FileDownloadFailed(ex)
            Return
        End Try
        RaiseEvent FileDownloadComplete()
    End Sub

End Class
