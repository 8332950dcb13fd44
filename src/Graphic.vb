Option Strict Off
Option Explicit On
Module Graphic
    Public Structure penData
        Dim co As Color
        Dim wi As Single
        Dim va As String
    End Structure
    Public Class clsGraphic
        Public Sub writePoint(ByVal i As Integer)
        End Sub
        Public Sub writeLine(ByVal i As Integer)
        End Sub
        Public Sub writeARC(ByVal i As Integer)
        End Sub
        Public Sub writeCircle(ByVal i As Integer)
        End Sub
        Public Function indicPen(ByVal i As Integer) As penData
        End Function
        Public Function elmSearch(ByVal x As Single, ByVal y As Single) As Integer
            Return -1
        End Function
    End Class
End Module
