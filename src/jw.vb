Option Strict Off
Option Explicit On
Module jw
    Public Class clsJw
        Public Sub readJw(ByVal myfileName As String)
        End Sub
        Public Sub writeJw(ByVal myfileName As String)
        End Sub
    End Class
End Module
