Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ' The profiles, the last profile and the language, kept in one XML file beside the exe.
    Private XmlSettings As New XmlDocument
    Private S_settings As String = Application.StartupPath & "\settings.xml"

    Private Sub Frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' FormClosing calls client.Close(), so an unconnected client stands in until Connect.
        client = New System.Net.Sockets.TcpClient
        ' Timeout_end runs on every idle pass and clears B_timeout once no more modal windows are
        ' open than when the last wait began.
        AddHandler Application.Idle, AddressOf Timeout_end
        Directory.CreateDirectory(Application.StartupPath & "\logs")
        Langues_Files()
        If File.Exists(S_settings) Then XmlSettings.Load(S_settings)
        ' A missing or empty file leaves no root element, so one is made here; the SelectNodes and
        ' GetAttribute calls below rely on DocumentElement not being Nothing.
        If XmlSettings.DocumentElement Is Nothing Then XmlSettings.AppendChild(XmlSettings.CreateElement("settings"))
        For Each node As XmlElement In XmlSettings.DocumentElement.SelectNodes("profile")
            CmbProfile.Items.Add(node.GetAttribute("name"))
        Next
        ' Selecting the language runs Open_Langues; English stands in until one is saved.
        Dim S_lang As String = XmlSettings.DocumentElement.GetAttribute("language")
        If S_lang = "" Then S_lang = "English"
        ' FindStringExact gives -1 when the saved language has no file, and Math.Max turns that
        ' into the first entry. The Count check avoids setting index 0 on an empty list.
        If CmbLang.Items.Count > 0 Then CmbLang.SelectedIndex = Math.Max(0, CmbLang.FindStringExact(S_lang))
        ' A saved profile that no longer exists gives -1, which selects nothing. A match raises
        ' SelectedIndexChanged, and that fills the fields from the profile.
        CmbProfile.SelectedIndex = CmbProfile.FindStringExact(XmlSettings.DocumentElement.GetAttribute("profile"))
    End Sub

    ''' <summary>
    ''' The connection fields a profile keeps; each is stored under the control's name.
    ''' </summary>
    Private Function Profile_fields() As TextBox()
        ' Values are keyed by control name, so renaming one of these controls makes its saved
        ' value read back as an empty string.
        Return New TextBox() {TxtIp, TxtGateway, TxtServerIp, TxtTUser, TxtTpassw, TxtFuser, TxtFpassw}
    End Function

    Private Function Find_profile(ByVal name As String) As XmlElement
        For Each node As XmlElement In XmlSettings.DocumentElement.SelectNodes("profile")
            ' The first match wins, and names are compared case-sensitively, so "Box" and "box"
            ' are two profiles.
            If node.GetAttribute("name") = name Then Return node
        Next
        Return Nothing
    End Function

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim name As String = Trim(TxtPname.Text)
        If name = "" Then Exit Sub
        Dim node As XmlElement = Find_profile(name)
        If node Is Nothing Then
            node = XmlSettings.CreateElement("profile")
            node.SetAttribute("name", name)
            XmlSettings.DocumentElement.AppendChild(node)
            CmbProfile.Items.Add(name)
        End If
        For Each field As TextBox In Profile_fields()
            ' Saving under an existing name overwrites that profile's attributes in place.
            node.SetAttribute(field.Name, field.Text)
        Next
        ' When the index changes, this reloads the fields from the node just written.
        CmbProfile.SelectedItem = name
    End Sub

    Private Sub CmbProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProfile.SelectedIndexChanged
        Dim node As XmlElement = Find_profile(CmbProfile.Text)
        If node Is Nothing Then Exit Sub
        TxtPname.Text = CmbProfile.Text
        For Each field As TextBox In Profile_fields()
            field.Text = node.GetAttribute(field.Name)
        Next
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        If CmbProfile.SelectedIndex = -1 Then Exit Sub
        Dim node As XmlElement = Find_profile(CmbProfile.Text)
        If node IsNot Nothing Then XmlSettings.DocumentElement.RemoveChild(node)
        CmbProfile.Items.RemoveAt(CmbProfile.SelectedIndex)
    End Sub

    Public Sub Save_settings()
        XmlSettings.DocumentElement.SetAttribute("language", CmbLang.Text)
        XmlSettings.DocumentElement.SetAttribute("profile", CmbProfile.Text)
        ' Profiles that are added, changed or deleted reach the file only here, when the window
        ' closes.
        XmlSettings.Save(S_settings)
        My.Settings.Save()
    End Sub

End Class
