Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Public Function CopySettings(ByVal S_image As String) As Boolean
        Dim S_source_var As String
        Dim S_data As String
        Dim S_target_var As String
        Dim S_path2 As String = ""
        ' The result starts as False, which means the run finished; the method returns True only
        ' when one of the B_timeout checks between sections stops it early.
        CopySettings = False
        ' S_path2 is the subfolder under the target image folder for channel and settings files,
        ' and S_from is the matching subfolder inside the source image S_image; both come from
        ' varSettings and are added directly after the base path.
        S_path2 = varSettings(BA_dir & "/ba/" & Trim(ImageName.TextImage.Text))
        ' S_target_var and S_source_var are both "/var", so every path built from them reads from
        ' and writes to the image's /var tree.
        S_target_var = "/var"
        S_source_var = "/var"
        Dim S_from As String = ""
        S_from = varSettings("")


        ' Every section needs both its checkbox and the (B_Flash = False Or B_E2flash = True)
        ' test. VB's And and Or evaluate both sides, so the flags are always read.
        If ChkChannels.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Remove Channel Settings ..."
            ' Refresh redraws the form right away, so the new status text appears before the long
            ' run of remote commands that follows.
            Refresh()
            ' Clean_channels runs on the target channel folder before anything is copied, so its
            ' work is done before the new bouquet and lamedb files arrive.
            Clean_channels(BA_dir & "/ba/" & Trim(ImageName.TextImage.Text) & S_path2)
            ToolStripStatusLabel5.Text = "Copy Channel Settings ..."
            Refresh()
            ' Each command is passed to SendCMD and then to WachU with the same text; WachU's
            ' return goes into S_data. Each copy writes to ".", so it depends on the cd just
            ' before it.
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_path2)
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_path2)
            ' The image path is shell-quoted but the glob after it is not, so bouquets* and
            ' userbouquet.* can still match several files.
            SendCMD("cp " & ShellQuote(S_image) & S_from & "/bouquets* .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_from & "/bouquets* .")
            SendCMD("cp " & ShellQuote(S_image) & S_from & "/userbouquet.* .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_from & "/userbouquet.* .")
            SendCMD("cp " & ShellQuote(S_image) & S_from & "/lamedb .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_from & "/lamedb .")
            SendCMD("cp " & ShellQuote(S_image) & S_from & "/satellites.xml .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_from & "/satellites.xml .")
            ' A second copy of satellites.xml comes from the source's /var/etc/tuxbox into the
            ' same folder of the target, separate from the one copied from S_from.
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/etc/tuxbox")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/etc/tuxbox")
            SendCMD("cp " & ShellQuote(S_image) & S_source_var & "/etc/tuxbox/satellites.xml .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_source_var & "/etc/tuxbox/satellites.xml .")
        End If
        ' A timeout set during the channel commands ends the run here with True, and the later
        ' sections are skipped.
        If B_timeout = True Then Return (True)


        ' The settings file goes into the same S_path2 folder as the channel files, so both
        ' sections use the same cd target.
        If ChkSettings.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy Settings file ..."
            Refresh()

            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_path2)
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_path2)
            SendCMD("cp " & ShellQuote(S_image) & S_from & "/settings .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_from & "/settings .")
            ' When B_tf7700 is set, the network interfaces file is also copied into
            ' /var/etc/network of the target.
            If B_tf7700 = True Then
                ToolStripStatusLabel5.Text = "Copy network  interfaces..."
                Refresh()
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc/network")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc/network")
                SendCMD("cp " & ShellQuote(S_image) & "/var/etc/network/interfaces .")
                S_data = WachU("cp " & ShellQuote(S_image) & "/var/etc/network/interfaces .")
            End If
        End If
        If B_timeout = True Then Return (True)


        If ChkPicon.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy Picons ..."
            Refresh()
            ' The ls probe picks the target layout: if the target has
            ' /var/usr/local/share/enigma2, picons go there, otherwise into
            ' /usr/local/share/enigma2.
            SendCMD("ls " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2")
            S_data = WachU("ls " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2")
            ' In VB, a string compared to Nothing is also equal when empty, so a Nothing or empty
            ' reply becomes " " and Contains can run on it.
            If S_data = Nothing Then S_data = " "
            If S_data.Contains("No such file or directory") = False Then
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2")
            Else
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/usr/local/share/enigma2")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/usr/local/share/enigma2")
            End If
            ' Whichever target folder was chosen, the picon folder is always read from the
            ' source's /var/usr/local/share/enigma2, and -r copies the whole folder.
            SendCMD("cp -r " & ShellQuote(S_image) & S_source_var & "/usr/local/share/enigma2/picon .")
            S_data = WachU("cp -r " & ShellQuote(S_image) & S_source_var & "/usr/local/share/enigma2/picon .")
        End If
        If B_timeout = True Then Return (True)
        If ChkAmount.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy amount.ini ..."
            Refresh()
            ' The mount section copies three files in a row: amount.ini into /var/usr/automount,
            ' auto.misc into /etc, and automounts.xml into /var/etc/automount.
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/usr/automount")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/usr/automount")
            SendCMD("cp " & ShellQuote(S_image) & S_source_var & "/usr/automount/amount.ini .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_source_var & "/usr/automount/amount.ini .")

            ToolStripStatusLabel5.Text = "Copy auto.misc ..."
            Refresh()
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/etc")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/etc")
            SendCMD("cp " & ShellQuote(S_image) & "/etc/auto.misc .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/etc/auto.misc .")

            ' This status text is the same as the one before, but the commands below copy
            ' automounts.xml.
            ToolStripStatusLabel5.Text = "Copy auto.misc ..."
            Refresh()
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/etc/automount")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & S_target_var & "/etc/automount")
            SendCMD("cp " & ShellQuote(S_image) & S_source_var & "/etc/automount/automounts.xml .")
            S_data = WachU("cp " & ShellQuote(S_image) & S_source_var & "/etc/automount/automounts.xml .")
        End If
        If B_timeout = True Then Return (True)


        If ChkVar.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy /var/emu ..."
            Refresh()

            ' With B_tf7700 the files come from /var/bin, otherwise from /var/emu; mkdir first
            ' gives the cd below a folder to enter.
            If B_tf7700 = True Then
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/bin")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/bin")
                ' The *.* glob matches only names with a dot, and * matches every name not
                ' starting with a dot, so files with and without an extension are both copied.
                SendCMD("cp " & ShellQuote(S_image) & "/var/bin/*.* .")
                S_data = WachU("cp " & ShellQuote(S_image) & "/var/bin/*.* .")
                SendCMD("cp " & ShellQuote(S_image) & "/var/bin/* .")
                S_data = WachU("cp " & ShellQuote(S_image) & "/var/bin/* .")
            Else
                SendCMD("mkdir " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/emu")
                S_data = WachU("mkdir " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/emu")

                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/emu")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/emu")
                SendCMD("cp " & ShellQuote(S_image) & "/var/emu/*.* .")
                S_data = WachU("cp " & ShellQuote(S_image) & "/var/emu/*.* .")
                SendCMD("cp " & ShellQuote(S_image) & "/var/emu/* .")
                S_data = WachU("cp " & ShellQuote(S_image) & "/var/emu/* .")
            End If
            ToolStripStatusLabel5.Text = "Copy /var/etc ..."
            Refresh()

            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc")
            SendCMD("cp " & ShellQuote(S_image) & "/var/etc/*.* .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/var/etc/*.* .")
            SendCMD("cp " & ShellQuote(S_image) & "/var/etc/* .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/var/etc/* .")

            ToolStripStatusLabel5.Text = "Copy /var/etc/autostart/start-config ..."
            Refresh()
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc/autostart")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc/autostart")
            SendCMD("cp " & ShellQuote(S_image) & "/var/etc/autostart/start-config .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/var/etc/autostart/start-config .")

            ToolStripStatusLabel5.Text = "Copy /var/keys ..."
            Refresh()
            ' /var/keys is created, and then the shell moves to /var, so cp -r copies the source
            ' keys folder into it by name.
            SendCMD("mkdir " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/keys")
            S_data = WachU("mkdir " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/keys")
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var")

            SendCMD("cp -r " & ShellQuote(S_image) & "/var/keys .")
            S_data = WachU("cp -r " & ShellQuote(S_image) & "/var/keys .")

            ToolStripStatusLabel5.Text = "Copy BlueKey action ..."
            Refresh()
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc")
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/etc")


            ' The blueKey file goes into /var/etc, the same folder as the earlier /var/etc copy.
            SendCMD("cp " & ShellQuote(S_image) & "/var/etc/blueKey .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/var/etc/blueKey .")
        End If
        ' This is the last timeout check; the plugin, bootp and skin sections below run even if
        ' B_timeout becomes set during them.
        If B_timeout = True Then Return (True)


        ' Plugins are copied only when SelPlugin has left B_AbortPlugin False and at least one
        ' item is checked; since And is not short-circuit, CheckedItems.Count is read even when
        ' the box is unchecked.
        If ChkPlugins.Checked And B_AbortPlugin = False And FrmPlugin.LstPlugin.CheckedItems.Count > 0 And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy Plugins ..."
            Debug.Print(FrmPlugin.LstPlugin.CheckedItems.Count)

            Refresh()
            ' The same /var probe as for picons chooses where plugin folders are placed in the
            ' target.
            SendCMD("ls " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/lib/enigma2/python/Plugins/Extensions")
            S_data = WachU("ls " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/lib/enigma2/python/Plugins/Extensions")
            If S_data = Nothing Then S_data = " "
            If S_data.Contains("No such file or directory") = False Then
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/lib/enigma2/python/Plugins/Extensions")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/lib/enigma2/python/Plugins/Extensions")

            Else
                SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/usr/lib/enigma2/python/Plugins/Extensions")
                S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/usr/lib/enigma2/python/Plugins/Extensions")
            End If
            ' Each checked entry is copied with cp -r from the source's /var Extensions folder;
            ' the name is quoted, so names with spaces stay one argument.
            For Each plugin As String In FrmPlugin.LstPlugin.CheckedItems
                ToolStripStatusLabel5.Text = "Copy Plugin " & plugin & " ..."
                Refresh()
                Dim S_cmd As String = "cp -r " & ShellQuote(S_image) & S_source_var & "/usr/lib/enigma2/python/Plugins/Extensions/" & ShellQuote(plugin) & " ."
                SendCMD(S_cmd)
                S_data = WachU(S_cmd)
            Next
        End If

        If ChkBootp.Checked And (B_Flash = False Or B_E2flash = True) Then
            ToolStripStatusLabel5.Text = "Copy bootp.conf ..."
            Refresh()
            ' Both bootp files land in the root of the target image folder; the cd is sent again
            ' before the second copy.
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)))
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)))
            SendCMD("cp " & ShellQuote(S_image) & "/bootp.conf .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/bootp.conf .")
            ToolStripStatusLabel5.Text = "Copy bootp2.conf ..."
            Refresh()
            SendCMD("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)))
            S_data = WachU("cd " & BA_dir & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)))
            SendCMD("cp " & ShellQuote(S_image) & "/bootp2.conf .")
            S_data = WachU("cp " & ShellQuote(S_image) & "/bootp2.conf .")
        End If
        ' Skin copying is left to SelSkin with the same source image path.
        If ChkSkin.Checked And (B_Flash = False Or B_E2flash = True) Then
            SelSkin(S_image)
        End If
        ' Reaching this line means no timeout check stopped the run, so False is returned.
        Return (False)
    End Function

    Public Sub SelPlugin()
        Dim S_data As String
        Dim I_i As Integer
        Dim plugins() As String
        ' B_AbortPlugin is set before listing, so if the method exits early (empty reply or ls
        ' error), CopySettings skips the plugin section.
        B_AbortPlugin = True
        ToolStripStatusLabel5.Text = "Select Plugins ..."
        Refresh()
        SendCMD("ls /usr/lib/enigma2/python/Plugins/Extensions")
        S_data = WachU("ls /usr/lib/enigma2/python/Plugins/Extensions")
        ' The list is cleared before the empty-reply check, so entries from an earlier call never
        ' remain.
        FrmPlugin.LstPlugin.Items.Clear()

        If S_data = Nothing Then
            Exit Sub
        End If
        ' Reset codes ESC[0m are removed, and tabs and line feeds become spaces, so one split on
        ' spaces yields one token per ls entry, plus empty tokens that are skipped.
        S_data = S_data.Replace(Chr(27) & "[0m", "")
        S_data = S_data.Replace(vbTab, " ")
        S_data = S_data.Replace(vbLf, " ")

        plugins = S_data.Split(Chr(32))
        ' A first token starting with "ls:" is ls's own error text, so no dialog is shown.
        If plugins(0).StartsWith("ls:") Then Exit Sub
        For I_i = 0 To plugins.Length - 1
            If plugins(I_i) <> "" Then
                ' Only tokens starting with the ESC[1;34 colour sequence are kept; entries without
                ' that colour are ignored.
                If plugins(I_i).StartsWith(Chr(27) & "[1;34") Then
                    Dim I_start As Integer = 1
                    ' InStr and Mid are 1-based. For ESC[1;34mFoo the first "m" is at 7, so
                    ' I_start is 8 and Mid returns "Foo".
                    If plugins(I_i).StartsWith(Chr(27)) Then I_start = InStr(plugins(I_i), "m") + 1
                    plugins(I_i) = Mid(plugins(I_i), I_start)
                    ' Names starting with an underscore are left out of the list.
                    If Not plugins(I_i).StartsWith("_") Then
                        FrmPlugin.LstPlugin.Items.Add(plugins(I_i))
                    End If
                End If
            End If
        Next
        ' ShowDialog is modal, so SelPlugin returns only after the plugin form closes, and its
        ' checked items are then ready for CopySettings.
        FrmPlugin.ShowDialog()
    End Sub
End Class
