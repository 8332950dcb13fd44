Option Strict Off
Option Explicit On
''' <summary>
''' Values for perforation (processFlg 2), lead rule (3) and register marks (4). Each kind keeps
''' its two values in its own registry section, which clsWriteElm reads.
''' </summary>
Public Class misLead
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '加工の種類ごとの保存先
    Private Function secName() As String
        ' processFlg 3 and 4 each get their own section; any other value, 2 for perforation among
        ' them, falls to "mis", so the same three sections serve both loading and saving.
        Select Case processFlg
            Case 3
                Return "lead"
            Case 4
                Return "tombo"
            Case Else
                Return "mis"
        End Select
    End Function

    Private Sub misLead_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '×で閉じたときも取消
        processDoFlg = False
        ' Only lead rule and register marks change the captions; perforation keeps the form's own
        ' captions and labels.
        Select Case processFlg
            Case 3
                Me.Text = "リード罫"
            Case 4
                Me.Text = "トンボ"
                Label1.Text = "トンボの長さ"
                Label2.Text = "図面からの距離"
        End Select
        ' Each kind reopens with the last values saved under its own section, so switching kinds
        ' never shows another kind's numbers.
        TextBox1.Text = GetSetting(regName, secName(), "length")
        TextBox2.Text = GetSetting(regName, secName(), "space")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' AndAlso makes each IsNumeric run before its CDbl, so a non-number never reaches the
        ' conversion; "5" and "0" fail on the second value.
        If Not (IsNumeric(TextBox1.Text) AndAlso CDbl(TextBox1.Text) > 0 _
                AndAlso IsNumeric(TextBox2.Text) AndAlso CDbl(TextBox2.Text) > 0) Then
            MsgBox("正の数値を入力してください", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        SaveSetting(regName, secName(), "length", TextBox1.Text)
        SaveSetting(regName, secName(), "space", TextBox2.Text)
        ' Set True only here, after both values are saved; closing by any other path leaves it
        ' False.
        processDoFlg = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        processDoFlg = False
        Me.Close()
    End Sub
End Class
