' Menu handlers on the main form that move channel files and bootp configuration files between a
' networked receiver and the local disk. Each handler works on the image selected in LstImages,
' whose files live under BA_dir/ba/<image>, while the entry "Flash" maps to paths from the root
' instead. Shell commands go out through SendCMD, and the matching wachU call returns text that
' the handlers inspect or discard. File contents move over FTP on port 21, with credentials from
' TxtFuser and TxtFpassw, falling back to root and a built-in password when a box is empty.
' Handlers that change the running image can first kill rcS and enigma2, then sync and offer a
' reboot followed by Disconnect.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Private Sub SaveChannelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveChannelsToolStripMenuItem.Click

        ' LstChannels is rebuilt from ls output and then drives the download loop, so any entries
        ' left from an earlier run would be downloaded again.
        LstChannels.Items.Clear() 'Clear old files
        Dim Fullfilename As String
        Dim blist As String
        Dim file As String
        ' An image must be selected; with none, nothing happens.
        If LstImages.SelectedIndex = -1 Then Exit Sub
        ' file starts as the image name, but inside the loop it is reused as the local file name.
        file = LstImages.Items.Item(LstImages.SelectedIndex)
        FolderBrowserDialog1.Description = "Select directory to save Channels"

        Dim ftpRequest As FtpWebRequest
        Dim n, n1 As Integer
        Dim folder As String
        Dim Srcfolder As String
        Dim Destfolder As String
        Dim Tuxfolder As String = ""
        Dim UserName As String
        Dim Password As String
        Dim buffer As Byte()
        Dim bytesRead As Integer
        Dim p As Integer

        ' The folder chosen last time, kept in My.Settings.FolderPath and shared with the channel
        ' load handler, preselects the dialog.
        If Not My.Settings.FolderPath = Nothing Then
            FolderBrowserDialog1.SelectedPath = My.Settings.FolderPath
        End If
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        My.Settings.FolderPath = FolderBrowserDialog1.SelectedPath

        ' For an image named Img this gives BA_dir & "/ba/Img/usr/local/share/enigma2/". For
        ' "Flash" it gives the root enigma2 folder.
        Srcfolder = BA_dir & "/ba/" & file & "/usr/local/share/enigma2/"
        If file = "Flash" Then Srcfolder = "/usr/local/share/enigma2/"
        ' Destfolder keeps the enigma2 folder because Srcfolder is pointed at the tuxbox folder
        ' below and restored from here before the downloads.
        Destfolder = Srcfolder
        ToolStripStatusLabel5.Text = "Save channels..."
        Me.Refresh()
        'Now lets go for the DISPLAY of the files
        SendCMD("cd " & ShellQuote(Srcfolder))
        ' The relative ls patterns that follow rely on this directory change, and each listing is
        ' read back as text from wachU.
        blist = wachU("cd " & ShellQuote(Srcfolder))

        'Get bouquets*
        SendCMD("ls bouquets*")
        blist = wachU("ls bouquets*")
        fill_channellist(blist)
        'get lamedb
        SendCMD("ls lamedb")
        blist = wachU("ls lamedb")
        ' A file counts as present unless the listing text carries the shell's "No such file or
        ' directory" message, so a missing lamedb adds no entry.
        If Not blist.Contains("No such file or directory") Then
            LstChannels.Items.Add("lamedb")
        End If
        'get userbouquet*
        SendCMD("ls userbouquet*")
        blist = wachU("ls userbouquet*")
        fill_channellist(blist)

        'get satellites.xml
        SendCMD("ls satellites.xml")
        blist = wachU("ls satellites.xml")
        If Not blist.Contains("No such file or directory") Then
            LstChannels.Items.Add("satellites.xml")
        End If

        'Get tuxboxsatellites.xml
        Srcfolder = BA_dir & "/ba/" & file & "/etc/tuxbox/"
        If file = "Flash" Then Srcfolder = "/etc/tuxbox/"

        'get satellites.xml
        SendCMD("ls " & ShellQuote(Srcfolder & "satellites.xml"))
        blist = wachU("ls " & ShellQuote(Srcfolder & "satellites.xml"))
        If Not blist.Contains("No such file or directory") Then
            LstChannels.Items.Add("satellites.xml")
            ' A non-empty Tuxfolder marks that the last satellites.xml entry came from the tuxbox
            ' folder, which the loop tests for.
            Tuxfolder = Srcfolder
        End If


        Cursor.Current = Cursors.WaitCursor
        If B_Flash And B_ufs922 And Not B_E2flash Then
            folder = BA_dir
        Else
            folder = BA_dir
            folder = folder.Replace("\", "")
        End If

        ' Downloads start from the enigma2 folder again. Only the tuxbox satellites entry switches
        ' it.
        Srcfolder = Destfolder

        For n = 0 To LstChannels.Items.Count - 1
            ' The name starts after the last "/" (n1 is 0 when there is none) and ends before the
            ' last line feed, or at the end of the text. For "a/lamedb" plus LF (9 chars): n1=2,
            ' p=8, Mid(entry,3,6) gives "lamedb".
            n1 = InStrRev(LstChannels.Items.Item(n), "/")
            p = InStrRev(LstChannels.Items.Item(n), vbLf)
            If (p = 0) Then
                p = Len(LstChannels.Items.Item(n))
            Else
                p = p - 1
            End If

            file = Mid(LstChannels.Items.Item(n), n1 + 1, p - n1)
            ' The last list entry named satellites.xml, when the tuxbox folder has one, comes from
            ' that folder and is saved locally as tuxboxsatellites.xml, so it cannot overwrite the
            ' earlier satellites.xml in the same folder. The loader picks it out again by that
            ' prefix.
            If n = LstChannels.Items.Count - 1 And file = "satellites.xml" And Tuxfolder <> "" Then
                file = "tuxboxsatellites.xml"
                Srcfolder = Tuxfolder
            End If
            ' "/%2F" encodes a leading slash, so the FTP path is absolute from the root rather
            ' than relative to the login directory. The remote path uses the whole list entry, not
            ' the trimmed name.
            Fullfilename = ("ftp://" + TxtIp.Text + ":21") + "/%2F" + Srcfolder + LstChannels.Items.Item(n)
            ftpRequest = CType(FtpWebRequest.Create(Fullfilename), FtpWebRequest)


            ' Root and the built-in password are used unless the user or password box on the form
            ' has text. Each box overrides its own value separately.
            UserName = "root"
            Password = "<default-password>"
            If TxtFuser.Text <> "" Then
                UserName = TxtFuser.Text
            End If
            If TxtFpassw.Text <> "" Then
                Password = TxtFpassw.Text
            End If
            ftpRequest.Credentials = New NetworkCredential(UserName, Password)
            ' Transfers are binary so files arrive byte for byte. Each request uses its own
            ' connection, and the timeout is 20000 ms, or 20 seconds.
            ftpRequest.UseBinary = True
            ftpRequest.KeepAlive = False
            ftpRequest.Method = WebRequestMethods.Ftp.DownloadFile
            ftpRequest.Timeout = 20000

            ' GetResponse raises an exception on any FTP error and nothing here catches it. A
            ' failure ends the handler with earlier files already written and the wait cursor
            ' still set.
            Using ftpResp = CType(ftpRequest.GetResponse(), FtpWebResponse)
                Using responseStream = ftpResp.GetResponseStream()
                    ' The local copy goes into the chosen folder under the trimmed name.
                    ' FileMode.Create overwrites any file of the same name from an earlier save.
                    Using fs As New FileStream(FolderBrowserDialog1.SelectedPath + "\" + file, FileMode.Create)

                        ' The copy uses a 2048-byte buffer until Read returns 0 at end of stream.
                        ' The last Write then writes nothing.
                        buffer = New Byte(2047) {}
                        bytesRead = 0
                        Do
                            bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                            fs.Write(buffer, 0, bytesRead)
                        Loop While bytesRead <> 0
                        responseStream.Close()
                        fs.Flush()
                        fs.Close()
                    End Using
                    responseStream.Close()
                End Using
                ftpResp.Close()
            End Using
            ftpRequest = Nothing

        Next
        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        ' The message appears only after every listed file has downloaded without an exception.
        MsgBox("Channels saved to:" + vbCrLf + vbCrLf + FolderBrowserDialog1.SelectedPath, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
    End Sub

    Private Sub LoadChannelsFromDiskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadChannelsFromDiskToolStripMenuItem.Click
        Dim file As String
        ' Without a selected image there is no target folder, so the handler does nothing.
        If LstImages.SelectedIndex = -1 Then Exit Sub
        file = LstImages.Items.Item(LstImages.SelectedIndex)
        FolderBrowserDialog1.Description = "Select directory to load Channels"
        Dim Fullfilename As String
        Dim directory As System.IO.DirectoryInfo
        Dim itemlist() As System.IO.FileInfo
        Dim item As System.IO.FileInfo

        Dim FileData As Byte()
        Dim s As Stream
        Dim rString As String

        If Not My.Settings.FolderPath = Nothing Then
            FolderBrowserDialog1.SelectedPath = My.Settings.FolderPath
        End If

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        My.Settings.FolderPath = FolderBrowserDialog1.SelectedPath
        directory = New System.IO.DirectoryInfo(FolderBrowserDialog1.SelectedPath)
        ' Every file in the chosen folder is uploaded, whatever its name, so the folder should
        ' hold only channel files.
        itemlist = directory.GetFiles("*.*")
        ' With B_bootimagselected set, the user must confirm first. rcS and then enigma2 are
        ' killed before anything is uploaded. Answering No leaves the box untouched.
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("You are about to load the channels from disk" + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.No Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()
            SendCMD("killall -9 rcS")
            rString = wachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            rString = wachU("killall -9 enigma2")
        End If

        Dim ftpRequest As FtpWebRequest
        Dim folder As String
        Dim Srcfolder As String
        Dim Destfolder1, Destfolder As String
        Dim var1 As String
        Dim UserName As String
        Dim Password As String
        Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel5.Text = "Load Settings file..."
        Me.Refresh()
        ' This value is replaced at the end of the destination setup before it is ever used.
        Srcfolder = "/usr/local/share/enigma2/"

        ' Backslashes are stripped from BA_dir except when B_Flash and B_ufs922 are set and
        ' B_E2flash is not. Only the ba-folder destinations use this value.
        If B_Flash And B_ufs922 And Not B_E2flash Then
            folder = BA_dir
        Else
            folder = BA_dir
            folder = folder.Replace("\", "")
        End If
        Destfolder = ""

        Destfolder1 = ""
        var1 = ""
        ' A destination under /usr/local/share/ is the enigma2 folder behind the path from var.
        ' Either result is prefixed with the image's ba folder, except for "Flash", which uses
        ' the path as returned.
        If Not file = "Flash" Then
            Destfolder = varSettings(BA_dir & "/ba/" & file)
            var1 = var(BA_dir & "/ba/" & file)

            ' With file "Img", var1 "/x" and a settings path beginning /usr/local/share/, the
            ' result is folder & "/ba/Img/x/usr/local/share/enigma2". Any other settings path is
            ' appended directly after "/ba/Img".
            If Destfolder.StartsWith("/usr/local/share/") Then
                Destfolder1 = folder & "/ba/" & file & var1 & "/usr/local/share/enigma2"
            Else
                Destfolder1 = folder & "/ba/" & file & Destfolder
            End If

        Else
            var1 = var("")
            Destfolder = varSettings("")
            If Destfolder.StartsWith("/usr/local/share/") Then
                Destfolder1 = var1 & "/usr/local/share/enigma2"
            Else
                Destfolder1 = Destfolder
            End If
        End If

        ' Srcfolder keeps the channel destination so it can be restored after the tuxbox file
        ' clears Destfolder1.
        Srcfolder = Destfolder1
        ' Clean_channels is called once, with the final destination, before the first upload.
        Call Clean_channels(Destfolder1)
        For Each item In itemlist
            Fullfilename = item.Name

            ' A file saved as tuxboxsatellites.xml goes back as satellites.xml into etc/tuxbox,
            ' under var1 and the image's ba folder, or under var1 alone for "Flash". Clearing
            ' Destfolder1 makes the URL use only that folder.
            If (Fullfilename.StartsWith("tuxboxsatellites")) Then
                Srcfolder = Destfolder1
                Destfolder = folder & "/ba/" & file & var1 + "/etc/tuxbox/"
                If file = "Flash" Then Destfolder = var1 + "/etc/tuxbox/"
                Fullfilename = "satellites.xml"
                Destfolder1 = ""

            Else
                ' Every other file keeps its own name and lands in the channel folder. For
                ' example, Destfolder1 & "/" & "lamedb".
                Destfolder = "/"
            End If
            Debug.Print(Destfolder1 & Destfolder & Fullfilename)
            ' The path is made absolute with "/%2F", as in the save handler.
            Fullfilename = ("ftp://" + TxtIp.Text + ":21") + "/%2F" + Destfolder1 & Destfolder & Fullfilename
            ftpRequest = CType(FtpWebRequest.Create(Fullfilename), FtpWebRequest)

            UserName = "root"
            Password = "<default-password>"
            If TxtFuser.Text <> "" Then
                UserName = TxtFuser.Text
            End If
            If TxtFpassw.Text <> "" Then
                Password = TxtFpassw.Text
            End If
            ftpRequest.Credentials = New NetworkCredential(UserName, Password)
            ftpRequest.UseBinary = True
            ftpRequest.KeepAlive = False
            ftpRequest.Method = WebRequestMethods.Ftp.UploadFile
            Debug.Print(FolderBrowserDialog1.SelectedPath + "\" + item.Name)
            ' The whole local file is read into memory before the request stream is opened.
            FileData = System.IO.File.ReadAllBytes(FolderBrowserDialog1.SelectedPath + "\" + item.Name)

            ' The bytes are written and the stream closed. No FTP response is read afterwards.
            s = ftpRequest.GetRequestStream()
            Using s
                s.Write(FileData, 0, FileData.Length)
                s.Close()
            End Using


            ' The channel destination is restored, so files after a tuxbox file go back to the
            ' enigma2 folder.
            Destfolder1 = Srcfolder
        Next
        ' Sync runs unless both B_E2flash and B_bootimagselected are set.
        If Not B_E2flash Or Not B_bootimagselected Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            rString = wachU("sync")
        End If

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        ' A reboot is offered only for a boot-image selection. After sending reboot, the handler
        ' waits 1000 ms and then disconnects.
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("Done loading channels, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.Yes Then
                SendCMD("reboot")
                Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("Done loading channels.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If

    End Sub

    Private Sub CopyBootpconfForCurrentImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyBootpconfForCurrentImageToolStripMenuItem.Click
        Dim file As String
        If LstImages.SelectedIndex = -1 Then Exit Sub
        file = LstImages.Items.Item(LstImages.SelectedIndex)
        Dim destfile As String
        Dim Srcfile As String
        ' The file is copied from the selected image's ba folder to /bootp.conf at the root of the
        ' running system. Unlike the other handlers, BA_dir is used without stripping backslashes,
        ' and "Flash" gets no special path.
        destfile = "/bootp.conf"
        Srcfile = BA_dir & "/ba/" & file & "/bootp.conf"
        ' Existence is checked before anything is stopped, so a missing file leaves Enigma2
        ' running.
        If Not FrmBootp.File_exists(Srcfile) Then
            MsgBox(Srcfile & " does not exist", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            Exit Sub
        End If
        Dim rString As String
        ' Confirmation and stopping happen when either B_bootimagselected or B_E2flash is set, a
        ' wider condition than the bootp upload handler uses.
        If B_bootimagselected Or B_E2flash Then
            Dim Response As MsgBoxResult
            Response = MsgBox("You are about to copy the bootp.conf file from " + file + " to the current image." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.No Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()
            SendCMD("killall -9 rcS")
            rString = wachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            rString = wachU("killall -9 enigma2")
        End If
        Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel5.Text = "Copy bootp.conf ..."
        Me.Refresh()
        ' Only the source is quoted. The destination is a fixed path with no spaces.
        SendCMD("cp " & ShellQuote(Srcfile) & " " & destfile)
        rString = wachU("cp " & ShellQuote(Srcfile) & " " & destfile)
        ' Sync runs unless both flags are set, as in the channel load.
        If Not B_E2flash Or Not B_bootimagselected Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            rString = wachU("sync")
        End If

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("Done copy bootp.conf file, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.Yes Then
                SendCMD("reboot")
                Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("Done copy bootp.conf file.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If
    End Sub

    Private Sub SaveBootpconfToDiskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBootpconfToDiskToolStripMenuItem.Click
        Dim file As String
        If LstImages.SelectedIndex = -1 Then Exit Sub
        file = LstImages.Items.Item(LstImages.SelectedIndex)

        Dim pathfilename As String
        Dim Folder As String
        Dim Fullfilename As String
        Dim UserName As String
        Dim Password As String
        Dim ftpRequest As FtpWebRequest
        ' Backslashes are stripped from BA_dir unless B_Flash and B_ufs922 are set without
        ' B_E2flash.
        If B_Flash And B_ufs922 And Not B_E2flash Then
            Folder = BA_dir
        Else
            Folder = BA_dir
            Folder = Folder.Replace("\", "")
        End If
        pathfilename = Folder & "/ba/" & file & "/bootp.conf"
        ' "Flash" reads the root-level /bootp.conf, the same file the copy handler writes.
        If file = "Flash" Then
            pathfilename = "/bootp.conf"
        End If

        ' The remote file must exist before the save dialog opens. A missing file ends the handler
        ' with only a message.
        If Not FrmBootp.File_exists(pathfilename) Then
            MsgBox(pathfilename & " does not exist", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            Exit Sub
        End If

        SaveFileDialog2.Filter = "All files (*.*)|*.*"
        SaveFileDialog2.FilterIndex = 1
        SaveFileDialog2.Title = "Save bootp.conf file"
        SaveFileDialog2.FileName = "bootp.conf"
        ' Nothing on the box is stopped here, because this handler only downloads.
        If SaveFileDialog2.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ToolStripStatusLabel5.Text = "Save bootp.conf file..."
        Me.Refresh()


        ' The full remote path, including the leading slash of pathfilename, follows the encoded
        ' "/%2F".
        Fullfilename = "ftp://" + TxtIp.Text + ":21/%2F" + pathfilename
        ftpRequest = CType(FtpWebRequest.Create(Fullfilename), FtpWebRequest)
        UserName = "root"
        Password = "<default-password>"
        If TxtFuser.Text <> "" Then
            UserName = TxtFuser.Text
        End If
        If TxtFpassw.Text <> "" Then
            Password = TxtFpassw.Text
        End If
        ftpRequest.Credentials = New NetworkCredential(UserName, Password)
        ftpRequest.UseBinary = True
        ftpRequest.KeepAlive = False
        ftpRequest.Method = WebRequestMethods.Ftp.DownloadFile
        ftpRequest.Timeout = 20000


        Using ftpResp = CType(ftpRequest.GetResponse(), FtpWebResponse)
            Using responseStream = ftpResp.GetResponseStream()
                ' The target from the save dialog is overwritten if it exists. The copy loop
                ' matches the one in the channel save.
                Using fs As New FileStream(SaveFileDialog2.FileName, FileMode.Create)
                    Dim buffer() As Byte
                    ReDim buffer(2047)
                    Dim bytesRead As Int32 = 0
                    Do
                        bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                        fs.Write(buffer, 0, bytesRead)
                    Loop While bytesRead <> 0
                    responseStream.Close()
                    fs.Flush()
                    fs.Close()
                End Using
                responseStream.Close()
            End Using
            ftpResp.Close()
        End Using
        ftpRequest = Nothing
        ToolStripStatusLabel5.Text = ""
        MsgBox("bootp.conf saved to:" + vbCrLf + vbCrLf + SaveFileDialog2.FileName, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
    End Sub

    ''' <summary>
    ''' Uploads a local file as the selected image's bootp.conf under its ba folder, or as
    ''' /bootp.conf for "Flash".
    ''' </summary>
    Private Sub LoadBootpconfToDiskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadBootpconfToDiskToolStripMenuItem.Click
        Dim file As String
        If LstImages.SelectedIndex = -1 Then Exit Sub
        file = LstImages.Items.Item(LstImages.SelectedIndex)
        OpenFileDialog2.Filter = "All files (*.*)|*.*"
        OpenFileDialog2.FilterIndex = 1
        OpenFileDialog2.Title = "Load bootp.conf file"
        OpenFileDialog2.FileName = "bootp.conf"
        Dim Destfile As String
        Dim rString As String
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' Only B_bootimagselected triggers the confirmation and stop here. B_E2flash alone does
        ' not.
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("You are about to copy the bootp.conf file from " + OpenFileDialog2.FileName + " to " + file + "." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.No Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()
            SendCMD("killall -9 rcS")
            rString = wachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            rString = wachU("killall -9 enigma2")

        End If
        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()
        ToolStripStatusLabel5.Text = "Load bootp.conf file..."
        Me.Refresh()
        Dim Folder As String
        ' Backslashes are stripped from BA_dir under the same rule as the other handlers.
        If B_Flash And B_ufs922 And Not B_E2flash Then
            Folder = BA_dir
        Else
            Folder = BA_dir
            Folder = Folder.Replace("\", "")
        End If

        Destfile = ""
        ' The destination is the image's own ba folder, or for "Flash" the root-level file that
        ' Save reads. The text entered for the file name does not affect it.
        Destfile = Folder & "/ba/" & file & "/bootp.conf"
        If file = "Flash" Then Destfile = "/bootp.conf"

        Dim Fullfile As String

        ' The URL is built the same way as in the bootp save, so a file saved and loaded for the
        ' same image makes a round trip.
        Fullfile = "ftp://" + TxtIp.Text + ":21/%2F" + Destfile

        Dim ftpRequest As FtpWebRequest
        ftpRequest = CType(FtpWebRequest.Create(Fullfile), FtpWebRequest)
        Dim UserName As String
        Dim Password As String
        UserName = "root"
        Password = "<default-password>"
        If TxtFuser.Text <> "" Then
            UserName = TxtFuser.Text
        End If
        If TxtFpassw.Text <> "" Then
            Password = TxtFpassw.Text
        End If
        ftpRequest.Credentials = New NetworkCredential(UserName, Password)
        ftpRequest.UseBinary = True
        ftpRequest.KeepAlive = False
        ftpRequest.Method = WebRequestMethods.Ftp.UploadFile

        ' The chosen local file is read whole and written to the request stream. No FTP response
        ' is read.
        Dim FileData() As Byte = System.IO.File.ReadAllBytes(OpenFileDialog2.FileName)
        Using s As Stream = ftpRequest.GetRequestStream()

            s.Write(FileData, 0, FileData.Length)
            s.Close()
        End Using
        ' Sync runs unless both B_E2flash and B_bootimagselected are set.
        If Not B_E2flash Or Not B_bootimagselected Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            rString = wachU("sync")
        End If
        Cursor.Current = Cursors.Default
        Me.Refresh()
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("Done copy bootp.conf file, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.Yes Then
                SendCMD("reboot")
                Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            ' Without a boot-image selection, the message names the remote path just written.
            MsgBox("bootp.conf file loaded to:" + vbCrLf + vbCrLf + Destfile, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If

    End Sub

    Private Sub CopyBootp2confToCurrentImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyBootp2confToCurrentImageToolStripMenuItem.Click
        Dim file As String
        If LstImages.SelectedIndex = -1 Then Exit Sub
        file = LstImages.Items.Item(LstImages.SelectedIndex)
        Dim destfile As String
        Dim Srcfile As String
        ' This handler follows the same steps as the bootp.conf copy, but for bootp2.conf. The
        ' selected image's copy goes to /bootp2.conf at the root.
        destfile = "/bootp2.conf"
        Srcfile = BA_dir & "/ba/" & file & "/bootp2.conf"
        ' A missing source file ends the handler before any process is killed.
        If Not FrmBootp.File_exists(Srcfile) Then
            MsgBox(Srcfile & " does not exist", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            Exit Sub
        End If
        Dim rString As String
        ' Either flag being set brings the confirmation and the stop of rcS and enigma2.
        If B_bootimagselected Or B_E2flash Then
            Dim Response As MsgBoxResult
            Response = MsgBox("You are about to copy the bootp2.conf file from " + file + " to the current image." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.No Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()
            SendCMD("killall -9 rcS")
            rString = wachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            rString = wachU("killall -9 enigma2")
        End If
        Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel5.Text = "Copy bootp2.conf ..."
        Me.Refresh()
        ' The source is quoted for the shell. The fixed destination needs no quoting.
        SendCMD("cp " & ShellQuote(Srcfile) & " " & destfile)
        rString = wachU("cp " & ShellQuote(Srcfile) & " " & destfile)
        If Not B_E2flash Or Not B_bootimagselected Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            rString = wachU("sync")
        End If

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        ' A reboot is offered only when a boot image is selected. Otherwise a plain completion
        ' message is shown.
        If B_bootimagselected Then
            Dim Response As MsgBoxResult
            Response = MsgBox("Done copy bootp2.conf file, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            If Response = MsgBoxResult.Yes Then
                SendCMD("reboot")
                Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("Done copy bootp2.conf file.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If

    End Sub

End Class
