' Settings, channels and boot files between images, the current image and the PC: an image that
' keeps its data under /var (E2img), one that does not (Plainimg), and the "Flash" entry.
Module T5_Files
    ''' <summary>
    ''' Box path of the BA image folders; Read takes it as it is, and Root is put in front for File
    ''' and Directory calls.
    ''' </summary>
    Private Const BA As String = "/media/sda1/ba/ba/"
    ''' <summary>
    ''' Enigma2 folder of an image that keeps its data under /var; alone it is the running image's
    ''' folder, and Plainimg uses the same path without /var.
    ''' </summary>
    Private Const E2 As String = "/var/usr/local/share/enigma2/"
    ''' <summary>
    ''' Temp folder standing for the user's PC, rebuilt by Test_A.
    ''' </summary>
    Private PC As String = Path.Combine(Path.GetTempPath(), "ufs-files")

    ' Selects the image and enables its menus, as a right click on it does (for an image that is
    ' not the running one).
    Private Function Pick(ByVal image As String) As IEnumerable(Of ToolStripItem)
        ' SelectedItem is the only selection step; the items are forced on, since their state
        ' otherwise comes from a right click.
        Window.LstImages.SelectedItem = image
        Dim items As New List(Of ToolStripItem)
        For Each menu As ToolStripMenuItem In {Window.SettingsToolStripMenuItem, Window.ChannelsToolStripMenuItem, Window.BootpconfToolStripMenuItem, Window.Bootp2confToolStripMenuItem}
            For Each item As ToolStripItem In menu.DropDownItems
                item.Enabled = True
                items.Add(item)
            Next
        Next
        Return items
    End Function

    Public Sub Test_A_settings_copy_save_load()
        Start("ufs910", "ba")
        Connect()
        If Directory.Exists(PC) Then Directory.Delete(PC, True)
        Directory.CreateDirectory(PC)
        ' Pick(Nothing) clears the selection, and every item of the four menus is then clicked.
        For Each item As ToolStripItem In Pick(Nothing)
            item.PerformClick()
        Next
        ' With no image selected, no item may show a message.
        Check(Seen.Count = 0, "a menu item with no image selected: " & String.Join("|", Seen))
        Pick("Plainimg")
        Answer(DialogResult.OK)
        ' E2 with no image in front is the running image's path, so the copy lands there.
        Window.CopySettingsToActiveImageToolStripMenuItem.PerformClick()
        Check(Read(E2 & "settings").Contains("image Plainimg"), "copied to current: " & Read(E2 & "settings"))
        Pick("E2img")
        ' Replies: the save path on the PC, then the closing OK.
        Answer(PC & "/settings", DialogResult.OK)
        Window.SaveSettingsToolStripMenuItem.PerformClick()
        Check(File.ReadAllText(PC & "/settings").Contains("image E2img"), "saved")
        ' The saved file is overwritten so the load below can be told apart from the image's own
        ' settings.
        File.WriteAllText(PC & "/settings", "settings from the PC")
        For Each image As String In {"E2img", "Plainimg"}
            Pick(image)
            Answer(PC & "/settings", DialogResult.OK)
            Window.LoadSettingsToolStripMenuItem.PerformClick()
        Next
        ' The same load must reach each layout: under /var for E2img, without it for Plainimg.
        Check(Read(BA & "E2img" & E2 & "settings") = "settings from the PC" And Read(BA & "Plainimg/usr/local/share/enigma2/settings") = "settings from the PC", "loaded")
        Pick("Flash")
        Answer(PC & "/flash-settings", DialogResult.OK)
        ' Saving "Flash" must give the running image's own settings.
        Window.SaveSettingsToolStripMenuItem.PerformClick()
        Check(File.ReadAllText(PC & "/flash-settings") = Read(E2 & "settings"), "Flash saved")
    End Sub

    Public Sub Test_B_channels_copy_save_load()
        ' An extra bouquet in the running image must be gone after the copy, so the copy replaces
        ' the channel files rather than adding to them.
        File.WriteAllText(Root & E2 & "userbouquet.old.tv", "old list")
        Pick("E2img")
        Answer(DialogResult.OK)
        Window.CopyChannelsToCurrentImageToolStripMenuItem.PerformClick()
        Check(Read(E2 & "bouquets.tv").Contains("image E2img") And Read(E2 & "lamedb").Contains("image E2img") And Read(E2 & "userbouquet.old.tv") = "(missing)", "copied: " & Read(E2 & "bouquets.tv"))
        ' The save gets no path reply, only two OKs, so it writes to this FolderPath setting.
        UFSxxx_MultiPart_installer.My.MySettings.Default.FolderPath = PC
        Pick("Plainimg")
        Answer(DialogResult.OK, DialogResult.OK)
        Window.SaveChannelsToolStripMenuItem.PerformClick()
        ' The tuxbox satellites file is saved under the name tuxboxsatellites.xml, apart from the
        ' enigma2 files.
        Check(File.ReadAllText(PC & "/lamedb").Contains("image Plainimg") And File.Exists(PC & "/userbouquet.favourites.tv") And File.ReadAllText(PC & "/tuxboxsatellites.xml").Contains("/etc/tuxbox"), "saved")
        File.WriteAllText(PC & "/bouquets.tv", "bouquets from the PC")
        File.WriteAllText(PC & "/tuxboxsatellites.xml", "satellites from the PC")
        For Each image As String In {"E2img", "Plainimg"}
            Pick(image)
            Answer(DialogResult.OK, DialogResult.OK)
            Window.LoadChannelsFromDiskToolStripMenuItem.PerformClick()
        Next
        Check(Read(BA & "E2img" & E2 & "bouquets.tv") = "bouquets from the PC" And Read(BA & "Plainimg/usr/local/share/enigma2/bouquets.tv") = "bouquets from the PC", "loaded")
        ' The loaded files go into the enigma2 folder and nothing beside the image root.
        Check(Read(BA & "Plainimg/bouquets.tv") = "(missing)", "loaded beside the image")
        ' tuxboxsatellites.xml on the PC must come back as etc/tuxbox/satellites.xml, under /var
        ' for E2img.
        Check(Read(BA & "E2img/var/etc/tuxbox/satellites.xml") = "satellites from the PC" And Read(BA & "Plainimg/etc/tuxbox/satellites.xml") = "satellites from the PC", "tuxbox satellites loaded")
    End Sub

    Public Sub Test_C_bootp_and_bootp2_copy_save_load_and_missing()
        ' Each row holds copy, save and load, in that order, for one of the two files.
        Dim menus = {
            New ToolStripMenuItem() {Window.CopyBootpconfForCurrentImageToolStripMenuItem, Window.SaveBootpconfToDiskToolStripMenuItem, Window.LoadBootpconfToDiskToolStripMenuItem},
            New ToolStripMenuItem() {Window.CopyBootp2confToCurrentImageToolStripMenuItem, Window.SaveBootp2confToDiskToolStripMenuItem, Window.LoadBootp2confToDiskToolStripMenuItem}}
        For Each conf As String In {"bootp.conf", "bootp2.conf"}
            ' Row 0 serves bootp.conf and row 1 bootp2.conf.
            Dim m() As ToolStripMenuItem = menus(If(conf = "bootp.conf", 0, 1))
            Pick("Plainimg")
            Answer(DialogResult.OK)
            m(0).PerformClick()
            Check(Read("/" & conf).Contains("image Plainimg"), conf & " copied")
            Pick("E2img")
            Answer(PC & "/" & conf, DialogResult.OK)
            m(1).PerformClick()
            Check(File.ReadAllText(PC & "/" & conf).Contains("image E2img"), conf & " saved")
            File.WriteAllText(PC & "/" & conf, conf & " from the PC")
            Pick("Plainimg")
            Answer(PC & "/" & conf, DialogResult.OK)
            m(2).PerformClick()
            Check(Read(BA & "Plainimg/" & conf) = conf & " from the PC", conf & " loaded")
            ' With E2img's file gone, the copy must report "does not exist" and leave the running
            ' file as Plainimg's copy made above.
            File.Delete(Root & BA & "E2img/" & conf)
            Pick("E2img")
            Answer(DialogResult.OK)
            m(0).PerformClick()
            Check(Seen.Last.Contains("does not exist") And Read("/" & conf).Contains("image Plainimg"), conf & " missing: " & Seen.Last)
            ' Loading to "Flash" must write the running image's file at the root of the box.
            Pick("Flash")
            Answer(PC & "/" & conf, DialogResult.OK)
            m(2).PerformClick()
            Check(Read("/" & conf) = conf & " from the PC", conf & " loaded to Flash")
        Next
    End Sub

End Module
