' Install BA: a factory box from flash (boot menu, second boot loader), an update, the E2 flash
' path with the device choice, its Cancel, and the mpi.log lines, and a UFS922 from flash.
Module T4_BA
    ''' <summary>
    ''' Folder that receives the BA archives built for these tests.
    ''' </summary>
    Private PC As String = Path.Combine(Path.GetTempPath(), "ufs-ba")

    ''' <summary>
    ''' Device gives a reply for the device dialog: Cancel, or the first device and OK.
    ''' </summary>
    Private Function Device(ByVal cancel As Boolean) As Action(Of Form)
        Return Sub(f)
                   Dim d As Frmdevice = f
                   If cancel Then
                       d.CmdCancel.PerformClick()
                   Else
                       d.LstDev.SelectedIndex = 0
                       d.CmdOk.PerformClick()
                   End If
               End Sub
    End Function

    Public Sub Test_A_install_BA_on_factory_flash_box()
        ' The build script sits two folders above BOX_START's folder, under ba; its output is the
        ' ba.tar.gz and baboot.tar.gz the replies point to.
        Dim build As String = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(Environment.GetEnvironmentVariable("BOX_START"))), "ba", "build")
        Process.Start("bash", build & " " & PC).WaitForExit()
        Start("ufs910", "factory")
        Connect(DialogResult.OK)
        ' Replies in turn: Yes, the BA archive, Yes, the boot loader archive, Yes, then two
        ' closing OKs.
        Answer(DialogResult.Yes, PC & "/ba.tar.gz", DialogResult.Yes, PC & "/baboot.tar.gz", DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        Check(Seen.Contains("baboot Installed") And Window.CheckBox4.Checked And Window.CheckBox5.Checked, "installed: " & String.Join("|", Seen))
        Check(Read("/media/sda1/ba/.multipart").Contains("started") And Read("/config/bainit").Contains("BAVERSION"), "BA on the stick")
        ' /dev/mtd7 holds the boot environment; both the ba2flag and the bootmenu entries must
        ' have been written.
        Check(Read("/dev/mtd7").Contains("ba2flag=1") And Read("/dev/mtd7").Contains("bootmenu=ba"), "boot environment " & Read("/dev/mtd7"))
    End Sub

    Public Sub Test_B_update_BA_and_log()
        ' A No in place of the second Yes leaves the boot loader alone, so only ba is reported as
        ' installed.
        Answer(DialogResult.Yes, PC & "/ba.tar.gz", DialogResult.No, DialogResult.OK, DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        ' mpi.log is kept under logs in the startup folder, and its last line, ending in a line
        ' feed, must be the update result.
        Dim log As String = File.ReadAllText(Path.Combine(Application.StartupPath, "logs", "mpi.log"))
        Check(Seen.Contains("ba Installed") And log.EndsWith("Update BA result: Update finished" & vbLf), "update: " & String.Join("|", Seen) & " log " & Right(log, 80))
        Check(log.Contains("Copy ba.tar.gz to /tmp/"), "log")
    End Sub

    Public Sub Test_C_E2_flash_device_choice_cancel_then_install()
        Start("ufs910", "e2flash")
        Connect(DialogResult.OK)
        ' An empty path stands for a file dialog with no file chosen; the session must then stay
        ' open.
        Answer(DialogResult.Yes, "", DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        Pump(3)
        Check(Window.CmdConnect.Text = Window.Lang(17), "the box reboots when no BA file was chosen")
        ' Device(True) cancels the device dialog, so ba.sh must not be written and the session
        ' must stay open.
        Answer(DialogResult.Yes, PC & "/ba.tar.gz", Device(True), DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        Check(Read("/media/sda1/ba/ba.sh") = "(missing)" And Window.CmdConnect.Text = Window.Lang(17), "cancel installed BA")
        ' Device(False) chooses the first device, and the install must then go through.
        Answer(DialogResult.Yes, PC & "/ba.tar.gz", Device(False), DialogResult.OK, DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        Check(Seen.Contains("ba Installed") And Read("/media/sda1/ba/ba.sh") <> "(missing)", "E2 install: " & String.Join("|", Seen))
        ' After an E2 flash install the box reboots, so after Pump(3) the button is back on
        ' Lang(16).
        Pump(3)
        Check(Window.CmdConnect.Text = Window.Lang(16), "the box reboots after an E2 flash install")
    End Sub

    Public Sub Test_D_install_BA_on_UFS922_flash_box()
        ' On a factory ufs922 BA lands under /mnt/hdd0, not /media/sda1.
        Start("ufs922", "factory")
        Connect(DialogResult.OK)
        Answer(DialogResult.Yes, PC & "/ba.tar.gz", DialogResult.OK, DialogResult.OK)
        Window.CmdInstalBA.PerformClick()
        Check(Seen.Contains("ba Installed") And Read("/mnt/hdd0/ba/.multipart").Contains("started"), "installed: " & String.Join("|", Seen))
    End Sub

End Module
