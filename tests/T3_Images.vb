' The image jobs: install (list, PC, single part, drag), archives, boot image, rename, delete,
' clone, backup and Start MultiPart, each checked on the box's files.
Module T3_Images
    ''' <summary>
    ''' Image folders are given as box paths: Read takes them as they are, while Directory and File
    ''' calls put Root in front.
    ''' </summary>
    Private Const BA As String = "/media/sda1/ba/ba/"
    ''' <summary>
    ''' A temp folder stands for the user's PC and is rebuilt by Test_B.
    ''' </summary>
    Private PC As String = Path.Combine(Path.GetTempPath(), "ufs-pc")

    Public Sub Test_A_install_from_list_copies_chosen_files_and_sets_boot()
        Start("ufs910", "ba")
        Connect()
        ' Every copy option is ticked so one install carries each kind of data from the running
        ' image.
        For Each c As CheckBox In {Window.ChkChannels, Window.ChkSettings, Window.ChkPicon, Window.ChkPlugins, Window.ChkBootp, Window.ChkSkin, Window.ChkAmount}
            c.Checked = True
        Next
        Window.LstUFS.SelectedItem = "Plain-test.tar.gz"
        ' The replies answer the name dialog, the plugin choice, a Yes and the final message; the
        ' checks show the space in "New 1" becoming "New_1".
        Answer(Name("New 1"), Plugin(1), DialogResult.Yes, DialogResult.OK)
        Window.InstallToolStripMenuItem.PerformClick()
        ' Plugins and skin are unticked again, so the later installs run with those two copies
        ' off.
        Window.ChkPlugins.Checked = False
        Window.ChkSkin.Checked = False
        ' Plain-test gives an image without the /var layout, and the data inside it must come from
        ' E2img, the image that is running.
        Dim S As String = BA & "New_1/usr/local/share/enigma2/"
        Check(Read(S & "settings").Contains("of image E2img") And Read(S & "userbouquet.favourites.tv").Contains("of image E2img"), "settings " & Read(S & "settings"))
        Check(Read(S & "picon/1_0_1_1_1_1_C00000_0_0_0.png").Contains("E2img") And Read(S & "MySkin/skin.xml").Contains("E2img"), "picons, skin")
        ' Read gives "(missing)" for an absent file, so only PluginTwo, the one chosen by
        ' Plugin(1), may reach the new image.
        Check(Read(BA & "New_1/usr/lib/enigma2/python/Plugins/Extensions/PluginTwo/plugin.py").Contains("E2img") And Read(BA & "New_1/usr/lib/enigma2/python/Plugins/Extensions/PluginOne/plugin.py") = "(missing)", "plugins")
        Check(Read(BA & "New_1/bootp.conf").Contains("E2img") And Read(BA & "New_1/etc/network/interfaces").Contains("address 127.0.0.1"), "bootp, network")
        ' The Yes reply made New_1 the boot image, so .baboot holds its name.
        Check(Read("/media/sda1/ba/.baboot").Trim = "New_1" And Seen.Last.Contains("New_1 installed"), "boot image " & String.Join("|", Seen))
    End Sub

    Public Sub Test_B_install_from_PC_uploads_and_installs()
        ' The PC folder is deleted and made again so files from an earlier run cannot satisfy the
        ' checks.
        If Directory.Exists(PC) Then Directory.Delete(PC, True)
        Directory.CreateDirectory(PC)
        ' The E2 archive is copied off the box to stand for an archive the user keeps on the PC.
        File.Copy(Root & "/media/sda1/UFS_Images/E2-test.tar.gz", PC & "/Mine.tar.gz", True)
        ' Replies: the file to upload, the name "Mine", No, then the closing OK.
        Answer(PC & "/Mine.tar.gz", Name("Mine"), DialogResult.No, DialogResult.OK)
        Window.Cmdinstall.PerformClick()
        Check(File.Exists(Root & "/media/sda1/UFS_Images/Mine.tar.gz") And Items(Window.LstUFS).Contains("Mine.tar.gz"), "archive uploaded")
        ' An archive made from E2img keeps its data under /var, so the settings are looked for
        ' there.
        Check(Read(BA & "Mine/var/usr/local/share/enigma2/settings").Contains("of image E2img"), "image installed, settings " & Read(BA & "Mine/var/usr/local/share/enigma2/settings"))
        Check(Read(BA & "Mine/var/usr/lib/enigma2/python/Plugins/Extensions/PluginTwo/plugin.py") = "(missing)", "plugins copied with Copy Plugins off")
        ' I_boot is private, so it is read by reflection; with No given above, the entry it points
        ' to must still be New_1.
        Dim I_boot As Integer = GetType(Frmmain).GetField("I_boot", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Window)
        Check(Window.LstImages.Items(I_boot) = "New_1", "blue entry " & Window.LstImages.Items(I_boot))
    End Sub

    Public Sub Test_C_install_single_part_answers_extract_questions()
        ' The space and brackets in the name must give the folder Single_(1p), brackets kept.
        Answer(PC & "/Mine.tar.gz", Name("Single (1p)"), DialogResult.No, DialogResult.OK)
        Window.Cmdinstall1p.PerformClick()
        ' A single part image gets /var but, unlike the list install in Test_A, no address written
        ' into its network interfaces.
        Check(Directory.Exists(Root & BA & "Single_(1p)/var") And Not Read(BA & "Single_(1p)/etc/network/interfaces").Contains("address"), "single part image")
        Check(Read(BA & "Single_(1p)/var/usr/local/share/enigma2/settings").Contains("of image E2img"), "settings in a name with brackets")
        Check(Seen.Last.Contains("Single_(1p) installed"), String.Join("|", Seen))
    End Sub

    Public Sub Test_D_install_by_drag_and_missing_archive_reports_error()
        Window.LstUFS.SelectedItem = "E2-test.tar.gz"
        Answer(Name("Dragged"), DialogResult.No, DialogResult.OK)
        ' Leaving LstUFS and then dropping on LstImages is the drag that installs the selected
        ' archive; the drop carries no data.
        Raise("LstUFS_DragLeave", Window.LstUFS, EventArgs.Empty)
        Raise("LstImages_DragDrop", Window.LstImages, New DragEventArgs(Nothing, 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Check(Items(Window.LstImages).Contains("Dragged") And Directory.Exists(Root & BA & "Dragged"), "dragged install")
        ' Confirmed once above, the name dialog closed without OK still cancels.
        Window.LstUFS.SelectedItem = "E2-test.tar.gz"
        ' The name dialog is closed with no button pressed.
        Answer(New Action(Of Form)(Sub(f) f.Close()))
        Window.InstallToolStripMenuItem.PerformClick()
        Check(Not Directory.Exists(Root & BA & "E2-test"), "installed with the name dialog closed")
        For Each list As ListBox In {Window.LstImages, Window.LstUFS}
            Dim file As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {PC & "/Mine.tar.gz"}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
            ' A file dragged in from outside, onto either list, must be refused with Effect None.
            Raise(list.Name & "_DragEnter", list, file)
            Check(file.Effect = DragDropEffects.None, "a file dragged over " & list.Name)
        Next
        ' The archive is removed on the box while it is still listed, so the next install has to
        ' report it as not found.
        File.Delete(Root & "/media/sda1/UFS_Images/E2-test.tar.gz")
        Answer(Name("Lost"), DialogResult.OK)
        Window.InstallToolStripMenuItem.PerformClick()
        Check(Seen.Last.Contains("installed Failed") And Seen.Last.Contains("not found"), "error " & Seen.Last)
    End Sub

    Public Sub Test_E_delete_archive()
        Window.LstUFS.SelectedItem = "Mine.tar.gz"
        ' Yes confirms the delete and OK closes the result message.
        Answer(DialogResult.Yes, DialogResult.OK)
        Window.DeleteToolStripMenuItem.PerformClick()
        Check(Not File.Exists(Root & "/media/sda1/UFS_Images/Mine.tar.gz") And Not Items(Window.LstUFS).Contains("Mine"), "archive left")
    End Sub

    Public Sub Test_F_set_boot_image()
        Window.LstImages.SelectedItem = "Plainimg"
        Answer(DialogResult.OK)
        ' The menu works on the selected entry, and .baboot is then expected to hold "Plainimg".
        Window.SetAsBootImageToolStripMenuItem.PerformClick()
        Check(Read("/media/sda1/ba/.baboot").Trim = "Plainimg", ".baboot " & Read("/media/sda1/ba/.baboot"))
    End Sub

    Public Sub Test_G_rename_refuses_existing_name_and_is_off_for_Flash()
        Window.CmdRefresh.PerformClick()
        ' "Flash" is no folder, so rename and backup must be off in its menu.
        Right_click("Flash")
        Check(Not Window.RenameImageToolStripMenuItem.Enabled And Not Window.BackupImageToolStripMenuItem.Enabled, "rename or backup on for Flash")
        Right_click("Plainimg")
        ' Name gives two names in turn: E2img is refused as taken, then Plain2 is accepted; the
        ' two OKs close the refusal and the result.
        Answer(Name("E2img", "Plain2"), DialogResult.OK, DialogResult.OK)
        Window.RenameImageToolStripMenuItem.PerformClick()
        Check(Seen(0).Contains("exists already"), "refused: " & String.Join("|", Seen))
        Check(Directory.Exists(Root & BA & "Plain2") And Not Directory.Exists(Root & BA & "Plainimg") And Directory.Exists(Root & BA & "E2img"), "renamed")
        ' Plainimg was made the boot image in Test_F, so both .baboot and the status label must
        ' follow the new name.
        Check(Read("/media/sda1/ba/.baboot").Trim = "Plain2" And Window.ToolStripStatusLabel3.Text = "Plain2", "boot image follows: " & Read("/media/sda1/ba/.baboot"))
    End Sub

    Public Sub Test_H_delete_image()
        Right_click("Single_(1p)")
        Answer(DialogResult.Yes, DialogResult.OK)
        Window.DeleteImageToolStripMenuItem.PerformClick()
        ' "Single" is checked as a substring of the joined entries, which also covers Single_(1p).
        Check(Not Directory.Exists(Root & BA & "Single_(1p)") And Not Items(Window.LstImages).Contains("Single"), "image left")
    End Sub

    Public Sub Test_I_clone_image()
        Window.LstImages.SelectedItem = "E2img"
        Answer(Name("Clone"), DialogResult.OK)
        Window.CloneImageToolStripMenuItem.PerformClick()
        ' The clone must carry both the settings and the etc/.usbimage file of E2img.
        Check(Read(BA & "Clone/var/usr/local/share/enigma2/settings") = Read(BA & "E2img/var/usr/local/share/enigma2/settings") And Read(BA & "Clone/etc/.usbimage") <> "(missing)", "clone")
    End Sub

    Public Sub Test_J_backup_to_PC_and_by_drag()
        Window.LstImages.SelectedItem = "Clone"
        Window.SaveFileDialog1.InitialDirectory = PC
        ' Yes, then a folder path with a trailing slash; the backup is expected to be saved there
        ' as Clone.tar.gz.
        Answer(DialogResult.Yes, PC & "/")
        Window.BackupImageToolStripMenuItem.PerformClick()
        ' The archive must stay in UFS_Images, and equal lengths on the box and the PC show the
        ' whole file came across.
        Check(File.Exists(Root & "/media/sda1/UFS_Images/Clone.tar.gz") And New FileInfo(PC & "/Clone.tar.gz").Length = New FileInfo(Root & "/media/sda1/UFS_Images/Clone.tar.gz").Length, "backup")
        Window.LstImages.SelectedItem = "E2img"
        ' Here the save reply is a full file name, so the drag backup is saved as E2copy.tar.gz
        ' and listed under that name.
        Answer(DialogResult.Yes, PC & "/E2copy.tar.gz")
        Raise("LstImages_DragLeave", Window.LstImages, EventArgs.Empty)
        Raise("LstUFS_DragDrop", Window.LstUFS, New DragEventArgs(Nothing, 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Check(File.Exists(PC & "/E2copy.tar.gz") And Items(Window.LstUFS).Contains("E2copy.tar.gz"), "backup by drag")
    End Sub

    Public Sub Test_K_start_multipart()
        ' Without .multipart a refresh must turn Start MultiPart on and show Flash as the boot
        ' image.
        File.Delete(Root & "/media/sda1/ba/.multipart")
        Window.CmdRefresh.PerformClick()
        Check(Window.CmdMultip.Enabled And Window.ToolStripStatusLabel3.Text = "Flash", "multipart off")
        Window.CmdMultip.PerformClick()
        Check(Read("/media/sda1/ba/.multipart").Contains("started") And Not Window.CmdMultip.Enabled And Window.CheckBox5.Checked, "multipart on")
    End Sub

End Module
