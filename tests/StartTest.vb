Option Strict Off
Option Explicit On

Public Class StartTest
    <Fact>
    Public Sub MainWindowOpensWithToolbarImagesAndStatus()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Assert.Equal(20, f.ToolBar1.Buttons.Count)
        Assert.Equal(4, f.ToolBar1.Buttons.Cast(Of ToolBarButton)().Count(Function(b) b.Style = ToolBarButtonStyle.Separator))
        Assert.Equal(16, f.ImageList1.Images.Count)
        Assert.Equal("Disco.ico", f.ImageList1.Images.Keys(15))
        Assert.NotNull(f.Icon)
        Assert.Equal(5, f.Menu.MenuItems.Count)
        Assert.Equal("図面データを読み込んでください", f.StatusBar1.Text)
        f.Hide()
    End Sub
End Class
