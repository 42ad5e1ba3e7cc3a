' Runs the main form's image-list actions: deleting, renaming and choosing the boot image,
' starting multipart mode, rebooting the box, dragging entries between the two lists, loading
' translated captions and counting down a command timeout. Each box operation follows one pattern:
' disable the buttons, show the wait form, pass each command to SendCMD and then the same text to
' WachU, WachM or WachT, check the returned string, refresh the lists and re-enable the buttons.
' The handlers share form-level flags such as B_drag, B_drag1, I_boot, B_end and I_timeout. Other
' handlers compare CmdConnect's caption against entries of the Lang array, which Open_Langues
' fills.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs ba.sh delete inside BA_dir for the entry selected in LstImages after a Yes/No
    ''' confirmation. The right-click handler disables this menu item for row 0 and for the row
    ''' matching ToolStripStatusLabel3.
    ''' </summary>
    Private Sub DeleteImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteImageToolStripMenuItem.Click
        If LstImages.SelectedIndex = -1 Then Exit Sub
        Dim rep As MsgBoxResult
        Dim Result As String
        Buttons(False)
        Dim img As String = LstImages.Items(LstImages.SelectedIndex)

        rep = MsgBox("Delete " & img & vbCrLf & "Are you sure?", MsgBoxStyle.Critical Or vbYesNo Or MsgBoxStyle.Question, "UFS9xx MultiPart Installer")

        ' Buttons(False) already ran above, so this early exit has to re-enable the buttons
        ' itself.
        If rep = MsgBoxResult.No Then
            Buttons(True)
            Exit Sub
        End If

        ShowWait()
        ToolStripStatusLabel5.Text = "Deleting Image " & img & " ..."
        Cursor.Current = Cursors.WaitCursor

        ' The cd is sent as its own command, and the relative ./ba.sh on the next command relies
        ' on it still being in effect.
        SendCMD("cd " & BA_dir)
        Result = WachU("cd " & BA_dir)
        SendCMD("./ba.sh delete " & ShellQuote(img))
        Result = WachU("./ba.sh delete " & ShellQuote(img))
        ' A fixed three second pause before the list is read again, giving the delete time to
        ' finish.
        System.Threading.Thread.Sleep(3000)
        Refresh_ImageList()
        Cursor.Current = Cursors.Default
        FrmWait.Close()
        MsgBox("Image " & img & " deleted", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        Buttons(True)
    End Sub

    ''' <summary>
    ''' Deletes the file selected in LstUFS from the UFS_Images folder under BA, which is a
    ''' different variable from the BA_dir used for the image list. It follows the same confirm,
    ''' wait and refresh steps as the image delete.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If LstUFS.SelectedIndex = -1 Then
            Exit Sub
        End If
        Dim rep As MsgBoxResult
        Dim Result As String
        Buttons(False)
        Dim img As String = LstUFS.Items(LstUFS.SelectedIndex)

        rep = MsgBox("Delete " & img & vbCrLf & "Are you sure?", MsgBoxStyle.Critical Or vbYesNo Or MsgBoxStyle.Question, "UFS9xx MultiPart Installer")

        If rep = MsgBoxResult.No Then
            Buttons(True)
            Exit Sub
        End If

        ShowWait()
        ToolStripStatusLabel5.Text = "Removing Image " & img & " ..."
        Cursor.Current = Cursors.WaitCursor

        ' Only the file name goes through ShellQuote; the BA directory part is joined in as it
        ' stands.
        SendCMD("rm " & BA & "/UFS_Images/" & ShellQuote(img))
        Result = WachU("rm " & BA & "/UFS_Images/" & ShellQuote(img))
        System.Threading.Thread.Sleep(3000)
        ' Refresh_UFS reloads the entries, and LstUFS.Refresh then repaints the control.
        Refresh_UFS()
        LstUFS.Refresh()
        Cursor.Current = Cursors.Default
        FrmWait.Close()

        MsgBox("Image " & img & " removed from " & BA & "/UFS_Images/", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        Buttons(True)
    End Sub

    ''' <summary>
    ''' The wait cursor is only shown while the synchronous Init call rebuilds the form state.
    ''' </summary>
    Private Sub CmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefresh.Click
        Cursor.Current = Cursors.WaitCursor
        Init()
        Cursor.Current = Cursors.Default
    End Sub

