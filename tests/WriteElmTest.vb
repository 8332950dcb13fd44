Option Strict Off
Option Explicit On
Imports System.Reflection

'ミシン・リード罫・トンボ・ジッパーと元に戻す
Public Class WriteElmTest
    Inherits GuiTest
    ''' <summary>
    ''' Each test gets its own shown Form1, created in the constructor.
    ''' </summary>
    Private f As Form1

    Public Sub New()
        f = New Form1
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Builds a fi 1 line on layer "L" with CONTINUOUS linetype and colour 3; tx/ty hold the max
    ''' corner and bx/by the min corner.
    ''' </summary>
    Private Shared Function lin(x1#, y1#, x2#, y2#) As dxfData
        Dim d As New dxfData
        d.fi = 1 : d.sx = x1 : d.sy = y1 : d.ex = x2 : d.ey = y2 : d.la = "L" : d.va = "CONTINUOUS" : d.co = 3
        d.tx = Math.Max(x1, x2) : d.ty = Math.Max(y1, y2) : d.bx = Math.Min(x1, x2) : d.by = Math.Min(y1, y2)
        Return d
    End Function

    Private Shared Sub setDrawing(ParamArray els() As dxfData)
        ' Replaces the drawing with the given elements, resets the group counter, zipper mode and
        ' processing flag, and sizes grElm and regrElm to the element count.
        dxfElem = els : ec = els.Length : grCounter = 0 : zipMode = 0 : processFlg = 0
        ReDim grElm(ec - 1) : ReDim regrElm(ec - 1)
    End Sub

    Private Sub callF(name$, ParamArray args() As Object)
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    ''' <summary>
    ''' Arms a handler for the next dialog of type T that fills TextBox1 and TextBox2, then clicks
    ''' the named button (OK by default).
    ''' </summary>
    Private Shared Sub fill(Of T As Form)(a$, b$, Optional btn$ = "btnOK")
        whenShown(Function(x) TypeOf x Is T,
                  Sub(d)
                      d.Controls("TextBox1").Text = a
                      d.Controls("TextBox2").Text = b
                      CType(d.Controls(btn), Button).PerformClick()
                  End Sub)
    End Sub

    '値を拒むメッセージを閉じ、開いたままのダイアログをキャンセルする
    Private Shared Sub refuseThenCancel(Of T As Form)(a$, b$, caps As List(Of String))
        fill(Of T)(a, b)
        ' The next form that is not T is taken as the refusal message; after closing it, the
        ' still-open T dialog is cancelled, so the "1" values are never used.
        whenShown(Function(x) Not TypeOf x Is T,
                  Sub(m)
                      caps.Add(m.Text)
                      m.Close()
                      fill(Of T)("1", "1", "btnCancel")
                  End Sub)
    End Sub

    Private Shared Function pieces() As dxfData()
        ' Returns the elements among the first ec that belong to the current group, and none while
        ' grCounter is 0.
        Return dxfElem.Take(ec).Where(Function(x) x.gr = grCounter AndAlso grCounter > 0).ToArray()
    End Function

    <Fact>
    Public Sub MisFromForm1CutsLineAndSavesPieces()
        setDrawing(lin(0, 0, 100, 0), lin(0, 10, 100, 10))
        ' With processFlg 2, picking element 0 opens misLead, which is answered with length 10 and
        ' space 5.
        processFlg = 2
        fill(Of misLead)("10", "5")
        callF("lineOperate", CShort(0), False)
        Dim p = pieces()
        Assert.Equal(1, grCounter)
        Assert.Equal(-1, dxfElem(0).gr)
        ' Cuts on a 100-long line start every 15 (10 cut plus 5 gap), at 0, 15, … 90, giving seven
        ' pieces; the last is shortened to 90–100, and the second ends at 25.
        Assert.Equal(7, p.Length)
        Assert.All(p, Sub(x) Assert.Equal(21, x.fi))
        Assert.All(p, Sub(x) Assert.Equal("L", x.la))
        Assert.Equal(90.0, p(6).sx, 6)
        Assert.Equal(100.0, p(6).ex, 6)
        Assert.Equal(25.0, p(1).tx, 6)
        Dim fn = "/tmp/i45-mis.dxf"
        ' Writes the drawing to DXF, and the LINE entities are counted to check what was written.
        Call New fileOperate.clsFileOperate().writedxf(fn)
        Dim t = File.ReadAllText(fn)
        '刃 7 本ともう 1 本の線、隠した線は書かない
        Assert.Equal(8, Split(t, vbCrLf & "LINE" & vbCrLf).Length - 1)
    End Sub

    <Fact>
    Public Sub CutterFollowsArcThroughZeroAndCircle()
        Dim a As New dxfData
        ' The arc has radius 10 and runs from -90° to 90°, so its length is 10π ≈ 31.4.
        a.fi = 2 : a.cx = 0 : a.cy = 0 : a.ra = 10 : a.sa = -pi / 2 : a.ea = pi / 2 : a.la = "A"
        Dim c = a
        ' A radius of 20/π gives the circle a circumference of exactly 40.
        c.fi = 3 : c.ra = 20 / pi
        setDrawing(a, c)
        SaveSetting(regName, "lead", "length", "10")
        SaveSetting(regName, "lead", "space", "5")
        Dim w As New writeElm.clsWriteElm
        w.writeCutter("lead", 0)
        Dim p = pieces()
        '弧長 10π：0〜10、15〜25、30〜終点
        Assert.Equal(3, p.Length)
        Assert.All(p, Sub(x) Assert.Equal(32, x.fi))
        '0 度を通らない刃は 0〜2π、通る刃は開始角度が負
        Assert.Equal(pi * 1.5, p(0).sa, 9)
        ' The first cut covers 10 of arc length, which is 1 radian at radius 10, and its angles
        ' are stored shifted by 2π to 1.5π and 1.5π+1.
        Assert.Equal(pi * 1.5 + 1, p(0).ea, 9)
        ' The second cut covers 15–25, which is -π/2+1.5 ≈ -0.07 to 0.93 rad; it crosses 0°, so
        ' its top x is the full radius, 10.
        Assert.True(p(1).sa < 0 AndAlso p(1).ea > 0)
        Assert.Equal(10.0, p(1).tx, 6)
        Assert.Equal(pi / 2, p(2).ea, 9)
        Assert.Equal(10.0, p(2).ey, 6)
        '円は 0 度から一周（周長 40）：刃 3 本、最後は 2π で終わる
        w.writeCutter("lead", 1)
        ' Cuts on the circle fall at 0–10, 15–25 and 30–40; the last one ends exactly at 2π.
        p = pieces()
        Assert.Equal(3, p.Length)
        Assert.Equal(0.0, p(0).sa, 9)
        Assert.Equal(pi * 2, p(2).ea, 9)
        ' The circle is hidden with gr -2, matching the second group created.
        Assert.Equal(-2, dxfElem(1).gr)
    End Sub

    <Fact>
    Public Sub TomboFromForm1FramesVisibleDrawing()
        ' The element with gr -3 is hidden and must not affect the frame.
        Dim h = lin(500, 500, 600, 600)
        h.gr = -3
        setDrawing(lin(0, 0, 100, 0), lin(0, 0, 0, 50), h)
        ' Mark length 5 and gap 3 are supplied through the misLead dialog.
        fill(Of misLead)("5", "3")
        callF("makeTombo")
        Dim p = pieces()
        Assert.Equal(8, p.Length)
        Assert.All(p, Sub(x) Assert.Equal(41, x.fi))
        Assert.Equal(-3, dxfElem(2).gr)
        Dim got = p.Select(Function(x) String.Format("{0},{1},{2},{3}", x.sx, x.sy, x.ex, x.ey)).ToArray()
        ' The visible bounds are 0–100 by 0–50; each corner is set 3 outward and gets two arms of
        ' length 5 pointing inward, e.g. -3 to -3+5 = 2.
        Assert.Equal({"-3,-3,2,-3", "-3,-3,-3,2", "103,-3,98,-3", "103,-3,103,2",
                      "103,53,98,53", "103,53,103,48", "-3,53,2,53", "-3,53,-3,48"}, got)
        ' tx of a mark piece is its larger x, here 2.
        Assert.Equal(2.0, p(0).tx)
    End Sub

    <Fact>
    Public Sub ZipperFromForm1CutsSpanFromMarkedEnd()
        Dim e2 = lin(70, 10, 70, -10)
        e2.fi = 21  '加工でできた線分（ミシンの刃）も線分要素
        setDrawing(lin(0, 0, 100, 0), lin(20, -10, 20, 10), e2)
        callF("MenuItem7_Click", Nothing, EventArgs.Empty)
        callF("lineOperate", CShort(0), False)
        callF("lineOperate", CShort(0), False)   '印を終点 (100, 0) へ
        callF("lineOperate", CShort(1), False)
        ' The zipper has 8 divisions and width 4, so the span from 70 to 20 splits into 50/8 =
        ' 6.25 steps, with teeth from y -2 to 2.
        fill(Of zipper)("8", "4")
        callF("lineOperate", CShort(2), False)
        Dim p = pieces()
        Assert.Equal(-1, dxfElem(0).gr)
        ' Ten pieces: two leftover parts of the base line outside the span, plus eight teeth.
        Assert.Equal(10, p.Length)
        Assert.All(p, Sub(x) Assert.Equal(11, x.fi))
        ' The leftovers run from the marked end (100,0) to the first crossing at 70, and from 20
        ' to the other end at 0.
        Assert.Equal({100.0, 0, 70, 0}, {p(0).sx, p(0).sy, p(0).ex, p(0).ey})
        Assert.Equal({20.0, 0, 0, 0}, {p(1).sx, p(1).sy, p(1).ex, p(1).ey})
        For i = 0 To 7
            Assert.Equal({70 - 6.25 * i, -2, 63.75 - 6.25 * i, 2}, {p(i + 2).sx, p(i + 2).sy, p(i + 2).ex, p(i + 2).ey})
        Next
        ' Zipper mode and the mark on element 2 (sc) are both cleared after the zipper is made.
        Assert.Equal(0, zipMode)
        Assert.Equal(0, dxfElem(2).sc)
    End Sub

    <Fact>
    Public Sub UndoTakesBackOneStepAtATime()
        setDrawing(lin(0, 0, 100, 0), lin(0, 0, 0, 50))
        Dim before = dxfElem.ToArray()
        SaveSetting(regName, "mis", "length", "10")
        SaveSetting(regName, "mis", "space", "5")
        SaveSetting(regName, "tombo", "length", "5")
        SaveSetting(regName, "tombo", "space", "3")
        Dim w As New writeElm.clsWriteElm
        ' A 50-long line with length 10 and space 5 is cut at 0, 15, 30 and 45 into four pieces,
        ' and the frame adds eight marks: 2+4+8.
        w.writeCutter("mis", 1)
        w.writeMarker()
        Assert.Equal(2 + 4 + 8, ec)
        ' The first undo removes only the marks; the cut pieces and the hidden original from group
        ' 1 stay.
        callF("returnBefore")
        Assert.Equal(6, ec)
        Assert.Equal(1, grCounter)
        Assert.Equal(-1, dxfElem(1).gr)
        ' The second undo returns the drawing to exactly its state before the cuts.
        callF("returnBefore")
        Assert.Equal(0, grCounter)
        Assert.Equal(before, dxfElem.Take(ec).ToArray())
    End Sub

    <Fact>
    Public Sub DialogsRefuseBadValuesAndCancelLeavesDrawing()
        Dim caps As New List(Of String)
        setDrawing(lin(0, 0, 100, 0), lin(20, -10, 20, 10), lin(70, 10, 70, -10))
        processFlg = 2
        ' An empty length is refused, and the dialog is then cancelled.
        refuseThenCancel(Of misLead)("", "5", caps)
        callF("lineOperate", CShort(0), False)
        processFlg = 4
        ' Cancelling the frame dialog must not add any marks.
        fill(Of misLead)("1", "1", "btnCancel")
        callF("makeTombo")
        '分割数は 1 以上の整数
        processFlg = 1 : zipMode = 2 : zipElm.baseElm = 0 : zipElm.fstLine = 1
        ' A fractional division count is refused.
        refuseThenCancel(Of zipper)("2.5", "4", caps)
        callF("lineOperate", CShort(2), False)
        Assert.Equal({"入力エラー", "入力エラー"}, caps)
        Assert.Equal(3, ec)
        Assert.Equal(0, grCounter)
        ' Every element's gr plus sc must still be 0, as setDrawing left it.
        Assert.All(dxfElem, Sub(x) Assert.Equal(0, x.gr + x.sc))
        ' Cancelling resets the processing flag to 0.
        Assert.Equal(0, processFlg)
    End Sub
End Class
