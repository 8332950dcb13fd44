Public Class frmRight
    Inherits System.Windows.Forms.Form
End Class
