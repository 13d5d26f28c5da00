' Keeps a handshake token with the web service valid for the calling thread, and declares a
' drive-type enumeration. EnsureWebServiceHandShake first asks the service to confirm the token
' held in strWebServiceHandShake. If the check fails, it builds a new token from a fresh GUID and
' stores it only when the service accepts it. Failures are logged or swallowed rather than raised,
' so callers must cope with a token that is still Nothing.
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports System.Data.SqlClient
Imports System.EventArgs
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Threading
Imports System.Threading.Thread
Imports System.Web.Services
Imports System.Xml

Partial Public Class BelneBex_BackgroundService
    Inherits System.MarshalByRefObject
    Implements Microsoft.MediaCenter.Hosting.IAddInModule
    Implements Microsoft.MediaCenter.Hosting.IAddInEntryPoint

    Partial Private Class ThreadDefault

        Private Sub EnsureWebServiceHandShake(ByVal wscWebService As WebService.BackgroundService.WebServiceV3, Optional ByVal intTimeout As Integer = 0)
            Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & ".", 255, "log.txt")

            ' Zero means "use the configured value", which is in seconds; for example, the default
            ' 5 becomes 5000 ms below.
            If intTimeout = 0 Then intTimeout = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 5))

            wscWebService.Timeout = intTimeout * 1000

            Dim blnNewHandShakeRequired As Boolean = False
            If Not strWebServiceHandShake Is Nothing Then

                Dim xmlReturnValue As XmlNode = Nothing

                ' A thrown call leaves xmlReturnValue as Nothing, which falls through to the
                ' new-handshake path.
                Try
                    xmlReturnValue = wscWebService.ConfirmHandShake(strWebServiceHandShake)
                Catch ex As Exception
                    'swallow error
                End Try

                If Not xmlReturnValue Is Nothing Then
                    ' A missing status attribute yields "", so any reply other than an explicit
                    ' "ok" forces a new handshake.
                    If Common.GetNodeAttribute(xmlReturnValue, "status", "") <> "ok" Then blnNewHandShakeRequired = True
                Else
                    blnNewHandShakeRequired = True
                End If

            Else
                blnNewHandShakeRequired = True
            End If

            If blnNewHandShakeRequired = True Then
                Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & " - New handshake required.", 255, "log.txt")

                Dim eMD5Encryption As New MD5Encryption
                Dim strText As String = Guid.NewGuid.ToString
                Dim strHash As String = eMD5Encryption.Encrypt("HANDSHAKE_KEY" & strText & "HANDSHAKE_KEY")

                Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & " - Encrypted string created.", 255, "log.txt")

                ' Cleared so the loop condition starts true and a failed attempt leaves no stale
                ' token behind.
                strWebServiceHandShake = Nothing

                Dim intCount As Integer = 0
                ' At most two attempts (intCount 0 and 1), and it stops early once a token is
                ' stored; in VB an empty string also compares equal to Nothing here.
                Do While intCount <= 1 And strWebServiceHandShake = Nothing
                    Dim xmlReturnValue As XmlNode = Nothing

                    Try
                        xmlReturnValue = wscWebService.CreateHandShake(strText, strHash)
                    Catch ex As Exception
                        'Swallow error
                    End Try

                    If Not xmlReturnValue Is Nothing Then

                        If Common.GetNodeAttribute(xmlReturnValue, "status", "") = "ok" Then
                            Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & " - HandShake Created Sucessfully.", 255, "log.txt")
                            ' The hash, not the GUID text, becomes the stored token that later
                            ' ConfirmHandShake calls send.
                            strWebServiceHandShake = strHash
                        Else
                            Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & " - HandShake Creation Failed.", 255, "log.txt")
                        End If

                    Else
                        Common.WriteLog("AddIn.EnsureWebServiceHandShake." & strUserName & "." & CurrentThread.Name & " - HandShake Creation Failed. WebService responded in a not expected way.", 255, "log.txt")
                    End If

                    intCount = intCount + 1
                Loop

            End If

        End Sub

    End Class

    ''' <summary>
    ''' Each member has an explicit value, so a raw integer from outside can be cast to this type;
    ''' renumbering would break that mapping.
    ''' </summary>
    Public Enum DriveType As Integer
        DRIVE_UNKNOWN = 0
        DRIVE_NO_ROOT_DIR = 1
        DRIVE_REMOVABLE = 2
        DRIVE_FIXED = 3
        DRIVE_REMOTE = 4
        DRIVE_CDROM = 5
        DRIVE_RAMDISK = 6
    End Enum

End Class
