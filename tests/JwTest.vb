Option Strict Off
Option Explicit On
Imports System.Reflection

'Jw_cad との受け渡し（JWC_TEMP.TXT、外部変形設定）
Public Class JwTest
    Inherits GuiTest
    ''' <summary>
    ''' The process id is part of the folder name, so separate test processes use separate folders.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "vbn169jw" & Process.GetCurrentProcess().Id)

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with the folder present.
        Directory.CreateDirectory(dir)
    End Sub

    Public Overrides Sub Dispose()
        ' Removes every temp entry whose name starts with the folder name, including the folder
        ' itself, before the base cleanup runs.
        For Each p As String In Directory.GetFileSystemEntries(Path.GetTempPath(), Path.GetFileName(dir) & "*")
            If File.Exists(p) Then File.Delete(p) Else Directory.Delete(p, True)
        Next
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Invokes a non-public Form1 handler by name with a Nothing sender and empty event args.
    ''' </summary>
    Private Sub click(ByVal f As Form1, ByVal name As String)
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    '設定を一時的に dir へ向けて body を実行する
    Private Sub withJwFolder(ByVal body As Action)
        ' The previous folder setting is restored in Finally even when an assertion fails, and
        ' bootInfo is cleared so later Form1 instances do not start in jw mode.
        Dim old As String = GetSetting(regName, "Path", "jwName")
        SaveSetting(regName, "Path", "jwName", dir)
        Try
            body()
        Finally
            SaveSetting(regName, "Path", "jwName", old)
            bootInfo = ""
        End Try
    End Sub

    <Fact>
    Public Sub StartFromJwReadsTempFile()
        ' Input holds a header, colour 2, a line with no command word, a half arc, a circle, a
        ' point and a text line.
        File.WriteAllText(dir & "\JWC_TEMP.TXT", "hq" & vbCrLf & "lc 2" & vbCrLf & " 0 0 100 0" & vbCrLf & "ci 50 0 20 0 180 1 0" & vbCrLf & "ci 50 0 5" & vbCrLf & "pt 10 10" & vbCrLf & "ch 5 50 20 0 sample" & vbCrLf)
        withJwFolder(Sub()
                         ec = 0
                         ' With bootInfo set to "jw", Form1 reads JWC_TEMP.TXT when shown, and
                         ' DoEvents lets that load finish before the asserts.
                         bootInfo = "jw"
                         Dim f As New Form1
                         f.Show()
                         Application.DoEvents()
                         f.Hide()
                         ' The line, arc, circle and point give four elements (fi 1, 2, 3, 0), and
                         ' the text line is not counted in ec.
                         Assert.Equal(4, ec)
                         Assert.Equal({1, 2, 3, 0}, Enumerable.Range(0, 4).Select(Function(i) dxfElem(i).fi).ToArray())
                         ' The arc spans 0° to 180° with radius 20 about (50,0), so the top corner
                         ' of its bounds is 50+20 = 70 and 0+20 = 20.
                         Assert.Equal(70.0, dxfElem(1).tx, 6)
                         Assert.Equal(20.0, dxfElem(1).ty, 6)
                         ' The colour set by lc 2 carries on through to the point at the end.
                         Assert.Equal(2, dxfElem(3).co)
                         '表示した後も文字を書き戻す
                         onModal(Sub(m) m.DialogResult = DialogResult.Cancel)
                         ' The quit question that follows the write is cancelled, so the test
                         ' keeps running.
                         click(f, "MenuItem22_Click")
                         ' The text read at start-up is written back with six decimals on each
                         ' number.
                         Assert.Equal("ch 5.000000 50.000000 20.000000 0.000000 sample", File.ReadAllLines(dir & "\JWC_TEMP.TXT").Last())
                     End Sub)
    End Sub

    <Fact>
    Public Sub SendToJwWritesVisibleElementsOnly()
        ec = 5
        ReDim dxfElem(4)
        ' Element 0 is hidden (gr -1) and not written, while the processed segment (fi 21) is
        ' written as a plain line.
        dxfElem(0) = New dxfData With {.fi = 1, .gr = -1, .co = 1, .va = "1", .la = "0", .sx = 0, .sy = 0, .ex = 100, .ey = 0}
        dxfElem(1) = New dxfData With {.fi = 21, .gr = 1, .co = 1, .va = "1", .la = "0", .sx = 0, .sy = 0, .ex = 10, .ey = 0}
        ' A start angle of -π/2 is written as 270 degrees and the end angle as 90.
        dxfElem(2) = New dxfData With {.fi = 2, .co = 3, .va = "1", .la = "0", .cx = 5, .cy = 5, .ra = 2, .sa = -pi / 2, .ea = pi / 2}
        dxfElem(3) = New dxfData With {.fi = 3, .co = 3, .va = "2", .la = "0", .cx = 5, .cy = 5, .ra = 1.5}
        dxfElem(4) = New dxfData With {.fi = 0, .co = 3, .va = "2", .la = "1", .sx = 1, .sy = 2}
        withJwFolder(Sub()
                         Dim f As New Form1
                         onModal(Sub(m) m.DialogResult = DialogResult.Cancel) '「終了しますか」はキャンセル
                         click(f, "MenuItem22_Click")
                     End Sub)
        ' lc, lt and ly lines appear only when the value changes from the previous element: lc 1,
        ' then lc 3 at the arc, lt 2 at the circle and ly 1 at the point.
        Assert.Equal({"hd", "lc 1", "lt 1", "ly 0", " 0.000000 0.000000 10.000000 0.000000",
                      "lc 3", "ci 5.000000 5.000000 2.000000 270.000000 90.000000 1 0",
                      "lt 2", "ci 5.000000 5.000000 1.500000", "ly 1", "pt 1.000000 2.000000"},
                     File.ReadAllLines(dir & "\JWC_TEMP.TXT"))
    End Sub

    <Fact>
    Public Sub ReadJwKeepsAttributesArcsTextAndMissingFile()
        Dim jw As New clsJw
        Dim p As String = dir & "\in.txt"
        ' Input holds an arc from 300° to 60°, an arc from 80° to 100° with a tilt of 10, text
        ' with a double space, and a line after lc 6.
        File.WriteAllText(p, "hd" & vbCrLf & "lc 4" & vbCrLf & "lt 2" & vbCrLf & "ly 3" & vbCrLf & "ci 0 0 10 300 60 1 0" & vbCrLf &
                          "ci 0 0 10 80 100 1 10" & vbCrLf & "ch 1 2 3 0 two  words" & vbCrLf & "lc 6" & vbCrLf & "  1 2 3 4" & vbCrLf)
        jw.readJw(p)
        ' Two arcs and one line make three elements, and the text is counted separately in le.
        Assert.Equal(3, ec)
        Assert.Equal(1, le)
        ' Spacing inside the text is kept as read.
        Assert.Equal("two  words", letterCont(0).st)
        '0 度をまたぐ弧：開始角は負、外接矩形は 0 度の点と両端点から
        Assert.Equal(-pi / 3, dxfElem(0).sa, 9)
        Assert.Equal(pi / 3, dxfElem(0).ea, 9)
        ' The arc from 300° to 60° with radius 10 passes 0°, so the top x is 10; the end points
        ' give y ±10·sin60 = ±8.660254 and bottom x 10·cos60 = 5.
        Assert.Equal({10.0, 8.660254, 5.0, -8.660254}, {dxfElem(0).tx, dxfElem(0).ty, dxfElem(0).bx, dxfElem(0).by}.Select(Function(v) Math.Round(v, 6)).ToArray())
        ' Colour 4 carries to the second arc, and the line picks up lc 6 along with the earlier lt
        ' 2 and ly 3.
        Assert.Equal({4, 6, "2", "3"}, {dxfElem(1).co, dxfElem(2).co, dxfElem(2).va, dxfElem(2).la})
        '傾きは角度に足す
        Assert.Equal(pi / 2, dxfElem(1).sa, 9)
        ' With the tilt added, the arc runs from 90° to 110°; it starts at 90°, so the top y
        ' equals the radius, 10.
        Assert.Equal(10.0, dxfElem(1).ty, 6)
        '書き戻すと同じ弧
        jw.writeJw(dir & "\out.txt")
        ' Index 4 is the first arc, which comes after the header and the lc, lt and ly lines.
        Assert.Equal("ci 0.000000 0.000000 10.000000 300.000000 60.000000 1 0", File.ReadAllLines(dir & "\out.txt")(4))
        'ファイルがなければメッセージを出して要素なし
        Dim shown As String = ""
        ' The "読込不可" message for the missing file is answered with OK.
        onModal(Sub(m)
                    shown = m.Text
                    m.DialogResult = DialogResult.OK
                End Sub)
        jw.readJw(dir & "\none.txt")
        Assert.Equal("読込不可", shown)
        ' A failed read leaves the drawing empty (ec 0).
        Assert.Equal(0, ec)
    End Sub

    <Fact>
    Public Sub JwFolderSettingSavesOnOkOnly()
        withJwFolder(Sub()
                         Dim f As New Form1
                         onModal(Sub(m)
                                     ' Button1 stores the typed folder, and in the second round
                                     ' Button2 closes the form without storing it.
                                     CType(m, Form3).TextBox1.Text = "/tmp/jwA"
                                     CType(m, Form3).Button1.PerformClick()
                                 End Sub)
                         click(f, "MenuItem23_Click")
                         Assert.Equal("/tmp/jwA", GetSetting(regName, "Path", "jwName"))
                         onModal(Sub(m)
                                     Assert.Equal("/tmp/jwA", CType(m, Form3).TextBox1.Text)
                                     CType(m, Form3).TextBox1.Text = "/tmp/jwB"
                                     CType(m, Form3).Button2.PerformClick()
                                 End Sub)
                         click(f, "MenuItem23_Click")
                         Assert.Equal("/tmp/jwA", GetSetting(regName, "Path", "jwName"))
                     End Sub)
    End Sub
End Class
