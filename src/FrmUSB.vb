''' <summary>
''' USB/HDD Tool: lists the receiver's USB sticks and disks with their partitions, mount points
''' and free space.
''' </summary>
Public Class FrmUSB
    Inherits System.Windows.Forms.Form
    Friend WithEvents LstUSB As New ListBox

    Public Sub New()
        LstUSB.Dock = DockStyle.Fill
        LstUSB.Font = New Font(FontFamily.GenericMonospace, 9)
        Controls.Add(LstUSB)
        ClientSize = New Size(520, 200)
        StartPosition = FormStartPosition.CenterParent
        Text = "USB/HDD Tool"
    End Sub

    Private Sub FrmUSB_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Dim S_free As String
        LstUSB.Items.Clear()
        Frmmain.SendCMD("df | grep /dev/sd | sed 's/ \+/ /g'")
        S_free = Frmmain.WachU("df | grep /dev/sd | sed 's/ \+/ /g'")
        Frmmain.SendCMD("grep sd /proc/partitions | sed 's/ \+/ /g'")
        ' A line of /proc/partitions: major minor blocks name; of df: device size used free use% mount.
        For Each S_part As String In Frmmain.WachU("grep sd /proc/partitions | sed 's/ \+/ /g'").Split(vbLf)
            Dim part() As String = Trim(S_part).Split(" "c)
            If part.Length < 4 Then Continue For
            Dim S_line As String = "/dev/" & part(3) & "  " & part(2) & " KB"
            For Each S_df As String In S_free.Split(vbLf)
                Dim df() As String = S_df.Split(" "c)
                If df(0) = "/dev/" & part(3) And df.Length > 5 Then S_line = S_line & "  on " & df(5) & "  " & df(3) & " KB free"
            Next
            LstUSB.Items.Add(S_line)
        Next
    End Sub

    ''' <summary>
    ''' Sends the helper fw_printenv from the program's folder to the box's /tmp by FTP and makes
    ''' it runnable; Check2bl_active runs it.
    ''' </summary>
    Public Sub Upload_helper()
        Frmmain.FTP_upload("/tmp/fw_printenv", File.ReadAllBytes(Path.Combine(Application.StartupPath, "fw_printenv")))
        Frmmain.SendCMD("chmod 755 /tmp/fw_printenv")
        Frmmain.WachU("chmod 755 /tmp/fw_printenv")
    End Sub
End Class
