Imports Microsoft.VisualBasic

''' <summary>
''' Angles in these routines are radians compared against the module's pi constant, except
''' convNetAng, which takes and returns degrees.
''' </summary>
Module commonCalc
    ''' <summary>
    ''' pi has 12 decimals and differs from Math.PI by about 8e-13. Comparisons against multiples of
    ''' it can therefore disagree with Math.PI results in the last digits.
    ''' </summary>
    Public Const pi As Double = 3.141592653589

    '二点から長さを求める。
    '(引数, 頂点1x, 頂点1y , 頂点2x, 頂点2y)
    Public Class clsCommonCalc

        Public Function lineCount(ByVal myfileName As String) As Integer


            Return 0

        End Function

        '矩形サーチを行う。
        '(引数, 変数, 開始線分, 終了線分),(返り値)
        Public Function ruberCalc(ByVal stNum As Integer, ByVal enNum As Integer) As limAreaElm

            ' exchangeVal collects the box over dxfElem elements stNum to enNum: ax and ay are the
            ' largest tx and ty, and ix and iy are the smallest bx and by.
            Dim exchangeVal As limAreaElm

            Dim tmpi As Integer

            ' A negative end index returns the function's default value without any scan. If enNum
            ' is at least 0 but below stNum, every loop is skipped and the result comes from
            ' element stNum alone.
            If enNum < 0 Then
                Exit Function
            End If

            tmpi = stNum
            ' Element stNum seeds the maximum and the loop compares the rest: tx values 4, 10 and
            ' 7 give ax 10.
            exchangeVal.ax = dxfElem(stNum).tx
            For tmpi = stNum + 1 To enNum
                If exchangeVal.ax < dxfElem(tmpi).tx Then
                    exchangeVal.ax = dxfElem(tmpi).tx
                Else
                    exchangeVal.ax = exchangeVal.ax
                End If
            Next

            tmpi = 0

            exchangeVal.ay = dxfElem(stNum).ty
            For tmpi = stNum + 1 To enNum
                If exchangeVal.ay < dxfElem(tmpi).ty Then
                    exchangeVal.ay = dxfElem(tmpi).ty
                Else
                    exchangeVal.ay = exchangeVal.ay
                End If
            Next

            tmpi = 0

            ' ix and iy come from the bx and by fields, so the box runs from the lowest of those
            ' corners to the highest tx and ty.
            exchangeVal.ix = dxfElem(stNum).bx
            For tmpi = stNum + 1 To enNum
                If exchangeVal.ix > dxfElem(tmpi).bx Then
                    exchangeVal.ix = dxfElem(tmpi).bx
                Else
                    exchangeVal.ix = exchangeVal.ix
                End If
            Next

            tmpi = 0

            exchangeVal.iy = dxfElem(stNum).by
            ' This loop starts at stNum itself, so its first pass compares the seed with itself
            ' and leaves it unchanged.
            For tmpi = stNum + 0 To enNum
                If exchangeVal.iy > dxfElem(tmpi).by Then
                    exchangeVal.iy = dxfElem(tmpi).by
                Else
                    exchangeVal.iy = exchangeVal.iy
                End If
            Next

            ' Width and height come from the extremes: ax 10 and ix 2 give rw 8.
            exchangeVal.rw = exchangeVal.ax - exchangeVal.ix
            exchangeVal.rh = exchangeVal.ay - exchangeVal.iy

            Return exchangeVal

        End Function

        '直線の長さを導く。
        '(引数, 変数, 始点ｘ,始点ｙ,終点ｘ,終点ｙ),(返り値)
        Public Function LengthL(ByVal sitenx As Double, ByVal siteny As Double, ByVal syutenx As Double, ByVal syuteny As Double) As Double

            ' Squaring makes the order of the two points irrelevant: (0, 0) to (3, 4) gives sqrt(9
            ' + 16) = 5.
            Return Math.Sqrt(Math.Pow(syutenx - sitenx, 2.0) + Math.Pow(siteny - syuteny, 2.0))

        End Function

        '弧の長さを導く。
        '(引数, 変数, 始角, 終角, 半径),(返り値, 弧長)
        Public Function LengthARC(ByVal Sikaku As Double, ByVal Syukaku As Double, ByVal Hankei As Double) As Double

            ' When the start angle exceeds the end angle the arc passes through 0, so one full
            ' turn is taken off the start. Sikaku 3π/2, Syukaku π/2 and Hankei 2 give a sweep of π
            ' and a length of 2π. Equal angles give 0, not a full circle.
            Select Case Sikaku

                Case Is > Syukaku

                    Return Hankei * 2.0 * pi * (Syukaku - (Sikaku - (pi * 2))) / (pi * 2)

                Case Else

                    ' Hankei * 2 * pi / (pi * 2) reduces to Hankei times the sweep: angles 0 and
                    ' π/2 with radius 2 give π.
                    Return Hankei * 2.0 * pi * (Syukaku - Sikaku) / (pi * 2)

            End Select

        End Function

        '角度を求める。
        '(引数, 変数, 高さ, 底辺),(返り値, 急こう配)
        Public Function Khantei(ByVal Takasa As Double, ByVal Teihen As Double) As Double

            ' Returns the acute angle from 0 to π/2 of the absolute slope. A zero base returns π/2
            ' instead of dividing by zero. Takasa 1 and Teihen 1 give π/4.
            Select Case Teihen

                Case 0R

                    Return pi / 2.0R

                Case Else

                    Return Math.Atan(Math.Abs(Takasa / Teihen))

            End Select

        End Function

        '円の中心から、ある点までの角度を求める。
        '(引数, 変数, 中心点x, 中心点y, 角度を求める点x, 角度を求める点y),(返り値, 角度)
        Public Function calcAng(ByVal centerX As Single, ByVal centerY As Single, ByVal cilPoitX As Single, _
                                 ByVal cilPoitY As Single) As Double
            ' Returns radians from 0 up to 2π, counterclockwise from the positive x axis with y
            ' growing upward. When both points coincide no case below matches, and ansAng keeps
            ' its initial 0. The differences are taken in Single, so precision is limited to that
            ' type.
            Dim ansAng As Double
            Dim takasa As Single  '角度を求めるためのもの
            Dim teihen As Single  '角度を求めるためのもの
            Dim ankohairetu As Single  '角度を求めるためのもの
            takasa = cilPoitY - centerY
            teihen = cilPoitX - centerX

            'DXFファイルの仕様と反対になる模様？Y軸
            Select Case teihen

                Case 0R

                    ' This value is never used, because every case with a zero x difference
                    ' returns a fixed angle.
                    ankohairetu = -1.0

                Case Else

                    ' Abs folds every offset into a reference angle between 0 and π/2, and the
                    ' Select Case True below restores the quadrant.
                    ankohairetu = Math.Atan(Math.Abs(takasa / teihen)) '小数点259vs229

            End Select

            ' Cases are tried in order and the first true one wins. The signs of the two
            ' differences pick one of eight directions: four along the axes and four inside
            ' quadrants.
            Select Case True

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY = 0.0

                    ansAng = 0

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY > 0.0

                    ansAng = ankohairetu

                Case cilPoitX - centerX = 0.0 And cilPoitY - centerY > 0.0

                    ansAng = pi / 2.0

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY > 0.0

                    ' Offset (-1, 1) gives atan 1 = π/4, so the angle is 3π/4.
                    ansAng = pi - ankohairetu

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY = 0.0

                    ansAng = pi

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY < 0.0

                    ' Offset (-1, -1) gives π + π/4 = 5π/4.
                    ansAng = pi + ankohairetu

                Case cilPoitX - centerX = 0.0 And cilPoitY - centerY < 0.0

                    ansAng = (pi * 2) - (pi / 2.0)

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY < 0.0

                    ' Offset (1, -1) gives 2π - π/4 = 7π/4.
                    ansAng = (pi * 2) - ankohairetu

            End Select
            Return ansAng
        End Function

        '円の中心から、ある点までの角度を求める。（グラフィックス用)
        '(引数, 変数, 中心点x, 中心点y, 角度を求める点x, 角度を求める点y),(返り値, 角度)
        Public Function grCalcAng(ByVal centerX As Single, ByVal centerY As Single, ByVal cilPoitX As Single, _
                               ByVal cilPoitY As Single) As Single
            ' Same scheme as calcAng with the y sign tests flipped, so angles grow from the
            ' positive x axis toward negative y, and the result is a Single. Offset (1, -1) gives
            ' π/4 and (1, 1) gives 7π/4.
            Dim ansAng As Single
            Dim takasa As Single  '角度を求めるためのもの
            Dim teihen As Single  '角度を求めるためのもの
            Dim ankohairetu As Single  '角度を求めるためのもの
            takasa = cilPoitY - centerY
            teihen = cilPoitX - centerX

            'DXFファイルの仕様と反対になる模様？Y軸
            Select Case teihen

                Case 0R

                    ' As in calcAng, this -1 is never read, because every zero x difference lands
                    ' in a fixed-angle case.
                    ankohairetu = -1.0

                Case Else

                    ankohairetu = Math.Atan(Math.Abs(takasa / teihen)) '小数点259vs229

            End Select

            Select Case True

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY = 0.0

                    ansAng = 0

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY < 0.0

                    ansAng = ankohairetu

                Case cilPoitX - centerX = 0.0 And cilPoitY - centerY < 0.0

                    ansAng = pi / 2.0

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY < 0.0

                    ansAng = pi - ankohairetu

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY = 0.0

                    ansAng = pi

                Case cilPoitX - centerX < 0.0 And cilPoitY - centerY > 0.0

                    ' Offset (-1, 1) gives π + π/4 = 5π/4.
                    ansAng = pi + ankohairetu

                Case cilPoitX - centerX = 0.0 And cilPoitY - centerY > 0.0

                    ansAng = (pi * 2) - (pi / 2.0)

                Case cilPoitX - centerX > 0.0 And cilPoitY - centerY > 0.0

                    ansAng = (pi * 2) - ankohairetu

            End Select
            Return ansAng
        End Function

        '矩形サーチを行う（弧）
        Public Function rectangSearchA(ByVal centPointX As Double, ByVal centPointY As Double, ByVal radVal As Double, ByVal stAng As Double, ByVal enAng As String) As rectPoint
            ' The box is read from element dxfElem(ec). It considers up to four points at distance
            ' ra right, up, left and down of (cx, cy), plus (sx, sy) and (ex, ey). Only entries
            ' whose flag is set count, and the result is their smallest and largest x and y.
            Dim i As Short
            Dim j As Short
            Dim axAng As Double
            Dim ayAng As Double
            Dim ixAng As Double
            Dim iyAng As Double
            Dim sdat(6) As poleExp

            '極値を与える点を仮定する。
            For i = 0 To 5
                sdat(i).ex = False
            Next

            '極座標（円を形成する時の極座標に掛かる点）。0 度をまたぐ弧（sa < 0）は負の角度側の極も見る
            If dxfElem(ec).sa < 0.0R And dxfElem(ec).ea >= 0 Then
                sdat(0).ex = True
                sdat(0).x = dxfElem(ec).cx + dxfElem(ec).ra
                sdat(0).y = dxfElem(ec).cy
            End If

            ' VB evaluates And before Or, so the flag is set when sa < π/2 <= ea, or when sa lies
            ' below π/2 - 2π, the same direction one turn lower.
            If dxfElem(ec).sa < pi / 2.0R And dxfElem(ec).ea >= pi / 2.0R Or dxfElem(ec).sa < pi / 2.0R - pi * 2 Then
                sdat(1).ex = True
                sdat(1).x = dxfElem(ec).cx
                sdat(1).y = dxfElem(ec).cy + dxfElem(ec).ra
            End If

            ' Same pattern for π: the flag is set when sa < π <= ea or when sa < -π.
            If dxfElem(ec).sa < pi And dxfElem(ec).ea >= pi Or dxfElem(ec).sa < -pi Then
                sdat(2).ex = True
                sdat(2).x = dxfElem(ec).cx - dxfElem(ec).ra
                sdat(2).y = dxfElem(ec).cy
            End If

            ' Same pattern for 3π/2, with -π/2 as the test one turn lower.
            If dxfElem(ec).sa < (pi * 2) - (pi / 2.0R) And dxfElem(ec).ea >= (pi * 2) - (pi / 2.0R) Or dxfElem(ec).sa < -pi / 2.0R Then
                sdat(3).ex = True
                sdat(3).x = dxfElem(ec).cx
                sdat(3).y = dxfElem(ec).cy - dxfElem(ec).ra
            End If

            ' The end points are always flagged, so every scan below finds a seed at index 4 or
            ' earlier.
            sdat(4).ex = True
            sdat(4).x = dxfElem(ec).sx
            sdat(4).y = dxfElem(ec).sy

            sdat(5).ex = True
            sdat(5).x = dxfElem(ec).ex
            sdat(5).y = dxfElem(ec).ey

            i = 0

            '最大値を求める。

            '最大値エックス
            For i = 0 To 5
                If sdat(i).ex = True Then
                    axAng = sdat(i).x
                    Exit For
                End If
            Next

            ' j starts at the seed's own index, so comparing the seed with itself leaves it
            ' unchanged. Entries without the flag are ignored.
            For j = i To 5
                If sdat(j).ex = True And axAng < sdat(j).x Then
                    axAng = sdat(j).x
                Else
                    axAng = axAng
                End If
            Next

            '最大値ワイ
            i = 0

            For i = 0 To 5
                If sdat(i).ex = True Then
                    ayAng = sdat(i).y
                    Exit For
                End If
            Next

            For j = i To 5
                If sdat(j).ex = True And ayAng < sdat(j).y Then
                    ayAng = sdat(j).y
                Else
                    ayAng = ayAng
                End If
            Next

            '最小値
            i = 0

            For i = 0 To 5
                If sdat(i).ex = True Then
                    ixAng = sdat(i).x
                    Exit For
                End If
            Next

            For j = i To 5
                If sdat(j).ex = True And ixAng > sdat(j).x Then
                    ixAng = sdat(j).x
                Else
                    ixAng = ixAng
                End If
            Next

            '最小値ワイ
            i = 0

            For i = 0 To 5
                If sdat(i).ex = True Then
                    iyAng = sdat(i).y
                    Exit For
                End If
            Next

            For j = i To 5
                If sdat(j).ex = True And iyAng > sdat(j).y Then
                    iyAng = sdat(j).y
                Else
                    iyAng = iyAng
                End If
            Next

            ' Example: sa 0, ea π/2, (cx, cy) = (0, 0), ra 1, with end points (1, 0) and (0, 1).
            ' Only sdat(1) = (0, 1) joins the two end points, giving bx 0, by 0, tx 1, ty 1.
            rectangSearchA.bx = ixAng
            rectangSearchA.by = iyAng
            rectangSearchA.tx = axAng
            rectangSearchA.ty = ayAng
        End Function


        '矩形サーチを行う。
        '(引数, 変数, 開始線分, 終了線分),(返り値)
        Public Function rectangSearchL(ByVal stPointX As Double, ByVal stPointY As Double, ByVal enPointX As Double, _
                                        ByVal enPointY As Double) As rectPoint

            ' Each bound takes the larger or smaller coordinate, and ties pick the start point,
            ' which holds the same value. Points (3, 8) and (1, 2) give bx 1, by 2, tx 3, ty 8.
            If stPointX >= enPointX Then
                rectangSearchL.tx = stPointX
            Else
                rectangSearchL.tx = enPointX
            End If

            If stPointY >= enPointY Then
                rectangSearchL.ty = stPointY
            Else
                rectangSearchL.ty = enPointY
            End If

            If stPointX <= enPointX Then
                rectangSearchL.bx = stPointX
            Else
                rectangSearchL.bx = enPointX
            End If

            If stPointY <= enPointY Then
                rectangSearchL.by = stPointY
            Else
                rectangSearchL.by = enPointY
            End If

        End Function

        '矩形サーチを行う。(円を含む)
        '(引数, 変数, 中心点x, 中心点y, 半径),(返り値)
        Public Function rectangSearchC(ByVal centPointX As Double, ByVal centPointY As Double, ByVal radVal As Double) As rectPoint

            '返り値に代入する
            rectangSearchC.bx = centPointX - radVal
            ' The square has side 2 * radVal: center (5, 5) and radius 2 give (3, 3) to (7, 7).
            rectangSearchC.by = centPointY - radVal
            rectangSearchC.tx = centPointX + radVal
            rectangSearchC.ty = centPointY + radVal

        End Function

        '円の中心点と半径、開始角度、終了角度から弧の中点を求める。
        '(引数,x原点,y原点,半径,開始角度,終了角度),(戻り値,ポイント変数【弧の中点を返す】)
        Public Function getmidPoint(ByVal cx As Double, ByVal cy As Double, ByVal ra As Double, _
                                    ByVal sa As Double, ByVal ea As Double) As pointData
            Dim tmpx As Double
            Dim tmpy As Double
            Dim ansAng As Double
            ' The midpoint angle is the plain average of sa and ea, then moved by at most one turn
            ' into 0 to 2π. For example, sa -π/2 and ea 0 give -π/4, which becomes 7π/4. Since
            ' only the average is used, sa π and ea 0 give π/2.
            ansAng = sa + (ea - sa) / 2
            If ansAng < 0.0 Then
                ansAng = (pi * 2) + ansAng
            End If
            If ansAng > (pi * 2) Then
                ansAng = ansAng - (pi * 2)
            End If
            ' Each branch rebuilds cos and sin from the reference angle inside its quadrant, with
            ' the signs set by hand, matching (cx + ra·cos, cy + ra·sin). Exactly π/2 and 3π/2
            ' take fixed points: sa 0 and ea π give (cx, cy + ra).
            If (ansAng >= 0.0 And ansAng < pi / 2.0) Or ansAng = pi * 2 Then
                tmpx = cx + ra * System.Math.Cos(ansAng)
                tmpy = cy + ra * System.Math.Sin(ansAng)
                getmidPoint.x = tmpx
                getmidPoint.y = tmpy
            ElseIf ansAng = pi / 2.0 Then
                getmidPoint.x = cx
                getmidPoint.y = cy + ra
            ElseIf ansAng > pi / 2.0 And ansAng <= pi Then
                tmpx = cx - ra * System.Math.Cos(pi - ansAng)
                tmpy = cy + ra * System.Math.Sin(pi - ansAng)
                getmidPoint.x = tmpx
                getmidPoint.y = tmpy
            ElseIf ansAng > pi And ansAng < (pi * 2) - (pi / 2.0) Then
                tmpx = cx - ra * System.Math.Cos(ansAng - pi)
                tmpy = cy - ra * System.Math.Sin(ansAng - pi)
                getmidPoint.x = tmpx
                getmidPoint.y = tmpy
            ElseIf ansAng = (pi * 2) - (pi / 2.0) Then
                tmpx = cx
                tmpy = cy - ra
                getmidPoint.x = tmpx
                getmidPoint.y = tmpy
            ElseIf ansAng > (pi * 2) - (pi / 2.0) And ansAng < pi * 2 Then
                tmpx = cx + ra * System.Math.Cos((pi * 2) - ansAng)
                tmpy = cy - ra * System.Math.Sin((pi * 2) - ansAng)
                getmidPoint.x = tmpx
                getmidPoint.y = tmpy
            Else
                ' Reached only when ansAng fits no branch, such as NaN or an average more than one
                ' turn outside 0 to 2π. The message box is shown, and the result keeps its default
                ' x and y.
                MsgBox("角度を計算する点が同一です。", MsgBoxStyle.OkOnly, "演算エラー")
            End If

        End Function

        '(引数,求めたい角度),(戻り値,変換した角度)
        Public Function convNetAng(ByVal Kakudo As Double) As Double

            ' A negative angle gets one turn of 360 added, then any positive angle is mirrored to
            ' 360 minus itself. For example, -90 becomes 270 and then 90, while 90 becomes 270.
            If Kakudo < 0.0 Then

                Kakudo = 360.0R + Kakudo

            End If

            '角度が０度なら、処理をせずに戻り値を発行する
            If Kakudo = 0.0R Then
                ' 0 stays 0 and 360 also gives 0. An input below -360 is still negative here,
                ' matches neither branch and returns 0.
                convNetAng = Kakudo
            ElseIf Kakudo > 0.0R Then
                convNetAng = 360.0R - Kakudo
            End If

        End Function

    End Class

    ''' <summary>
    ''' ex marks whether x and y hold a candidate point.
    ''' </summary>
    Private Structure poleExp
        Dim x As Double
        Dim y As Double
        Dim ex As Boolean
    End Structure

End Module
