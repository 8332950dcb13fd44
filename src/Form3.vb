Option Strict Off
Option Explicit On
''' <summary>
''' 外部変形設定：Jw_cad のフォルダ（JWC_TEMP.TXT の置き場所）をレジストリ Path/jwName に保存する。
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No default is given, so an unset key shows an empty box.
        TextBox1.Text = GetSetting(regName, "Path", "jwName")
    End Sub

    'フォルダの参照
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim folderDialog As New System.Windows.Forms.FolderBrowserDialog
        folderDialog.Description = "Jw_cad のフォルダを選択してください"
        ' Browsing starts from the folder already in the box, which is the saved one until it is
        ' edited.
        folderDialog.SelectedPath = TextBox1.Text
        If folderDialog.ShowDialog(Me) = DialogResult.OK Then
            TextBox1.Text = folderDialog.SelectedPath
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Whatever the box holds, typed or picked, is saved as-is. Button2 closes without writing
        ' the registry.
        SaveSetting(regName, "Path", "jwName", TextBox1.Text)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
