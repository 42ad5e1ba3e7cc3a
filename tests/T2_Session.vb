' The telnet session, Init and what it learns from the box.
Module T2_Session

    Public Sub Test_A_wrong_password_gives_no_session()
        ' From here on the sessions use an ufs910 in its "ba" setup; the other tests start other
        ' setups the same way.
        Start("ufs910", "ba")
        Window.TxtIp.Text = "127.0.0.1"
        Window.TxtTUser.Text = "root"
        ' Only the telnet password is wrong, so the connect must fail and leave the button on
        ' Lang(16) with Refresh off.
        Window.TxtTpassw.Text = "wrong"
        ' The OK reply closes the error message whose text Seen(0) holds.
        Answer(DialogResult.OK)
        Window.CmdConnect.PerformClick()
        Check(Window.CmdConnect.Text = Window.Lang(16) And Not Window.CmdRefresh.Enabled, "session after a wrong password")
        Check(Seen(0).Contains("No telnet session"), "message: " & Seen(0))
    End Sub

    Public Sub Test_B_connect_finds_images_archives_boot_image_and_flags()
        Connect()
        ' "Flash" comes first, then the image folders found under the BA directory.
        Check(Items(Window.LstImages) = "Flash,E2img,Plainimg", "images: " & Items(Window.LstImages))
        Check(Items(Window.LstUFS) = "E2-test.tar.gz,Plain-test.tar.gz", "archives: " & Items(Window.LstUFS))
        Check(Window.ToolStripStatusLabel3.Text = "E2img", "boot image: " & Window.ToolStripStatusLabel3.Text)
        ' The ba setup sets boxes 4, 5 and ChkE2image and clears 1 and 3; the factory box in
        ' Test_E expects nearly the opposite.
        Check(Window.CheckBox4.Checked And Window.CheckBox5.Checked And Not Window.CheckBox1.Checked And Window.ChkE2image.Checked And Not Window.CheckBox3.Checked, "flags")
        ' With BA present, Install is on while Start MultiPart and Install BA stay off.
        Check(Window.BA_dir = "/media/sda1/ba" And Window.Cmdinstall.Enabled And Not Window.CmdMultip.Enabled And Not Window.CmdInstalBA.Enabled, "BA_dir " & Window.BA_dir)
    End Sub

    Public Sub Test_C_refresh_shows_a_change_on_the_box()
        ' Root is the PC folder that mirrors the box's files, so a folder made under it is a
        ' change on the box that only a refresh can find.
        Directory.CreateDirectory(Root & "/media/sda1/ba/ba/Newimg")
        Window.CmdRefresh.PerformClick()
        ' Newimg lands between E2img and Plainimg, so the list keeps Flash first and the rest in
        ' name order.
        Check(Items(Window.LstImages) = "Flash,E2img,Newimg,Plainimg", "images: " & Items(Window.LstImages))
    End Sub

    Public Sub Test_D_wait_without_answer_ends_by_timeout_and_next_job_waits()
        ' A 10 ms Timer2 interval makes WachU give up long before the three second sleep ends; the
        ' 60000 set right after gives later jobs their normal wait.
        Window.Timer2.Interval = 10
        Answer(DialogResult.OK)
        Window.SendCMD("sleep 3")
        ' WachU is expected to return an empty string when it times out, alongside a Timeout
        ' message.
        Dim S As String = Window.WachU("sleep 3")
        Window.Timer2.Interval = 60000
        Check(S = "" And Seen(0).Contains("Timeout"), "timeout: " & String.Join("|", Seen))
        ' Pump(4) lets the sleep end on the box, so its late output can settle before the next job
        ' runs.
        Pump(4)
        Application.RaiseIdle(EventArgs.Empty) ' the window waits for the user again
        Window.ChkMini.Checked = False ' no message that would wait for a wait that came back at once
        Window.CmdRefresh.PerformClick()
        Window.ChkMini.Checked = True
        ' The same four entries as before the timeout show the refresh read its own reply and not
        ' the leftover from the sleep.
        Check(Items(Window.LstImages) = "Flash,E2img,Newimg,Plainimg", "images after the timeout: " & Items(Window.LstImages))
        ' The session is closed here because the next test starts a different box.
        Window.Disconnect()
    End Sub

    Public Sub Test_E_factory_box_has_no_BA_and_warns_of_mini()
        ' A factory ufs922 has no BA, so only "Flash" is listed and no archives are found.
        Start("ufs922", "factory")
        ' The OK reply closes the Mini U-boot warning that Seen(0) is checked for below.
        Connect(DialogResult.OK)
        Check(Items(Window.LstImages) = "Flash" And Window.LstUFS.Items.Count = 0, "lists " & Items(Window.LstImages))
        Check(Window.CheckBox1.Checked And Window.CheckBox3.Checked And Not Window.CheckBox4.Checked And Not Window.ChkE2image.Checked And Not Window.Cmdinstall.Enabled, "flags")
        Check(Seen(0).Contains("Mini U-boot 1.3/1.4 not installed"), "mini: " & String.Join("|", Seen))
    End Sub

    Public Sub Test_F_reboot_ends_session_and_box_comes_back()
        ' After the reboot the session must be gone within Pump(2), and after Pump(3) more the box
        ' must accept a new connect.
        Window.CmdReboot.PerformClick()
        Pump(2)
        Check(Window.CmdConnect.Text = Window.Lang(16) And Not Window.CmdRefresh.Enabled, "still connected after reboot")
        Pump(3)
        Connect(DialogResult.OK)
        ' CheckBox3 set again shows the session learned the same factory state as before the
        ' reboot.
        Check(Window.CheckBox3.Checked, "box back")
    End Sub

End Module
