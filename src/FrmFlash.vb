''' <summary>
''' FlashTool: lists the receiver's flash partitions (/proc/mtd) and writes a file that the user
''' picks on the PC into the one chosen.
''' </summary>
Public Class FrmFlash
    Inherits System.Windows.Forms.Form
    Friend WithEvents LstMtd As New ListBox
    Friend WithEvents CmdWrite As New Button
    Friend WithEvents OpenFileDialog1 As New OpenFileDialog

    Public Sub New()
        LstMtd.SetBounds(12, 12, 360, 160)
        CmdWrite.SetBounds(252, 180, 120, 23)
        CmdWrite.Text = "Write file ..."
        Controls.AddRange(New Control() {LstMtd, CmdWrite})
        ClientSize = New Size(384, 215)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Text = "FlashTool"
    End Sub

    Private Sub FrmFlash_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The list is cleared on every show, so reopening the form does not duplicate entries.
        If Not Visible Then Exit Sub
        LstMtd.Items.Clear()
        ' Keeping only lines that begin with mtd drops the header line of /proc/mtd.
        Frmmain.SendCMD("grep '^mtd' /proc/mtd")
        For Each S_mtd As String In Frmmain.WachU("grep '^mtd' /proc/mtd").Split(vbLf)
            ' Splitting on LF leaves an empty last element after a trailing newline, and this test
            ' skips it.
            If S_mtd <> "" Then LstMtd.Items.Add(S_mtd)
        Next
    End Sub

    Private Sub CmdWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdWrite.Click
        If LstMtd.SelectedIndex = -1 Then Exit Sub
        OpenFileDialog1.Title = "Write to " & LstMtd.Text
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' The device is the text before the first colon of the chosen line, so "mtd3: ..." gives
        ' /dev/mtd3.
        Dim S_dev As String = "/dev/" & Split(LstMtd.Text, ":")(0)
        Frmmain.FTP_upload("/tmp/flash.img", File.ReadAllBytes(OpenFileDialog1.FileName))
        ' Because of &&, rm and sync run only if dd succeeds. On failure /tmp/flash.img stays on
        ' the box.
        Frmmain.SendCMD("dd if=/tmp/flash.img of=" & S_dev & " && rm /tmp/flash.img && sync")
        Dim S As String = Frmmain.WachU("dd if=/tmp/flash.img of=" & S_dev & " && rm /tmp/flash.img && sync")
        ' S is whatever WachU returned for the dd command, shown under the result line.
        MsgBox(Path.GetFileName(OpenFileDialog1.FileName) & " written to " & S_dev & vbCrLf & vbCrLf & S, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
    End Sub
End Class
