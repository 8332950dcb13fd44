Public Class misLead
    Inherits System.Windows.Forms.Form
End Class
