Option Strict Off
Option Explicit On
Imports System.Reflection

''' <summary>
''' About box: on load it shows the assembly's product attribute, or the assembly name when that
''' attribute is absent, together with the assembly version.
''' </summary>
Public Class frmRight
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmRight_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'プログラム名とバージョンはアセンブリから取る
        Dim asm As [Assembly] = Me.GetType().Assembly
        Dim prod() As Object = asm.GetCustomAttributes(GetType(AssemblyProductAttribute), False)
        If prod.Length > 0 Then
            Label1.Text = CType(prod(0), AssemblyProductAttribute).Product
        Else
            Label1.Text = asm.GetName().Name
        End If
        Label2.Text = "バージョン " & asm.GetName().Version.ToString()
    End Sub
End Class
