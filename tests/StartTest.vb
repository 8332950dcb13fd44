Option Strict Off
Option Explicit On

Public Class StartTest
    Inherits GuiTest

    <Fact>
    Public Sub MainWindowOpensWithToolbarImagesAndStatus()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        ' The toolbar has 20 buttons, 4 of them separators.
        Assert.Equal(20, f.ToolBar1.Buttons.Count)
        Assert.Equal(4, f.ToolBar1.Buttons.Cast(Of ToolBarButton)().Count(Function(b) b.Style = ToolBarButtonStyle.Separator))
        Assert.Equal(16, f.ImageList1.Images.Count)
        ' The last of the 16 images is stored under the key "Disco.ico".
        Assert.Equal("Disco.ico", f.ImageList1.Images.Keys(15))
        Assert.NotNull(f.Icon)
        Assert.Equal(5, f.Menu.MenuItems.Count)
        Assert.Equal("図面データを読み込んでください", f.StatusBar1.Text)
        f.Hide()
    End Sub

    '終了に「いいえ」なら画面も図面も残る（「はい」は End でテストを止めるので子プロセスで閉じる側を見る）。
    '閉じる確認に OK なら位置を保存し、次の Form1 はその位置に開く
    <Fact>
    Public Sub QuitAnsweredNoStaysAndClosingWithOkKeepsPosition()
        Dim f As New Form1
        f.Show()
        ' One line element makes the drawing non-empty, so the check below can show it survived.
        ReDim dxfElem(0)
        dxfElem(0).fi = 1 : dxfElem(0).ex = 10
        ec = 1
        Dim asked As String = Nothing
        onModal(Sub(m)
                    asked = m.Text
                    m.DialogResult = DialogResult.No
                End Sub)
        f.MenuItem14.PerformClick()
        Assert.Equal("確認", asked)
        Assert.True(f.Visible)
        ' Answering No leaves the drawing count unchanged.
        Assert.Equal(1, ec)
        f.Hide()
        ec = 0
        ' The position starts at a known value, which the child process overwrites when it closes
        ' with OK.
        SaveSetting(regName, "form_pos", "top", "10")
        SaveSetting(regName, "form_pos", "left", "10")
        Try
            ' Runs this test assembly under mono with x, y, width and height as arguments; the
            ' Main below handles them in the child.
            Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & GetType(StartTest).Assembly.Location & """ 33 44 640 480") With {.UseShellExecute = False})
            ' Waits up to 60 seconds for the child process to exit.
            Assert.True(p.WaitForExit(60000))
            Dim g As New Form1
            g.Show()
            ' A new Form1 in this process must open at the position and size the child saved.
            Assert.Equal({33, 44, 640, 480}, {g.Left, g.Top, g.Width, g.Height})
            g.Hide()
        Finally
            '他のテストは既定の大きさの画面で走る
            DeleteSetting(regName, "form_pos")
        End Try
    End Sub

    '子プロセス：Form1 を引数の位置・大きさにして閉じ、確認に OK と答える（OK の後は End で終わる）
    Public Shared Sub Main(ByVal args() As String)
        ' Main is the child entry point: the arguments become Left, Top, Width and Height, and the
        ' OK handler is registered before Close so the confirmation raised while closing receives
        ' it.
        Dim f As New Form1
        f.Show()
        f.SetBounds(CInt(args(0)), CInt(args(1)), CInt(args(2)), CInt(args(3)))
        onModal(Sub(m) m.DialogResult = DialogResult.OK)
        f.Close()
    End Sub
End Class
