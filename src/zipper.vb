Option Strict Off
Option Explicit On
''' <summary>
''' Values for the zipper: the number of divisions (vc) and the zipper's width, kept in the
''' registry section "zipper", which clsWriteElm.zipSearch reads.
''' </summary>
Public Class zipper
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub zipper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '×で閉じたときも取消
        processDoFlg = False
        TextBox1.Text = GetSetting(regName, "zipper", "count")
        TextBox2.Text = GetSetting(regName, "zipper", "width")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        '分割数は 1 以上の整数
        If Not (IsNumeric(TextBox1.Text) AndAlso CDbl(TextBox1.Text) >= 1 AndAlso CDbl(TextBox1.Text) = Int(CDbl(TextBox1.Text)) _
                AndAlso IsNumeric(TextBox2.Text) AndAlso CDbl(TextBox2.Text) > 0) Then
            MsgBox("正の数値を入力してください", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        SaveSetting(regName, "zipper", "count", TextBox1.Text)
        SaveSetting(regName, "zipper", "width", TextBox2.Text)
        processDoFlg = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        processDoFlg = False
        Me.Close()
    End Sub
End Class
