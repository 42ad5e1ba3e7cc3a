Public Class FrmBootp
    Inherits System.Windows.Forms.Form

    ' Filled by the issue "Settings, channels and boot files between images and the PC".
    Public Function File_exists(ByVal path As String) As Boolean
    End Function
End Class
