''' <summary>
''' The display's refresh rate, which playback may change: ResetRefreshRate puts the display back to its
''' own mode (through the X server's RandR, xrandr).
''' </summary>
Module ResolutionChanger

    Public Sub ResetRefreshRate(ByVal bolWait As Boolean)
        Common.WriteLog("ResolutionChanger.ResetRefreshRate", 255, "log.txt")
        Try
            Using prcReset As Process = Process.Start(New ProcessStartInfo("xrandr", "-s 0") With {.UseShellExecute = False})
                If bolWait Then prcReset.WaitForExit()
            End Using
        Catch ex As Exception
            Common.WriteLog("ResolutionChanger.ResetRefreshRate - '" & ex.Message & "'", 0, "log.txt")
        End Try
    End Sub

End Module
