''' <summary>
''' Mini U-boot: shows whether Mini U-boot 1.3/1.4 is installed and activated (the check that Init
''' makes for ChkMini), and installs and activates it from a file that the user picks.
''' </summary>
Public Class FrmMini
    Inherits System.Windows.Forms.Form
    Friend WithEvents LblMini As New Label
    Friend WithEvents CmdInstall As New Button
    Friend WithEvents OpenFileDialog1 As New OpenFileDialog

    Public Sub New()
        LblMini.SetBounds(12, 12, 360, 60)
        CmdInstall.SetBounds(212, 80, 160, 23)
        CmdInstall.Text = "Install and activate ..."
        Controls.AddRange(New Control() {LblMini, CmdInstall})
        ClientSize = New Size(384, 115)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Text = "Mini U-boot"
    End Sub

    Private Sub FrmMini_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        LblMini.Text = Frmmain.Mini_warning()
        If LblMini.Text = "" Then LblMini.Text = "Mini U-boot 1.3/1.4 is installed and activated."
    End Sub

    ' Writes the picked boot loader into the boot loader partition and sets miniboot=1 in the
    ' U-boot environment.
    Private Sub CmdInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInstall.Click
        OpenFileDialog1.Title = "Install Mini U-boot (select file)"
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Frmmain.FTP_upload("/tmp/mini.img", File.ReadAllBytes(OpenFileDialog1.FileName))
        Dim cmd As String = "dd if=/tmp/mini.img of=/dev/mtd0 && sed -i '/^miniboot=/d' /dev/mtd7 && echo miniboot=1 >> /dev/mtd7 && sync"
        Frmmain.SendCMD(cmd)
        Frmmain.WachU(cmd)
        FrmMini_VisibleChanged(sender, e)
    End Sub
End Class
