' Computes the geometry of one circular arc given by a start point, an end point and a bulge
' value, as in DXF polyline arcs. getArc gets the radius from getRad and finds the two candidate
' centres where the chord's perpendicular bisector meets a circle of that radius around the start
' point. It keeps one candidate according to the chord direction and the turning sense from
' getVector, then turns both endpoints into angles with getpointAngle. The result is a
' threePntData holding centre, radius, angles, arc midpoint and length. The helpers keep no state
' between calls, and errors are shown in a message box instead of being raised.
Imports Scripting

Module DxfConv
'DXFファイルを変換する。
Public Class clsDxfConv

    '弧の中心間と開始角度、終了角度を求める。

    '(引数,x方向始点,x方向終点,y方向始点,y方向終点,膨らみ),(戻り値,弧で指定した各部データ)
    Public Function getArc(ByVal stpointX As Double, ByVal stpointY As Double, _
                            ByVal enpointX As Double, ByVal enpointY As Double, _
                            ByVal polyMount As Double) As threePntData
        Dim ceX As Double
        Dim ceY As Double
        Dim ceXtmp As Double
        Dim ceYtmp As Double
        Dim itan As Double
        Dim ceTEX As Double
        Dim tblRset(7) As Double

        Dim tmpSa As Double '開始角度或いは終了角度を一時的に保管する。
        Dim tmpEa As Double '開始角度或いは終了角度を一時的に保管する。
        Dim ansAng As Double '角度を求めた値を保管する。

        Dim theta As Double
        Dim vector As Double
        Dim polemRad As Double
        Dim ciobj As New clsCommonCalc

        ' vector is 0 for a positive bulge (counterclockwise) and 1 for zero or negative bulge.
        vector = getVector(polyMount)
        polemRad = getRad(stpointX, stpointY, enpointX, enpointY, polyMount)

        getArc.ra = polemRad
        ' This is the chord midpoint, and the centre lies on the perpendicular bisector through
        ' it.
        ceXtmp = stpointX + (enpointX - stpointX) / 2.0R
        ceYtmp = stpointY + (enpointY - stpointY) / 2.0R

        '開始点と終了点のｘとｙの値がともに異なる場合、傾きを求める。

        If enpointX <> stpointX And enpointY <> stpointY Then
            ' itan and ceTEX are the chord line's slope and intercept, used later to see which
            ' side of the chord a candidate lies on. theta is the bisector's slope, and ceYtmp
            ' becomes the bisector's intercept, since b = my - theta*mx = my + mx/itan.
            itan = (enpointY - stpointY) / (enpointX - stpointX)
            ceTEX = enpointY - enpointX * itan
            theta = -(1.0 / itan)
            ceYtmp = ceYtmp + ceXtmp / itan
        End If

        '二次方程式解の公式からXの値を求める。
        If enpointX <> stpointX And enpointY <> stpointY Then
            ' Putting the centre (x, theta*x + b) on the circle of radius r around the start point
            ' gives (1+theta^2)x^2 + (2(b-sy)theta - 2sx)x + sx^2 + (b-sy)^2 - r^2 = 0. tblRset(1)
            ' to (3) are its coefficients, and tblRset(4,5) and (6,7) are the two candidate
            ' centres.
            tblRset(0) = (ceYtmp - stpointY)
            tblRset(1) = 1.0 + theta ^ 2.0
            tblRset(2) = 2 * tblRset(0) * theta - 2.0 * stpointX
            tblRset(3) = stpointX ^ 2.0 + tblRset(0) ^ 2.0 - polemRad ^ 2.0
            ' getRad never returns less than half the chord, so the discriminant is not negative
            ' apart from rounding, which is taken as 0. With a bulge of plus or minus 1 both roots
            ' meet at the chord midpoint.
            tblRset(4) = (-tblRset(2) + Math.Sqrt(Math.Max(0.0, tblRset(2) ^ 2.0 - 4.0 * tblRset(1) * tblRset(3)))) / (2.0 * tblRset(1))
            tblRset(5) = theta * tblRset(4) + ceYtmp
            tblRset(6) = (-tblRset(2) - Math.Sqrt(Math.Max(0.0, tblRset(2) ^ 2.0 - 4.0 * tblRset(1) * tblRset(3)))) / (2.0 * tblRset(1))
            tblRset(7) = theta * tblRset(6) + ceYtmp
        ElseIf enpointX = stpointX Then
            ' For a vertical chord the centre's y is the midpoint's y, and its x solves x^2 -
            ' 2*sx*x + tblRset(0) = 0.
            tblRset(0) = stpointX ^ 2.0 + (ceYtmp - stpointY) ^ 2.0 - polemRad ^ 2.0
            tblRset(4) = (2.0 * stpointX + Math.Sqrt(Math.Max(0.0, (2.0 * stpointX) ^ 2.0 - 4.0 * tblRset(0)))) / 2.0
            tblRset(5) = ceYtmp
            tblRset(6) = (2.0 * stpointX - Math.Sqrt(Math.Max(0.0, (2.0 * stpointX) ^ 2.0 - 4.0 * tblRset(0)))) / 2.0
            tblRset(7) = ceYtmp
        ElseIf enpointY = stpointY Then
            ' For a horizontal chord the centre's x is the midpoint's x, and its y solves y^2 -
            ' 2*sy*y + tblRset(0) = 0.
            tblRset(0) = stpointY ^ 2.0 + (ceXtmp - stpointX) ^ 2.0 - polemRad ^ 2.0
            tblRset(4) = ceXtmp
            tblRset(5) = (2.0 * stpointY + Math.Sqrt(Math.Max(0.0, (2.0 * stpointY) ^ 2.0 - 4.0 * tblRset(0)))) / 2.0
            tblRset(6) = ceXtmp
            tblRset(7) = (2.0 * stpointY - Math.Sqrt(Math.Max(0.0, (2.0 * stpointY) ^ 2.0 - 4.0 * tblRset(0)))) / 2.0
        End If


        ' Choosing between the two roots depends on the chord's direction and on vector. For a
        ' chord running toward larger x, vector 0 keeps the root above the chord line and vector 1
        ' keeps the one below. The tests flip when the chord runs toward smaller x. An arc larger
        ' than a half circle (bulge beyond plus or minus 1) has its centre on the other side, so
        ' vector is flipped for this choice and set back after it.
        If Math.Abs(polyMount) > 1 Then vector = 1 - vector
        If stpointX < enpointX And stpointY <> enpointY Then
            Select Case vector
                Case 0R
                    If tblRset(5) > itan * tblRset(4) + ceTEX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(5) < itan * tblRset(4) + ceTEX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        ElseIf stpointX = enpointX And stpointY < enpointY Then
            ' For a vertical chord running upward, vector 0 keeps the centre left of the chord and
            ' vector 1 keeps it right. The downward case further on uses the mirror tests.
            Select Case vector
                Case 0R
                    If tblRset(4) < stpointX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(4) > stpointX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        ElseIf stpointX > enpointX And stpointY <> enpointY Then
            Select Case vector
                Case 0R
                    If tblRset(5) < itan * tblRset(4) + ceTEX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(5) > itan * tblRset(4) + ceTEX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        ElseIf stpointX > enpointX And stpointY = enpointY Then
            ' For a horizontal chord running toward smaller x, vector 0 keeps the centre below the
            ' chord and vector 1 keeps it above. The branch toward larger x uses the opposite
            ' tests.
            Select Case vector
                Case 0R
                    If tblRset(5) < stpointY Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(5) > stpointY Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        ElseIf stpointX = enpointX And stpointY > enpointY Then
            Select Case vector
                Case 0R
                    If tblRset(4) > stpointX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(4) < stpointX Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        ElseIf stpointX < enpointX And stpointY = enpointY Then
            Select Case vector
                Case 0R
                    If tblRset(5) > stpointY Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
                Case 1R
                    If tblRset(5) < stpointY Then
                        ceX = tblRset(4)
                        ceY = tblRset(5)
                    Else
                        ceX = tblRset(6)
                        ceY = tblRset(7)
                    End If
            End Select
        End If

        ' vector is read again from the bulge because the larger-than-half-circle case flipped it
        ' for the centre choice.
        vector = getVector(polyMount)
        getArc.cx = ceX
        getArc.cy = ceY

        '開始角度と終了角度を求める。
        '角度の範囲　0度から360度を逆時計回り
        tmpSa = getpointAngle(ceX, ceY, stpointX, stpointY)
        ' Both angles are measured from the chosen centre and lie in 0 to 2π, counterclockwise.
        tmpEa = getpointAngle(ceX, ceY, enpointX, enpointY)

        '先決問題
        'ベクトルで決まる。
        Select Case vector
            ' For counterclockwise arcs the arc runs from sa up to ea. When the start angle is
            ' larger, the arc passes angle 0, so sa is lowered by 2π to keep ea above sa. When
            ' both angles are 0, a full circle from 0 to 2π is stored.
            Case 0R
                If tmpSa = 0.0 And tmpEa = 0.0 Then
                    getArc.sa = tmpSa
                    getArc.ea = (pi * 2)

                    Debug.Print((pi * 2) - tmpSa)
                ElseIf tmpSa > tmpEa Then
                    getArc.sa = tmpSa - (pi * 2)
                    getArc.ea = tmpEa

                    '円弧をまたぐ円弧
                    Debug.Print("開始角度の値(-0)" & getArc.sa & "+" & getArc.ea)
                Else
                    getArc.sa = tmpSa
                    getArc.ea = tmpEa
                    '円弧をまたがない円弧
                    Debug.Print("開始角度の値" & getArc.sa & "+" & getArc.ea)
                End If
            ' For clockwise arcs the roles swap, so the same arc is stored counterclockwise from
            ' the end angle to the start angle. The end angle is lowered by 2π when the arc passes
            ' angle 0.
            Case Else
                If tmpSa = 0.0 And tmpEa = 0.0 Then
                    getArc.sa = tmpEa
                    getArc.ea = (pi * 2)
                ElseIf tmpSa < tmpEa Then
                    getArc.sa = tmpEa - (pi * 2)
                    getArc.ea = tmpSa
                    Debug.Print("開始角度の値(-0)" & getArc.sa & "+" & getArc.ea)
                Else
                    getArc.sa = tmpEa
                    getArc.ea = tmpSa
                    '円弧をまたがない円弧
                    Debug.Print("開始角度の値" & getArc.sa & "+" & getArc.ea)
                End If
        End Select

        ' Example: start (0,0), end (2,0), bulge 1 gives radius 1 and centre (1,0). The start
        ' angle is π and the end angle is 0, so sa = -π and ea = 0, and ci = 1*π.
        getArc.ci = getArc.ra * 2 * pi * (getArc.ea - getArc.sa) / (pi * 2) '弧の長さ
        ' The middle angle is brought back into 0 to 2π. In the example, -π/2 becomes 3π/2, so the
        ' branch below sets mx = 1 and my = -1.
        ansAng = getArc.sa + (getArc.ea - getArc.sa) / 2
        If ansAng < 0.0 Then
            ansAng = (pi * 2) + ansAng
        End If
        If ansAng > (pi * 2) Then
            ansAng = ansAng - (pi * 2)
        End If
        ' Each branch works out cx + r*cos(ansAng), cy + r*sin(ansAng) from the reference angle in
        ' its own quadrant. The axis directions get their own exact cases.
        If (ansAng >= 0.0 And ansAng < pi / 2.0) Or ansAng = pi * 2 Then
            ceXtmp = ceX + getArc.ra * System.Math.Cos(ansAng)
            ceYtmp = ceY + getArc.ra * System.Math.Sin(ansAng)
            getArc.mx = ceXtmp
            getArc.my = ceYtmp
        ElseIf ansAng = pi / 2.0 Then
            getArc.mx = ceX
            getArc.my = ceY + getArc.ra
        ElseIf ansAng > pi / 2.0 And ansAng <= pi Then
            ceXtmp = ceX - getArc.ra * System.Math.Cos(pi - ansAng)
            ceYtmp = ceY + getArc.ra * System.Math.Sin(pi - ansAng)
            getArc.mx = ceXtmp
            getArc.my = ceYtmp
        ElseIf ansAng > pi And ansAng < (pi * 2) - (pi / 2.0) Then
            ceXtmp = ceX - getArc.ra * System.Math.Cos(ansAng - pi)
            ceYtmp = ceY - getArc.ra * System.Math.Sin(ansAng - pi)
            getArc.mx = ceXtmp
            getArc.my = ceYtmp
        ElseIf ansAng = (pi * 2) - (pi / 2.0) Then
            ceXtmp = ceX
            ceYtmp = ceY - getArc.ra
            getArc.mx = ceXtmp
            getArc.my = ceYtmp
        ElseIf ansAng > (pi * 2) - (pi / 2.0) And ansAng < pi * 2 Then
            ceXtmp = ceX + getArc.ra * System.Math.Cos((pi * 2) - ansAng)
            ceYtmp = ceY - getArc.ra * System.Math.Sin((pi * 2) - ansAng)
            getArc.mx = ceXtmp
            getArc.my = ceYtmp
        Else
            ' Every angle from 0 to 2π falls in one of the branches above, so this is reached only
            ' when ansAng is not a number. The function then returns with le and an left unset.
            MsgBox("角度を計算する点が同一です。", MsgBoxStyle.OkOnly, "演算エラー")
            Exit Function
        End If

        ' le and an come from clsCommonCalc, called with both endpoints and with the absolute y
        ' and x differences.
        getArc.le = ciobj.LengthL(stpointX, stpointY, enpointX, enpointY)
        getArc.an = ciobj.Khantei(Math.Abs(stpointY - enpointY), Math.Abs(stpointX - enpointX))

    End Function
    '左回りを0として右回りを1とする。
    Private Function getVector(ByVal polyMount As Double) As Double
        ' A zero bulge counts as 1, the same as a negative one.
        If polyMount > 0 Then
            Return 0
        Else
            Return 1
        End If
    End Function

    'ラジアンを求める。
    Private Function getRad(ByVal stpointX As Double, ByVal stpointY As Double, ByVal enpointX As Double, ByVal enpointY As Double, _
                            ByVal polyMount As Double) As Double
        Dim theta As Double '外心角

        ' The bulge is the tangent of a quarter of the included angle, so theta is that angle. For
        ' example, a bulge of 1 gives π.
        theta = 4 * Math.Atan(polyMount)

        Dim chord As Double '弦の長さ

        chord = Math.Sqrt((enpointX - stpointX) ^ 2 + (enpointY - stpointY) ^ 2)
        ' The radius is half the chord divided by sin(theta/2). Abs keeps it positive for negative
        ' bulges. For example, chord 2 and bulge 1 give 1/sin(π/2) = 1.
        Return Math.Abs(chord / 2 / Math.Sin(theta / 2))
    End Function

    '点と点の角度を求める。
    Private Function getpointAngle(ByVal centpointX As Double, ByVal centpointY As Double, _
                                    ByVal pointX As Double, ByVal pointY As Double) As Double
        Dim pointalx As Double
        Dim pointaly As Double
        Dim zKakudo As Double
        ' Absolute differences give a reference angle between 0 and π/2, and the quadrant tests
        ' below place it in 0 to 2π.
        pointalx = Math.Abs(pointX - centpointX)
        pointaly = Math.Abs(pointY - centpointY)

        '日記に　直角三角形の性質を用い　検算した数値　切り上げ
        zKakudo = Math.Atan(pointaly / pointalx)

        '0.00000000000025%の補正するか否か
        'もし補正するならば四捨五入の計算をする。

        If centpointX < pointX And centpointY <= pointY Then
            ' Points level with the centre count as the upper half, so a point straight right
            ' gives 0 and a point straight left gives π, never 2π.
            getpointAngle = zKakudo
        ElseIf centpointX = pointX And centpointY < pointY Then
            getpointAngle = pi / 2.0
        ElseIf centpointX > pointX And centpointY <= pointY Then
            getpointAngle = pi - zKakudo
        ElseIf centpointX > pointX And centpointY > pointY Then
            getpointAngle = pi + zKakudo
        ElseIf centpointX = pointX And centpointY > pointY Then
            getpointAngle = (pi * 2) - pi / 2.0R
        ElseIf centpointX < pointX And centpointY > pointY Then
            getpointAngle = (pi * 2) - zKakudo
        Else
            MsgBox("角度を計算する点が同一です。", MsgBoxStyle.OkOnly, "演算エラー")
            ' Nothing for a Double is 0, so a point on the centre gets angle 0 after the message.
            getpointAngle = Nothing
        End If

        Return getpointAngle

    End Function


End Class

    ''' <summary>
    ''' getArc fills this: cx, cy as the centre; sa, ea as the start and end angles in radians with
    ''' ea above sa; ra as the radius; mx, my as the arc's middle point; ci as the arc length; and
    ''' le, an as returned by clsCommonCalc.
    ''' </summary>
    Public Structure threePntData
        Dim cx As Double
        Dim cy As Double
        Dim sa As Double
        Dim ea As Double
        Dim ra As Double

        Dim mx As Double
        Dim my As Double

        Dim ci As Double
        Dim le As Double
        Dim an As Double
    End Structure

End Module
