Public Class FrmUSB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the helper fw_printenv from the program's folder to the box's /tmp by FTP and makes
    ''' it runnable; Check2bl_active runs it.
    ''' </summary>
    Public Sub Upload_helper()
        Dim user1 As String = "root"
        If Frmmain.TxtFuser.Text <> "" Then user1 = Frmmain.TxtFuser.Text
        Dim ftp As New WebClient
        ftp.Credentials = New NetworkCredential(user1, Frmmain.TxtFpassw.Text)
        ftp.UploadFile("ftp://" & Frmmain.TxtIp.Text & ":21/%2F/tmp/fw_printenv", Path.Combine(Application.StartupPath, "fw_printenv"))
        Frmmain.SendCMD("chmod 755 /tmp/fw_printenv")
        Frmmain.WachU("chmod 755 /tmp/fw_printenv")
    End Sub
End Class
