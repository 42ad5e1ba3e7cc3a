Public Class FrmMini
    Inherits System.Windows.Forms.Form
    ' Filled by the issue "The tool windows".
End Class
