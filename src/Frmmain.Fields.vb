<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Public client As System.Net.Sockets.TcpClient
    ''' <summary>
    ''' Worker threads must not touch the controls declared below directly: Windows Forms controls
    ''' may only be used from the thread that created them, so any update from this thread has to be
    ''' marshalled, for example through Invoke.
    ''' </summary>
    Private ThreadTrace As System.Threading.Thread
    ''' <summary>
    ''' VB array bounds are upper indices, so this buffer holds 1025 bytes (0 to 1024); a read sized
    ''' by readBuffer.Length can return up to 1025 bytes at once.
    ''' </summary>
    Private readBuffer(1024) As Byte
    Private B_Telnet As Boolean
    Public B_end As Boolean
    Public B_Flash As Boolean
    Private B_done As Boolean
    Private B_Telnet_Login As Boolean
    Public B_ufs922 As Boolean
    Public B_tf7700 As Boolean
    Private B_New_ufs910 As Boolean
    Public BA_dir As String
    Private BA_dir_FTP As String
    Private BA As String
    Private B_multipart As Boolean
    Private B_BAinstalled As Boolean
    Public B_AbortBA As Boolean
    Public B_AbortPlugin As Boolean
    Private BA_Imagename As String
    Private B_boot As Boolean
    Private B_init As Boolean
    Private I_boot As Integer
    Private B_timeout As Boolean
    Public B_CancelName As Boolean
    ''' <summary>
    ''' Holds 51 strings, Lang(0) through Lang(50); an index of 51 or above raises
    ''' IndexOutOfRangeException, and slots never assigned stay Nothing.
    ''' </summary>
    Public Lang(50) As String
    Public I_timeout As Integer
    Public B_Ontop As Boolean
    Public B_show_wait As Boolean
    ''' <summary>
    ''' Boolean fields start as False even without an initializer, so these explicit = False values
    ''' behave the same as B_Telnet or B_done above.
    ''' </summary>
    Private B_drag As Boolean = False
    Private B_drag1 As Boolean = False
    Private B_1p As Boolean = False
    Public B_E2flash As Boolean = False
    Public B_E2image As Boolean = False
    Public B_GOst As Boolean = False
    Public B_Obi As Boolean = False
    Public B_Fusion As Boolean = False
    ''' <summary>
    ''' Starts at -1, a value no zero-based index can take, unlike the Boolean flags around it,
    ''' which start at False.
    ''' </summary>
    Public I_DevSel As Integer = -1
    Private B_log As Boolean = False
    Public B_debug As Boolean = False
    Private B_process As Boolean = False
    Private B_Flashtool As Boolean = False
    Private S_BAVERSION As String
    Private B_send As Boolean
    Private B_usbhdd As Boolean
    Private B_bootimagselected As Boolean
    ''' <summary>
    ''' These four warnings are fixed English text and are not taken from the Lang table, so they
    ''' stay in English whatever language is chosen.
    ''' </summary>
    Private miniw1 As String = "Mini U-boot 1.3/1.4 not installed !!!"
    Private miniw2 As String = "Don't install the new LZMA compressed images"
    Private miniw3 As String = "You can destroy your box"
    Private miniw4 As String = "Mini U-boot 1.4 is installed but not activated !!!"
    ''' <summary>
    ''' Windows-1252 is a single-byte code page: each byte maps to exactly one character and back.
    ''' Converting received bytes with it therefore never splits or merges bytes, as a multi-byte
    ''' encoding such as UTF-8 could with a chunk that ends mid-character.
    ''' </summary>
    Private enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Windows-1252")

    ''' <summary>
    ''' Fields typed As without New, such as client and the controls below, are Nothing until
    ''' assigned; InitializeComponent runs first here so that later constructor code can rely on it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form releases its window handle and child controls
        ' even if disposing the component container throws.
        Try
            ' components stays Nothing when no designer component needed a container, hence the
            ' check. When disposing is False the call comes from the finalizer, and managed
            ' objects must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes disposing on unchanged so the Form base class can apply the same
            ' managed-versus-finalizer distinction to its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events with Handles clauses. Assigning a new
    ''' object to any of these fields detaches those handlers from the old object and attaches them
    ''' to the new one, and setting a field to Nothing leaves its events unhandled.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtIp As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTpassw As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtTUser As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFpassw As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtFuser As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdHelp As System.Windows.Forms.Button
    Friend WithEvents CmdPatchBA As System.Windows.Forms.Button
    Friend WithEvents CmdUpdateBA As System.Windows.Forms.Button
    Friend WithEvents CmdInstalBA As System.Windows.Forms.Button
    Friend WithEvents Cmdinstall As System.Windows.Forms.Button
    ''' <summary>
    ''' A RichTextBox keeps all appended text until it is cleared, so a long session grows its
    ''' content without bound.
    ''' </summary>
    Friend WithEvents TxtTelnet As System.Windows.Forms.RichTextBox
    Friend WithEvents TxtGateway As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdConnect As System.Windows.Forms.Button
    Friend WithEvents CmdMultip As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LstImages As System.Windows.Forms.ListBox
    ''' <summary>
    ''' OpenFileDialog1/2 and SaveFileDialog1/2 are separate instances, so each keeps its own
    ''' FileName and filter between uses rather than sharing them.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LstUFS As System.Windows.Forms.ListBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdRefresh As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel8 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents InstallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetAsBootImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdReboot As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, and only while the message loop runs. A
    ''' Tick handler that blocks therefore freezes the form, and ticks do not overlap each other.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RenameImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbLang As System.Windows.Forms.ComboBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TxtPname As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CmbProfile As System.Windows.Forms.ComboBox
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents BackupImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Cmdinstall1p As System.Windows.Forms.Button
    Friend WithEvents ChkChannels As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSettings As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAmount As System.Windows.Forms.CheckBox
    Friend WithEvents ChkVar As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPicon As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPlugins As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBootp As System.Windows.Forms.CheckBox
    Friend WithEvents ChkE2image As System.Windows.Forms.CheckBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents CmdFlashTool As System.Windows.Forms.Button
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySettingsToActiveImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyChannelsToCurrentImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadChannelsFromDiskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CmdUsb As System.Windows.Forms.Button
    Friend WithEvents TxtServerIp As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LstChannels As System.Windows.Forms.ListBox
    Friend WithEvents CmdMini As System.Windows.Forms.Button
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents LstSkin As System.Windows.Forms.ListBox
    Friend WithEvents ChkSkin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Setting Value outside the range from Minimum to Maximum throws ArgumentOutOfRangeException,
    ''' so any computed progress must be clamped before assignment.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ChkFusion As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMini As System.Windows.Forms.CheckBox
    Friend WithEvents BootpconfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyBootpconfForCurrentImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveBootpconfToDiskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadBootpconfToDiskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bootp2confToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyBootp2confToCurrentImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveBootp2confToDiskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadBootp2confToDiskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditBootpbootp2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChkTf7700 As System.Windows.Forms.CheckBox
    Friend WithEvents CloneImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
