Option Strict Off
Option Explicit On
Module mainRead
    Public Class clsMainRead
        Public Sub readDxf(ByVal myfileName As String)
        End Sub
        Public Sub zeroModi()
        End Sub
        Public Sub calcRaito()
        End Sub
    End Class
End Module
