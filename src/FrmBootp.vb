''' <summary>
''' Edit bootp/bootp2: shows the selected image's bootp.conf and bootp2.conf ("Flash": the box's
''' own), lets the user change them, and Save writes them back to the box.
''' </summary>
Public Class FrmBootp
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shows bootp.conf. Line feeds are turned into CRLF so that the multiline box shows each line
    ''' on its own.
    ''' </summary>
    Friend WithEvents TxtBootp As New TextBox
    Friend WithEvents TxtBootp2 As New TextBox
    Friend WithEvents CmdSave As New Button
    Friend WithEvents CmdCancel As New Button
    ''' <summary>
    ''' Set each time the form is shown and read again by Save. It is empty for "Flash", so the
    ''' files used are /bootp.conf and /bootp2.conf.
    ''' </summary>
    Private S_folder As String

    Public Sub New()
        TxtBootp.SetBounds(12, 12, 300, 200)
        TxtBootp2.SetBounds(324, 12, 300, 200)
        For Each t As TextBox In {TxtBootp, TxtBootp2}
            t.Multiline = True
            t.ScrollBars = ScrollBars.Both
        Next
        CmdSave.SetBounds(468, 222, 75, 23)
        CmdSave.Text = "Save"
        CmdCancel.SetBounds(549, 222, 75, 23)
        CmdCancel.Text = "Cancel"
        Controls.AddRange(New Control() {TxtBootp, TxtBootp2, CmdSave, CmdCancel})
        ' Esc triggers CmdCancel, which closes the form without uploading.
        CancelButton = CmdCancel
        ClientSize = New Size(636, 257)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub FrmBootp_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The handler also fires when the form hides. Returning early means the files are re-read
        ' only when the form opens.
        If Not Visible Then Exit Sub
        Dim S_image As String = Frmmain.LstImages.Text
        S_folder = Frmmain.BA_dir & "/ba/" & S_image
        If S_image = "Flash" Then S_folder = ""
        Text = "bootp.conf / bootp2.conf of " & S_image
        ' The reply comes from WachU called with the same command string just sent. 2>/dev/null
        ' discards cat's message for a missing file.
        Frmmain.SendCMD("cat " & Frmmain.ShellQuote(S_folder) & "/bootp.conf 2>/dev/null")
        TxtBootp.Text = Frmmain.WachU("cat " & Frmmain.ShellQuote(S_folder) & "/bootp.conf 2>/dev/null").Replace(vbLf, vbCrLf)
        Frmmain.SendCMD("cat " & Frmmain.ShellQuote(S_folder) & "/bootp2.conf 2>/dev/null")
        TxtBootp2.Text = Frmmain.WachU("cat " & Frmmain.ShellQuote(S_folder) & "/bootp2.conf 2>/dev/null").Replace(vbLf, vbCrLf)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' This undoes the display conversion and adds one final LF, so "a" CRLF "b" is uploaded as
        ' "a" LF "b" LF. ASCII encoding turns any non-ASCII character into '?'.
        Frmmain.FTP_upload(S_folder & "/bootp.conf", System.Text.Encoding.ASCII.GetBytes(TxtBootp.Text.Replace(vbCr, "") & vbLf))
        Frmmain.FTP_upload(S_folder & "/bootp2.conf", System.Text.Encoding.ASCII.GetBytes(TxtBootp2.Text.Replace(vbCr, "") & vbLf))
        ' Sync runs after both uploads and before Close.
        Frmmain.SendCMD("sync")
        Frmmain.WachU("sync")
        Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Asks the box whether the file at path (a box path) exists.
    ''' </summary>
    Public Function File_exists(ByVal path As String) As Boolean
        Frmmain.SendCMD("ls " & Frmmain.ShellQuote(path) & " 2>/dev/null | wc -l")
        ' ls prints one line for an existing file, so a count of "1" means True. A missing path
        ' counts 0, and a directory with exactly one entry also counts 1.
        Return Frmmain.WachU("ls " & Frmmain.ShellQuote(path) & " 2>/dev/null | wc -l") = "1"
    End Function
End Class
