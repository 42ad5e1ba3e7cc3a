' Installs a selected image archive onto the box through a remote shell. The menu handler disables
' the buttons, asks for an image name and optionally picks plugins. When needed, it stops the
' running Enigma2 processes. It then runs the ba.sh extract script and answers its prompts by
' sending text and reading the output. Afterwards it copies settings, syncs, refreshes the image
' list and can set the new image as the boot image. Shared flags such as B_1p, B_timeout and
' B_CancelName steer the path, and every exit after the buttons are disabled runs through Finish,
' so they are re-enabled.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form
    
    Private Sub InstallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        InstallToolStripMenuItem.Click
        Dim images As String
        Dim buffer As String
        Dim flash As String

        ' Without a selected archive nothing happens, and the buttons are untouched because
        ' Buttons(False) has not run yet.
        If LstUFS.SelectedIndex = -1 Then Exit Sub
        Buttons(False)

        ' When Checkfree returns True, the install is abandoned via Finish.
        If Checkfree() Then
            GoTo Finish
        End If

        Cursor.Current = Cursors.WaitCursor
        ' When B_multipart is False, B_1p is set, so the plain extract branch below is taken; B_1p
        ' is cleared again at Finish.
        If B_multipart = False Then B_1p = True

        images = LstUFS.Items(LstUFS.SelectedIndex)
        ' The suggested name drops the archive suffix, e.g. "foo.tar.gz" becomes "foo", and this
        ' stripped value is also what the extract commands receive.
        images = images.Replace(".tar.gz", "")
        B_CancelName = False
        ImageName.TextImage.Text = images
        ImageName.ShowDialog()
        ' B_CancelName is cleared before the dialog opens, so only the dialog setting it aborts
        ' here.
        If B_CancelName Then GoTo Finish

        B_AbortPlugin = False
        If ChkPlugins.Checked = True And (Not (B_Flash) Or B_E2flash = True) Then SelPlugin()
        ToolStripStatusLabel5.Text = ""

        ShowWait()
        If B_E2flash = True Or Not B_Flash Then
            'stop enigma2 kommentarl sehr wichtig wenn ein anderes System extract
            ToolStripStatusLabel5.Text = "Stopping Enigma2 ..."
            SendCMD("killall -9 rcS")
            buffer = WachU("killall -9 rcS")
            SendCMD("killall -9 enigma2")
            buffer = WachU("killall -9 enigma2")
        End If

        ' Spaces become underscores, e.g. "my image" becomes "my_image", before the name is passed
        ' to the script.
        ImageName.TextImage.Text = ImageName.TextImage.Text.Replace(" ", "_")
        ToolStripStatusLabel5.Text = "Please wait, extracting " & Trim$(ImageName.TextImage.Text)
        SendCMD("cd " & BA_dir)
        buffer = WachU("cd " & BA_dir)

        ' The two script flows answer different prompts: e2ba_extract is given the IP and gateway
        ' from the text boxes, while extract is answered "y" to continue and "n" to the reboot
        ' question.
        If Not B_1p Then
            SendCMD("./ba.sh e2ba_extract " & ShellQuote(images) & " " & ShellQuote(Trim$(ImageName.TextImage.Text)))
            buffer = WachE("./ba.sh e2ba_extract " & ShellQuote(images) & " " & ShellQuote(Trim$(ImageName.TextImage.Text)))
            Cursor.Current = Cursors.WaitCursor

            If buffer.Contains("IP-address (xxx.xxx.xxx.xxx):") Then
                SendCMD(TxtIp.Text)
                buffer = WachE(TxtIp.Text)
                B_end = True
                If buffer.Contains("Gateway (xxx.xxx.xxx.xxx):") Then
                    SendCMD(TxtGateway.Text)
                    buffer = WachU(TxtGateway.Text)
                    B_end = True
                End If
            End If
        Else
            SendCMD("./ba.sh extract " & ShellQuote(images) & " " & ShellQuote(Trim$(ImageName.TextImage.Text)))
            buffer = WachC("./ba.sh extract " & ShellQuote(images) & " " & ShellQuote(Trim$(ImageName.TextImage.Text)))
            Cursor.Current = Cursors.WaitCursor
            If buffer.Contains("continue? (y/n)") Then
                SendCMD("y")
                buffer = WachR("y")
                B_end = True
                If buffer.Contains("reboot box? (y/n)") Then
                    SendCMD("n")
                    buffer = WachU("n")
                    B_end = True
                    If buffer = "" Then buffer = "ok"
                End If
            End If
        End If

        ' Output containing "error" in any letter case aborts and shows the script output.
        If buffer.ToUpper.Contains("ERROR") Then
            FrmWait.Close()
            MsgBox("Image " & Trim(ImageName.TextImage.Text) & " installed Failed" & vbNewLine & buffer,
                MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            GoTo Finish
        End If

        If B_timeout Then GoTo Finish
        ' And binds tighter than Or, so this reads B_E2flash Or (B_tf7700 And label = "Flash"); in
        ' that case CopySettings gets an empty path, otherwise a path under BA_dir/ba named by the
        ' status label.
        If B_E2flash = True Or B_tf7700 = True And ToolStripStatusLabel3.Text = "Flash" Then
            flash = ""
        Else
            flash = BA_dir & "/ba/" & ToolStripStatusLabel3.Text
        End If

        ' A True result from CopySettings ends the install before the sync.
        If (CopySettings(flash)) Then
            GoTo Finish
        End If
        If B_timeout Then GoTo Finish
        SendCMD("sync")
        buffer = WachU("sync")
        Refresh_ImageList()
        FrmWait.Close()
        Cursor.Current = Cursors.Default
        ' The boot-image question is only asked for single-part or multipart installs.
        If B_1p = True Or B_multipart = True Then
            ToolStripStatusLabel5.Text = ""
            Refresh()
            Dim answer As MsgBoxResult = MsgBox(
                                    "Do you want to set " & Trim(ImageName.TextImage.Text) & " as boot image?",
                                    MsgBoxStyle.Information + MsgBoxStyle.YesNo, "UFS9xx MultiPart Installer")
            If answer = MsgBoxResult.Yes Then SetasBootimage(Trim(ImageName.TextImage.Text))
        End If
        MsgBox("Image " & Trim(ImageName.TextImage.Text) & " installed", MsgBoxStyle.Information,
            "UFS9xx MultiPart Installer")

        LstImages.Refresh()
        
Finish:
        B_1p = False
        Buttons(True)
    End Sub
End Class
