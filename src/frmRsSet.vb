Public Class frmRsSet
    Inherits System.Windows.Forms.Form
End Class
