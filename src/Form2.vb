Option Strict Off
Option Explicit On

'HPGL設定（ステップ数とペン番号をレジストリ "HPGL" に保存する）
Public Class Form2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the boxes from the "HPGL" registry section; when a key is missing, "40" and "1"
        ' are shown. frmHpout.makeHpgl reads the same keys with the same defaults.
        TextBox1.Text = GetSetting(regName, "HPGL", "step", "40")
        TextBox2.Text = GetSetting(regName, "HPGL", "pen", "1")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '値が正しくなければ知らせて、ダイアログは閉じない
        If Not IsNumeric(TextBox1.Text) OrElse CDbl(TextBox1.Text) <= 0 Then
            MsgBox("ステップ数には正の数を入力してください", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        ' OrElse stops at the first failing test, so CDbl is never reached for non-numeric text.
        ' "2.5" fails because Int gives 2, and "0" fails the lower bound.
        If Not IsNumeric(TextBox2.Text) OrElse CDbl(TextBox2.Text) < 1 OrElse CDbl(TextBox2.Text) <> Int(CDbl(TextBox2.Text)) Then
            MsgBox("ペン番号には 1 以上の整数を入力してください", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        ' The trimmed values are saved only after both checks pass, and OK is returned to the
        ' caller only on this path.
        SaveSetting(regName, "HPGL", "step", Trim(TextBox1.Text))
        SaveSetting(regName, "HPGL", "pen", Trim(TextBox2.Text))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
