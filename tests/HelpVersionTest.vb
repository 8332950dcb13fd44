Option Strict Off
Option Explicit On
Imports System.Reflection

Public Class HelpVersionTest
    Private Const flg As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Private Sub Run(ByVal f As Form1, ByVal name As String, ByVal ParamArray args() As Object)
        GetType(Form1).GetMethod(name, flg).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub HelpReachesStandInWithProgramFolderHelpFile()
        Dim f As New Form1
        f.Show()
        Dim chm As String = New modFile.clsFiler().GetAppPath + "\helpfile.chm"
        Dim real As String = Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "helpfile.chm")
        File.Delete(real)
        '目次とツールバーのヘルプ: hhctrl.ocx が読めなければ例外になる
        Run(f, "MenuItem12_Click", f, EventArgs.Empty)
        Run(f, "ToolBar1_ButtonClick", f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(18)))
        Dim hh As MethodInfo = GetType(Form1).GetMethod("HTMLHelp", flg)
        Dim hw As Integer = f.Handle.ToInt32
        Assert.Equal(0, hh.Invoke(Nothing, New Object() {hw, chm, 0, 0}))
        File.WriteAllText(real, "chm")
        Try
            Assert.NotEqual(0, hh.Invoke(Nothing, New Object() {hw, chm, 0, 0}))
        Finally
            File.Delete(real)
            f.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub VersionDialogShowsNameAndVersionAndOkCloses()
        Dim f As New Form1
        f.Show()
        Dim seen As New Collections.Generic.List(Of String)
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                For Each w As Form In Application.OpenForms
                                    Dim d As frmRight = TryCast(w, frmRight)
                                    If d IsNot Nothing AndAlso d.Visible Then
                                        seen.Add(d.Label1.Text & "|" & d.Label2.Text)
                                        'OK で閉じないときも止まらないように閉じる
                                        If seen.Count > 2 Then d.Close() Else d.Button1.PerformClick()
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        'メニューとツールバーのバージョン
        Run(f, "MenuItem13_Click", f, EventArgs.Empty)
        Run(f, "ToolBar1_ButtonClick", f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(19)))
        tm.Stop()
        f.Hide()
        Dim v As String = GetType(Form1).Assembly.GetName().Version.ToString()
        Assert.Equal(2, seen.Count)
        Assert.All(seen, Sub(s) Assert.Equal("サンプルスイート|バージョン " & v, s))
    End Sub
End Class
