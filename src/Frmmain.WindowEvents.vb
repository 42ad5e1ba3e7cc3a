' Keeps the wait form on top only while the main form is active, shows it on request, and on
' closing shuts the client, clears the telnet flags and saves settings.
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Private Sub Frmmain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        FrmWait.TopMost = True
        Debug.Print("aktief Frmshow wait")

    End Sub

    Private Sub Frmmain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        ' Clearing TopMost stops the wait form from covering other applications while this form is
        ' inactive.
        FrmWait.TopMost = False
        Debug.Print("hide show wait")
    End Sub

    Private Sub Frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        client.Close()
        B_Telnet = False
        B_end = False
        B_Telnet_Login = False
        Save_settings()
    End Sub

    Public Sub ShowWait()
        ' Show only displays the form; the activation handlers decide whether it stays on top.
        FrmWait.Show()
        Debug.Print("aktief show wait")
    End Sub

End Class
