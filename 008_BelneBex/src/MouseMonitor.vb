Imports System.Threading

''' <summary>
''' Watches the mouse pointer: it turns active when the pointer moves, and inactive after a few seconds
''' without moving, so that pages can show their mouse controls only while the mouse is used.
''' </summary>
Public Class MouseMonitor

    Private Const intIdleSeconds As Integer = 3

    Private ReadOnly tmrPoll As Timer
    Private ptLast As System.Drawing.Point
    Private datLastMove As Date
    Private bolActive As Boolean

    Public Event MouseActiveChanged(ByVal bolMouseActive As Boolean)

    Public Sub New()
        tmrPoll = New Timer(AddressOf Poll, Nothing, 500, 500)
    End Sub

    Private Sub Poll(ByVal objState As Object)
        Dim ptPosition As System.Drawing.Point
        Try
            ptPosition = System.Windows.Forms.Control.MousePosition
        Catch ex As Exception
            ' No display: there is no mouse to watch.
            tmrPoll.Dispose()
            Return
        End Try
        If ptPosition <> ptLast Then
            ptLast = ptPosition
            datLastMove = Now
            If Not bolActive Then
                bolActive = True
                RaiseEvent MouseActiveChanged(True)
            End If
        ElseIf bolActive And Now.Subtract(datLastMove).TotalSeconds >= intIdleSeconds Then
            bolActive = False
            RaiseEvent MouseActiveChanged(False)
        End If
    End Sub

End Class
