' Installs a BA package on a box reached over the network, then offers follow-up steps. It picks
' an upload directory and a shell directory from the shared box and image flags, uploads the
' chosen tar.gz over FTP in 2048-byte chunks while showing progress, and then sends shell commands
' to unpack it, delete it and run ba.sh in install, update, patch or start_multipart mode. Each
' shell step is passed to SendCMD and then to a Wach* call with the same text, and the returned
' text decides the next step and the final report. For flash images on boxes other than UFS922, it
' can also install a boot menu and check or set the second bootloader flag. File names go through
' ShellQuote before they are placed in a command.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every exit path turns the buttons back on: a No or Cancel answer, the Finish label, and the
    ''' Catch block. Otherwise the form would stay locked after Buttons(False).
    ''' </summary>
    Public Sub CmdInstalBA_Click(sender As Object, e As EventArgs) Handles CmdInstalBA.Click
        Dim BoxType As String
        Dim dl As DialogResult
        Dim flashdir As String
        Dim S As String
        Dim NeedBAVERSION As String
        Dim syncText As String
        Dim shortprint As Boolean
        Dim heraustext As String
        Dim ItemArray As String()
        Dim t As Integer
        'Flashdir are pathes for device
        'BA_dir are pathes for flashwindows
        flashdir = ""
        shortprint = False
        ' Clears any abort left over from an earlier run. If it stayed set, the device-selection
        ' loop below would jump straight to Finish.
        B_AbortBA = False
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        Buttons(False)
        ' UFS922 takes precedence over TF7700. If neither flag is set, the box is reported as
        ' UFS910.
        If B_ufs922 = True Then
            BoxType = "UFS922"
        ElseIf B_tf7700 = True Then
            BoxType = "TF7700"
        Else
            BoxType = "UFS910"
        End If

        ' These five blocks are independent Ifs. If none of them matches, flashdir stays empty,
        ' BA_dir keeps its previous value and NeedBAVERSION stays Nothing. The upload lands in
        ' flashdir, but tar and rm run after "cd BA_dir" with bare file names, so both must point
        ' to the same directory on the box.
        If B_Flash = True And B_ufs922 = True Then
            flashdir = "ftproot/media"
            BA_dir = "/mnt/hdd0/media"
            NeedBAVERSION = "Original Flash image UFS922 > BAVERSION=X.X_for_UFS922"
        End If

        If B_Flash = True And B_ufs922 = False And B_tf7700 = False Then
            flashdir = "/tmp"
            BA_dir = "/tmp"
            NeedBAVERSION = "Original Flash image UFS910 > BAVERSION=X.X.X_tested_by_WELRERIO_Team"
        End If

        If B_E2image = True And B_ufs922 = False And B_tf7700 = True Then
            flashdir = "/tmp"
            BA_dir = "/tmp"
            NeedBAVERSION = "E2 Flash image TF7700 > BAVERSION=X.X_tested_by_WELRERIO_Team"
        End If

        If B_E2flash = True And B_ufs922 = True Then
            flashdir = "/tmp/badevice"
            BA_dir = "/tmp/badevice"
            NeedBAVERSION = "E2 Flash image UFS922 > BAVERSION=X.X_for_UFS922_e2"
        End If

        If B_E2flash = True And B_ufs922 = False And B_tf7700 = False Then
            flashdir = "/tmp"
            BA_dir = "/tmp"
            NeedBAVERSION = "E2 Flash image UFS910 > BAVERSION=X.XX_for_e2_UFS910"
        End If

        ' Only Yes continues. No and Cancel turn the buttons back on and leave before anything is
        ' uploaded.
        dl = MessageBox.Show("You need BA:" & vbCrLf & NeedBAVERSION & vbCrLf & "(X.X = Version number)" & vbCrLf & vbCrLf & _
        Lang(20) & " = " & BoxType & " ?", "UFS9xx MultiPart Installer", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
        ' The wait form is opened here, before the file dialog. It is closed again at
        ' SyncAndReport, at Finish or in Catch.
        If dl = Windows.Forms.DialogResult.No Or dl = Windows.Forms.DialogResult.Cancel Then
            Buttons(True)
            Exit Sub
        End If

        ShowWait()
        OpenFileDialog1.Filter = "tar.gz files (*.tar.gz)|*.tar.gz|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Title = "Install BA (select BA-file)"

        Try
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' For E2 flash images, rcS and enigma2 are killed before the upload begins.
                If B_E2flash = True Then
                    ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
                    SendCMD("killall -9 rcS")
                    S = WachU("killall -9 rcS")
                    SendCMD("killall -9 enigma2")
                    S = WachU("killall -9 enigma2")
                End If

                BA_Imagename = OpenFileDialog1.FileName
                ' Keeps the text after the last path separator, e.g. "C:\x\ba.tar.gz" gives
                ' "ba.tar.gz". With no separator InStrRev returns 0, t1 is 1 and the whole name is
                ' kept.
                Dim t1 As Integer = InStrRev(BA_Imagename, Path.DirectorySeparatorChar) + 1
                Dim filename As String = Mid(BA_Imagename, t1, Len(BA_Imagename) - t1 + 1)

                Cursor.Current = Cursors.WaitCursor

                ToolStripStatusLabel5.Text = "Copy " & filename & " to " & flashdir & "/"
                Me.Refresh()
                ' The log is opened in append mode. If the logs folder is missing, StreamWriter
                ' throws and the Catch block reports the message.
                Dim objWriter As New System.IO.StreamWriter(Application.StartupPath & "\logs\mpi.log", True)
                objWriter.WriteLine(ToolStripStatusLabel5.Text)
                objWriter.Close()

                ProgressBar1.Visible = True

                Cursor.Current = Cursors.WaitCursor

                'Update start
                Dim URI As String = "ftp://" & TxtIp.Text & ":21/%2F" & flashdir & "/" & filename

                Dim ftp As System.Net.FtpWebRequest = _
               DirectCast(System.Net.FtpWebRequest.Create(URI), System.Net.FtpWebRequest)

                ' The login is "root" unless the user field has text. The password text box is
                ' handled the same way. Both values are reused for the boot-menu upload later.
                Dim user1 As String = "root"
                Dim passw1 As String = "<default-password>"
                If TxtFuser.Text <> "" Then
                    user1 = TxtFuser.Text
                End If
                If TxtFpassw.Text <> "" Then
                    passw1 = TxtFpassw.Text
                End If
                ftp.Credentials = New System.Net.NetworkCredential(user1, passw1)
                ftp.UseBinary = True
                ftp.KeepAlive = False
                ftp.Method = System.Net.WebRequestMethods.Ftp.UploadFile

                Dim fs As IO.FileStream = IO.File.OpenRead(BA_Imagename)

                'get the file length of the file to upload
                Dim fin As Long = New IO.FileInfo(BA_Imagename).Length

                'this will store the file as bytes
                Dim buffer As Byte() = New Byte(2048) {}

                ' Starts at what the first read gets (one chunk, or all of a smaller file) because
                ' that read happens before the loop, and the loop adds each following read. For a
                ' 5000-byte file the reads are 2048, 2048, 904, 0, so totalread goes 2048, 4096,
                ' 5000, 5000.
                Dim totalread As Long = Math.Min(2048, fin)

                Dim chunksize As Integer = 2048
                'to store the amount of bytes read each time
                Dim readbytes As Integer

                'the stream that will read and save the content of the file that
                '   will be uploaded
                Dim ftpStream As IO.Stream = ftp.GetRequestStream

                'this loop will continue until we have reached the end of the file
                readbytes = fs.Read(buffer, 0, chunksize)

                Dim percent As Integer
                ' Each pass writes the chunk already read, reads the next one and adds it to
                ' totalread. For a 5000-byte file, the percent is 4096/(5000/100) = 81.92, which
                ' CInt makes 82, and then 100. An empty file returns 0 on the first read, so the
                ' loop never runs. DoEvents keeps the form repainting during the transfer.
                Do Until readbytes = 0
                    ftpStream.Write(buffer, 0, readbytes)
                    readbytes = fs.Read(buffer, 0, chunksize)
                    System.Windows.Forms.Application.DoEvents()
                    totalread += readbytes
                    percent = CInt((totalread / (fin / 100)))
                    If (percent > 0) Then
                        ProgressBar1.Value = percent
                    End If
                    ToolStripStatusLabel5.Text = "Copy " & filename & " to " & flashdir & "/UFS_Images/  " & Str(totalread) & "/" & Str(fin) & "  " & Str(percent) & "%"
                Loop

                fs.Close()
                ftpStream.Close()
                ftpStream.Dispose()

                'sync
                SendCMD("sync")
                S = WachU("sync")

                ProgressBar1.Visible = False

                Cursor.Current = Cursors.WaitCursor

                'untar

                ToolStripStatusLabel5.Text = "Please wait, extracting " & filename

                ' tar and rm use the bare file name. They only find the upload if the shell keeps
                ' the working directory from this cd between commands.
                SendCMD("cd " & BA_dir)
                S = WachU("cd " & BA_dir)

                ' ShellQuote keeps a file name that contains spaces or quotes as one argument for
                ' tar and rm.
                SendCMD("tar xzf " & ShellQuote(filename))
                S = WachU("tar xzf " & ShellQuote(filename))
                ToolStripStatusLabel5.Text = "Finished extracting, removing " & filename

                'remove
                SendCMD("rm " & ShellQuote(filename))
                S = WachU("rm " & ShellQuote(filename))

                ' And binds tighter than Or, so this reads as (not E2 flash and not TF7700) or (E2
                ' flash on UFS910). TF7700 boxes and E2 flash on UFS922 skip to the "do nothing"
                ' branch.
                If B_E2flash = False And B_tf7700 = False Or (B_E2flash = True And B_ufs922 = False And B_tf7700 = False) Then
                    ' UFS922 goes through baroot/ba and patches instead. If a BA is already
                    ' installed, /config/start.sh is removed first.
                    If B_ufs922 = True Then
                        If B_BAinstalled = True Then
                            SendCMD("rm /config/start.sh")
                            S = WachU("rm /config/start.sh")
                        End If
                        SendCMD("cd baroot/ba")
                        S = WachU("cd baroot/ba")
                        ToolStripStatusLabel5.Text = "Pacthing Flash..."
                        SendCMD("./ba.sh patch")
                        S = WachU("./ba.sh patch")
                    Else
                        'Normal pcb
                        SendCMD("cd ba")
                        S = WachU("cd ba")
                        If B_BAinstalled = False Then
                            ToolStripStatusLabel5.Text = "Installing BA..."
                            SendCMD("./ba.sh install")
                            S = WachC("./ba.sh install")
                        Else
                            ToolStripStatusLabel5.Text = "Updating BA..."
                            SendCMD("./ba.sh update")
                            S = WachC("./ba.sh update")
                        End If

                        ' Only E2 UFS910 answers these prompts. If the output asks to continue,
                        ' the code answers y. If it then asks about partitioning a stick, the code
                        ' answers n. A terminated install skips multipart and also the reboot,
                        ' because shortprint is set.
                        If B_E2flash = True And B_ufs922 = False And S.Contains("continue? (y/n)") Then
                            SendCMD("y")
                            S = WachP("y")
                            B_end = True
                            If S.Contains("Stick partionieren? (y/n)") Then
                                SendCMD("n")
                                S = WachS("n*")
                                B_end = True
                                If S.Contains("install terminated") Then
                                    shortprint = True
                                    GoTo SyncAndReport
                                ElseIf S <> Nothing Then

                                    Frmdevice.LstDev.Items.Clear()

                                    ' Keeps only lines whose first character falls between "/" and
                                    ' ":", which means a digit, and which contain a colon. For
                                    ' example, "1: /dev/sda" is kept and "Select device:" is
                                    ' dropped.
                                    ItemArray = S.Split(vbLf)

                                    For t = 0 To ItemArray.Length - 1
                                        If ItemArray(t) <> "" And Mid(ItemArray(t), 1, 1) > "/" And Mid(ItemArray(t), 1, 1) < ":" And _
                                            ItemArray(t).Contains(":") Then
                                            Frmdevice.LstDev.Items.Add(ItemArray(t))
                                        End If
                                    Next
                                    S = Nothing
                                    ' The dialog is shown again until I_DevSel becomes greater
                                    ' than 0 or B_AbortBA becomes True. The loop has no other way
                                    ' out. An abort jumps to Finish with shortprint set, so no
                                    ' reboot follows.
                                    I_DevSel = -1
                                    Do Until I_DevSel > 0
                                        Frmdevice.ShowDialog()
                                        Debug.Print("Devsel = " & Str(I_DevSel))
                                        If B_AbortBA = True Then
                                            shortprint = True
                                            GoTo Finish
                                        End If
                                    Loop
                                    ' The selected number is sent as the answer and confirmed with
                                    ' y. If the install is not terminated, the next prompt gets n
                                    ' and S is set to "Installation finished". shortprint stays
                                    ' False, so Finish reboots the E2 box.
                                    SendCMD(I_DevSel)
                                    S = WachC(I_DevSel)
                                    SendCMD("y")
                                    S = WachR("y")
                                    If S.Contains("install terminated") Then
                                        GoTo SyncAndReport
                                    Else
                                        SendCMD("n")
                                        S = WachU("n")
                                        S = "Installation finished"
                                    End If
                                    B_end = True
                                    GoTo SyncAndReport
                                End If
                            End If
                        End If
                    End If
                    'Install Multipart

                    ToolStripStatusLabel5.Text = "Start Multipart"
                    ' This is reached by UFS922 and UFS910 flash images, and by E2 UFS910 when the
                    ' stick prompts did not appear. The code answers y only when the exact "(y/n)"
                    ' question comes back. The reply goes into syncText and is not used.
                    SendCMD("./ba.sh start_multipart")
                    If (WachM("./ba.sh start_multipart").contains("Do they agree? (y/n)")) Then
                        SendCMD("y")
                        syncText = WachT("y")
                    End If

                Else
                    Debug.Print("do nothing")
                End If

                ToolStripStatusLabel5.Text = "Sync..."
                SendCMD("sync")
                syncText = WachU("sync")
                ToolStripStatusLabel5.Text = ""
                Cursor.Current = Cursors.Default

                ' Takes the text between the first "=" and the first "_". For example,
                ' "BAVERSION=5.2_tested" gives t0 = 11 and t1 = 14, so NeedBAVERSION becomes "5.2"
                ' and S_BAVERSION becomes "5.2_tested". If that fails, NeedBAVERSION keeps the
                ' prompt text above, whose Val is 0.
                SendCMD("cat " & BA_dir & "/ba/bainit | grep BAVERSION=")
                heraustext = WachT("cat " & BA_dir & "/ba/bainit | grep BAVERSION=")
                Dim t0 As Integer = InStr(heraustext, "=") + 1
                t1 = InStr(heraustext, "_")
                If t1 > t0 Then
                    NeedBAVERSION = Mid(heraustext, t0, t1 - t0)
                    S_BAVERSION = Mid(heraustext, t0)
                End If
                ' Only flash images on boxes other than UFS922 get here. A version below 6 (for
                ' example 5.2) leads to the boot-menu offer, while 6.0 does not. The wait form is
                ' closed before the question and reopened only if a file is chosen.
                If B_Flash = True And B_ufs922 = False Then
                    If Val(NeedBAVERSION) < 6 Then
                        FrmWait.Close()
                        Dim answer As MsgBoxResult = MsgBox("Do you want to install the BA boot menu?", _
                                                        MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
                        If answer = MsgBoxResult.Yes Then
                            OpenFileDialog1.Filter = "tar.gz files (*.tar.gz)|*.tar.gz|All files (*.*)|*.*"
                            OpenFileDialog1.FilterIndex = 1
                            OpenFileDialog1.Title = "Install BA boot menu (select baboot-file)"

                            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                                ShowWait()
                                FrmWait.Refresh()

                                BA_Imagename = OpenFileDialog1.FileName
                                t1 = InStrRev(BA_Imagename, Path.DirectorySeparatorChar) + 1
                                filename = Mid(BA_Imagename, t1, Len(BA_Imagename) - t1 + 1)

                                Cursor.Current = Cursors.WaitCursor

                                ToolStripStatusLabel5.Text = "Copy " & filename & " to " & flashdir & "/"
                                Me.Refresh()

                                ProgressBar1.Value = 0
                                ProgressBar1.Visible = True
                                Cursor.Current = Cursors.WaitCursor

                                'Update start
                                URI = "ftp://" & TxtIp.Text & ":21/%2F" & flashdir & "/" & filename

                                ' The second upload repeats the first: a new request with the same
                                ' credentials, a 2048-byte chunk loop and the same progress
                                ' formula.
                                ftp = _
                                DirectCast(System.Net.FtpWebRequest.Create(URI), System.Net.FtpWebRequest)

                                ftp.Credentials = New System.Net.NetworkCredential(user1, passw1)
                                ftp.UseBinary = True
                                ftp.KeepAlive = False
                                ftp.Method = System.Net.WebRequestMethods.Ftp.UploadFile

                                fs = IO.File.OpenRead(BA_Imagename)

                                'get the file length of the file to upload
                                fin = New IO.FileInfo(BA_Imagename).Length

                                'this will store the file as bytes
                                buffer = New Byte(2048) {}

                                totalread = Math.Min(2048, fin)

                                chunksize = 2048

                                'the stream that will read and save the content of the file that
                                '   will be uploaded
                                ftpStream = ftp.GetRequestStream

                                'this loop will continue until we have reached the end of the file
                                readbytes = fs.Read(buffer, 0, chunksize)

                                Do Until readbytes = 0
                                    ftpStream.Write(buffer, 0, readbytes)
                                    readbytes = fs.Read(buffer, 0, chunksize)
                                    System.Windows.Forms.Application.DoEvents()

                                    totalread += readbytes
                                    percent = CInt((totalread / (fin / 100)))
                                    If (percent > 0) Then
                                        ProgressBar1.Value = percent
                                    End If
                                    ToolStripStatusLabel5.Text = "Copy " & filename & " to " & flashdir & "/UFS_Images/  " & Str(totalread) & "/" & Str(fin) & "  " & Str(percent) & "%"
                                Loop

                                fs.Close()
                                ftpStream.Close()
                                ftpStream.Dispose()

                                ProgressBar1.Visible = False
                                'untar

                                ToolStripStatusLabel5.Text = "Please wait, extracting " & filename

                                SendCMD("cd " & BA_dir)
                                S = WachU("cd " & BA_dir)

                                SendCMD("tar xzf " & ShellQuote(filename))
                                S = WachU("tar xzf " & ShellQuote(filename))
                                ToolStripStatusLabel5.Text = "Finished extracting, removing " & filename

                                'remove
                                SendCMD("rm " & ShellQuote(filename))
                                S = WachU("rm " & ShellQuote(filename))

                                'install baboot
                                SendCMD("cd /tmp/baboot")
                                S = WachU("cd /tmp/baboot")

                                ToolStripStatusLabel5.Text = "Installing baboot menu..."
                                SendCMD("./bootinstall.sh")
                                S = WachU("./bootinstall.sh")

                                'sync
                                ToolStripStatusLabel5.Text = "Sync..."
                                SendCMD("sync")
                                syncText = WachU("sync")
                                ToolStripStatusLabel5.Text = ""

                            End If
                        End If
                    End If
                    ' The bootloader check runs whether or not the boot menu was installed.
                    ' Set2blON is called only when the user answers Yes.
                    If Check2bl_active() = True Then
                        'ok
                    Else
                        Dim answer As MsgBoxResult = MsgBox("Second bootloader is not active!" & vbCrLf & "Do you want to set it active?", _
                                                        MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
                        If answer = MsgBoxResult.Yes Then
                            ShowWait()
                            FrmWait.Refresh()
                            Set2blON()
                        End If
                    End If
                End If
                ' TF7700 E2 images use /tmp/ba directly. If the output says the install was
                ' terminated, or lacks "BA-E2 is installed on", the code goes straight to the
                ' report. Otherwise a reboot question is answered with n before multipart starts.
                If B_E2image = True And B_tf7700 = True Then
                    SendCMD("cd /tmp/ba")
                    S = WachU("cd /tmp/ba")

                    If B_BAinstalled = False Then
                        ToolStripStatusLabel5.Text = "Installing BA..."
                        SendCMD("./ba.sh install")
                        S = WachR("./ba.sh install")
                    Else
                        ToolStripStatusLabel5.Text = "Updating BA..."
                        SendCMD("./ba.sh update")
                        S = WachR("./ba.sh update")
                    End If

                    If S.Contains("install terminated") Then
                        GoTo SyncAndReport
                    ElseIf S.Contains("BA-E2 is installed on") = False Then
                        GoTo SyncAndReport
                    ElseIf S.Contains("reboot box?") Then
                        SendCMD("n")
                        S = WachU("n")
                        B_end = True
                    End If
                    'Install Multipart
                    ToolStripStatusLabel5.Text = "Start Multipart"
                    SendCMD("./ba.sh start_multipart")
                    ' The text checked here has no "(y/n)" suffix, unlike the multipart check in
                    ' the first branch.
                    If (WachM("./ba.sh start_multipart").contains("Do they agree?")) Then
                        SendCMD("y")
                        syncText = WachT("y")
                    End If
                End If

' All install paths meet here. S holds the last command output, or text set above, and it is
' written to the log before it is judged.
SyncAndReport:
                ToolStripStatusLabel5.Text = "Sync..."
                SendCMD("sync")
                syncText = WachU("sync")
                Cursor.Current = Cursors.Default

                FrmWait.Close()

                Dim objWriter2 As New System.IO.StreamWriter(Application.StartupPath & "\logs\mpi.log", True)
                objWriter2.WriteLine("Update BA result: " & S)
                objWriter2.Close()

                ' If S is Nothing, success is reported. Otherwise S is turned into "Extract
                ' finished" when it says "BA-E2 updated", when UFS922 or flash has a BA already
                ' installed, or when UFS910 flash reports "Installation finished". Any other text,
                ' or "install terminated", is shown as an error.
                If S <> Nothing Then
                    If S.Contains("BA-E2 updated") Then
                        S = "Extract finished"
                    End If
                    If (B_ufs922 = True Or B_Flash = True) And B_BAinstalled = True Then
                        S = "Extract finished"
                    Else
                        If B_ufs922 = False And B_Flash = True And S.Contains("Installation finished") Then
                            S = "Extract finished"
                        End If
                    End If
                    If S.Contains("install terminated") Or S.Contains("Extract finished") = False Then
                        MsgBox("Install Error" & vbCrLf & vbCrLf & S, MsgBoxStyle.Critical, "UFS9xx MultiPart Installer")
                    Else
                        ' Removes the extension for the message. For example, "ba_1.0.tar.gz"
                        ' shows as "ba_1.0". After a boot-menu upload, filename holds that
                        ' archive's name instead.
                        heraustext = filename.Replace(".tar.gz", "")

                        MsgBox(heraustext & " Installed", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
                    End If
                Else
                    heraustext = filename.Replace(".tar.gz", "")

                    MsgBox(heraustext & " Installed", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
                End If

            Else
                ' Nothing was chosen, so nothing was installed: no reboot at Finish.
                shortprint = True
            End If
' Init runs after every path except an exception. A reboot happens only for E2 flash when nothing
' set shortprint: no cancelled file dialog, no device abort and no terminated install at the stick
' prompt.
Finish:
            FrmWait.Close()
            ToolStripStatusLabel5.Text = ""
            Buttons(True)
            Init()
            If shortprint = False Then
                If B_E2flash = True Then
                    CmdReboot_Click(sender, e)
                End If
            End If

        Catch ex As Exception
            ToolStripStatusLabel5.Text = ""
            FrmWait.Close()
            MessageBox.Show(ex.Message)
            Buttons(True)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the image name into .baboot in BA_dir. Before that, it sets I_boot to the index of
    ''' the last list entry that equals the name. If no entry matches, I_boot keeps its old value.
    ''' </summary>
    Public Sub SetasBootimage(ByVal name As String)
        Dim i As Integer
        Dim cmd As String
        Dim S As String

        For i = 0 To LstImages.Items.Count - 1
            If LstImages.Items(i) = name Then
                I_boot = i
            End If
        Next
        ToolStripStatusLabel5.Text = "Set " & name & " as Boot Image"

        ' Quoting stores a name with spaces or quotes exactly as given, as one echo argument.
        cmd = "echo " & ShellQuote(name) & " > .baboot"

        SendCMD("cd " & BA_dir)
        S = WachU("cd " & BA_dir)

        SendCMD(cmd)
        S = WachU(cmd)
        ' Only non-UFS922 boxes send a sync after the write. B_boot is set either way.
        If B_ufs922 = False Then
            SendCMD("sync")
            S = WachU("sync")
        End If
        B_boot = True
        ToolStripStatusLabel5.Text = ""

    End Sub

    ''' <summary>
    ''' Wraps the value in single quotes and replaces each embedded quote with '\'' (close, escaped
    ''' quote, reopen). For example, it's becomes 'it'\''s'. Nothing becomes '', an empty argument.
    ''' </summary>
    Friend Shared Function ShellQuote(ByVal value As String) As String
        If value Is Nothing Then
            Return "''"
        End If
        Return "'" & value.Replace("'", "'\''") & "'"
    End Function

    ''' <summary>
    ''' Returns True to mean stop. That happens only when free space is low and the user answers No.
    ''' UFS922 flash returns False at once without checking.
    ''' </summary>
    Private Function Checkfree() As Boolean
        Dim dl As MsgBoxResult
        Dim DISK As String
        Dim S As String
        Checkfree = False
        If B_ufs922 = True And B_Flash = True Then
            Exit Function
        End If
        ' Drops the last three characters of BA_dir. For example, "/tmp" becomes "/". A BA_dir
        ' shorter than three characters makes Mid throw.
        DISK = Mid(BA_dir, 1, Len(BA_dir) - 3)
        Debug.Print(DISK)
        ' Collapses runs of spaces in df's output so that cut can take field 4, the
        ' available-space column. If the output is empty, Val gives 0, which counts as low.
        SendCMD("df | grep " & DISK & " | sed 's/ \+/ /g' | cut -d ' ' -f4")  'get freespace
        S = WachU("df | grep " & DISK & " | sed 's/ \+/ /g' | cut -d ' ' -f4")
        Debug.Print(S)
        If Val(S) < 50000 Then
            'Missing Freespace Bootdevice
            dl = MsgBox("Only " & S & "Kb freespace on device" & vbCrLf & "Do you want to continue?", MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            Select Case dl
                Case MsgBoxResult.No
                    Checkfree = True
                Case MsgBoxResult.Yes
                    Checkfree = False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns True only when fw_printenv prints text containing "ba2flag". No output (Nothing) or
    ''' any other text returns False. FrmUSB.Upload_helper runs first, so the fw_printenv in /tmp
    ''' runs after it.
    ''' </summary>
    Public Function Check2bl_active() As Boolean
        Dim S As String
        Check2bl_active = False
        ToolStripStatusLabel5.Text = "Cheking if 2bl is active..."
        Me.Refresh()
        FrmUSB.Upload_helper()
        ' Inside the VB literal, each doubled quote pair becomes "" in the shell, which is an
        ' empty string. As a result, echo writes the device line as plain space-separated words
        ' into /tmp/fw_env.config.
        S = "echo """"/dev/mtd7 0x00000000 0x00010000 0x20000"""" > /tmp/fw_env.config"
        SendCMD(S)
        Dim R As String = WachU(S)
        S = "/tmp/fw_printenv"
        SendCMD(S)
        R = WachU(S)
        ToolStripStatusLabel5.Text = ""
        If R Is Nothing Then
        ElseIf R.Contains("ba2flag") = True Then
            Check2bl_active = True
        End If

    End Function
    Private Sub Set2blON()
        Dim S As String
        ToolStripStatusLabel5.Text = "Set 2bl active..."
        Me.Refresh()
        S = "/config/bainit 2blon"

        SendCMD(S)

        ' Counts as success only if the output contains "Writing environment to". No output, or
        ' any other text, brings up the failure box with that text. The status is cleared either
        ' way.
        Dim R As String = WachU(S)
        If R Is Nothing Then
            MsgBox("Set 2bl active failed!!!" & vbCrLf & vbCrLf & R, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            ToolStripStatusLabel5.Text = ""
        Else
            If R.Contains("Writing environment to") = False Then
                MsgBox("Set 2bl active failed!!!" & vbCrLf & vbCrLf & R, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            End If
            ToolStripStatusLabel5.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Appends the URI and user name to the log. The password argument is never written, only a
    ''' fixed row of asterisks.
    ''' </summary>
    Private Sub logFTP(ByVal uri As String, ByVal user As String, ByVal pass As String)
        Dim objWriter2 As New System.IO.StreamWriter(Application.StartupPath & "\logs\mpi.log", True)
        objWriter2.WriteLine("[URI] = " & uri)
        objWriter2.WriteLine("[USER] = " & user)
        objWriter2.WriteLine("[PASSW] = ********")
        objWriter2.Close()
    End Sub
End Class
