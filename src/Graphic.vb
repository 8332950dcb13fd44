Option Strict Off
Option Explicit On
''' <summary>
''' Turns the drawing elements in dxfElem into pixel geometry for the picture box, and finds the
''' element nearest a point in the zoomed view. Each write method maps drawing coordinates through
''' fitOrgX, fitOrgY and fitScale, which zeroModi sets. setZoom then stores the fit-view result in
''' grElm and a ratio-scaled copy in regrElm at the same index. indicPen chooses colour, width and
''' dash style per element. elmSearch measures against regrElm, so regrElm has to be rebuilt after
''' fitScale or ratio change for picks to match the screen.
''' </summary>
Module Graphic
    ''' <summary>
    ''' The dash style is a name ("DashDot", "Dot" or "Nothing") for the drawing code to interpret.
    ''' </summary>
    Public Structure penData
        Dim co As Color
        Dim wi As Single
        Dim va As String
    End Structure
    Public Class clsGraphic
        ''' <summary>
        ''' Measured in pixels of the zoomed view, because elmSearch compares against regrElm.
        ''' </summary>
        Private Const pickRange As Single = 4      '選択できる距離（ピクセル）
        Private calc As New commonCalc.clsCommonCalc

        '図面座標からフィット表示のピクセルへ（y は下向き）
        Private Function picX(ByVal x As Double) As Single
            ' Example: fitOrgX = 10, fitScale = 2, x = 5 gives pixel 20.
            Return fitOrgX + x * fitScale
        End Function
        Private Function picY(ByVal y As Double) As Single
            ' Subtracted because pixel y grows downward: with fitOrgY = 260 and fitScale = 2, y =
            ' 100 gives 60.
            Return fitOrgY - y * fitScale
        End Function

        '端点をフィット表示に置き、拡大表示（ratio 倍）を作る
        Private Sub setZoom(ByVal i As Integer, ByVal g As grData)
            g.sx = picX(dxfElem(i).sx)
            g.sy = picY(dxfElem(i).sy)
            g.ex = picX(dxfElem(i).ex)
            g.ey = picY(dxfElem(i).ey)
            ' The structure is copied on assignment, so the ratio multiplications below leave
            ' grElm(i) unscaled.
            grElm(i) = g
            ' Every position and size is scaled, but sa and sw are not, since uniform scaling
            ' keeps angles.
            g.rx *= ratio
            g.ry *= ratio
            g.rw *= ratio
            g.rh *= ratio
            g.sx *= ratio
            g.sy *= ratio
            g.ex *= ratio
            g.ey *= ratio
            regrElm(i) = g
        End Sub

        '円・弧の外接正方形
        Private Function circleRect(ByVal i As Integer) As grData
            ' The bounding square's top-left corner is the pixel centre minus the pixel radius on
            ' both axes.
            Dim r As Single = dxfElem(i).ra * fitScale
            circleRect.rx = picX(dxfElem(i).cx) - r
            circleRect.ry = picY(dxfElem(i).cy) - r
            circleRect.rw = r * 2
            circleRect.rh = r * 2
        End Function

        Public Sub writePoint(ByVal i As Integer)
            Dim g As grData
            ' A point also stores its own position as rx and ry; rw and rh stay 0.
            g.rx = picX(dxfElem(i).sx)
            g.ry = picY(dxfElem(i).sy)
            setZoom(i, g)
        End Sub

        Public Sub writeLine(ByVal i As Integer)
            Dim g As grData
            setZoom(i, g)
        End Sub

        '画面は y 下向きで角度が時計回りになるので、ea の反対側から反時計回りの分だけ描く
        Public Sub writeARC(ByVal i As Integer)
            Dim g As grData = circleRect(i)
            ' Example: sa = 0 and ea = π/2 give sa = -90 and sw = 90. Drawing clockwise on screen
            ' from -90° back to 0° covers the same quarter that runs counterclockwise from 0° to
            ' 90° in the drawing.
            g.sa = -dxfElem(i).ea * 180 / pi
            g.sw = (dxfElem(i).ea - dxfElem(i).sa) * 180 / pi
            ' A negative sweep from ea below sa is raised by a full turn.
            If g.sw < 0 Then g.sw += 360
            setZoom(i, g)
        End Sub

        Public Sub writeCircle(ByVal i As Integer)
            Dim g As grData = circleRect(i)
            g.sw = 360
            setZoom(i, g)
        End Sub

        '色番号から色、選択中は赤の太線、線種名から破線の種類
        Public Function indicPen(ByVal i As Integer) As penData
            ' Appending "" gives a string even when va is Nothing, so UCase and InStr get text.
            Dim lt As String = UCase(dxfElem(i).va & "")
            ' Colour numbers not listed, such as 7 or the 256 that readEntity uses as a default,
            ' fall to Black.
            Select Case dxfElem(i).co
                Case 1
                    indicPen.co = Color.Red
                Case 2
                    indicPen.co = Color.Yellow
                Case 3
                    indicPen.co = Color.Lime
                Case 4
                    indicPen.co = Color.Cyan
                Case 5
                    indicPen.co = Color.Blue
                Case 6
                    indicPen.co = Color.Magenta
                Case 8
                    indicPen.co = Color.Gray
                Case 9
                    indicPen.co = Color.Silver
                Case Else
                    indicPen.co = Color.Black
            End Select
            indicPen.wi = 1
            ' Any selection state above 0, whether selected or process target, overrides the
            ' colour with a thick red pen.
            If dxfElem(i).sc > 0 Then
                indicPen.co = Color.Red
                indicPen.wi = 3
            End If
            ' DASHDOT is tested first because it also contains DOT and DASH; "DASHDOT" therefore
            ' gives DashDot rather than Dot.
            If InStr(lt, "DASHDOT") > 0 Or InStr(lt, "CENTER") > 0 Or InStr(lt, "PHANTOM") > 0 Then
                indicPen.va = "DashDot"
            ElseIf InStr(lt, "DOT") > 0 Or InStr(lt, "DASH") > 0 Or InStr(lt, "HIDDEN") > 0 Then
                indicPen.va = "Dot"
            Else
                indicPen.va = "Nothing"
            End If
        End Function

        '拡大表示上の点 (x, y) から数ピクセル以内にある表示中の要素のうち最も近いもの。なければ -1
        Public Function elmSearch(ByVal x As Single, ByVal y As Single) As Integer
            Dim i As Integer
            Dim d As Double
            Dim best As Double = pickRange
            Dim r As Double
            Dim cx As Double
            Dim cy As Double
            Dim ang As Double
            Dim kind As Integer
            ' The result stays -1 when nothing lies within pickRange.
            elmSearch = -1
            For i = 0 To ec - 1
                ' Elements with a negative work number are hidden and cannot be picked.
                If dxfElem(i).gr >= 0 Then
                    ' The last decimal digit gives the shape: fi = 12 gives 2, an arc.
                    kind = dxfElem(i).fi - Int(dxfElem(i).fi / 10) * 10
                    With regrElm(i)
                        Select Case kind
                            Case 0
                                d = calc.LengthL(x, y, .sx, .sy)
                            Case 1
                                d = lineDist(x, y, .sx, .sy, .ex, .ey)
                            Case 2, 3
                                ' The distance to a ring is the gap between the centre distance
                                ' and the radius. With r = 10 and a point 12 px from the centre, d
                                ' = 2.
                                r = .rw / 2
                                cx = .rx + r
                                cy = .ry + r
                                d = Math.Abs(calc.LengthL(x, y, cx, cy) - r)
                                If kind = 2 Then
                                    '弧の範囲外なら端点までの距離。角度は sa から 1 周の内へ（sa は -2π 以上）
                                    ang = calc.grCalcAng(cx, cy, x, y) - pi * 2
                                    Do While ang < dxfElem(i).sa
                                        ang += pi * 2
                                    Loop
                                    ' Outside the swept range, the nearer of the two end points
                                    ' sets the distance instead of the full circle.
                                    If ang > dxfElem(i).ea Then
                                        d = Math.Min(calc.LengthL(x, y, .sx, .sy), calc.LengthL(x, y, .ex, .ey))
                                    End If
                                End If
                            Case Else
                                ' An unknown shape gets a distance larger than best, so it is
                                ' never chosen.
                                d = best + 1
                        End Select
                    End With
                    ' Because of <=, a later element wins a tie with an earlier one.
                    If d <= best Then
                        best = d
                        elmSearch = i
                    End If
                End If
            Next
        End Function

        '点から線分までの距離
        Private Function lineDist(ByVal x As Double, ByVal y As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            ' l2 is the squared segment length; a zero-length segment keeps t = 0 and measures to
            ' its start point.
            Dim l2 As Double = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
            Dim t As Double = 0
            ' t is clamped to 0..1 so the foot stays on the segment. For (0,0)-(10,0) and the
            ' point (15,3), t = 1.5 becomes 1, giving the distance to (10,0), about 5.83.
            If l2 > 0 Then t = Math.Max(0, Math.Min(1, ((x - x1) * (x2 - x1) + (y - y1) * (y2 - y1)) / l2))
            Return calc.LengthL(x, y, x1 + t * (x2 - x1), y1 + t * (y2 - y1))
        End Function
    End Class
End Module
