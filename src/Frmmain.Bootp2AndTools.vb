' Menu and button handlers on the main form that move a per-image bootp2.conf between the PC and
' the box over FTP, clone an image directory with shell commands, open helper dialogs, and turn a
' listing into channel entries. The download and upload handlers build the remote path the same
' way, from BA_dir and the selected LstImages entry, and connect with TxtIp and the FTP user and
' password boxes. Shell work always sends a command with SendCMD and then calls WachU with the
' same text, so each step waits for the previous reply. Several handlers disable a control or
' raise a flag while a modal dialog runs and restore it afterwards.
Option Explicit On

Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Private Delegate Sub DelegateTelnet(ByVal strData As String)

    Private Sub SaveBootp2confToDiskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBootp2confToDiskToolStripMenuItem.Click
        If LstImages.SelectedIndex = -1 Then Exit Sub
        Dim img As String = LstImages.Items(LstImages.SelectedIndex)
        Dim src As String
        ' BA_dir is used unchanged only when B_Flash and B_ufs922 are set and B_E2flash is not.
        ' Otherwise every backslash is removed first. With BA_dir "/media/hdd" and image "Test",
        ' the path becomes "/media/hdd/ba/Test/bootp2.conf".
        If B_Flash And B_ufs922 And Not B_E2flash Then
            src = BA_dir
        Else
            src = BA_dir.Replace("\", "")
        End If
        Dim remotefile As String = src & "/ba/" & img & "/bootp2.conf"
        ' The "Flash" entry has no directory under ba, so its file is read from the root.
        If img = "Flash" Then
            remotefile = "/bootp2.conf"
        End If

        ' The existence check runs before the save dialog, so the user is not asked for a
        ' destination when there is nothing to fetch.
        If (FrmBootp.File_exists(remotefile) = False) Then
            MsgBox(remotefile & " does not exist", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            Exit Sub
        End If
        SaveFileDialog2.Filter = "All files (*.*)|*.*"
        SaveFileDialog2.FilterIndex = 1
        SaveFileDialog2.Title = "Save bootp2.conf file"
        SaveFileDialog2.FileName = "bootp2.conf"
        If SaveFileDialog2.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub ' User changed their mind
        End If

        ToolStripStatusLabel5.Text = "Save bootp2.conf file..."
        Refresh()

        ' The encoded "%2F" after the host makes the FTP path start at the filesystem root instead
        ' of the login directory.
        Dim url As String = "ftp://" & TxtIp.Text & ":21/%2F" & remotefile
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(url), FtpWebRequest)
        Dim ftpuser As String = "root"
        Dim ftppass As String = "kathrein"
        ' When the user and password boxes are left empty, the built-in defaults above are used.
        If TxtFuser.Text <> "" Then ftpuser = TxtFuser.Text
        If TxtFpassw.Text <> "" Then ftppass = TxtFpassw.Text
        request.Credentials = New NetworkCredential(ftpuser, ftppass)
        request.UseBinary = True
        request.KeepAlive = False
        request.Method = WebRequestMethods.Ftp.DownloadFile
        request.Timeout = 20000

        Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Using responseStream As Stream = response.GetResponseStream()
                Using fs As New FileStream(SaveFileDialog2.FileName, FileMode.Create)
                    Dim buffer As Byte() = New Byte(2047) {}
                    Dim read As Integer = 0

                    ' The file is copied in 2048-byte chunks until Read returns 0. A 5000-byte
                    ' file reads 2048, 2048, 904 and then 0, and the last zero-length write adds
                    ' nothing.
                    Do
                        read = responseStream.Read(buffer, 0, buffer.Length)
                        fs.Write(buffer, 0, read)
                    Loop While Not read = 0

                    responseStream.Close()
                    fs.Flush()
                    fs.Close()
                End Using

                responseStream.Close()
            End Using
            response.Close()
        End Using
        request = Nothing

        ToolStripStatusLabel5.Text = ""
        MsgBox("bootp2.conf saved to:" & vbCrLf & vbCrLf & SaveFileDialog2.FileName, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
    End Sub

    Private Sub LoadBootp2confToDiskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadBootp2confToDiskToolStripMenuItem.Click
        If LstImages.SelectedIndex = -1 Then Exit Sub
        Dim img As String = LstImages.Items(LstImages.SelectedIndex)

        OpenFileDialog2.Filter = "All files (*.*)|*.*"
        OpenFileDialog2.FilterIndex = 1
        OpenFileDialog2.Title = "Load bootp2.conf file"
        OpenFileDialog2.FileName = "bootp2.conf"

        If OpenFileDialog2.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim recv As String
        ' For a boot image, the user must confirm first. The two processes named in the commands
        ' are then killed before their config file is overwritten.
        If B_bootimagselected Then
            Dim answer As MsgBoxResult = MsgBox("You are about to copy the bootp2.conf file from " & OpenFileDialog2.FileName & " to " & img & "." & vbCrLf & "This will stop the Enigma2." & vbCrLf & vbCrLf & "Do you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If answer = MsgBoxResult.No Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Refresh()
            SendCMD("killall -9 rcS")
            recv = WachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            recv = WachU("killall -9 enigma2")
        End If
        Cursor.Current = Cursors.WaitCursor
        Refresh()

        ToolStripStatusLabel5.Text = "Load bootp2.conf file..."
        Refresh()
        Dim src As String
        If B_Flash And B_ufs922 And Not B_E2flash Then
            src = BA_dir
        Else
            src = BA_dir.Replace("\", "")
        End If
        Dim remotefile As String = ""
        ' The path follows the same BA_dir and "Flash" rules as the save handler, so a file saved
        ' from one image can be loaded back to the same place.
        remotefile = src & "/ba/" & img & "/bootp2.conf"
        ' As in Save, the "Flash" entry is the root-level bootp2.conf.
        If img = "Flash" Then remotefile = "/bootp2.conf"

        Dim url As String = "ftp://" & TxtIp.Text & ":21/%2F" & remotefile
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(url), FtpWebRequest)
        Dim ftpuser As String = "root"
        Dim ftppass As String = "kathrein"
        If TxtFuser.Text <> "" Then ftpuser = TxtFuser.Text
        If TxtFpassw.Text <> "" Then ftppass = TxtFpassw.Text

        request.Credentials = New NetworkCredential(ftpuser, ftppass)
        request.UseBinary = True
        request.KeepAlive = False
        Dim responseStream As System.IO.Stream

        ' STOR replaces the remote file. The local file is read fully into memory and sent in one
        ' write.
        request.Method = WebRequestMethods.Ftp.UploadFile 'STOR FILE FROM LOCAL COMPUTER
        Dim data As Byte() = IO.File.ReadAllBytes(OpenFileDialog2.FileName)

        ' The upload completes when the request stream is disposed. No FTP response is read
        ' afterwards.
        responseStream = request.GetRequestStream
        Using responseStream
            responseStream.Write(data, 0, data.Length)
            responseStream.Close()
        End Using

        ' Sync is skipped only when both B_E2flash and B_bootimagselected are true.
        If B_E2flash = False Or B_bootimagselected = False Then
            ToolStripStatusLabel5.Text = "Sync..."
            Refresh()
            SendCMD("sync")
            recv = WachU("sync")
        End If
        Cursor.Current = Cursors.Default
        Refresh()
        ToolStripStatusLabel5.Text = ""
        Refresh()

        If B_bootimagselected Then
            Dim answer As MsgBoxResult = MsgBox("Done copy bootp2.conf file, you must reboot." & vbCrLf & vbCrLf & "Do you want to reboot now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If answer = MsgBoxResult.Yes Then
                SendCMD("reboot")
                ' The one-second pause lets the reboot command go out before Disconnect closes the
                ' session.
                Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("bootp2.conf file loaded to:" & vbCrLf & vbCrLf & remotefile, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If
    End Sub

    ''' <summary>
    ''' Adds entries to LstChannels without clearing it first. Nothing is added when r is Nothing or
    ''' starts with "ls:". Colored output is split on the escape character. Plain output is split
    ''' into lines and then into space-separated words, which are joined with commas and split
    ''' again.
    ''' </summary>
    Private Sub fill_channellist(ByVal r As String)
        Dim result As String = ""
        If r <> Nothing AndAlso r.StartsWith("ls:") = False Then
            ' The reset sequence is removed first so it does not leave fragments of its own after
            ' the split.
            r = r.Replace(Chr(27) & "[0m", "")
            Dim arrayString() As String
            If r.Contains(Chr(27) & "[0;0m") Then
                arrayString = r.Split(Chr(27))
            Else
                Dim lines() As String = r.Split(vbLf)
                For i As Integer = 0 To lines.Length - 1
                    Dim words() As String = lines(i).Split(" ")
                    For ii As Integer = 0 To words.Length - 1
                        ' Comparing a string with Nothing treats Nothing as "", so empty words
                        ' from repeated spaces are dropped. The trailing comma leaves one empty
                        ' element, which the check below skips.
                        If words(ii) <> Nothing Then result = result & words(ii) & ","
                    Next
                Next
                arrayString = result.Split(",")
            End If
            For i As Integer = 0 To arrayString.Length - 1
                If arrayString(i) <> "" And arrayString(i) <> vbLf Then
                    Dim index As Integer = 1
                    ' A fragment that still starts with a color code keeps only the text after the
                    ' first "m". For "[0;34mmovies", InStr finds m at 6, so Mid starts at 7 and
                    ' returns "movies".
                    If (arrayString(i).StartsWith(Chr(27) & "[") Or arrayString(i).StartsWith("[")) Then
                        index = InStr(arrayString(i), "m") + 1
                    End If
                    arrayString(i) = Mid(arrayString(i), index)
                    LstChannels.Items.Add(Trim(arrayString(i)))
                End If
            Next
        End If
    End Sub

    Private Sub CmdUsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUsb.Click
        ' The button stays disabled while the modal dialog is open. B_usbhdd is true only for that
        ' time.
        CmdUsb.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        B_usbhdd = True
        ToolStripStatusLabel5.Text = "Retreiving USB/HDD info, please wait..."
        Refresh()
        FrmUSB.ShowDialog()

        Me.Cursor = Cursors.Default
        CmdUsb.Enabled = True
        B_usbhdd = False
    End Sub

    Private Sub CmdMini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMini.Click
        CmdMini.Enabled = False

        FrmMini.ShowDialog()
        ' After the dialog closes, the button is re-enabled only if B_Telnet is still set.
        If B_Telnet Then CmdMini.Enabled = True
    End Sub

    Private Sub EditBootpbootp2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditBootpbootp2ToolStripMenuItem.Click
        FrmBootp.ShowDialog()
    End Sub

    Private Sub CloneImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloneImageToolStripMenuItem.Click
        If LstImages.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' After controls are disabled, every exit path goes through errout so that Buttons(True)
        ' runs again.
        Buttons(False)

        If Checkfree() = True Then
            GoTo errout
        End If
        Cursor.Current = Cursors.WaitCursor

        Dim recv As String
        Dim SendM As String
        Dim img As String = LstImages.Items(LstImages.SelectedIndex)

        ' The flag is reset before the name dialog, so a stale true from an earlier cancel does
        ' not stop this clone. The dialog starts with the source name filled in.
        B_CancelName = False
        ImageName.TextImage.Text = img
        ImageName.ShowDialog()
        If B_CancelName = True Then
            GoTo errout
        End If

        B_AbortPlugin = False 'cancel install
        ShowWait()

        ' Spaces are replaced before Trim is applied. For example, "My Image " becomes
        ' "My_Image_", and the later Trim calls leave it as it is.
        ImageName.TextImage.Text = ImageName.TextImage.Text.Replace(" ", "_")

        ToolStripStatusLabel5.Text = "Please wait, copy image " & Trim(ImageName.TextImage.Text)
        '                  MKDIR BA DIRECTORY
        SendM = "mkdir " & ShellQuote(BA_dir & "/ba/" & Trim(ImageName.TextImage.Text))

        SendCMD(SendM)
        recv = WachU(SendM)

        '                   Copy BA directory
        If img = "Flash" Then
            SendM = "cp -r /* " & ShellQuote(BA_dir & "/ba/" & Trim(ImageName.TextImage.Text) & "/")
        Else
            SendM = "cp -r " & ShellQuote(BA_dir & "/ba/" & img) & "/* " & ShellQuote(BA_dir & "/ba/" & Trim(ImageName.TextImage.Text) & "/")
        End If

        SendCMD(SendM)
        recv = WachU(SendM)

        ' The image list is reloaded so the new directory appears, and the wait form opened by
        ' ShowWait is closed.
        Refresh_ImageList()
        FrmWait.Close()

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""

        MsgBox("Image " & img & " copy to " & Trim(ImageName.TextImage.Text) & " done.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")

        LstImages.Refresh()

errout:
        Buttons(True)
    End Sub

End Class
