''' <summary>
''' The non-modal please-wait window that ShowWait shows while a job runs on the receiver.
''' </summary>
Public Class FrmWait
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim LblWait As New Label
        LblWait.Text = "Please wait ..."
        LblWait.Dock = DockStyle.Fill
        LblWait.TextAlign = ContentAlignment.MiddleCenter
        Controls.Add(LblWait)
        ClientSize = New Size(240, 60)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "UFS9xx MultiPart Installer"
    End Sub
End Class
