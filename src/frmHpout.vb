Public Class frmHpout
    Inherits System.Windows.Forms.Form
End Class
