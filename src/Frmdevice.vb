''' <summary>
''' The device choice of the BA install: OK sets Frmmain.I_DevSel to the number before the colon of
''' the chosen line ("1: /dev/sda1 ..." gives 1); Cancel sets Frmmain.B_AbortBA.
''' </summary>
Public Class Frmdevice
    Inherits System.Windows.Forms.Form
    Friend WithEvents LstDev As New ListBox
    Friend WithEvents CmdOk As New Button
    Friend WithEvents CmdCancel As New Button

    Public Sub New()
        LstDev.SetBounds(12, 12, 320, 134)
        CmdOk.SetBounds(176, 154, 75, 23)
        CmdOk.Text = "OK"
        CmdCancel.SetBounds(257, 154, 75, 23)
        CmdCancel.Text = "Cancel"
        Controls.AddRange(New Control() {LstDev, CmdOk, CmdCancel})
        ClientSize = New Size(344, 189)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Select device"
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If LstDev.SelectedIndex = -1 Then Exit Sub
        Frmmain.I_DevSel = Val(Split(LstDev.Text, ":")(0))
        Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Frmmain.B_AbortBA = True
        Close()
    End Sub
End Class
