' The tool windows: Edit bootp/bootp2, USB/HDD Tool, FlashTool, Mini U-boot.
Module T6_Tools
    Private PC As String = Path.Combine(Path.GetTempPath(), "ufs-tools")
    ''' <summary>
    ''' Holds what a tool window showed, read by the checks after the window closes.
    ''' </summary>
    Private Shown As String

    Public Sub Test_A_edit_bootp_saves_and_cancel_keeps()
        Start("ufs910", "ba")
        Connect()
        Window.LstImages.SelectedItem = "Plainimg"
        ' The reply records both texts, changes bootp2 only and saves.
        Answer(Sub(f)
                   Dim d As FrmBootp = f
                   Shown = d.TxtBootp.Text & d.TxtBootp2.Text
                   d.TxtBootp2.Text = "edited bootp2"
                   d.CmdSave.PerformClick()
               End Sub)
        Window.EditBootpbootp2ToolStripMenuItem.PerformClick()
        Check(Shown.Contains("bootp.conf of image Plainimg") And Shown.Contains("bootp2.conf of image Plainimg"), "shown: " & Shown)
        ' The saved text gets a line feed at its end, and bootp.conf, left untouched in the
        ' dialog, keeps its old text.
        Check(Read("/media/sda1/ba/ba/Plainimg/bootp2.conf") = "edited bootp2" & vbLf And Read("/media/sda1/ba/ba/Plainimg/bootp.conf").Contains("image Plainimg"), "saved")
        ' Cancel must drop the change just typed.
        Answer(Sub(f)
                   CType(f, FrmBootp).TxtBootp.Text = "lost"
                   CType(f, FrmBootp).CmdCancel.PerformClick()
               End Sub)
        Window.EditBootpbootp2ToolStripMenuItem.PerformClick()
        Check(Read("/media/sda1/ba/ba/Plainimg/bootp.conf").Contains("image Plainimg"), "cancel saved")
    End Sub

    Public Sub Test_B_usb_tool_lists_partitions_mounts_free_space()
        Answer(Sub(f)
                   Shown = Items(CType(f, FrmUSB).LstUSB)
                   f.Close()
               End Sub)
        Window.CmdUsb.PerformClick()
        ' Partitions are listed with their KB size and mount point, plus the free space of mounted
        ' ones.
        Check(Shown.Contains("/dev/sda1  7822336 KB  on /media/sda1") And Shown.Contains("KB free") And Shown.Contains("/dev/sda  7823360 KB"), "listed: " & Shown)
    End Sub

    Public Sub Test_C_flash_tool_writes_chosen_partition()
        If Directory.Exists(PC) Then Directory.Delete(PC, True)
        Directory.CreateDirectory(PC)
        File.WriteAllText(PC & "/var.img", "new var partition")
        ' mtd2 is kept to show the write reached no partition but the chosen one.
        Dim before As String = Read("/dev/mtd2")
        Answer(Sub(f)
                   Dim d As FrmFlash = f
                   Shown = Items(d.LstMtd)
                   ' The first Write runs with no partition chosen; the file reply is expected to
                   ' be used by the second one, on entry 3, mtd3.
                   d.CmdWrite.PerformClick()
                   d.LstMtd.SelectedIndex = 3
                   d.CmdWrite.PerformClick()
                   d.Close()
               End Sub, PC & "/var.img", DialogResult.OK)
        Window.CmdFlashTool.PerformClick()
        ' Entry 3 is the "Var" partition, which now holds the file's text.
        Check(Shown.Contains("mtd3: 00200000 00020000 ""Var""") And Read("/dev/mtd3") = "new var partition", "written: " & Read("/dev/mtd3"))
        Check(Read("/dev/mtd2") = before And Seen.Last.Contains("var.img written to /dev/mtd3"), "other partitions")
    End Sub

    Public Sub Test_D_mini_uboot_shows_state_installs_and_cancel_keeps()
        ' mtd0 is given a plain boot loader, so the dialog starts in its "not installed" state.
        File.WriteAllText(Root & "/dev/mtd0", "plain boot loader")
        File.WriteAllText(PC & "/mini.img", "Mini U-Boot 1.4 for ufs910")
        Dim state As New List(Of String)
        ' state keeps the label first, then mtd0 after the first Install, then the label after the
        ' second.
        Answer(Sub(f)
                   Dim d As FrmMini = f
                   state.Add(d.LblMini.Text)
                   d.CmdInstall.PerformClick()
                   state.Add(Read("/dev/mtd0"))
                   d.CmdInstall.PerformClick()
                   state.Add(d.LblMini.Text)
                   d.Close()
               End Sub, "", PC & "/mini.img")
        Window.CmdMini.PerformClick()
        Check(state(0).Contains("not installed") And state(1) = "plain boot loader", "before: " & String.Join("|", state))
        ' After a real install the label must say installed and activated, and the boot
        ' environment must hold miniboot=1.
        Check(state(2).Contains("installed and activated") And Read("/dev/mtd7").Contains("miniboot=1"), "after: " & String.Join("|", state))
    End Sub

End Module