#Region "Start multipart"
    ''' <summary>
    ''' Switches the box to multipart mode, either by writing a marker file directly or by running
    ''' ba.sh start_multipart and answering its prompt. It always finishes with Init so the form
    ''' shows the new state.
    ''' </summary>
    Private Sub CmdMultip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMultip.Click
        Buttons(False)

        Dim result As String
        ShowWait()

        ' The marker file is written directly only when B_ufs922 and B_E2image are set, B_Flash
        ' and B_E2flash are clear, B_BAinstalled is set and B_multipart is clear. Every other
        ' combination goes through ba.sh.
        If (B_ufs922 And B_E2image And Not B_Flash And Not B_E2flash) And (B_BAinstalled And Not B_multipart) Then
            SendCMD("echo 'started' > /var/baroot/.multipart")
            result = WachU("echo 'started' > /var/baroot/.multipart")
        Else
            SendCMD("cd " & BA_dir)
            result = WachU("cd " & BA_dir)
            SendCMD("./ba.sh start_multipart")
            ' WachM is used here instead of WachU, and its returned text is then scanned for the
            ' prompt and for the word Sorry.
            result = WachM("./ba.sh start_multipart")

            ' If the script asks the y/n question, y is sent and the output after the answer
            ' replaces result, so the Sorry check below sees that later text.
            If result.Contains("Do they agree? (y/n)") Then
                SendCMD("y")
                result = WachT("y")
            End If

            ' Any output containing Sorry counts as failure and is shown in full. Otherwise the
            ' change is flushed with sync.
            If result.Contains("Sorry") Then
                MsgBox("Start Mulitpart Failed !" & vbCrLf & result, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            Else
                ToolStripStatusLabel5.Text = "Sync..."
                SendCMD("sync")
                result = WachU("sync")
            End If
        End If
        ToolStripStatusLabel5.Text = ""
        Init()
        FrmWait.Close()
        Buttons(True)
    End Sub
#End Region

#Region "Set boot image"
    ''' <summary>
    ''' Writes the selected image name into .baboot inside BA_dir and marks that row as the boot row
    ''' for drawing.
    ''' </summary>
    Private Sub SetAsBootImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsBootImageToolStripMenuItem.Click

        If LstImages.SelectedIndex = -1 Then
            Exit Sub
        End If

        Buttons(False)
        Dim CMD As String
        Dim Result As String
        Dim img As String = LstImages.Items(LstImages.SelectedIndex)
        ' I_boot is the row LstImages_DrawItem paints in blue. It is set before Refresh_ImageList
        ' runs below.
        I_boot = LstImages.SelectedIndex
        ToolStripStatusLabel5.Text = "Set " & img & " as Boot Image"
        ' The command runs after the cd below, so .baboot is written inside BA_dir. The > operator
        ' replaces the file's contents, so only the last chosen name remains.
        CMD = "echo " & ShellQuote(img) & " > .baboot"

        Cursor.Current = Cursors.WaitCursor
        SendCMD("cd " & BA_dir)
        Result = WachU("cd " & BA_dir)
        SendCMD(CMD)
        Result = WachU(CMD)
        ' The sync step is skipped when B_ufs922 is set.
        If B_ufs922 = False Then
            SendCMD("sync")
            Result = WachU("sync")
        End If
        B_boot = True
        Refresh_ImageList()
        Cursor.Current = Cursors.Default
        MsgBox("Image " & img & " set as Boot Image", MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
        Buttons(True)
    End Sub
#End Region

    ''' <summary>
    ''' A drop starts an install only if B_drag was set by the pointer leaving LstUFS during this
    ''' drag. Drags that start and end inside LstImages therefore do nothing. Both flags are cleared
    ''' afterwards, so the next drop needs a new drag.
    ''' </summary>
    Private Sub LstImages_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstImages.DragDrop
        If B_drag = True Then
            InstallToolStripMenuItem_Click(sender, e)
            B_1p = False
            B_drag = False
        End If
    End Sub
    ''' <summary>
    ''' Only text data is accepted. The list entries handed to DoDragDrop are strings, which provide
    ''' the Text format.
    ''' </summary>
    Private Sub LstImages_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstImages.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Leaving LstImages arms B_drag1, which LstUFS_DragDrop requires before it starts a backup.
    ''' </summary>
    Private Sub LstImages_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstImages.DragLeave
        B_drag1 = True
    End Sub
    ''' <summary>
    ''' The list is owner-drawn. The row at I_boot gets a blue brush and all others black, and an
    ''' index of -1 (for example an empty list) draws nothing.
    ''' </summary>
    Private Sub LstImages_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles LstImages.DrawItem
        If e.Index = -1 Then Exit Sub
        Dim textBrush As Brush
        e.DrawBackground()
        textBrush = Brushes.Black
        If e.Index = I_boot Then
            textBrush = Brushes.Blue
        End If
        e.Graphics.DrawString(LstImages.Items(e.Index).ToString, e.Font, textBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        e.DrawFocusRectangle()
    End Sub
    ''' <summary>
    ''' Selects the row under the pointer. A right click then sets each context menu item's enabled
    ''' state for that row, and a left click while connected starts a drag of the row. B_drag is
    ''' cleared so only a drag that leaves LstUFS can arm an install drop.
    ''' </summary>
    Private Sub LstImages_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LstImages.MouseDown
        Dim location As Point = New Point(e.X, e.Y)
        B_drag = False
        Dim index As Integer = LstImages.IndexFromPoint(location)
        ' IndexFromPoint can return 65535 instead of -1 when the point is below the last item.
        If index = -1 Or index = 65535 Then Exit Sub
        ' Values at or beyond Items.Count leave the previous selection in place.
        If index < LstImages.Items.Count Then LstImages.SelectedIndex = index

        If Control.MouseButtons = Windows.Forms.MouseButtons.Right Then
            ' Row 0 and the row whose text matches ToolStripStatusLabel3 cannot be deleted.
            If (LstImages.SelectedIndex = 0 Or LstImages.Items(LstImages.SelectedIndex) = ToolStripStatusLabel3.Text) Then
                DeleteImageToolStripMenuItem.Enabled = False
            Else
                DeleteImageToolStripMenuItem.Enabled = True
            End If

            ' For row 0 with B_E2flash set, only the settings and channel save/load items are
            ' enabled. Without B_E2flash, every item in this group is disabled.
            If (LstImages.SelectedIndex = 0) Then
                If B_E2flash Then
                    CopySettingsToActiveImageToolStripMenuItem.Enabled = False
                    CopyChannelsToCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootpconfForCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootp2confToCurrentImageToolStripMenuItem.Enabled = False
                    EditBootpbootp2ToolStripMenuItem.Enabled = False
                    SaveSettingsToolStripMenuItem.Enabled = True
                    SaveBootpconfToDiskToolStripMenuItem.Enabled = False
                    SaveBootp2confToDiskToolStripMenuItem.Enabled = False
                    LoadSettingsToolStripMenuItem.Enabled = True
                    LoadBootpconfToDiskToolStripMenuItem.Enabled = False
                    LoadBootp2confToDiskToolStripMenuItem.Enabled = False
                    SaveChannelsToolStripMenuItem.Enabled = True
                    LoadChannelsFromDiskToolStripMenuItem.Enabled = True
                Else
                    CopySettingsToActiveImageToolStripMenuItem.Enabled = False
                    CopyChannelsToCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootpconfForCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootp2confToCurrentImageToolStripMenuItem.Enabled = False
                    EditBootpbootp2ToolStripMenuItem.Enabled = False
                    SaveSettingsToolStripMenuItem.Enabled = False
                    SaveBootpconfToDiskToolStripMenuItem.Enabled = False
                    SaveBootp2confToDiskToolStripMenuItem.Enabled = False
                    LoadSettingsToolStripMenuItem.Enabled = False
                    LoadBootpconfToDiskToolStripMenuItem.Enabled = False
                    LoadBootp2confToDiskToolStripMenuItem.Enabled = False
                    SaveChannelsToolStripMenuItem.Enabled = False
                    LoadChannelsFromDiskToolStripMenuItem.Enabled = False
                End If
            Else
                ' The copy items are enabled only when the row differs from ToolStripStatusLabel3
                ' and that label does not read Flash. If the label reads Flash and another row is
                ' picked, neither branch runs, and the copy items keep the state from the previous
                ' right click.
                If LstImages.Items(LstImages.SelectedIndex) <> ToolStripStatusLabel3.Text And "Flash" <> ToolStripStatusLabel3.Text Then
                    CopySettingsToActiveImageToolStripMenuItem.Enabled = True
                    CopyChannelsToCurrentImageToolStripMenuItem.Enabled = True
                    CopyBootpconfForCurrentImageToolStripMenuItem.Enabled = True
                    CopyBootp2confToCurrentImageToolStripMenuItem.Enabled = True
                    EditBootpbootp2ToolStripMenuItem.Enabled = True
                ElseIf LstImages.Items(LstImages.SelectedIndex) = ToolStripStatusLabel3.Text Then
                    ' The running image is the target of these copies, not their source.
                    CopySettingsToActiveImageToolStripMenuItem.Enabled = False
                    CopyChannelsToCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootpconfForCurrentImageToolStripMenuItem.Enabled = False
                    CopyBootp2confToCurrentImageToolStripMenuItem.Enabled = False
                End If
                ' Every row other than 0 ends up with all save, load and edit items enabled.
                If B_E2image Then
                    SaveSettingsToolStripMenuItem.Enabled = True
                    SaveBootpconfToDiskToolStripMenuItem.Enabled = True
                    SaveBootp2confToDiskToolStripMenuItem.Enabled = True
                    LoadSettingsToolStripMenuItem.Enabled = True
                    LoadBootpconfToDiskToolStripMenuItem.Enabled = True
                    LoadBootp2confToDiskToolStripMenuItem.Enabled = True
                    SaveChannelsToolStripMenuItem.Enabled = True
                    LoadChannelsFromDiskToolStripMenuItem.Enabled = True
                    EditBootpbootp2ToolStripMenuItem.Enabled = True
                Else
                    SaveSettingsToolStripMenuItem.Enabled = True
                    SaveBootpconfToDiskToolStripMenuItem.Enabled = True
                    SaveBootp2confToDiskToolStripMenuItem.Enabled = True
                    LoadSettingsToolStripMenuItem.Enabled = True
                    LoadBootpconfToDiskToolStripMenuItem.Enabled = True
                    LoadBootp2confToDiskToolStripMenuItem.Enabled = True
                    SaveChannelsToolStripMenuItem.Enabled = True
                    LoadChannelsFromDiskToolStripMenuItem.Enabled = True
                    EditBootpbootp2ToolStripMenuItem.Enabled = True
                End If
            End If
            ' Row 0 cannot be renamed, backed up or cloned.
            If LstImages.SelectedIndex = 0 Then
                RenameImageToolStripMenuItem.Enabled = False
                BackupImageToolStripMenuItem.Enabled = False
            Else
                RenameImageToolStripMenuItem.Enabled = True
                BackupImageToolStripMenuItem.Enabled = True
            End If
            If LstImages.SelectedIndex = 0 Then
                CloneImageToolStripMenuItem.Enabled = False
            Else
                CloneImageToolStripMenuItem.Enabled = True
            End If

            ' B_bootimagselected becomes True for the row matching ToolStripStatusLabel3, or for
            ' row 0 when B_E2flash is set. Any other row leaves it False.
            If LstImages.Items(LstImages.SelectedIndex) <> ToolStripStatusLabel3.Text Then
                B_bootimagselected = False
                If LstImages.SelectedIndex = 0 And B_E2flash Then B_bootimagselected = True
            Else
                B_bootimagselected = True
            End If
        End If

        ' A drag starts only when CmdConnect shows Lang(17), the caption Open_Langues assigns
        ' while B_Telnet is set. DoDragDrop does not return until the drag ends.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            If CmdConnect.Text = Lang(17) Then 'Disconnect
                LstImages.DoDragDrop(LstImages.Items(index), DragDropEffects.Move)
            End If
        End If

    End Sub
    ''' <summary>
    ''' A drop here starts a backup only if B_drag1 was set by the pointer leaving LstImages during
    ''' the drag. The flag is then cleared.
    ''' </summary>
    Private Sub LstUFS_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstUFS.DragDrop
        If B_drag1 = True Then
            BackupImageToolStripMenuItem_Click(sender, e)
            B_drag1 = False
        End If
    End Sub
    Private Sub LstUFS_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstUFS.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Leaving LstUFS arms B_drag, which LstImages_DragDrop requires before it starts an install.
    ''' </summary>
    Private Sub LstUFS_DragLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstUFS.DragLeave
        B_drag = True
    End Sub
    ''' <summary>
    ''' Works like LstImages_MouseDown without the context menu logic. Clearing B_drag1 means a drag
    ''' that starts here and drops back on LstUFS starts no backup, unless the pointer passed out of
    ''' LstImages on the way.
    ''' </summary>
    Private Sub LstUFS_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LstUFS.MouseDown
        Dim location As Point = New Point(e.X, e.Y)
        B_drag1 = False
        Dim index As Integer = LstUFS.IndexFromPoint(location)
        ' Unlike LstImages_MouseDown, there is no Items.Count check before the index is assigned.
        If index = -1 Or index = 65535 Then Exit Sub
        LstUFS.SelectedIndex = index
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            If CmdConnect.Text = Lang(17) Then 'Disconnect
                LstUFS.DoDragDrop(LstUFS.Items(index), DragDropEffects.Move)
            End If
        End If
    End Sub

