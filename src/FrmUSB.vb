Public Class FrmUSB
    Inherits System.Windows.Forms.Form

    ' Filled by the issue "Install BA on a receiver".
    Public Sub Upload_helper()
    End Sub
End Class
