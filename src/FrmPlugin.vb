''' <summary>
''' Lets the user tick the plugins that an install copies; only OK clears Frmmain.B_AbortPlugin.
''' </summary>
Public Class FrmPlugin
    Inherits System.Windows.Forms.Form
    Friend WithEvents LstPlugin As New CheckedListBox
    Friend WithEvents CmdOk As New Button

    Public Sub New()
        LstPlugin.SetBounds(12, 12, 260, 184)
        ' One click toggles a tick instead of needing a select and then a second click.
        LstPlugin.CheckOnClick = True
        CmdOk.SetBounds(197, 204, 75, 23)
        CmdOk.Text = "OK"
        Controls.AddRange(New Control() {LstPlugin, CmdOk})
        ClientSize = New Size(284, 239)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Select Plugins"
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Any other way of closing, such as the title bar close box, leaves B_AbortPlugin as it
        ' was.
        Frmmain.B_AbortPlugin = False
        Close()
    End Sub
End Class