#Region "Reboot"
    ''' <summary>
    ''' Sends the reboot command, connecting first if needed, and leaves the disconnect to Timer1.
    ''' </summary>
    Private Sub CmdReboot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReboot.Click

        Dim cmd As String
        ' While Timer1 is still pending from a previous reboot, further clicks are ignored.
        If Timer1.Enabled Then Exit Sub
        CmdReboot.Enabled = False
        'connect to port 23 if not connected
        If CmdConnect.Text = Lang(16) Then    'Connect
            B_Telnet = True
            client = New Sockets.TcpClient(Trim(TxtIp.Text), 23)
            ThreadTrace = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf receive))
            ThreadTrace.IsBackground = True
            ThreadTrace.Start()
            While B_Telnet_Login = False
                Application.DoEvents()
            End While
        End If
        ToolStripStatusLabel5.Text = "Rebooting..."

        Me.Refresh()
        ' When B_Flash is set and B_ufs922 is not, reboot -f is sent first, followed by a three
        ' second pause. The plain reboot below is sent in every case.
        If B_Flash = True And B_ufs922 = False Then
            cmd = "reboot -f"
            SendCMD(cmd)
            B_end = True
            System.Threading.Thread.Sleep(3000)
        End If

        cmd = "reboot"
        SendCMD(cmd) ' reboot box 
        B_end = True
        ' Disconnect is deferred to Timer1's first tick, and CmdReboot stays disabled until then.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Acts as a one-shot: the first tick stops the timer, re-enables CmdReboot and disconnects.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        CmdReboot.Enabled = True
        Disconnect()
    End Sub
#End Region

    ''' <summary>
    ''' Returns True when any entry in LstImages equals name, and an empty list gives False. The
    ''' loop continues past a match, and the Object comparison is resolved at run time.
    ''' </summary>
    Function Check_Name(ByVal name As String) As Boolean
        Dim found As Boolean = False
        Dim item As Object
        For Each item In LstImages.Items
            If item = name Then
                found = True
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Asks for a new name in the ImageName dialog, runs mv inside BA_dir/ba, and keeps .baboot and
    ''' ToolStripStatusLabel3 pointing at the renamed image.
    ''' </summary>
    Private Sub RenameImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameImageToolStripMenuItem.Click
        If LstImages.SelectedIndex = -1 Then Exit Sub
        Buttons(False)
        Dim old_Name As String = LstImages.Items(LstImages.SelectedIndex) ' String

        ' Cleared before the dialog opens, so a True left from an earlier dialog cannot skip this
        ' rename.
        B_CancelName = False
        ' The name is offered without .tar.gz, so backup1.tar.gz shows as backup1. Replace removes
        ' every occurrence, and the trimmed text becomes the new name without the suffix being
        ' added back.
        ImageName.TextImage.Text = old_Name.Replace(".tar.gz", "") ' replace .tar.gz
        ImageName.ShowDialog()
        If Not B_CancelName Then
            ToolStripStatusLabel5.Text = "Renaming Image " & old_Name & " to " & (Trim(ImageName.TextImage.Text))
            ShowWait()
            Dim Result As String
            Cursor.Current = Cursors.WaitCursor
            ' The image files are renamed in BA_dir/ba, while .baboot lives in BA_dir itself.
            Dim baDIR As String = BA_dir & "/ba"

            SendCMD("cd " & baDIR)
            Result = WachU("cd " & baDIR)
            SendCMD("mv " & ShellQuote(old_Name) & " " & ShellQuote(Trim(ImageName.TextImage.Text)))
            Result = WachU("mv " & ShellQuote(old_Name) & " " & ShellQuote(Trim(ImageName.TextImage.Text)))
            ' In VB, comparing a string with Nothing treats an empty string as equal to it. Empty
            ' output from mv therefore means success, and any other text is shown as an error.
            If Result <> Nothing Then
                FrmWait.Close()
                MsgBox(Result, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            Else
                SendCMD("sync")
                Result = WachU("sync")
                ' If the renamed image is the one in ToolStripStatusLabel3, the label and .baboot
                ' get the new name. The cd back to BA_dir is needed because the previous cd went
                ' into BA_dir/ba.
                If ToolStripStatusLabel3.Text = old_Name Then
                    ToolStripStatusLabel3.Text = (Trim(ImageName.TextImage.Text))
                    Dim CMD As String = "echo " & ShellQuote(ToolStripStatusLabel3.Text) & " > .baboot"

                    SendCMD("cd " & BA_dir)
                    Result = WachU("cd " & BA_dir)
                    SendCMD(CMD)
                    Result = WachU(CMD)
                End If

                Refresh_ImageList()
                FrmWait.Close()
                Cursor.Current = Cursors.Default
                MsgBox("Image " & old_Name & " Renamed to " & Trim(ImageName.TextImage.Text), MsgBoxStyle.Information, "UFS9xx MultiPart Installer")
            End If
        End If

        Cursor.Current = Cursors.Default
        Buttons(True)
    End Sub

    ''' <summary>
    ''' FileInfo.Exists is False for a missing file or a directory. The FileInfo constructor throws
    ''' for an empty or malformed path.
    ''' </summary>
    Public Function File_Exists(ByVal Path As String) As Boolean
        Dim Fichier As New FileInfo(Path)
        If Fichier.Exists Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fills CmbLang with one entry per file in the lang folder beside the executable, walking
    ''' GetFiles in reverse and dropping the last four characters, so German.mln becomes German. The
    ''' list is cleared first, so an error such as a missing folder leaves it empty and is reported
    ''' in a message box.
    ''' </summary>
    Private Sub Langues_Files()
        Try
            CmbLang.Items.Clear()
            Dim monFichier As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Dim monFichierString As String
            Dim i As Integer
            monFichier = My.Computer.FileSystem.GetFiles(Application.StartupPath & "\lang")
            For i = monFichier.Count - 1 To 0 Step -1
                monFichierString = My.Computer.FileSystem.GetName(monFichier.Item(i))
                CmbLang.Items.Add(Mid(monFichierString, 1, Len(monFichierString) - 4))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        End Try
    End Sub

#Region "Traduction"
    Sub Open_Langues()
        Dim sFichSource As StreamReader = Nothing
        Dim sNomFichier As String
        Dim sLign As String
        Dim i As Integer
        Try
            ' ReDim without Preserve runs before the file check, so a missing file leaves Lang
            ' with 51 empty slots, 0 to 50. A file with more than 51 kept lines throws and is
            ' reported by the Catch.
            ReDim Lang(50)
            ' Setting the index raises CmbLang_SelectedIndexChanged, which runs this method once
            ' more before this call continues.
            If CmbLang.SelectedIndex = -1 Then CmbLang.SelectedIndex = 0
            sNomFichier = CmbLang.Items(CmbLang.SelectedIndex)
            If Not File_Exists(Application.StartupPath & "\lang\" & sNomFichier & ".mln") Then Exit Sub
            ToolStripStatusLabel5.Text = "Loading Languages file ..."
            Refresh()
            i = 0
            ' Encoding.Default reads the file in the system's ANSI code page.
            sFichSource = New StreamReader(Application.StartupPath & "\lang\" & sNomFichier & ".mln", System.Text.Encoding.Default)
            Do
                sLign = sFichSource.ReadLine()
                ' Empty lines and lines starting with # are skipped and use no index, so Lang(i)
                ' holds the i-th kept line counting from 0. Adding or removing a kept line shifts
                ' every caption after it.
                If sLign <> Nothing And Mid(sLign, 1, 1) <> "#" Then
                    Lang(i) = sLign
                    i = i + 1
                End If
            Loop Until sLign Is Nothing
            sFichSource.Close()
            ToolStripStatusLabel5.Text = ""
            'user
            GroupBox1.Text = Lang(0) 'Images
            GroupBox2.Text = Lang(1) 'UFS Images
            GroupBox4.Text = Lang(2) 'Backup
            GroupBox5.Text = Lang(3) 'Installation info

            'Backup option
            Label1.Text = Lang(4) 'Backup name
            Label6.Text = Lang(5) 'Note
            Label2.Text = Lang(6) 'IP address
            Label3.Text = Lang(7) 'Username
            Label5.Text = Lang(8) 'Password
            Label4.Text = Lang(9) 'UFS Type

            CmdSave.Text = Lang(10) 'Save
            CmdInstalBA.Text = Lang(11) 'Install BA
            CmdReboot.Text = Lang(12) 'Reboot
            Cmdinstall.Text = Lang(13) 'Install/ Buildup
            CmdMultip.Text = Lang(14) 'Start Multipart
            CmdRefresh.Text = Lang(15) 'Refresh
            ' CmdConnect's caption follows B_Telnet, and the drag and reboot handlers compare
            ' against these two entries.
            If B_Telnet Then
                CmdConnect.Text = Lang(17)
            Else
                CmdConnect.Text = Lang(16)
            End If
            ImageName.Text = Lang(18)
            ImageName.CmdOk.Text = Lang(19)
            ' Context menu captions are set by item position. A strip with fewer items throws, and
            ' the Catch below reports it.
            ContextMenuStrip1.Items(0).Text = Lang(21)
            ContextMenuStrip1.Items(1).Text = Lang(22)
            ContextMenuStrip1.Items(2).Text = Lang(23)
            ContextMenuStrip2.Items(0).Text = Lang(24)
            ContextMenuStrip2.Items(1).Text = Lang(25)

            ChkChannels.Text = Lang(26)
            ChkSettings.Text = Lang(27)
            ChkAmount.Text = Lang(28)
            ChkVar.Text = Lang(29)
            CmdDelete.Text = Lang(30)
            Label7.Text = Lang(31)
            ContextMenuStrip1.Items(3).Text = Lang(32)
            Cmdinstall1p.Text = Lang(33)

        Catch ex As Exception
            ' The reader is closed here only if the failure came after it was opened.
            If sFichSource IsNot Nothing Then sFichSource.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        End Try
    End Sub
    Private Sub CmbLang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLang.SelectedIndexChanged
        Open_Langues()
    End Sub
#End Region
    ''' <summary>
    ''' Counts I_timeout down by one per tick. Once it is below 1, the timer stops, B_timeout and
    ''' B_end are set, the wait form closes and a message is shown. Starting from 3, the ticks take
    ''' it to 2, 1 and 0, and the fourth tick times out.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If I_timeout < 1 Then
            Timer2.Enabled = False
            B_timeout = True
            B_end = True
            FrmWait.Close()
            MsgBox("Timeout !!!", MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
        Else
            I_timeout = I_timeout - 1
            Debug.Print(I_timeout)
        End If
    End Sub
End Class
