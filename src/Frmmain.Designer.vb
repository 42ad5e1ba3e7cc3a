Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmmain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtServerIp = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtPname = New System.Windows.Forms.TextBox
        Me.TxtGateway = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.CmdSave = New System.Windows.Forms.Button
        Me.TxtFpassw = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtFuser = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtTpassw = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtTUser = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtIp = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ChkMini = New System.Windows.Forms.CheckBox
        Me.CmdMini = New System.Windows.Forms.Button
        Me.CmdUsb = New System.Windows.Forms.Button
        Me.CmdFlashTool = New System.Windows.Forms.Button
        Me.Cmdinstall1p = New System.Windows.Forms.Button
        Me.CmbProfile = New System.Windows.Forms.ComboBox
        Me.CmbLang = New System.Windows.Forms.ComboBox
        Me.CmdReboot = New System.Windows.Forms.Button
        Me.CmdRefresh = New System.Windows.Forms.Button
        Me.CmdMultip = New System.Windows.Forms.Button
        Me.CmdConnect = New System.Windows.Forms.Button
        Me.Cmdinstall = New System.Windows.Forms.Button
        Me.CmdHelp = New System.Windows.Forms.Button
        Me.CmdPatchBA = New System.Windows.Forms.Button
        Me.CmdUpdateBA = New System.Windows.Forms.Button
        Me.CmdInstalBA = New System.Windows.Forms.Button
        Me.LstChannels = New System.Windows.Forms.ListBox
        Me.TxtTelnet = New System.Windows.Forms.RichTextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.LstImages = New System.Windows.Forms.ListBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetAsBootImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenameImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackupImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloneImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopySettingsToActiveImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyChannelsToCurrentImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadChannelsFromDiskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BootpconfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyBootpconfForCurrentImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveBootpconfToDiskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadBootpconfToDiskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bootp2confToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyBootp2confToCurrentImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveBootp2confToDiskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadBootp2confToDiskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditBootpbootp2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LstSkin = New System.Windows.Forms.ListBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LstUFS = New System.Windows.Forms.ListBox
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InstallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ChkChannels = New System.Windows.Forms.CheckBox
        Me.ChkSettings = New System.Windows.Forms.CheckBox
        Me.ChkAmount = New System.Windows.Forms.CheckBox
        Me.ChkVar = New System.Windows.Forms.CheckBox
        Me.ChkPicon = New System.Windows.Forms.CheckBox
        Me.ChkPlugins = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ChkTf7700 = New System.Windows.Forms.CheckBox
        Me.ChkFusion = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.ChkE2image = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ChkBootp = New System.Windows.Forms.CheckBox
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ChkSkin = New System.Windows.Forms.CheckBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtServerIp)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CmdDelete)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TxtPname)
        Me.GroupBox1.Controls.Add(Me.TxtGateway)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.CmdSave)
        Me.GroupBox1.Controls.Add(Me.TxtFpassw)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtFuser)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TxtTpassw)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtTUser)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtIp)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(978, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Network"
        '
        'TxtServerIp
        '
        Me.TxtServerIp.Location = New System.Drawing.Point(64, 73)
        Me.TxtServerIp.Name = "TxtServerIp"
        Me.TxtServerIp.Size = New System.Drawing.Size(100, 20)
        Me.TxtServerIp.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Server IP"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdDelete
        '
        Me.CmdDelete.Location = New System.Drawing.Point(708, 54)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(114, 23)
        Me.CmdDelete.TabIndex = 14
        Me.CmdDelete.Text = "Delete"
        Me.CmdDelete.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(722, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Profile Name"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtPname
        '
        Me.TxtPname.Location = New System.Drawing.Point(839, 25)
        Me.TxtPname.Name = "TxtPname"
        Me.TxtPname.Size = New System.Drawing.Size(114, 20)
        Me.TxtPname.TabIndex = 12
        '
        'TxtGateway
        '
        Me.TxtGateway.Location = New System.Drawing.Point(64, 48)
        Me.TxtGateway.Name = "TxtGateway"
        Me.TxtGateway.Size = New System.Drawing.Size(100, 20)
        Me.TxtGateway.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Gateway"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdSave
        '
        Me.CmdSave.Location = New System.Drawing.Point(839, 54)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(114, 23)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'TxtFpassw
        '
        Me.TxtFpassw.Location = New System.Drawing.Point(526, 51)
        Me.TxtFpassw.Name = "TxtFpassw"
        Me.TxtFpassw.Size = New System.Drawing.Size(100, 20)
        Me.TxtFpassw.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(423, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "FTP Password"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtFuser
        '
        Me.TxtFuser.Location = New System.Drawing.Point(526, 25)
        Me.TxtFuser.Name = "TxtFuser"
        Me.TxtFuser.Size = New System.Drawing.Size(100, 20)
        Me.TxtFuser.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(423, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "FTP Username"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTpassw
        '
        Me.TxtTpassw.Location = New System.Drawing.Point(297, 51)
        Me.TxtTpassw.Name = "TxtTpassw"
        Me.TxtTpassw.Size = New System.Drawing.Size(100, 20)
        Me.TxtTpassw.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(195, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Telnet Password"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTUser
        '
        Me.TxtTUser.Location = New System.Drawing.Point(297, 25)
        Me.TxtTUser.Name = "TxtTUser"
        Me.TxtTUser.Size = New System.Drawing.Size(100, 20)
        Me.TxtTUser.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(195, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Telnet Username"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtIp
        '
        Me.TxtIp.Location = New System.Drawing.Point(64, 25)
        Me.TxtIp.Name = "TxtIp"
        Me.TxtIp.Size = New System.Drawing.Size(100, 20)
        Me.TxtIp.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP-adres"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkMini)
        Me.GroupBox2.Controls.Add(Me.CmdMini)
        Me.GroupBox2.Controls.Add(Me.CmdUsb)
        Me.GroupBox2.Controls.Add(Me.CmdFlashTool)
        Me.GroupBox2.Controls.Add(Me.Cmdinstall1p)
        Me.GroupBox2.Controls.Add(Me.CmbProfile)
        Me.GroupBox2.Controls.Add(Me.CmbLang)
        Me.GroupBox2.Controls.Add(Me.CmdReboot)
        Me.GroupBox2.Controls.Add(Me.CmdRefresh)
        Me.GroupBox2.Controls.Add(Me.CmdMultip)
        Me.GroupBox2.Controls.Add(Me.CmdConnect)
        Me.GroupBox2.Controls.Add(Me.Cmdinstall)
        Me.GroupBox2.Controls.Add(Me.CmdHelp)
        Me.GroupBox2.Controls.Add(Me.CmdPatchBA)
        Me.GroupBox2.Controls.Add(Me.CmdUpdateBA)
        Me.GroupBox2.Controls.Add(Me.CmdInstalBA)
        Me.GroupBox2.Location = New System.Drawing.Point(1, 118)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(975, 81)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Controls"
        '
        'ChkMini
        '
        Me.ChkMini.AutoSize = True
        Me.ChkMini.Checked = True
        Me.ChkMini.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMini.Location = New System.Drawing.Point(478, 57)
        Me.ChkMini.Name = "ChkMini"
        Me.ChkMini.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChkMini.Size = New System.Drawing.Size(79, 17)
        Me.ChkMini.TabIndex = 17
        Me.ChkMini.Text = "Check Mini"
        Me.ChkMini.UseVisualStyleBackColor = True
        '
        'CmdMini
        '
        Me.CmdMini.Enabled = False
        Me.CmdMini.Location = New System.Drawing.Point(224, 50)
        Me.CmdMini.Name = "CmdMini"
        Me.CmdMini.Size = New System.Drawing.Size(114, 23)
        Me.CmdMini.TabIndex = 50
        Me.CmdMini.Text = "Mini U-boot"
        Me.CmdMini.UseVisualStyleBackColor = True
        '
        'CmdUsb
        '
        Me.CmdUsb.Enabled = False
        Me.CmdUsb.Location = New System.Drawing.Point(581, 21)
        Me.CmdUsb.Name = "CmdUsb"
        Me.CmdUsb.Size = New System.Drawing.Size(114, 23)
        Me.CmdUsb.TabIndex = 49
        Me.CmdUsb.Text = "USB/HDD Tool"
        Me.CmdUsb.UseVisualStyleBackColor = True
        '
        'CmdFlashTool
        '
        Me.CmdFlashTool.Enabled = False
        Me.CmdFlashTool.Location = New System.Drawing.Point(581, 50)
        Me.CmdFlashTool.Name = "CmdFlashTool"
        Me.CmdFlashTool.Size = New System.Drawing.Size(114, 23)
        Me.CmdFlashTool.TabIndex = 16
        Me.CmdFlashTool.Text = "FlashTool"
        Me.CmdFlashTool.UseVisualStyleBackColor = True
        '
        'Cmdinstall1p
        '
        Me.Cmdinstall1p.Enabled = False
        Me.Cmdinstall1p.Location = New System.Drawing.Point(224, 21)
        Me.Cmdinstall1p.Name = "Cmdinstall1p"
        Me.Cmdinstall1p.Size = New System.Drawing.Size(114, 23)
        Me.Cmdinstall1p.TabIndex = 15
        Me.Cmdinstall1p.Text = "Install Image"
        Me.ToolTip1.SetToolTip(Me.Cmdinstall1p, "./ba.sh extract  -  Image unter /ba/ba/.. Kernel aus dem Flash (kein BL)")
        Me.Cmdinstall1p.UseVisualStyleBackColor = True
        '
        'CmbProfile
        '
        Me.CmbProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbProfile.FormattingEnabled = True
        Me.CmbProfile.Location = New System.Drawing.Point(826, 52)
        Me.CmbProfile.Name = "CmbProfile"
        Me.CmbProfile.Size = New System.Drawing.Size(121, 21)
        Me.CmbProfile.Sorted = True
        Me.CmbProfile.TabIndex = 14
        '
        'CmbLang
        '
        Me.CmbLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLang.FormattingEnabled = True
        Me.CmbLang.Location = New System.Drawing.Point(700, 52)
        Me.CmbLang.Name = "CmbLang"
        Me.CmbLang.Size = New System.Drawing.Size(121, 21)
        Me.CmbLang.Sorted = True
        Me.CmbLang.TabIndex = 9
        '
        'CmdReboot
        '
        Me.CmdReboot.Location = New System.Drawing.Point(6, 50)
        Me.CmdReboot.Name = "CmdReboot"
        Me.CmdReboot.Size = New System.Drawing.Size(94, 23)
        Me.CmdReboot.TabIndex = 8
        Me.CmdReboot.Text = "Reboot"
        Me.CmdReboot.UseVisualStyleBackColor = True
        '
        'CmdRefresh
        '
        Me.CmdRefresh.Enabled = False
        Me.CmdRefresh.Location = New System.Drawing.Point(700, 21)
        Me.CmdRefresh.Name = "CmdRefresh"
        Me.CmdRefresh.Size = New System.Drawing.Size(121, 23)
        Me.CmdRefresh.TabIndex = 7
        Me.CmdRefresh.Text = "Refresh"
        Me.CmdRefresh.UseVisualStyleBackColor = True
        '
        'CmdMultip
        '
        Me.CmdMultip.Enabled = False
        Me.CmdMultip.Location = New System.Drawing.Point(105, 50)
        Me.CmdMultip.Name = "CmdMultip"
        Me.CmdMultip.Size = New System.Drawing.Size(114, 23)
        Me.CmdMultip.TabIndex = 6
        Me.CmdMultip.Text = "Start MultiPart"
        Me.CmdMultip.UseVisualStyleBackColor = True
        '
        'CmdConnect
        '
        Me.CmdConnect.Location = New System.Drawing.Point(826, 21)
        Me.CmdConnect.Name = "CmdConnect"
        Me.CmdConnect.Size = New System.Drawing.Size(121, 23)
        Me.CmdConnect.TabIndex = 5
        Me.CmdConnect.Text = "Connect"
        Me.CmdConnect.UseVisualStyleBackColor = True
        '
        'Cmdinstall
        '
        Me.Cmdinstall.Enabled = False
        Me.Cmdinstall.Location = New System.Drawing.Point(105, 21)
        Me.Cmdinstall.Name = "Cmdinstall"
        Me.Cmdinstall.Size = New System.Drawing.Size(114, 23)
        Me.Cmdinstall.TabIndex = 4
        Me.Cmdinstall.Text = "Install Image"
        Me.ToolTip1.SetToolTip(Me.Cmdinstall, "./ba.sh e2ba_extract  -  Image unter /ba/ba/... Kernel aus /ba/ba... (2.BL oder mi" & _
                "niboot)")
        Me.Cmdinstall.UseVisualStyleBackColor = True
        '
        'CmdHelp
        '
        Me.CmdHelp.Location = New System.Drawing.Point(462, 21)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.Size = New System.Drawing.Size(114, 23)
        Me.CmdHelp.TabIndex = 3
        Me.CmdHelp.Text = "Help"
        Me.CmdHelp.UseVisualStyleBackColor = True
        '
        'CmdPatchBA
        '
        Me.CmdPatchBA.Enabled = False
        Me.CmdPatchBA.Location = New System.Drawing.Point(135, 21)
        Me.CmdPatchBA.Name = "CmdPatchBA"
        Me.CmdPatchBA.Size = New System.Drawing.Size(114, 23)
        Me.CmdPatchBA.TabIndex = 2
        Me.CmdPatchBA.Text = "Patch BA"
        Me.CmdPatchBA.UseVisualStyleBackColor = True
        Me.CmdPatchBA.Visible = False
        '
        'CmdUpdateBA
        '
        Me.CmdUpdateBA.Location = New System.Drawing.Point(135, 50)
        Me.CmdUpdateBA.Name = "CmdUpdateBA"
        Me.CmdUpdateBA.Size = New System.Drawing.Size(114, 23)
        Me.CmdUpdateBA.TabIndex = 1
        Me.CmdUpdateBA.Text = "Update BA"
        Me.CmdUpdateBA.UseVisualStyleBackColor = True
        Me.CmdUpdateBA.Visible = False
        '
        'CmdInstalBA
        '
        Me.CmdInstalBA.Enabled = False
        Me.CmdInstalBA.Location = New System.Drawing.Point(6, 21)
        Me.CmdInstalBA.Name = "CmdInstalBA"
        Me.CmdInstalBA.Size = New System.Drawing.Size(94, 23)
        Me.CmdInstalBA.TabIndex = 0
        Me.CmdInstalBA.Text = "Install BA"
        Me.CmdInstalBA.UseVisualStyleBackColor = True
        '
        'LstChannels
        '
        Me.LstChannels.FormattingEnabled = True
        Me.LstChannels.Location = New System.Drawing.Point(268, -12)
        Me.LstChannels.Name = "LstChannels"
        Me.LstChannels.Size = New System.Drawing.Size(181, 82)
        Me.LstChannels.TabIndex = 49
        Me.LstChannels.Visible = False
        '
        'TxtTelnet
        '
        Me.TxtTelnet.DetectUrls = False
        Me.TxtTelnet.Location = New System.Drawing.Point(7, 482)
        Me.TxtTelnet.Name = "TxtTelnet"
        Me.TxtTelnet.Size = New System.Drawing.Size(780, 195)
        Me.TxtTelnet.TabIndex = 2
        Me.TxtTelnet.Text = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LstImages)
        Me.GroupBox4.Controls.Add(Me.LstChannels)
        Me.GroupBox4.Controls.Add(Me.LstSkin)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 205)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(395, 260)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Installed Images"
        '
        'LstImages
        '
        Me.LstImages.AllowDrop = True
        Me.LstImages.ContextMenuStrip = Me.ContextMenuStrip1
        Me.LstImages.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.LstImages.FormattingEnabled = True
        Me.LstImages.Location = New System.Drawing.Point(22, 21)
        Me.LstImages.Name = "LstImages"
        Me.LstImages.Size = New System.Drawing.Size(351, 225)
        Me.LstImages.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetAsBootImageToolStripMenuItem, Me.RenameImageToolStripMenuItem, Me.DeleteImageToolStripMenuItem, Me.BackupImageToolStripMenuItem, Me.CloneImageToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ChannelsToolStripMenuItem, Me.BootpconfToolStripMenuItem, Me.Bootp2confToolStripMenuItem, Me.EditBootpbootp2ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(173, 224)
        '
        'SetAsBootImageToolStripMenuItem
        '
        Me.SetAsBootImageToolStripMenuItem.Name = "SetAsBootImageToolStripMenuItem"
        Me.SetAsBootImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SetAsBootImageToolStripMenuItem.Text = "Set as Boot Image"
        '
        'RenameImageToolStripMenuItem
        '
        Me.RenameImageToolStripMenuItem.Name = "RenameImageToolStripMenuItem"
        Me.RenameImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RenameImageToolStripMenuItem.Text = "Rename Image"
        '
        'DeleteImageToolStripMenuItem
        '
        Me.DeleteImageToolStripMenuItem.Name = "DeleteImageToolStripMenuItem"
        Me.DeleteImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.DeleteImageToolStripMenuItem.Text = "Delete Image"
        '
        'BackupImageToolStripMenuItem
        '
        Me.BackupImageToolStripMenuItem.Name = "BackupImageToolStripMenuItem"
        Me.BackupImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.BackupImageToolStripMenuItem.Text = "Backup Image"
        '
        'CloneImageToolStripMenuItem
        '
        Me.CloneImageToolStripMenuItem.Name = "CloneImageToolStripMenuItem"
        Me.CloneImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.CloneImageToolStripMenuItem.Text = "1:1  Clone Image"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySettingsToActiveImageToolStripMenuItem, Me.SaveSettingsToolStripMenuItem, Me.LoadSettingsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'CopySettingsToActiveImageToolStripMenuItem
        '
        Me.CopySettingsToActiveImageToolStripMenuItem.Enabled = False
        Me.CopySettingsToActiveImageToolStripMenuItem.Name = "CopySettingsToActiveImageToolStripMenuItem"
        Me.CopySettingsToActiveImageToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.CopySettingsToActiveImageToolStripMenuItem.Text = "Copy settings to current image"
        '
        'SaveSettingsToolStripMenuItem
        '
        Me.SaveSettingsToolStripMenuItem.Enabled = False
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.SaveSettingsToolStripMenuItem.Text = "Save settings to disk"
        '
        'LoadSettingsToolStripMenuItem
        '
        Me.LoadSettingsToolStripMenuItem.Enabled = False
        Me.LoadSettingsToolStripMenuItem.Name = "LoadSettingsToolStripMenuItem"
        Me.LoadSettingsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.LoadSettingsToolStripMenuItem.Text = "Load settings from disk"
        '
        'ChannelsToolStripMenuItem
        '
        Me.ChannelsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyChannelsToCurrentImageToolStripMenuItem, Me.SaveChannelsToolStripMenuItem, Me.LoadChannelsFromDiskToolStripMenuItem})
        Me.ChannelsToolStripMenuItem.Name = "ChannelsToolStripMenuItem"
        Me.ChannelsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ChannelsToolStripMenuItem.Text = "Channels"
        '
        'CopyChannelsToCurrentImageToolStripMenuItem
        '
        Me.CopyChannelsToCurrentImageToolStripMenuItem.Enabled = False
        Me.CopyChannelsToCurrentImageToolStripMenuItem.Name = "CopyChannelsToCurrentImageToolStripMenuItem"
        Me.CopyChannelsToCurrentImageToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.CopyChannelsToCurrentImageToolStripMenuItem.Text = "Copy channels to current image"
        '
        'SaveChannelsToolStripMenuItem
        '
        Me.SaveChannelsToolStripMenuItem.Enabled = False
        Me.SaveChannelsToolStripMenuItem.Name = "SaveChannelsToolStripMenuItem"
        Me.SaveChannelsToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.SaveChannelsToolStripMenuItem.Text = "Save channels to disk"
        '
        'LoadChannelsFromDiskToolStripMenuItem
        '
        Me.LoadChannelsFromDiskToolStripMenuItem.Enabled = False
        Me.LoadChannelsFromDiskToolStripMenuItem.Name = "LoadChannelsFromDiskToolStripMenuItem"
        Me.LoadChannelsFromDiskToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.LoadChannelsFromDiskToolStripMenuItem.Text = "Load channels from disk"
        '
        'BootpconfToolStripMenuItem
        '
        Me.BootpconfToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyBootpconfForCurrentImageToolStripMenuItem, Me.SaveBootpconfToDiskToolStripMenuItem, Me.LoadBootpconfToDiskToolStripMenuItem})
        Me.BootpconfToolStripMenuItem.Name = "BootpconfToolStripMenuItem"
        Me.BootpconfToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.BootpconfToolStripMenuItem.Text = "bootp.conf"
        '
        'CopyBootpconfForCurrentImageToolStripMenuItem
        '
        Me.CopyBootpconfForCurrentImageToolStripMenuItem.Enabled = False
        Me.CopyBootpconfForCurrentImageToolStripMenuItem.Name = "CopyBootpconfForCurrentImageToolStripMenuItem"
        Me.CopyBootpconfForCurrentImageToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.CopyBootpconfForCurrentImageToolStripMenuItem.Text = "Copy bootp.conf to current image"
        '
        'SaveBootpconfToDiskToolStripMenuItem
        '
        Me.SaveBootpconfToDiskToolStripMenuItem.Enabled = False
        Me.SaveBootpconfToDiskToolStripMenuItem.Name = "SaveBootpconfToDiskToolStripMenuItem"
        Me.SaveBootpconfToDiskToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.SaveBootpconfToDiskToolStripMenuItem.Text = "Save bootp.conf to disk"
        '
        'LoadBootpconfToDiskToolStripMenuItem
        '
        Me.LoadBootpconfToDiskToolStripMenuItem.Enabled = False
        Me.LoadBootpconfToDiskToolStripMenuItem.Name = "LoadBootpconfToDiskToolStripMenuItem"
        Me.LoadBootpconfToDiskToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.LoadBootpconfToDiskToolStripMenuItem.Text = "Load bootp.conf to disk"
        '
        'Bootp2confToolStripMenuItem
        '
        Me.Bootp2confToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyBootp2confToCurrentImageToolStripMenuItem, Me.SaveBootp2confToDiskToolStripMenuItem, Me.LoadBootp2confToDiskToolStripMenuItem})
        Me.Bootp2confToolStripMenuItem.Name = "Bootp2confToolStripMenuItem"
        Me.Bootp2confToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.Bootp2confToolStripMenuItem.Text = "bootp2.conf"
        '
        'CopyBootp2confToCurrentImageToolStripMenuItem
        '
        Me.CopyBootp2confToCurrentImageToolStripMenuItem.Enabled = False
        Me.CopyBootp2confToCurrentImageToolStripMenuItem.Name = "CopyBootp2confToCurrentImageToolStripMenuItem"
        Me.CopyBootp2confToCurrentImageToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.CopyBootp2confToCurrentImageToolStripMenuItem.Text = "Copy bootp2.conf to current image"
        '
        'SaveBootp2confToDiskToolStripMenuItem
        '
        Me.SaveBootp2confToDiskToolStripMenuItem.Enabled = False
        Me.SaveBootp2confToDiskToolStripMenuItem.Name = "SaveBootp2confToDiskToolStripMenuItem"
        Me.SaveBootp2confToDiskToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.SaveBootp2confToDiskToolStripMenuItem.Text = "Save bootp2.conf to disk"
        '
        'LoadBootp2confToDiskToolStripMenuItem
        '
        Me.LoadBootp2confToDiskToolStripMenuItem.Enabled = False
        Me.LoadBootp2confToDiskToolStripMenuItem.Name = "LoadBootp2confToDiskToolStripMenuItem"
        Me.LoadBootp2confToDiskToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.LoadBootp2confToDiskToolStripMenuItem.Text = "Load bootp2.conf to disk"
        '
        'EditBootpbootp2ToolStripMenuItem
        '
        Me.EditBootpbootp2ToolStripMenuItem.Name = "EditBootpbootp2ToolStripMenuItem"
        Me.EditBootpbootp2ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.EditBootpbootp2ToolStripMenuItem.Text = "Edit bootp/bootp2"
        '
        'LstSkin
        '
        Me.LstSkin.FormattingEnabled = True
        Me.LstSkin.Location = New System.Drawing.Point(258, 46)
        Me.LstSkin.Name = "LstSkin"
        Me.LstSkin.Size = New System.Drawing.Size(181, 82)
        Me.LstSkin.TabIndex = 51
        Me.LstSkin.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "tar.gz"
        Me.OpenFileDialog1.Title = "Install Multi Part Image (select image)"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LstUFS)
        Me.GroupBox5.Location = New System.Drawing.Point(581, 205)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(395, 260)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "UFS_images"
        '
        'LstUFS
        '
        Me.LstUFS.AllowDrop = True
        Me.LstUFS.ContextMenuStrip = Me.ContextMenuStrip2
        Me.LstUFS.FormattingEnabled = True
        Me.LstUFS.Location = New System.Drawing.Point(22, 21)
        Me.LstUFS.Name = "LstUFS"
        Me.LstUFS.Size = New System.Drawing.Size(351, 225)
        Me.LstUFS.Sorted = True
        Me.LstUFS.TabIndex = 0
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstallToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(108, 48)
        '
        'InstallToolStripMenuItem
        '
        Me.InstallToolStripMenuItem.Name = "InstallToolStripMenuItem"
        Me.InstallToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.InstallToolStripMenuItem.Text = "Install"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel8})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 692)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(979, 24)
        Me.StatusStrip1.TabIndex = 39
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.AutoSize = False
        Me.ToolStripStatusLabel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(520, 19)
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(256, 19)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(60, 19)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(60, 19)
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.AutoSize = False
        Me.ToolStripStatusLabel8.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel8.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Size = New System.Drawing.Size(70, 19)
        Me.ToolStripStatusLabel8.Text = "WELRERIO - 2010"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 60000
        '
        'ChkChannels
        '
        Me.ChkChannels.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkChannels.Location = New System.Drawing.Point(417, 221)
        Me.ChkChannels.Name = "ChkChannels"
        Me.ChkChannels.Size = New System.Drawing.Size(150, 24)
        Me.ChkChannels.TabIndex = 40
        Me.ChkChannels.Text = "Copy Channels settings"
        Me.ChkChannels.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkChannels.UseVisualStyleBackColor = True
        '
        'ChkSettings
        '
        Me.ChkSettings.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSettings.Location = New System.Drawing.Point(417, 251)
        Me.ChkSettings.Name = "ChkSettings"
        Me.ChkSettings.Size = New System.Drawing.Size(150, 24)
        Me.ChkSettings.TabIndex = 41
        Me.ChkSettings.Text = "Copy Settings file"
        Me.ChkSettings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSettings.UseVisualStyleBackColor = True
        '
        'ChkAmount
        '
        Me.ChkAmount.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAmount.Location = New System.Drawing.Point(417, 281)
        Me.ChkAmount.Name = "ChkAmount"
        Me.ChkAmount.Size = New System.Drawing.Size(150, 24)
        Me.ChkAmount.TabIndex = 42
        Me.ChkAmount.Text = "Copy amount.ini"
        Me.ChkAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAmount.UseVisualStyleBackColor = True
        '
        'ChkVar
        '
        Me.ChkVar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkVar.Location = New System.Drawing.Point(417, 311)
        Me.ChkVar.Name = "ChkVar"
        Me.ChkVar.Size = New System.Drawing.Size(150, 24)
        Me.ChkVar.TabIndex = 43
        Me.ChkVar.Text = "Copy Var"
        Me.ChkVar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkVar.UseVisualStyleBackColor = True
        '
        'ChkPicon
        '
        Me.ChkPicon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPicon.Location = New System.Drawing.Point(417, 341)
        Me.ChkPicon.Name = "ChkPicon"
        Me.ChkPicon.Size = New System.Drawing.Size(150, 24)
        Me.ChkPicon.TabIndex = 44
        Me.ChkPicon.Text = "Copy Picons"
        Me.ChkPicon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPicon.UseVisualStyleBackColor = True
        '
        'ChkPlugins
        '
        Me.ChkPlugins.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPlugins.Location = New System.Drawing.Point(417, 371)
        Me.ChkPlugins.Name = "ChkPlugins"
        Me.ChkPlugins.Size = New System.Drawing.Size(150, 24)
        Me.ChkPlugins.TabIndex = 45
        Me.ChkPlugins.Text = "Copy Plugins"
        Me.ChkPlugins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPlugins.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChkTf7700)
        Me.GroupBox3.Controls.Add(Me.ChkFusion)
        Me.GroupBox3.Controls.Add(Me.CheckBox6)
        Me.GroupBox3.Controls.Add(Me.ChkE2image)
        Me.GroupBox3.Controls.Add(Me.CheckBox4)
        Me.GroupBox3.Controls.Add(Me.CheckBox5)
        Me.GroupBox3.Controls.Add(Me.CheckBox3)
        Me.GroupBox3.Controls.Add(Me.CheckBox2)
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Location = New System.Drawing.Point(810, 482)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(144, 195)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Debug Variable"
        '
        'ChkTf7700
        '
        Me.ChkTf7700.AutoCheck = False
        Me.ChkTf7700.AutoSize = True
        Me.ChkTf7700.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkTf7700.Location = New System.Drawing.Point(45, 94)
        Me.ChkTf7700.Name = "ChkTf7700"
        Me.ChkTf7700.Size = New System.Drawing.Size(69, 17)
        Me.ChkTf7700.TabIndex = 9
        Me.ChkTf7700.Text = "B_tf7700"
        Me.ChkTf7700.UseVisualStyleBackColor = True
        '
        'ChkFusion
        '
        Me.ChkFusion.AutoCheck = False
        Me.ChkFusion.AutoSize = True
        Me.ChkFusion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkFusion.Location = New System.Drawing.Point(44, 170)
        Me.ChkFusion.Name = "ChkFusion"
        Me.ChkFusion.Size = New System.Drawing.Size(70, 17)
        Me.ChkFusion.TabIndex = 8
        Me.ChkFusion.Text = "B_Fusion"
        Me.ChkFusion.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoCheck = False
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox6.Location = New System.Drawing.Point(31, 151)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(83, 17)
        Me.CheckBox6.TabIndex = 7
        Me.CheckBox6.Text = "B_Obi_flash"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'ChkE2image
        '
        Me.ChkE2image.AutoCheck = False
        Me.ChkE2image.AutoSize = True
        Me.ChkE2image.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkE2image.Location = New System.Drawing.Point(34, 56)
        Me.ChkE2image.Name = "ChkE2image"
        Me.ChkE2image.Size = New System.Drawing.Size(80, 17)
        Me.ChkE2image.TabIndex = 6
        Me.ChkE2image.Text = "B_E2image"
        Me.ChkE2image.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoCheck = False
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox4.Location = New System.Drawing.Point(23, 113)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(91, 17)
        Me.CheckBox4.TabIndex = 5
        Me.CheckBox4.Text = "B_BAinstalled"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoCheck = False
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox5.Location = New System.Drawing.Point(36, 132)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "B_multipart"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoCheck = False
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox3.Location = New System.Drawing.Point(43, 75)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(71, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "B_ufs922"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoCheck = False
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox2.Location = New System.Drawing.Point(40, 37)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(74, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "B_E2flash"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoCheck = False
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Location = New System.Drawing.Point(50, 18)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(64, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "B_Flash"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ChkBootp
        '
        Me.ChkBootp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkBootp.Location = New System.Drawing.Point(417, 401)
        Me.ChkBootp.Name = "ChkBootp"
        Me.ChkBootp.Size = New System.Drawing.Size(150, 24)
        Me.ChkBootp.TabIndex = 47
        Me.ChkBootp.Text = "Copy bootp/bootp2"
        Me.ChkBootp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkBootp.UseVisualStyleBackColor = True
        '
        'Timer3
        '
        Me.Timer3.Interval = 1
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.DefaultExt = "tar.gz"
        Me.OpenFileDialog2.Title = "Install Multi Part Image (select image)"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'ChkSkin
        '
        Me.ChkSkin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSkin.Location = New System.Drawing.Point(417, 431)
        Me.ChkSkin.Name = "ChkSkin"
        Me.ChkSkin.Size = New System.Drawing.Size(150, 24)
        Me.ChkSkin.TabIndex = 52
        Me.ChkSkin.Text = "Copy Skins"
        Me.ChkSkin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSkin.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 677)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(979, 15)
        Me.ProgressBar1.TabIndex = 53
        Me.ProgressBar1.Visible = False
        '
        'Frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(979, 490)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ChkSkin)
        Me.Controls.Add(Me.ChkBootp)
        Me.Controls.Add(Me.ChkPlugins)
        Me.Controls.Add(Me.ChkPicon)
        Me.Controls.Add(Me.ChkVar)
        Me.Controls.Add(Me.ChkSettings)
        Me.Controls.Add(Me.ChkChannels)
        Me.Controls.Add(Me.ChkAmount)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TxtTelnet)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Frmmain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WELRERIO UFS910/UFS922/TF7700 MultiPart Installer V2.1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
