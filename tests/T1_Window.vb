' The jobs that need no receiver: languages, profiles, help.
Module T1_Window

    ''' <summary>
    ''' settings.xml in the startup folder is written before the window is shown, so the window
    ''' starts in Deutsch with no profile chosen and the check expects German captions.
    ''' </summary>
    Public Sub Test_1_starts_with_saved_language()
        Dim xml As String = Path.Combine(Application.StartupPath, "settings.xml")
        File.WriteAllText(xml, "<settings language=""Deutsch"" profile="""" />")
        Window.Show()
        ' Pump(1) gives the shown window time to finish its start before its captions are read.
        Pump(1)
        Check(Window.GroupBox1.Text = "Netzwerk" And Window.CmdConnect.Text = "Verbinden", "German captions: " & Window.GroupBox1.Text)
    End Sub

    Public Sub Test_2_choosing_language_changes_captions()
        ' Setting SelectedItem alone, with no click, is expected to switch every caption at once.
        Window.CmbLang.SelectedItem = "English"
        Check(Window.GroupBox1.Text = "Network" And Window.CmdConnect.Text = "Connect" And Window.Cmdinstall1p.Text = "Install Image", "English captions: " & Window.GroupBox1.Text)
        ' Index 17 is the caption the other tests expect on the connect button while a session is
        ' open; index 16 is the one they expect with no session.
        Check(Window.Lang(17) = "Disconnect", "Lang(17) " & Window.Lang(17))
    End Sub

    Public Sub Test_3_profile_saved_read_back_chosen_deleted()
        Window.TxtPname.Text = "Box one"
        Window.TxtIp.Text = "127.0.0.1"
        Window.TxtTUser.Text = "root"
        Window.TxtFpassw.Text = "secret"
        Window.CmdSave.PerformClick()
        ' Save_settings is called after the Save click so settings.xml on disk holds the profile
        ' before a second Frmmain reads it.
        Window.Save_settings()
        ' A fresh Frmmain loads settings.xml when shown, so its fields prove the profile, password
        ' included, came back from the file.
        Dim again As New Frmmain
        again.Show()
        Check(again.CmbProfile.Text = "Box one" And again.TxtIp.Text = "127.0.0.1" And again.TxtFpassw.Text = "secret", "profile read back: " & again.CmbProfile.Text)
        again.Dispose()
        Window.TxtIp.Text = ""
        ' Clearing the selection first makes the next SelectedItem a real change, so the profile
        ' is loaded again into the emptied TxtIp.
        Window.CmbProfile.SelectedIndex = -1
        Window.CmbProfile.SelectedItem = "Box one"
        Check(Window.TxtIp.Text = "127.0.0.1" And Window.TxtTUser.Text = "root", "profile chosen: " & Window.TxtIp.Text)
        Window.CmdDelete.PerformClick()
        Window.Save_settings()
        ' A count of zero holds only because "Box one" was the sole profile; the file must also
        ' lose its name once saved again.
        Check(Window.CmbProfile.Items.Count = 0 And Not File.ReadAllText(Path.Combine(Application.StartupPath, "settings.xml")).Contains("Box one"), "profile deleted")
    End Sub

    Public Sub Test_4_help_shows_its_text()
        ' The OK reply closes the help message, and its text is then found in Seen.
        Answer(DialogResult.OK)
        Window.CmdHelp.PerformClick()
        Check(Seen.Count = 1 AndAlso Seen(0).Contains("BAVERSION"), "help text: " & String.Join("|", Seen))
    End Sub

End Module
