''' <summary>
''' Locks and unlocks the tray of an optical drive, so that the disc cannot be taken out while it is read:
''' on Linux through the eject command's lock switch.
''' </summary>
Public Class CDTrayControl

    Public Sub LockTray(ByVal strDrive As String)
        SetTrayLock(strDrive, "on")
    End Sub

    Public Sub UnLockTray(ByVal strDrive As String)
        SetTrayLock(strDrive, "off")
    End Sub

    Private Sub SetTrayLock(ByVal strDrive As String, ByVal strLock As String)
        Try
            Using prcEject As Process = Process.Start(New ProcessStartInfo("eject", "-i " & strLock & " """ & strDrive & """") With {.UseShellExecute = False})
                prcEject.WaitForExit()
            End Using
        Catch ex As Exception
            WriteLog("CDTrayControl - The tray of '" & strDrive & "' was not locked or unlocked: " & ex.Message)
        End Try
    End Sub

End Class
