Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uploads an image archive that the user picks on the PC into BA/UFS_Images by FTP, shows it
    ''' selected in the refreshed archive list and installs it through the list's Install.
    ''' </summary>
    Private Sub Cmdinstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmdinstall.Click
        OpenFileDialog1.Filter = "tar.gz files (*.tar.gz)|*.tar.gz|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Title = "Install Image (select image file)"
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim S_file As String = Path.GetFileName(OpenFileDialog1.FileName)
        Dim user1 As String = "root"
        If TxtFuser.Text <> "" Then user1 = TxtFuser.Text
        Buttons(False)
        ToolStripStatusLabel5.Text = "Copy " & S_file & " to " & BA & "/UFS_Images/"
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim ftp As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & TxtIp.Text & ":21/%2F" & BA & "/UFS_Images/" & S_file), FtpWebRequest)
            ftp.Credentials = New NetworkCredential(user1, TxtFpassw.Text)
            ftp.UseBinary = True
            ftp.KeepAlive = False
            ftp.Method = WebRequestMethods.Ftp.UploadFile
            Using fs As FileStream = File.OpenRead(OpenFileDialog1.FileName), ftpStream As Stream = ftp.GetRequestStream
                Dim buffer(2047) As Byte
                Dim readbytes As Integer = fs.Read(buffer, 0, buffer.Length)
                Do Until readbytes = 0
                    ftpStream.Write(buffer, 0, readbytes)
                    ProgressBar1.Value = CInt(fs.Position * 100 \ fs.Length)
                    Application.DoEvents()
                    readbytes = fs.Read(buffer, 0, buffer.Length)
                Loop
            End Using
            ftp.GetResponse().Close()
        Catch ex As Exception
            ProgressBar1.Visible = False
            ToolStripStatusLabel5.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            Buttons(True)
            Exit Sub
        End Try
        ProgressBar1.Visible = False
        Refresh_UFS()
        LstUFS.SelectedIndex = LstUFS.FindStringExact(S_file)
        InstallToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Writes data by FTP to the box's file remotefile (a path from the box's root), as the login
    ''' fields say; the tool windows send their files this way.
    ''' </summary>
    Public Sub FTP_upload(ByVal remotefile As String, ByVal data() As Byte)
        Dim user1 As String = "root"
        If TxtFuser.Text <> "" Then user1 = TxtFuser.Text
        Using ftp As New WebClient
            ftp.Credentials = New NetworkCredential(user1, TxtFpassw.Text)
            ftp.UploadData("ftp://" & TxtIp.Text & ":21/%2F" & remotefile, data)
        End Using
    End Sub

End Class
