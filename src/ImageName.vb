''' <summary>
''' Asks for an image name. Closing it without OK sets Frmmain.B_CancelName; OK refuses an empty
''' name and one that the image list holds already, and keeps the dialog open.
''' </summary>
Public Class ImageName
    Inherits System.Windows.Forms.Form
    Friend WithEvents TextImage As New TextBox
    Friend WithEvents CmdOk As New Button

    Public Sub New()
        TextImage.SetBounds(12, 12, 260, 20)
        CmdOk.SetBounds(197, 44, 75, 23)
        CmdOk.Text = "OK"
        Controls.AddRange(New Control() {TextImage, CmdOk})
        AcceptButton = CmdOk
        ClientSize = New Size(284, 79)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Image Name"
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim name As String = Trim(TextImage.Text)
        If name = "" Then
            MsgBox("Please enter a name for the image.", MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        ElseIf Frmmain.Check_Name(name) Then
            MsgBox("Image " & name & " exists already.", MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ' The dialog is shown again and again: each showing starts without the last OK.
    Private Sub ImageName_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible Then DialogResult = System.Windows.Forms.DialogResult.None
    End Sub

    Private Sub ImageName_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult <> System.Windows.Forms.DialogResult.OK Then Frmmain.B_CancelName = True
    End Sub
End Class
