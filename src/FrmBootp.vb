Public Class FrmBootp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks the box whether the file at path (a box path) exists.
    ''' </summary>
    Public Function File_exists(ByVal path As String) As Boolean
        Frmmain.SendCMD("ls " & path & " 2>/dev/null | wc -l")
        Return Frmmain.WachU("ls " & path & " 2>/dev/null | wc -l") = "1"
    End Function
End Class
