Public Class zipper
    Inherits System.Windows.Forms.Form
End Class
