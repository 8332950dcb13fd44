Option Strict Off
Option Explicit On
Module writeElm
    Public Class clsWriteElm
        Public Sub writeCutter(ByVal kind As String, ByVal n As Integer)
        End Sub
        Public Sub zipSearch()
        End Sub
        Public Sub writeMarker()
        End Sub
    End Class
End Module
