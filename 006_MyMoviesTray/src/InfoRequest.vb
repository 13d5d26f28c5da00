''' <summary>
''' Asks the user to describe a disc in drive strDrive that was not recognised: its title, disc name,
''' barcode, whether it is an original or a copy, and details. ShowDialog returns OK when the user
''' confirms.
''' </summary>
Public Class InfoRequest
    Inherits Form

    Public strDrive As String = ""

    Friend txtTitle As New TextBox
    Friend txtDiscName As New TextBox
    Friend txtBarcode As New TextBox
    Friend rbtOriginal As New RadioButton With {.Text = "Original", .Checked = True}
    Friend rbtCopy As New RadioButton With {.Text = "Copy"}
    Friend txtDetails As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Private lblDrive As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Private btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(232, 246)}
    Private btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(313, 246)}

    Public Sub New()
        Text = "Unknown Disc"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(400, 281)
        AcceptButton = btnOK
        CancelButton = btnCancel

        AddField("Title:", txtTitle, 44, 20)
        AddField("Disc name:", txtDiscName, 72, 20)
        AddField("Barcode:", txtBarcode, 100, 20)
        AddField("Type:", rbtOriginal, 128, 20)
        rbtCopy.SetBounds(200, 128, 100, 20)
        AddField("Details:", txtDetails, 156, 80)
        Controls.AddRange(New Control() {rbtCopy, lblDrive, btnOK, btnCancel})
    End Sub

    ''' <summary>
    ''' Adds a label and, beside it, its field at the given top and height.
    ''' </summary>
    Private Sub AddField(ByVal strLabel As String, ByVal ctlField As Control, ByVal intTop As Integer, ByVal intHeight As Integer)
        Controls.Add(New Label With {.Text = strLabel, .AutoSize = True, .Location = New Point(12, intTop + 3)})
        ctlField.SetBounds(100, intTop, If(TypeOf ctlField Is RadioButton, 100, 288), intHeight)
        Controls.Add(ctlField)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        lblDrive.Text = "The disc in drive " & strDrive & " was not recognised. Please describe it."
        MyBase.OnLoad(e)
    End Sub

End Class
