Option Strict Off
Option Explicit On
Module writeElm
    ''' <summary>
    ''' Processing steps. Each step counts grCounter up, hides at most one element with
    ''' gr = -grCounter and appends its pieces at the end of dxfElem with gr = grCounter. The tens
    ''' digit of a piece's fi is its kind, as processFlg numbers them: 1 zipper, 2 perforation,
    ''' 3 lead rule, 4 register mark. The values come from the dialogs through the registry.
    ''' </summary>
    Public Class clsWriteElm
        Private calc As New commonCalc.clsCommonCalc
        Private reader As New mainRead.clsMainRead      '要素の追加と外接矩形

        'ミシン・リード罫（kind: "mis" / "lead"、n: 対象要素）
        Public Sub writeCutter(ByVal kind As String, ByVal n As Integer)
            ' A missing section reads as "0", and a zero length makes the method return below
            ' before touching anything.
            Dim cutLen As Double = CDbl(GetSetting(regName, kind, "length", "0"))
            Dim spaceLen As Double = CDbl(GetSetting(regName, kind, "space", "0"))
            ' The ones digit of fi picks the shape: fi 21 gives 21 - 20 = 1, a line; 2 is an arc
            ' and 3 a circle.
            Dim shape As Integer = dxfElem(n).fi - Int(dxfElem(n).fi / 10) * 10
            ' Pieces get kindNo + 1 for lines and kindNo + 2 for arcs, so perforation makes fi
            ' 21/22 and lead rule 31/32.
            Dim kindNo As Integer = 20
            Dim allLen As Double
            Dim sa As Double
            Dim st As Double
            Dim en As Double
            If kind = "lead" Then kindNo = 30
            Select Case shape
                Case 1
                    allLen = calc.LengthL(dxfElem(n).sx, dxfElem(n).sy, dxfElem(n).ex, dxfElem(n).ey)
                Case 2
                    sa = dxfElem(n).sa
                    allLen = calc.LengthARC(dxfElem(n).sa, dxfElem(n).ea, dxfElem(n).ra)
                Case 3
                    '円は 0 度から一周
                    sa = 0
                    ' A circle is cut as one arc of length 2πr starting at angle 0, so its pieces
                    ' come out as arcs.
                    allLen = calc.LengthARC(0, pi * 2, dxfElem(n).ra)
                Case Else
                    Exit Sub
            End Select
            ' Checked only after the shape is known, so an early return leaves grCounter and the
            ' element unchanged.
            If cutLen <= 0 Or allLen <= 0 Then Exit Sub

            ' The original is hidden under the negative of the new group number, so it stays
            ' paired with the pieces that replace it, and its selection is cleared.
            grCounter += 1
            dxfElem(n).gr = -grCounter
            dxfElem(n).sc = 0
            dxfElem(n).se = False
            '始点から刃と間隔を交互に、最後の刃は終点で切る
            st = 0
            ' st walks the length, a blade of cutLen and then a gap of spaceLen. With allLen 100,
            ' cutLen 30, spaceLen 10 the pieces are 0–30, 40–70 and 80–100, the last clipped at
            ' the end; the tolerance keeps a rounding sliver from becoming a piece.
            Do While st < allLen - 0.000001
                en = st + cutLen
                If en > allLen Then en = allLen
                If shape = 1 Then
                    ' A line piece interpolates between the endpoints at the fractions st/allLen
                    ' and en/allLen.
                    addLine(n, kindNo, dxfElem(n).sx + (dxfElem(n).ex - dxfElem(n).sx) * st / allLen, _
                                       dxfElem(n).sy + (dxfElem(n).ey - dxfElem(n).sy) * st / allLen, _
                                       dxfElem(n).sx + (dxfElem(n).ex - dxfElem(n).sx) * en / allLen, _
                                       dxfElem(n).sy + (dxfElem(n).ey - dxfElem(n).sy) * en / allLen)
                Else
                    ' st and en are distances along the curve, so dividing by the radius turns
                    ' them into angles added to the start angle sa.
                    addArc(n, kindNo, sa + st / dxfElem(n).ra, sa + en / dxfElem(n).ra)
                End If
                st = en + spaceLen
            Loop
        End Sub

        'ジッパー（zipElm の基準線と両端要素１・２）
        Public Sub zipSearch()
            ' zc holds only the division count and the two endpoints of the current diagonal cut.
            Dim zc As Form1.getzipContents
            Dim wi As Double = CDbl(GetSetting(regName, "zipper", "width", "0"))
            Dim b As Integer = zipElm.baseElm
            Dim x0, y0, x1, y1, dx, dy, allLen, t1, t2, st, en, nx, ny As Double
            Dim i As Integer
            zc.vc = CShort(GetSetting(regName, "zipper", "count", "0"))
            If zc.vc < 1 Or wi <= 0 Then Exit Sub
            '選択された端点から反対の端点へ
            If dxfElem(b).se Then
                x0 = dxfElem(b).ex : y0 = dxfElem(b).ey : x1 = dxfElem(b).sx : y1 = dxfElem(b).sy
            Else
                x0 = dxfElem(b).sx : y0 = dxfElem(b).sy : x1 = dxfElem(b).ex : y1 = dxfElem(b).ey
            End If
            allLen = calc.LengthL(x0, y0, x1, y1)
            dx = (x1 - x0) / allLen
            dy = (y1 - y0) / allLen
            '両端要素との交点（基準線上の距離、基準線の中に収める）
            t1 = Math.Min(Math.Max(crossPos(x0, y0, dx, dy, zipElm.fstLine), 0), allLen)
            t2 = Math.Min(Math.Max(crossPos(x0, y0, dx, dy, zipElm.sedLine), 0), allLen)
            ' Swapping keeps t1 <= t2 whichever end element lies nearer the start.
            If t1 > t2 Then
                st = t1 : t1 = t2 : t2 = st
            End If
            ' A parallel end element or an empty range aborts before anything is hidden.
            If Double.IsNaN(t1) Or Double.IsNaN(t2) OrElse t2 - t1 < 0.000001 Then
                MsgBox("両端要素が基準線と交わりません", MsgBoxStyle.OkOnly, "要素が違います")
                Exit Sub
            End If

            grCounter += 1
            dxfElem(b).gr = -grCounter
            dxfElem(b).sc = 0
            dxfElem(b).se = False
            dxfElem(zipElm.fstLine).sc = 0
            dxfElem(zipElm.sedLine).sc = 0
            '範囲の外はそのまま線分で残す
            If t1 > 0.000001 Then addLine(b, 10, x0, y0, x0 + dx * t1, y0 + dy * t1)
            If t2 < allLen - 0.000001 Then addLine(b, 10, x0 + dx * t2, y0 + dy * t2, x1, y1)
            '幅の半分ずつ基準線の両側へ、分割ごとに片側から反対側へ斜めに切る
            nx = -dy * wi / 2
            ny = dx * wi / 2
            ' Each division runs one cut from the left side at its start to the right side at its
            ' end. With a base along x, t1 0, t2 100, vc 4 and wi 10, the first cut goes from (0,
            ' 5) to (25, -5).
            For i = 0 To zc.vc - 1
                st = t1 + (t2 - t1) * i / zc.vc
                en = t1 + (t2 - t1) * (i + 1) / zc.vc
                zc.fx = x0 + dx * st + nx
                zc.fy = y0 + dy * st + ny
                zc.gx = x0 + dx * en - nx
                zc.gy = y0 + dy * en - ny
                addLine(b, 10, zc.fx, zc.fy, zc.gx, zc.gy)
            Next
        End Sub

        'トンボ（表示されている図面の外接矩形の四隅）
        Public Sub writeMarker()
            Dim markLen As Double = CDbl(GetSetting(regName, "tombo", "length", "0"))
            Dim dist As Double = CDbl(GetSetting(regName, "tombo", "space", "0"))
            Dim ax, ay, ix, iy As Double
            Dim found As Boolean = False
            Dim i As Integer
            ' Builds the bounding box of every element with gr >= 0, skipping hidden ones. found
            ' makes the first such element seed all four values.
            For i = 0 To ec - 1
                If dxfElem(i).gr >= 0 Then
                    If Not found Or dxfElem(i).tx > ax Then ax = dxfElem(i).tx
                    If Not found Or dxfElem(i).ty > ay Then ay = dxfElem(i).ty
                    If Not found Or dxfElem(i).bx < ix Then ix = dxfElem(i).bx
                    If Not found Or dxfElem(i).by < iy Then iy = dxfElem(i).by
                    found = True
                End If
            Next
            ' With no visible element or no mark length, nothing changes, not even grCounter.
            If Not found Or markLen <= 0 Then Exit Sub

            ' No element is hidden here; the eight lines only take the new group number.
            grCounter += 1
            ' The box grows by dist on every side before the marks are placed.
            ax += dist : ay += dist : ix -= dist : iy -= dist
            '角から辺に沿って L 字
            addLine(-1, 40, ix, iy, ix + markLen, iy)
            addLine(-1, 40, ix, iy, ix, iy + markLen)
            addLine(-1, 40, ax, iy, ax - markLen, iy)
            addLine(-1, 40, ax, iy, ax, iy + markLen)
            addLine(-1, 40, ax, ay, ax - markLen, ay)
            addLine(-1, 40, ax, ay, ax, ay - markLen)
            addLine(-1, 40, ix, ay, ix + markLen, ay)
            addLine(-1, 40, ix, ay, ix, ay - markLen)
        End Sub

        '基準線（x0, y0 から単位方向 dx, dy）が線分 m の延長と交わる位置、平行なら NaN
        Private Function crossPos(ByVal x0 As Double, ByVal y0 As Double, ByVal dx As Double, ByVal dy As Double, ByVal m As Integer) As Double
            ' Solves x0 + t·dx = sx + u·lx (and likewise for y) with 2D cross products and returns
            ' t; since dx, dy is a unit vector, t is a distance along the base line.
            Dim lx As Double = dxfElem(m).ex - dxfElem(m).sx
            Dim ly As Double = dxfElem(m).ey - dxfElem(m).sy
            Dim de As Double = dx * ly - dy * lx
            ' The parallel test is scaled by the segment's length, so short and long segments are
            ' judged alike.
            If Math.Abs(de) <= 0.000000001 * calc.LengthL(0, 0, lx, ly) Then Return Double.NaN
            Return ((dxfElem(m).sx - x0) * ly - (dxfElem(m).sy - y0) * lx) / de
        End Function

        '新しい要素（n: 画層・線種・色を受け継ぐ要素、-1 はトンボ用の既定値）
        Private Function newElm(ByVal n As Integer, ByVal fi As Integer) As dxfData
            ' Without a source element, only layer, line type and colour are set; every other
            ' field keeps its default.
            If n < 0 Then
                newElm.la = "0"
                newElm.va = "CONTINUOUS"
                newElm.co = 7
            Else
                newElm = dxfElem(n)
            End If
            ' Whatever the source, kind, group and selection are overwritten, so the piece belongs
            ' to the current step and starts unselected.
            newElm.fi = fi
            newElm.gr = grCounter
            newElm.sc = 0
            newElm.se = False
        End Function

        Private Sub addLine(ByVal n As Integer, ByVal kindNo As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            Dim elm As dxfData = newElm(n, kindNo + 1)
            elm.sx = x1
            elm.sy = y1
            elm.ex = x2
            elm.ey = y2
            reader.addElm(elm)
        End Sub

        '弧（角度はラジアン、0 度を通る弧は開始角度が負）
        Private Sub addArc(ByVal n As Integer, ByVal kindNo As Integer, ByVal a1 As Double, ByVal a2 As Double)
            ' Centre and radius come from the source element. a1 is shifted into 0..2π together
            ' with a2; if a2 then passes 2π, both drop by 2π. For example, 5.9 to 6.5 becomes
            ' about -0.383 to 0.217, and the endpoints are recomputed from the centre.
            Dim elm As dxfData = newElm(n, kindNo + 2)
            Do While a1 >= pi * 2
                a1 -= pi * 2 : a2 -= pi * 2
            Loop
            Do While a1 < 0
                a1 += pi * 2 : a2 += pi * 2
            Loop
            If a2 > pi * 2 + 0.000000001 Then
                a1 -= pi * 2 : a2 -= pi * 2
            End If
            elm.sa = a1
            elm.ea = a2
            elm.sx = elm.cx + elm.ra * Math.Cos(a1)
            elm.sy = elm.cy + elm.ra * Math.Sin(a1)
            elm.ex = elm.cx + elm.ra * Math.Cos(a2)
            elm.ey = elm.cy + elm.ra * Math.Sin(a2)
            reader.addElm(elm)
        End Sub
    End Class
End Module
