' Fills the skin list with each subdirectory of the shared skin directory that holds a skin.xml,
' and copies each such folder into the image tree under BA_dir/ba/<image name>. Every shell
' command goes out through SendCMD, and its text output is read back with WachU, so commands come
' in pairs.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "Select Skins"
    Public Sub SelSkin(ByVal image As String)
        Dim Ausgabe() As String
        Dim s2 As String
        Dim i5 As Integer
        B_AbortPlugin = True
        ToolStripStatusLabel5.Text = "Select Skins ..."
        Me.Refresh()
        SendCMD("cd /")
        s2 = WachU("cd /")
        SendCMD("ls -1 /usr/local/share/enigma2/* | grep ':'")
        ' With a glob, ls prints a "path:" header for each subdirectory, and grep keeps only those
        ' headers. After the prefix and colons are stripped, "/usr/local/share/enigma2/X:" becomes
        ' "X".
        s2 = WachU("ls -1 /usr/local/share/enigma2/* | grep ':'")
        LstSkin.Items.Clear()
        ' In VB, a String equals Nothing when it is empty too, so no output ends here.
        If s2 = Nothing Then

            GoTo SkinsDone

        End If

        s2 = s2.Replace("/usr/local/share/enigma2/", "")
        s2 = s2.Replace(":", "")
        Ausgabe = s2.Split(vbLf)
        If Ausgabe(0).StartsWith("ls:") Then

            GoTo SkinsDone

        End If
        If Ausgabe.Length < 1 Then

            GoTo SkinsDone

        End If
        Dim S_target_var As String
        S_target_var = ""
        SendCMD("ls " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2/settings | wc -l")
        s2 = WachU("ls " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/var/usr/local/share/enigma2/settings | wc -l")
        ' wc -l prints a count, so "1" means the settings file exists. The target gains "/var"
        ' only when the .usbimage marker exists as well.
        If s2 = vbLf + "1" Or s2 = "1" Then
            SendCMD("ls " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/etc/.usbimage | wc -l")
            s2 = WachU("ls " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) & "/etc/.usbimage | wc -l")
            If s2 = vbLf + "1" Or s2 = "1" Then
                S_target_var = "/var"
            End If
        End If
        Dim S_source_var As String
        S_source_var = ""
        SendCMD("ls /var/usr/local/share/enigma2/settings | wc -l")
        s2 = WachU("ls /var/usr/local/share/enigma2/settings | wc -l")
        ' The same test on the running root decides whether skins are read from under /var.
        If s2 = vbLf + "1" Or s2 = "1" Then
            SendCMD("ls /etc/.usbimage | wc -l")
            s2 = WachU("ls /etc/.usbimage | wc -l")
            If s2 = vbLf + "1" Or s2 = "1" Then
                S_source_var = "/var"
            End If
        End If
        For i5 = 0 To (Ausgabe.Length - 1)
            If Ausgabe(i5) <> "" And _
            Ausgabe(i5) <> "countries" And _
            Ausgabe(i5) <> "defaults" And _
            Ausgabe(i5) <> "extensions" And _
            Ausgabe(i5) <> "po" And _
            Ausgabe(i5) <> "skin_default" And _
            Ausgabe(i5) <> "spinner" Then
                SendCMD("ls -1 /usr/local/share/enigma2/" & ShellQuote(Ausgabe(i5)) & " | grep 'skin.xml'")
                s2 = WachU("ls -1 /usr/local/share/enigma2/" & ShellQuote(Ausgabe(i5)) & " | grep 'skin.xml'")

                If s2 <> Nothing Then
                    If s2.Contains("skin.xml") Then
                        LstSkin.Items.Add(Ausgabe(i5))
                        ' cp copies into ".", so this cd must come first.
                        SendCMD("cd " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) + S_target_var + "/usr/local/share/enigma2")
                        s2 = WachU("cd " & ShellQuote(BA_dir) & "/ba/" & ShellQuote(Trim(ImageName.TextImage.Text)) + S_target_var + "/usr/local/share/enigma2")
                        SendCMD("cp -r " & ShellQuote(image) & S_source_var & "/usr/local/share/enigma2/" & ShellQuote(Ausgabe(i5)) & " .")
                        s2 = WachU("cp -r " & ShellQuote(image) & S_source_var & "/usr/local/share/enigma2/" & ShellQuote(Ausgabe(i5)) & " .")
                    End If
                End If
            End If
        Next
' Every early exit jumps here, so the status text is always cleared.
SkinsDone:
        ToolStripStatusLabel5.Text = ""

    End Sub
#End Region
End Class
