Option Strict Off
Option Explicit On
Imports System.Reflection

'図面を開く・表示・拡大・フィット・選択・DXF 保存
Public Class DrawingTest
    Inherits GuiTest
    ''' <summary>
    ''' Every test that opens the standard drawing writes and reads this same file.
    ''' </summary>
    Private Shared dxfA As String = Path.Combine(Path.GetTempPath(), "i3-test-a.dxf")

    '線分2本・上半分の弧・円・点・膨らみのある LWPOLYLINE
    Private Shared Function writeDxf(ByVal p As String, ByVal body As String) As String
        ' "|" stands for a line break, and the body is wrapped in an ENTITIES section and EOF; the
        ' path is returned so the result can go straight to a reader.
        File.WriteAllText(p, ("0|SECTION|2|ENTITIES|" & body & "0|ENDSEC|0|EOF").Replace("|", vbCrLf))
        Return p
    End Function
    ''' <summary>
    ''' Two lines (DXF colours 1 and 3), an arc at (100, 0) with radius 50 and the given angles
    ''' (colour 5), a circle at (170, 60) (colour 6), a point, and an open polyline with three
    ''' vertices whose first segment bulges. The polyline splits into two elements, giving seven,
    ''' with the circle at index 3 and the top polyline segment at index 6, as the tests below use
    ''' them.
    ''' </summary>
    Private Shared Function drawingA(Optional ByVal arcAngles As String = "50|0|51|180") As String
        Return writeDxf(dxfA, "0|LINE|62|1|10|0|20|0|11|200|21|0|0|LINE|62|3|10|0|20|0|11|0|21|100|" &
            "0|ARC|62|5|10|100|20|0|40|50|" & arcAngles & "|0|CIRCLE|62|6|10|170|20|60|40|10|0|POINT|10|20|20|90|" &
            "0|LWPOLYLINE|90|3|70|0|10|200|20|0|42|0.5|10|200|20|100|10|150|20|100|")
    End Function

    ''' <summary>
    ''' Calls a private instance handler of Form1 by reflection, so the tests drive events without
    ''' real input.
    ''' </summary>
    Private Shared Function run(ByVal f As Form1, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    'モーダルのファイルダイアログにパスを入れて確定する。プログラムは前のフォルダを Windows の形（\ 区切り）で
    '記録するので、Mono のダイアログが開けないフォルダから始まらないよう一時フォルダを入れておく
    Private Shared Sub answerDialog(ByVal p As String)
        SaveSetting(regName, "Path", "inputName", Path.GetTempPath())
        SaveSetting(regName, "Path", "outName", Path.GetTempPath())
        ' The file name goes into the editable combo box, and then the button whose text contains
        ' Open or Save is pressed.
        onModal(Sub(fm)
                    Dim cs = allControls(fm)
                    cs.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = p
                    cs.OfType(Of Button)().First(Function(b) b.Text.Contains("Open") Or b.Text.Contains("Save")).PerformClick()
                End Sub)
    End Sub
    ''' <summary>
    ''' Walks the control tree depth first, so nested controls are found too.
    ''' </summary>
    Private Shared Function allControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each k As Control In c.Controls
            l.Add(k)
            l.AddRange(allControls(k))
        Next
        Return l
    End Function

    ''' <summary>
    ''' The counters are shared globals, so they are reset before each open. The answer is queued
    ''' before MenuItem2 is clicked, because the click blocks inside the modal dialog until the
    ''' timer answers it.
    ''' </summary>
    Private Shared Function openForm() As Form1
        ec = 0
        ratio = 1
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        answerDialog(drawingA())
        f.MenuItem2.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub OpenShowsEveryElementFittedAndUpright()
        Dim f = openForm()
        ' Seven elements: the polyline counts as two.
        Assert.Equal(7, ec)
        Dim bmp As Bitmap = f.PictureBox1.Image
        ' Every pixel with nonzero alpha counts as drawn. Blue pixels are counted against the red
        ' row found so far.
        Dim minX = 9999, maxX = -1, minY = 9999, maxY = -1, redY = -1, greenTop = 9999, blueBelow = 0, blueAbove = 0
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                Dim c = bmp.GetPixel(x, y)
                If c.A = 0 Then Continue For
                minX = Math.Min(minX, x) : maxX = Math.Max(maxX, x) : minY = Math.Min(minY, y) : maxY = Math.Max(maxY, y)
                If c.ToArgb = Color.Red.ToArgb Then redY = y
                If c.ToArgb = Color.Lime.ToArgb Then greenTop = Math.Min(greenTop, y)
                If c.ToArgb = Color.Blue.ToArgb Then If y > redY + 2 Then blueBelow += 1 Else blueAbove += 1
            Next
        Next
        '全体が中央に小さな余白を残して収まり、幅か高さいっぱい
        Assert.InRange(minX - (bmp.Width - 1 - maxX), -4, 4)
        ' The picture must also be centred vertically within 4 pixels.
        Assert.InRange(minY - (bmp.Height - 1 - maxY), -4, 4)
        ' The smaller margin stays between 2 and 14 pixels, so the drawing fills the width or the
        ' height.
        Assert.InRange(Math.Min(minX, minY), 2, 14)
        '縦線は横線から上へ、弧（0〜180 度）は横線の上側（y 上向きの図面）
        Assert.True(greenTop < redY - 50)
        Assert.True(blueAbove > 50)
        Assert.Equal(0, blueBelow)
        f.Hide()
    End Sub

    ''' <summary>
    ''' Builds a left-button event at the point and calls PictureBox1_MouseDown or
    ''' PictureBox1_MouseUp directly.
    ''' </summary>
    Private Shared Sub mouse(ByVal f As Form1, ByVal ev As String, ByVal x As Single, ByVal y As Single)
        run(f, "PictureBox1_Mouse" & ev, f.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, CInt(x), CInt(y), 0))
    End Sub
    ''' <summary>
    ''' Checks a 3×3 neighbourhood, so a pixel of rounding still finds the line.
    ''' </summary>
    Private Shared Function drawn(ByVal f As Form1, ByVal x As Single, ByVal y As Single) As Boolean
        Dim bmp As Bitmap = f.PictureBox1.Image
        For dx = -1 To 1
            For dy = -1 To 1
                If bmp.GetPixel(CInt(x) + dx, CInt(y) + dy).A > 0 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub ZoomToDraggedRectangleScrollAndOpenAgain()
        Dim f = openForm()
        ' g is the circle's rectangle at fit size; MenuItem9 enters zoom mode, and a 60×40 drag
        ' around its centre must zoom more than three times.
        Dim g = grElm(3)
        Dim cx = g.rx + g.rw / 2, cy = g.ry + g.rh / 2
        f.MenuItem9.PerformClick()
        mouse(f, "Down", cx - 30, cy - 20)
        mouse(f, "Up", cx + 30, cy + 20)
        Assert.True(ratio > 3)
        Dim r = regrElm(3)
        ' regrElm holds the zoomed coordinates, so the width scales by ratio (checked to 2 decimal
        ' places).
        Assert.Equal(g.rw * ratio, r.rw, 2)
        '矩形の中心（円の中心）が表示の中央に来る
        Assert.InRange(r.rx + r.rw / 2 - f.HScrollBar1.Value, f.PictureBox1.Width / 2 - 3, f.PictureBox1.Width / 2 + 3)
        Assert.InRange(r.ry + r.rh / 2 - f.VScrollBar1.Value, f.PictureBox1.Height / 2 - 3, f.PictureBox1.Height / 2 + 3)
        ' Setting Value does not raise Scroll, so the handler is invoked by hand after moving 20
        ' pixels left.
        f.HScrollBar1.Value -= 20
        run(f, "HScrollBar1_Scroll", f.HScrollBar1, New ScrollEventArgs(ScrollEventType.ThumbPosition, f.HScrollBar1.Value))
        ' After the scroll, the circle's left edge must still be drawn at its new screen position.
        Assert.True(drawn(f, r.rx - f.HScrollBar1.Value, r.ry + r.rh / 2 - f.VScrollBar1.Value))
        '拡大中に開き直すと全体表示に戻る
        ec = 0
        answerDialog(dxfA)
        f.MenuItem2.PerformClick()
        Assert.Equal(1.0F, ratio)
        Assert.Equal(0, f.HScrollBar1.Value)
        Assert.True(drawn(f, grElm(3).rx, grElm(3).ry + grElm(3).rh / 2))
        f.Hide()
    End Sub

    '加工モード（ジッパーの最初の2クリックはダイアログなし）で、フィット表示と拡大表示の要素を選ぶ
    <Fact>
    Public Sub ClickPicksTheElementFittedAndZoomedThenFit()
        Dim f = openForm()
        ' MenuItem7 starts zipper mode; a click 2 pixels below the middle of the top polyline
        ' segment must pick it as the base line and mark it selected.
        f.MenuItem7.PerformClick()
        Dim x = (grElm(6).sx + grElm(6).ex) / 2, y = grElm(6).sy
        Assert.True(drawn(f, x, y))
        mouse(f, "Down", x, y + 2)
        Assert.Equal(6, zipElm.baseElm)
        Assert.Equal(1S, dxfElem(6).sc)
        f.MenuItem9.PerformClick()
        ' The drag spans from left of the vertical line to right of the point; a click 3 pixels
        ' left of the zoomed vertical line must pick it as the first end element.
        mouse(f, "Down", grElm(1).sx - 10, grElm(4).ry - 20)
        mouse(f, "Up", grElm(4).rx + 10, grElm(4).ry + 20)
        x = regrElm(1).sx - f.HScrollBar1.Value
        y = regrElm(4).ry - f.VScrollBar1.Value
        Assert.True(drawn(f, x, y))
        mouse(f, "Down", x - 3, y)
        Assert.Equal(1, zipElm.fstLine)
        ' MenuItem10 fits again: ratio 1, and display coordinates equal fit coordinates.
        f.MenuItem10.PerformClick()
        Assert.Equal(1.0F, ratio)
        Assert.Equal(grElm(1).sx, regrElm(1).sx)
        f.Hide()
    End Sub

    '加工中止：ジッパーの基準線を選んだ後、選択とモードを消し、その後のクリックは何も選ばない
    <Fact>
    Public Sub CancelClearsZipperPickAndMode()
        Dim f = openForm()
        f.MenuItem7.PerformClick()
        Dim x = (grElm(6).sx + grElm(6).ex) / 2, y = grElm(6).sy
        mouse(f, "Down", x, y + 2)
        ' Picking the base line sets selection, processFlg and zipMode all to 1.
        Assert.Equal({1S, 1S, 1S}, {dxfElem(6).sc, processFlg, zipMode})
        ' MenuItem20 must clear the mode and restore the prompt; a later click on the same spot
        ' must leave every element unselected.
        f.MenuItem20.PerformClick()
        Assert.Equal({0S, 0S}, {processFlg, zipMode})
        Assert.Equal("作業を選択してください", f.StatusBar1.Text)
        mouse(f, "Down", x, y + 2)
        Assert.All(dxfElem.Take(ec), Sub(d) Assert.Equal(0S, d.sc))
        f.Hide()
    End Sub

    <Fact>
    Public Sub SaveWritesWhatOpensAgain()
        Dim f = openForm()
        ' A snapshot of the elements before saving, to compare with what is read back.
        Dim before = dxfElem.Take(ec).ToArray()
        Dim saved = Path.Combine(Path.GetTempPath(), "i3-test-saved.dxf")
        ' Deleting first keeps a file left from an earlier run from passing the test.
        File.Delete(saved)
        answerDialog(saved)
        f.MenuItem3.PerformClick()
        f.Hide()
        '空の TABLES セクションがあり、開いたセクションの数だけ閉じる
        Dim lines = File.ReadAllLines(saved)
        Assert.Contains("TABLES", lines)
        ' Every SECTION must have a matching ENDSEC.
        Assert.Equal(lines.Count(Function(l) l = "SECTION"), lines.Count(Function(l) l = "ENDSEC"))
        ec = 0
        ' A fresh reader must give the same count, kind, geometry to 0.001 and colour.
        Call New mainRead.clsMainRead().readDxf(saved)
        Assert.Equal(before.Length, ec)
        For i = 0 To ec - 1
            Dim a = before(i), b = dxfElem(i)
            Assert.Equal(a.fi, b.fi)
            For Each v In {a.sx - b.sx, a.sy - b.sy, a.ex - b.ex, a.ey - b.ey, a.cx - b.cx, a.cy - b.cy, a.ra - b.ra, a.sa - b.sa, a.ea - b.ea}
                Assert.InRange(v, -0.001, 0.001)
            Next
            Assert.Equal(a.co, b.co)
        Next
    End Sub

    '閉じた POLYLINE（膨らみ -0.5）、0 度と 270 度をまたぐ弧、膨らみ 1 と 2 の LWPOLYLINE、文字、画層・線種・色
    <Fact>
    Public Sub ReadDxfSplitsPolylinesAndKeepsArcsAndAttributes()
        ' A closed POLYLINE gives three segments: line, bulged arc, and closing line. Then comes
        ' an ARC, and an LWPOLYLINE with two bulged arcs, for six elements; the TEXT goes to
        ' letterCont instead.
        ec = 0 : le = 0
        Call New mainRead.clsMainRead().readDxf(writeDxf(Path.Combine(Path.GetTempPath(), "i3-test-b.dxf"),
            "0|POLYLINE|8|P|6|DASHED|62|2|66|1|70|1|0|VERTEX|10|0|20|0|0|VERTEX|10|60|20|0|42|-0.5|0|VERTEX|10|60|20|40|0|SEQEND|" &
            "0|ARC|10|30|20|-20|40|25|50|200|51|10|0|LWPOLYLINE|90|3|70|0|10|0|20|0|42|1|10|3|20|3|42|2|10|5|20|3|0|TEXT|10|5|20|6|40|2.5|1|ABC|"))
        Assert.Equal(6, ec)
        Assert.Equal({1, 2, 1, 2, 2, 2}, dxfElem.Take(6).Select(Function(d) d.fi).ToArray())
        ' The closing segment runs from the last vertex back to the first.
        Assert.Equal({60.0, 40.0, 0.0, 0.0}, {dxfElem(2).sx, dxfElem(2).sy, dxfElem(2).ex, dxfElem(2).ey})
        Assert.Equal("P", dxfElem(1).la) : Assert.Equal("DASHED", dxfElem(1).va) : Assert.Equal(2, dxfElem(1).co)
        '上向きの弦で時計回り：弧は左へ膨らみ、中心は右
        Assert.True(dxfElem(1).cx > 60 And dxfElem(1).bx < 60)
        Dim a = dxfElem(3)
        ' An arc from 200° to 10° crosses 0°, so its start is kept as -160°. Its box reaches 30 +
        ' 25 = 55 on the right and -20 - 25 = -45 at the bottom.
        Assert.Equal(-160 * Math.PI / 180, a.sa, 6) : Assert.Equal(10 * Math.PI / 180, a.ea, 6)
        Assert.Equal({55.0, -45.0}, {Math.Round(a.tx, 6), Math.Round(a.by, 6)})
        '反時計回りの弧は進む向きの右へ膨らむ：半円の中心は弦の中点、半円より大きい弧の中心は膨らむ側
        Dim h = dxfElem(4), g = dxfElem(5)
        ' Bulge 1 from (0, 0) to (3, 3) is a semicircle centred at the chord's midpoint. Bulge 2
        ' over a chord of 2 has a sagitta of 2, so r = (1 + 4) / 4 = 1.25 and the sweep is
        ' 4·atan(2).
        Assert.Equal({1.5, 1.5, -135.0, 45.0}, {h.cx, h.cy, h.sa * 180 / pi, h.ea * 180 / pi}.Select(Function(v) Math.Round(v, 6)).ToArray())
        Assert.Equal({4.0, 2.25, 1.25}, {g.cx, g.cy, g.ra}.Select(Function(v) Math.Round(v, 6)).ToArray())
        Assert.Equal(4 * Math.Atan(2), g.ea - g.sa, 6)
        ' The TEXT entity is counted in le, and its string is kept in letterCont.
        Assert.Equal(1, le) : Assert.Equal("ABC", letterCont(0).st)
        Assert.Equal("Dot", New Graphic.clsGraphic().indicPen(1).va)
    End Sub

    '表示データ：ec = 0、DXF でないファイル、zeroModi だけの順（ratio > 1）、後から足された要素、
    '0 度をまたぐ弧（120 度から 30 度）の上と外、隠れた要素
    <Fact>
    Public Sub DisplayDataFollowsRatioAndSearchSkipsHiddenAndOffArc()
        ' picData is sized by hand, so the display code runs without a form.
        Dim m As New mainRead.clsMainRead, gr As New Graphic.clsGraphic
        picData.wi = 400 : picData.hi = 300
        ' Starting with no array at all, a file that is not DXF must leave nothing: no display
        ' data, and a search that finds no element returns -1.
        ec = 0 : le = 0 : dxfElem = Nothing
        File.WriteAllText(Path.Combine(Path.GetTempPath(), "i3-test.txt"), "not a drawing" & vbCrLf & "0" & vbCrLf)
        m.readDxf(Path.Combine(Path.GetTempPath(), "i3-test.txt"))
        m.zeroModi() : m.calcRatio()
        Assert.Equal(0, ec) : Assert.Empty(regrElm)
        Assert.Equal(-1, gr.elmSearch(10, 10))
        ' ratio is 2 before reading; an element is then appended with gr 1, and zeroModi must
        ' still size regrElm to ec.
        ratio = 2
        m.readDxf(drawingA("50|120|51|30"))
        ReDim Preserve dxfElem(ec)
        dxfElem(ec) = dxfElem(0) : dxfElem(ec).gr = 1 : ec += 1
        m.zeroModi()
        Assert.Equal(ec, regrElm.Length)
        m.calcRatio()
        ' In screen coordinates y grows downward, so (cx - r·cos30°, cy - r/2) is the 150° point,
        ' inside the arc running from 120° through 0° to 30°. The top point at 90° lies outside
        ' it.
        Dim cx = regrElm(2).rx + regrElm(2).rw / 2, cy = regrElm(2).ry + regrElm(2).rh / 2, r = regrElm(2).rw / 2
        Dim x150 = cx - r * Math.Cos(pi / 6), y150 = cy - r / 2
        Assert.Equal(2, gr.elmSearch(x150, y150))
        Assert.Equal(-1, gr.elmSearch(cx, cy - r))
        ' Once hidden, the arc is no longer found at the same point.
        dxfElem(2).gr = -1
        Assert.Equal(-1, gr.elmSearch(x150, y150))
        ' ratio is restored because later tests share the global.
        ratio = 1
    End Sub
End Class
