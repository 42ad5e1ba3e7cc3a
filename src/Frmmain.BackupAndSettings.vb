' Backs up a receiver image selected in LstImages and moves Enigma2 settings and channel files
' between images, the local PC and the receiver. Shell work runs on the receiver through SendCMD,
' and each command is then passed with the same text to WachU. File transfers use FtpWebRequest to
' the address in TxtIp, with the user and password boxes used when they are not empty. Image paths
' are built as BA_dir + "/ba/" + image name. B_bootimagselected and B_E2flash decide whether
' Enigma2 is stopped first, whether sync runs and whether a reboot is offered at the end.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a gzip tar of the selected image directory on the receiver, in BA + "/UFS_Images",
    ''' then downloads it over FTP to the file the user picks. The archive on the receiver takes the
    ''' same name as the chosen local file.
    ''' </summary>
    Private Sub BackupImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackupImageToolStripMenuItem.Click
        Dim localfile As String
        Dim tarcmd As String
        Dim tarfile As String
        Dim reply As String
        Dim i1 As Integer
        Dim img As String
        Dim t1 As Date
        Dim res As MsgBoxResult

        ' With nothing selected the handler returns before Buttons(False), so the controls are
        ' never left disabled.
        If LstImages.SelectedIndex = -1 Then Exit Sub

        ' Controls are disabled before the confirmation prompt. Each exit path after this point
        ' calls Buttons(True) to enable them again.
        Call Buttons(False)

        res = MsgBox("This can take more then 15 minutes (15-35)" + vbCrLf + "Do you want to continue?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
        If res = vbNo Then
            Call Buttons(True)
            Exit Sub
        End If

        img = LstImages.Items(LstImages.SelectedIndex)

        SaveFileDialog1.Filter = "tar.gz files (*.tar.gz)|*.tar.gz|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.Title = "Save Backup"
        SaveFileDialog1.FileName = img & ".tar.gz"

        ' Cancelling the save dialog also calls Init, as the normal end of the handler does.
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
            Call Buttons(True)

            Call Init()

            Exit Sub
        End If

        ' The start time is only written to the debug output and is not used to measure anything
        ' later.
        t1 = Now()

        Debug.Print(t1)

        localfile = SaveFileDialog1.FileName
        ' Changing into the image directory first is what lets the later "tar ... ." archive that
        ' directory's contents with relative paths.
        SendCMD("cd " + BA_dir + "/ba/" + ShellQuote(img))

        reply = WachU("cd " + BA_dir + "/ba/" + ShellQuote(img))

        ' This takes the text after the last path separator as the remote archive name. For
        ' "C:\b\img.tar.gz", InStrRev gives 5, i1 is 6, and Mid takes 15 - 6 + 1 = 10 chars,
        ' "img.tar.gz". With no separator, i1 is 1 and the whole string is used.
        i1 = InStrRev(localfile, Path.DirectorySeparatorChar) + 1
        tarfile = Trim(Mid(localfile, i1, Len(localfile) - i1 + 1))

        ToolStripStatusLabel5.Text = "Creating " + tarfile
        Me.Refresh()

        ShowWait()

        ' Each single quote in the name becomes '\'' so the name stays inside one shell-quoted
        ' word. For example, "a'b.tar.gz" is sent as 'a'\''b.tar.gz'.
        tarcmd = "tar -czf " + BA + "/UFS_Images/'" + tarfile.Replace("'", "'\''") + "' ."

        SendCMD(tarcmd)
        reply = WachU(tarcmd)

        ' sync runs before the download, so the archive is flushed to storage on the receiver
        ' before FTP reads it.
        SendCMD("sync")
        reply = WachU("sync")

        ToolStripStatusLabel5.Text = "Copy " + tarfile + " to " + localfile
        Me.Refresh()

        ' This blocks the UI thread for five seconds before the transfer starts.
        System.Threading.Thread.Sleep(5000)

        ' The remote path passed here is the same one tar wrote to, so the two must stay in step
        ' if either changes.
        Call Download_image(BA + "/UFS_Images/" + tarfile, localfile)

        FrmWait.Close()
        ToolStripStatusLabel5.Text = ""

        Call Buttons(True)
        Call Init()

    End Sub
    ''' <summary>
    ''' Downloads one file from the receiver over FTP into localfile, creating or overwriting it.
    ''' The call blocks until the whole file has arrived, and any FTP or file error is raised to the
    ''' caller.
    ''' </summary>
    Private Sub Download_image(ByVal remotefile As String, ByVal localfile As String)
        Dim request As FtpWebRequest = Nothing

        Dim url As String = "ftp://" & TxtIp.Text & ":21/%2F" & remotefile
        request = DirectCast(WebRequest.Create(url), FtpWebRequest)

        Dim userName As String = "root"
        Dim passWord As String = "YOUR_FTP_PASSWORD"
        If TxtFuser.Text <> "" Then userName = TxtFuser.Text
        If TxtFpassw.Text <> "" Then passWord = TxtFpassw.Text
        request.Credentials = New NetworkCredential(userName, passWord)

        logFTP("ftp://" & TxtIp.Text & ":21/%2F" & remotefile, userName, passWord)

        ' Binary mode keeps the archive bytes unchanged during the transfer.
        request.UseBinary = True
        request.Method = WebRequestMethods.Ftp.DownloadFile

        Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using Fs As FileStream = New FileStream(localfile, FileMode.Create)
                    Dim buffer() As Byte = New Byte(2047) {}
                    Dim read As Integer = 0

                    ' The stream is copied in 2048-byte chunks until Read returns 0. The last pass
                    ' writes zero bytes, which leaves the file unchanged.
                    Do
                        read = responseStream.Read(buffer, 0, buffer.Length)
                        Fs.Write(buffer, 0, read)
                    Loop While (Not (read = 0))

                    responseStream.Close()
                    Fs.Flush()
                    Fs.Close()
                End Using

                responseStream.Close()
            End Using

            response.Close()
        End Using
        request = Nothing
    End Sub
    ''' <summary>
    ''' Sets B_1p to True around a direct call to the normal install handler, so that handler runs
    ''' with the flag set. The button stays disabled until the call returns, and then the flag is
    ''' cleared.
    ''' </summary>
    Private Sub Cmdinstall1p_Click(sender As System.Object, e As System.EventArgs) Handles Cmdinstall1p.Click
        B_1p = True
        Cmdinstall1p.Enabled = False

        Cmdinstall_Click(sender, e)

        B_1p = False
        Cmdinstall1p.Enabled = True

    End Sub

    ''' <summary>
    ''' Shows fixed help text about the three image layouts, the matching ba.sh commands and
    ''' BAVERSION values. None of the text is built from the current state.
    ''' </summary>
    Private Sub CmdHelp_Click(sender As System.Object, e As System.EventArgs) Handles CmdHelp.Click
        Dim BR As String
        Dim t As String

        BR = vbCrLf
        t = "1. Image unter /ba/ba/.. Kernel aus dem Flash (kein BL)" & BR
        t = t & "2. Image in einer Partition (2.BL oder miniboot)" & BR
        t = t & "3. Image unter /ba/ba/... Kernel aus /ba/ba... (2.BL oder miniboot)" & BR & BR

        t = t & "zu1. ./ba.sh extract ......" & BR
        t = t & "zu2. ./ba.sh part_extract ....." & BR
        t = t & "zu3. ./ba.sh e2ba_extract ...." & BR & BR
        t = t & "Achja 1. ist 1P und 3. ist MultiPart" & BR & BR & BR

        t = t & "original Flash image UFS922 > BAVERSION=" & Chr(34) & "0.8_for_UFS922" & Chr(34) & BR
        t = t & "E2 Flash image UFS922 > BAVERSION=" & Chr(34) & "0.6_for_UFS922_e2" & Chr(34) & BR & BR

        t = t & "original Flash image UFS910 > BAVERSION=5.4.6_tested_by_WELRERIO_Team" & BR
        t = t & "E2 Flash image UFS910 > BAVERSION=" & Chr(34) & "0.33_for_e2_UFS910" & Chr(34)
        MsgBox(t, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer: the first tick disables the timer and clears B_send.
    ''' </summary>
    Private Sub Timer3_Tick(sender As System.Object, e As System.EventArgs) Handles Timer3.Tick
        Timer3.Enabled = False
        B_send = False
    End Sub

    Private Sub CmdFlashTool_Click(sender As System.Object, e As System.EventArgs) Handles CmdFlashTool.Click
        FrmFlash.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies the settings files of the selected image into the settings directory of the current
    ''' image on the receiver.
    ''' </summary>
    Private Sub CopySettingsToActiveImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopySettingsToActiveImageToolStripMenuItem.Click
        Dim dia2 As String
        Dim dia As String
        Dim dia1 As String
        Dim img As String
        Dim res As String
        Dim res1 As MsgBoxResult
        If LstImages.SelectedIndex = -1 Then Exit Sub
        img = LstImages.Items(LstImages.SelectedIndex)
        ' Enigma2 is stopped only when a boot image is selected or E2 flash is active. Otherwise
        ' the copy runs with no confirmation prompt.
        If B_bootimagselected = True Or B_E2flash = True Then

            res1 = MsgBox("You are about to copy the settings file from " + img + " to the current image." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbNo Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()

            SendCMD("killall -9 rcS")
            res = WachU("killall -9 rcS")

            SendCMD("killall -9 enigma2")
            res = WachU("killall -9 enigma2")
        End If

        Cursor.Current = Cursors.WaitCursor

        ToolStripStatusLabel5.Text = "Copy Settings file ..."
        Me.Refresh()
        ' varSettings("") gives the settings directory of the current image, which is the copy
        ' target.
        dia1 = varSettings("")

        dia = dia1 + "/settings"

        ' For the selected image, varSettings returns a path that is appended after the image
        ' root. So the source becomes BA_dir/ba/<quoted image><that path>/settings*.
        dia2 = varSettings(BA_dir + "/ba/" + img)

        ' The image name is shell-quoted but the "*" stays outside the quotes, so the shell
        ' expands the wildcard and every file starting with "settings" is copied.
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + dia2 + "/settings*"
        SendCMD("cp " + dia1 + " " + dia)
        res = WachU("cp " + dia1 + " " + dia)

        ' sync is skipped only when both flags are True. In every other combination it runs.
        If (B_E2flash = False Or B_bootimagselected = False) Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            res = WachU("sync")
        End If

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        ' Only a selected boot image leads to a reboot offer. Disconnect runs one second after the
        ' reboot command is sent.
        If B_bootimagselected = True Then
            res1 = MsgBox("Done copy settings file, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbYes Then
                SendCMD("reboot")
                System.Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("Done copy settings file.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If
    End Sub

    ''' <summary>
    ''' Downloads the settings file of the selected image over FTP to a local file the user picks.
    ''' </summary>
    Private Sub SaveSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveSettingsToolStripMenuItem.Click
        Dim img As String

        If LstImages.SelectedIndex = -1 Then Exit Sub
        img = LstImages.Items(LstImages.SelectedIndex)

        SaveFileDialog2.Filter = "All files (*.*)|*.*"
        SaveFileDialog2.FilterIndex = 1
        SaveFileDialog2.Title = "Save Settings file"
        SaveFileDialog2.FileName = "settings"

        If SaveFileDialog2.ShowDialog = DialogResult.Cancel Then Exit Sub

        Dim remotefile As String
        Dim BA_dir1 As String

        ' Both branches start from BA_dir. Outside the UFS922 flash case without E2 flash,
        ' backslashes are removed, because this path goes into an FTP URL, not a shell command.
        If B_Flash = True And B_ufs922 = True And B_E2flash = False Then
            BA_dir1 = BA_dir
        Else
            BA_dir1 = BA_dir
            BA_dir1 = BA_dir1.Replace("\", "")
        End If

        remotefile = BA_dir1 + "/ba/" + img + "/usr/local/share/enigma2/settings"

        ' The entry "Flash" does not use the BA_dir tree and is read from the fixed Enigma2 path
        ' instead.
        If img = "Flash" Then

            remotefile = "/usr/local/share/enigma2/settings"

        End If

        ToolStripStatusLabel5.Text = "Save Settings file..."
        Me.Refresh()
        Dim url As String = "ftp://" & TxtIp.Text & ":21/%2F" & remotefile
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(url), FtpWebRequest)

        Dim userName As String = "root"
        Dim passWord As String = "YOUR_FTP_PASSWORD"
        If TxtFuser.Text <> "" Then userName = TxtFuser.Text
        If TxtFpassw.Text <> "" Then passWord = TxtFpassw.Text
        request.Credentials = New NetworkCredential(userName, passWord)

        request.UseBinary = True
        ' KeepAlive False closes the FTP control connection after this single request. Timeout is
        ' 20000 ms, so a stalled request fails after 20 seconds with an exception.
        request.KeepAlive = False

        request.Method = WebRequestMethods.Ftp.DownloadFile

        request.Timeout = 20000

        Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using Fs As FileStream = New FileStream(SaveFileDialog2.FileName, FileMode.Create)
                    Dim buffer() As Byte = New Byte(2047) {}
                    Dim read As Integer = 0

                    Do
                        read = responseStream.Read(buffer, 0, buffer.Length)
                        Fs.Write(buffer, 0, read)
                    Loop While (Not (read = 0))

                    responseStream.Close()
                    Fs.Flush()
                    Fs.Close()
                End Using

                responseStream.Close()
            End Using

            response.Close()
        End Using
        request = Nothing

        ToolStripStatusLabel5.Text = ""
        MsgBox("Settings file saved to:" + vbCrLf + vbCrLf + SaveFileDialog2.FileName, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")

    End Sub

    ''' <summary>
    ''' Uploads a local settings file to the selected image on the receiver over FTP. It overwrites
    ''' the settings file found for that image.
    ''' </summary>
    Private Sub LoadSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LoadSettingsToolStripMenuItem.Click
        Dim img As String
        Dim userName As String
        Dim passWord As String
        Dim res2 As String
        Dim res1 As MsgBoxResult
        If LstImages.SelectedIndex = -1 Then Exit Sub
        img = LstImages.Items(LstImages.SelectedIndex)

        OpenFileDialog2.Filter = "All files (*.*)|*.*"
        OpenFileDialog2.FilterIndex = 1
        OpenFileDialog2.Title = "Load Settings file"
        OpenFileDialog2.FileName = "settings"

        If OpenFileDialog2.ShowDialog = DialogResult.Cancel Then Exit Sub

        ' Unlike the copy handlers, only B_bootimagselected triggers the confirmation prompt and
        ' the Enigma2 stop here.
        If B_bootimagselected = True Then
            res1 = MsgBox("You are about to copy the settings file from " + OpenFileDialog2.FileName + " to " + img + "." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbNo Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()

            SendCMD("killall -9 rcS")
            res2 = WachU("killall -9 rcS")

            SendCMD("killall -9 enigma2")
            res2 = WachU("killall -9 enigma2")
        End If

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        ToolStripStatusLabel5.Text = "Load Settings file..."
        Me.Refresh()
        Dim BA_dir1 As String
        Dim remotefile As String

        If B_Flash = True And B_ufs922 = True And B_E2flash = False Then
            BA_dir1 = BA_dir
        Else
            BA_dir1 = BA_dir
            BA_dir1 = BA_dir1.Replace("\", "")
        End If

        Dim dia1 As String
        Dim t1 As String

        dia1 = ""
        remotefile = ""
        t1 = ""

        ' var and varSettings are called with the unstripped BA_dir, while the upload path is
        ' built from BA_dir1. A settings directory under /usr/local/share/ makes the target the
        ' fixed enigma2/settings path after the var prefix. For example, a varSettings result of
        ' "/usr/local/share/enigma2" gives BA_dir1/ba/img + t1 +
        ' "/usr/local/share/enigma2/settings". Any other result gives <that dir>/settings.
        If img <> "Flash" Then
            dia1 = varSettings(BA_dir + "/ba/" + img)
            t1 = var(BA_dir + "/ba/" + img)
            If dia1.StartsWith("/usr/local/share/") = True Then
                remotefile = BA_dir1 + "/ba/" + img + t1 + "/usr/local/share/enigma2/settings"
            Else
                remotefile = BA_dir1 + "/ba/" + img + dia1 + "/settings"
            End If
        Else
            ' For "Flash" the same choice is made from var("") and varSettings("") with no image
            ' prefix.
            t1 = var("")
            dia1 = varSettings("")
            If dia1.StartsWith("/usr/local/share/") = True Then
                remotefile = t1 + "/usr/local/share/enigma2/settings"
            Else
                remotefile = dia1 + "/settings"
            End If
        End If

        Dim url As String = "ftp://" & TxtIp.Text & ":21/%2F" & remotefile
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(url), FtpWebRequest)

        userName = "root"
        passWord = "YOUR_FTP_PASSWORD"
        If TxtFuser.Text <> "" Then userName = TxtFuser.Text
        If TxtFpassw.Text <> "" Then passWord = TxtFpassw.Text

        request.Credentials = New NetworkCredential(userName, passWord)

        request.UseBinary = True
        request.KeepAlive = False

        request.Method = WebRequestMethods.Ftp.UploadFile

        ' The whole file is read into memory and written to the request stream in one call. The
        ' upload finishes when the stream is closed.
        Dim buffer() As Byte = File.ReadAllBytes(OpenFileDialog2.FileName)
        Dim Request_stream As System.IO.Stream
        Request_stream = request.GetRequestStream
        Using Request_stream
            Request_stream.Write(buffer, 0, buffer.Length)
            Request_stream.Close()
        End Using

        If (B_E2flash = False Or B_bootimagselected = False) Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            res2 = WachU("sync")

        End If
        Cursor.Current = Cursors.Default
        Me.Refresh()
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()

        If B_bootimagselected = True Then
            res1 = MsgBox("Done copy settings file, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbYes Then
                SendCMD("reboot")
                System.Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            ' The message shows the remote FTP path that was written, not the local source path.
            MsgBox("Settings file loaded to:" + vbCrLf + vbCrLf + remotefile, MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If

    End Sub

    ''' <summary>
    ''' Replaces the channel data of the current image with the channel data of the selected image.
    ''' It copies bouquet files, lamedb, userbouquets and satellites.xml into the current settings
    ''' directory, then copies the /etc/tuxbox items.
    ''' </summary>
    Private Sub CopyChannelsToCurrentImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopyChannelsToCurrentImageToolStripMenuItem.Click
        Dim img As String
        Dim res As String
        Dim res1 As MsgBoxResult
        Dim dir As String
        Dim dia0 As String
        Dim dia1 As String
        Dim dia2 As String
        If LstImages.SelectedIndex = -1 Then Exit Sub
        img = LstImages.Items(LstImages.SelectedIndex)
        If B_bootimagselected = True Or B_E2flash = True Then
            res1 = MsgBox("You are about to copy the channels from " + img + " to the current image." + vbCrLf + "This will stop the Enigma2." + vbCrLf + vbCrLf + "Do you want to continue?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbNo Then
                Exit Sub
            End If
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            Me.Refresh()

            SendCMD("killall -9 rcS")
            res = WachU("killall -9 rcS")

            SendCMD("killall -9 enigma2")
            res = WachU("killall -9 enigma2")

        End If

        Cursor.Current = Cursors.WaitCursor

        ToolStripStatusLabel5.Text = "Remove channels..."
        Me.Refresh()

        ' The current image's channel files are cleared before the copies, so nothing from the
        ' old list remains beside the new files.
        Call Clean_channels(varSettings(""))

        Me.Refresh()

        ToolStripStatusLabel5.Text = "Copy channels..."
        Me.Refresh()

        ' All copy targets in the settings directory come from this one varSettings("") result,
        ' which was taken after the clean step.
        dia0 = varSettings("")

        dir = dia0
        dia2 = varSettings(BA_dir + "/ba/" + img)

        ' Only the bouquets* source uses the settings path of the selected image (dia2). lamedb,
        ' userbouquet* and satellites.xml are read from the fixed /usr/local/share/enigma2 path
        ' inside that image.
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + dia2 + "/bouquets*"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        ' The wait cursor is set again after each copy, and the form is refreshed, so the cursor
        ' stays busy through the series of blocking commands.
        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        dir = dia0 + "/lamedb"
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + "/usr/local/share/enigma2/lamedb"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        dir = dia0
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + "/usr/local/share/enigma2/userbouquet*"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        dir = dia0 + "/satellites.xml"
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + "/usr/local/share/enigma2/satellites.xml"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        ' These two copies use /etc/tuxbox paths, both in the selected image and on the running
        ' system, not the settings directory.
        dir = "/etc/tuxbox"
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + "/etc/tuxbox"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        dir = "/etc/tuxbox/satellites.xml"
        dia1 = BA_dir + "/ba/" + ShellQuote(img) + "/etc/tuxbox/satellites.xml"

        SendCMD("cp " + dia1 + " " + dir)
        res = WachU("cp " + dia1 + " " + dir)

        Cursor.Current = Cursors.WaitCursor
        Me.Refresh()

        ' As with settings, sync is left out only when both B_E2flash and B_bootimagselected are
        ' True.
        If (B_E2flash = False Or B_bootimagselected = False) Then
            ToolStripStatusLabel5.Text = "Sync..."
            Me.Refresh()
            SendCMD("sync")
            res = WachU("sync")

        End If

        Cursor.Current = Cursors.Default
        ToolStripStatusLabel5.Text = ""
        Me.Refresh()
        If B_bootimagselected = True Then
            res1 = MsgBox("Done copy channels, you must reboot." + vbCrLf + vbCrLf + "Do you want to reboot now?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If res1 = vbYes Then
                SendCMD("reboot")
                System.Threading.Thread.Sleep(1000)
                Disconnect()
            End If
        Else
            MsgBox("Done copy channels.", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        End If
    End Sub

End Class
