Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Learns the receiver's state from its answers: the model, the BA folder (the one holding
    ''' ba.sh and .baboot), multipart, the boot image, whether the running system is enigma2; then
    ''' fills the image and archive lists and the debug check boxes.
    ''' </summary>
    Public Sub Init()
        Dim S As String
        ToolStripStatusLabel5.Text = "Reading the receiver ..."
        Refresh()
        SendCMD("cat /proc/stb/info/model")
        S = WachU("cat /proc/stb/info/model")
        B_ufs922 = S.Contains("ufs922")
        B_tf7700 = S.Contains("tf7700")

        SendCMD("ls /media/*/ba/ba.sh /mnt/*/ba/ba.sh 2>/dev/null | head -n 1")
        S = WachU("ls /media/*/ba/ba.sh /mnt/*/ba/ba.sh 2>/dev/null | head -n 1")
        B_BAinstalled = S.EndsWith("/ba.sh")
        BA_dir = ""
        If B_BAinstalled Then BA_dir = Mid(S, 1, Len(S) - 6)
        ' The disk that holds the BA folder keeps the archives in UFS_Images.
        BA = Mid(BA_dir, 1, Math.Max(0, Len(BA_dir) - 3))

        B_multipart = False
        ToolStripStatusLabel3.Text = "Flash"
        If B_BAinstalled Then
            SendCMD("cat " & BA_dir & "/.multipart 2>/dev/null")
            B_multipart = WachU("cat " & BA_dir & "/.multipart 2>/dev/null") <> ""
            SendCMD("cat " & BA_dir & "/.baboot 2>/dev/null")
            S = WachU("cat " & BA_dir & "/.baboot 2>/dev/null")
            ' Without multipart the box boots its flash, whatever .baboot names.
            If B_multipart And S <> "" Then ToolStripStatusLabel3.Text = S
        End If
        B_Flash = ToolStripStatusLabel3.Text = "Flash"

        SendCMD("ls /usr/bin/enigma2 2>/dev/null | wc -l")
        B_E2image = WachU("ls /usr/bin/enigma2 2>/dev/null | wc -l") = "1"
        B_E2flash = B_Flash And B_E2image

        ' No entry is marked yet: the rebuilt list marks the boot image of ToolStripStatusLabel3.
        I_boot = LstImages.Items.Count
        Refresh_ImageList()
        Refresh_UFS()

        CheckBox1.Checked = B_Flash
        CheckBox2.Checked = B_E2flash
        CheckBox3.Checked = B_ufs922
        CheckBox4.Checked = B_BAinstalled
        CheckBox5.Checked = B_multipart
        ChkE2image.Checked = B_E2image
        ChkTf7700.Checked = B_tf7700
        ToolStripStatusLabel5.Text = ""
        Buttons(True)
        If ChkMini.Checked Then
            S = Mini_warning()
            If S <> "" Then MsgBox(S, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        End If
    End Sub

    ''' <summary>
    ''' "Flash" first, then the image folders in BA_dir/ba. I_boot keeps naming the same image,
    ''' or the boot image of ToolStripStatusLabel3 when none was marked or that name is gone.
    ''' </summary>
    Public Sub Refresh_ImageList()
        Dim S As String
        Dim S_boot As String = ""
        If I_boot < LstImages.Items.Count Then S_boot = LstImages.Items(I_boot)
        LstImages.Items.Clear()
        LstImages.Items.Add("Flash")
        If B_BAinstalled Then
            SendCMD("ls -1p " & BA_dir & "/ba 2>/dev/null | grep '/$'")
            S = WachU("ls -1p " & BA_dir & "/ba 2>/dev/null | grep '/$'")
            For Each S_name As String In S.Split(vbLf)
                If S_name <> "" Then LstImages.Items.Add(S_name.TrimEnd("/"c))
            Next
        End If
        I_boot = LstImages.FindStringExact(S_boot)
        If I_boot = -1 Then I_boot = Math.Max(0, LstImages.FindStringExact(ToolStripStatusLabel3.Text))
        LstImages.Refresh()
    End Sub

    ''' <summary>
    ''' The .tar.gz archives in BA/UFS_Images.
    ''' </summary>
    Public Sub Refresh_UFS()
        Dim S As String
        LstUFS.Items.Clear()
        SendCMD("ls -1 " & BA & "/UFS_Images 2>/dev/null | grep '\.tar\.gz$'")
        S = WachU("ls -1 " & BA & "/UFS_Images 2>/dev/null | grep '\.tar\.gz$'")
        For Each S_name As String In S.Split(vbLf)
            If S_name <> "" Then LstUFS.Items.Add(S_name)
        Next
    End Sub

    ''' <summary>
    ''' The prefix under which the image at root keeps its enigma2 data: "/var" for a USB image
    ''' (etc/.usbimage) that has var/usr/local/share/enigma2/settings, else "". "" as root is the
    ''' running system.
    ''' </summary>
    Public Function var(ByVal root As String) As String
        Dim S_root As String = ShellQuote(root)
        SendCMD("ls " & S_root & "/var/usr/local/share/enigma2/settings " & S_root & "/etc/.usbimage 2>/dev/null | wc -l")
        If WachU("ls " & S_root & "/var/usr/local/share/enigma2/settings " & S_root & "/etc/.usbimage 2>/dev/null | wc -l") = "2" Then Return "/var"
        Return ""
    End Function

    ''' <summary>
    ''' The settings folder of the image at root, from its root: var(root) and the enigma2 folder.
    ''' </summary>
    Public Function varSettings(ByVal root As String) As String
        Return var(root) & "/usr/local/share/enigma2"
    End Function

    ''' <summary>
    ''' Removes the channel lists (bouquets, userbouquets, lamedb) from folder before new ones come.
    ''' </summary>
    Public Sub Clean_channels(ByVal folder As String)
        Dim S_folder As String = ShellQuote(folder)
        SendCMD("rm -f " & S_folder & "/bouquets.* " & S_folder & "/userbouquet.* " & S_folder & "/lamedb")
        WachU("rm -f " & S_folder & "/bouquets.* " & S_folder & "/userbouquet.* " & S_folder & "/lamedb")
    End Sub

    ''' <summary>
    ''' False disables every command while a job runs; True enables what the connection and the
    ''' box's state allow.
    ''' </summary>
    Public Sub Buttons(ByVal B_on As Boolean)
        Dim B_box As Boolean = B_on And B_Telnet_Login
        CmdConnect.Enabled = B_on
        CmdReboot.Enabled = B_on
        CmdRefresh.Enabled = B_box
        ' Only the states for which CmdInstalBA_Click has an upload folder (flashdir).
        CmdInstalBA.Enabled = B_box And ((B_Flash And Not B_tf7700) Or (B_E2image And B_tf7700))
        CmdUsb.Enabled = B_box
        CmdFlashTool.Enabled = B_box
        CmdMini.Enabled = B_box
        CmdMultip.Enabled = B_box And B_BAinstalled And Not B_multipart
        Cmdinstall.Enabled = B_box And B_BAinstalled
        Cmdinstall1p.Enabled = B_box And B_BAinstalled
        LstImages.Enabled = B_box
        LstUFS.Enabled = B_box
    End Sub

    ''' <summary>
    ''' The Mini U-boot warning for this box, "" when Mini U-boot 1.3/1.4 is installed (its name in
    ''' the boot loader partition) and, for 1.4, activated (miniboot=1 in the U-boot environment).
    ''' </summary>
    Public Function Mini_warning() As String
        Dim S As String
        SendCMD("strings /dev/mtd0 | grep 'Mini U-Boot 1\.[34]'")
        S = WachU("strings /dev/mtd0 | grep 'Mini U-Boot 1\.[34]'")
        If S = "" Then Return miniw1 & vbCrLf & miniw2 & vbCrLf & miniw3
        If S.Contains("1.4") Then
            SendCMD("strings /dev/mtd7 | grep -c '^miniboot=1'")
            If WachU("strings /dev/mtd7 | grep -c '^miniboot=1'") = "0" Then Return miniw4
        End If
        Return ""
    End Function

End Class
