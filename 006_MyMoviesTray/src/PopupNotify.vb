''' <summary>
''' A small popup at the bottom right of the screen's working area: no border, topmost and not in the
''' taskbar. It is painted with a gradient from BackColor to GradientColor, shows the icon image at the
''' given size on the left, the title in bold and the message beside it, and closes itself after
''' WaitTime milliseconds.
''' </summary>
Public Class PopupNotify
    Inherits Form

    Public Property Title As String
    Public Property Message As String
    Public Property GradientColor As Color
    Public Property IconImage As Image
    Public Property IconHeight As Integer
    Public Property IconWidth As Integer
    Public Property WaitTime As Integer

    Private Const intMargin As Integer = 8
    Private Const intTextWidth As Integer = 300
    Private WithEvents tmrClose As New Timer

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Sizes the window to the icon and the text, places it and starts the close timer.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim intTextHeight As Integer
        Using fntTitle As New Font(Font, FontStyle.Bold)
            intTextHeight = TextRenderer.MeasureText(Title, fntTitle, New Size(intTextWidth, 0), TextFormatFlags.WordBreak).Height + intMargin + TextRenderer.MeasureText(Message, Font, New Size(intTextWidth, 0), TextFormatFlags.WordBreak).Height
        End Using
        ClientSize = New Size(IconWidth + intTextWidth + 3 * intMargin, Math.Max(IconHeight, intTextHeight) + 2 * intMargin)
        Dim rctArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(rctArea.Right - Width, rctArea.Bottom - Height)

        tmrClose.Interval = WaitTime
        tmrClose.Start()
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Using brsBack As New Drawing2D.LinearGradientBrush(ClientRectangle, BackColor, GradientColor, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brsBack, ClientRectangle)
        End Using
        If Not IconImage Is Nothing Then
            e.Graphics.DrawImage(IconImage, intMargin, intMargin, IconWidth, IconHeight)
        End If

        Dim intLeft As Integer = IconWidth + 2 * intMargin
        Using fntTitle As New Font(Font, FontStyle.Bold)
            Dim intTitleHeight As Integer = TextRenderer.MeasureText(Title, fntTitle, New Size(intTextWidth, 0), TextFormatFlags.WordBreak).Height
            TextRenderer.DrawText(e.Graphics, Title, fntTitle, New Rectangle(intLeft, intMargin, intTextWidth, intTitleHeight), ForeColor, TextFormatFlags.WordBreak)
            TextRenderer.DrawText(e.Graphics, Message, Font, New Rectangle(intLeft, 2 * intMargin + intTitleHeight, intTextWidth, ClientSize.Height - 3 * intMargin - intTitleHeight), ForeColor, TextFormatFlags.WordBreak)
        End Using
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        Close()
    End Sub

End Class
