Option Strict Off
Option Explicit On
Imports System.Reflection

Public Class HelpVersionTest
    Inherits GuiTest
    Private Const flg As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Looks up a non-public instance handler on Form1 by name and invokes it with the given sender
    ''' and event args, so the handlers run without clicking through the UI.
    ''' </summary>
    Private Sub Run(ByVal f As Form1, ByVal name As String, ByVal ParamArray args() As Object)
        GetType(Form1).GetMethod(name, flg).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub HelpContentsReachesHtmlHelp()
        Dim f As New Form1
        f.Show()
        '目次とツールバーのヘルプ: hhctrl.ocx が読めなければ例外になる
        Run(f, "MenuItem12_Click", f, EventArgs.Empty)
        ' Toolbar button 18 is the help button here, and button 19 further down is the version
        ' button.
        Run(f, "ToolBar1_ButtonClick", f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(18)))
        f.Hide()
    End Sub

    <Fact>
    Public Sub VersionDialogShowsNameAndVersionAndOkCloses()
        Dim f As New Form1
        f.Show()
        Dim seen As New Collections.Generic.List(Of String)
        ' Records Label1 and Label2 joined by "|" for each version dialog, then presses Button1 so
        ' the modal dialog returns and the calling handler can finish.
        Dim okClick As Action(Of Form) = Sub(d)
                                             seen.Add(CType(d, frmRight).Label1.Text & "|" & CType(d, frmRight).Label2.Text)
                                             CType(d, frmRight).Button1.PerformClick()
                                         End Sub
        'メニューとツールバーのバージョン。OK で閉じなければ止まらずに失敗する
        whenShown(Function(x) TypeOf x Is frmRight, okClick)
        Run(f, "MenuItem13_Click", f, EventArgs.Empty)
        ' The same handler is registered again before the toolbar call so the second dialog is
        ' handled as well.
        whenShown(Function(x) TypeOf x Is frmRight, okClick)
        Run(f, "ToolBar1_ButtonClick", f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(19)))
        f.Hide()
        ' The expected version is read from Form1's assembly, so the assertion follows whatever
        ' version the build carries.
        Dim v As String = GetType(Form1).Assembly.GetName().Version.ToString()
        ' Two entries show that the menu and the toolbar each opened the dialog once.
        Assert.Equal(2, seen.Count)
        Assert.All(seen, Sub(s) Assert.Equal("サンプルスイート|バージョン " & v, s))
    End Sub
End Class
