Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
''' <summary>
''' Converts between the line-oriented Jw_cad external-transform text file and the shared dxfElem
''' and letterCont arrays. readJw clears both arrays and rebuilds them through clsMainRead's
''' setLine, setArc, setCircle and addElm, so every element gets its bounding box and ec advances.
''' Lines "ch" fill letterCont and le. Colour, line type and layer act as running state in both
''' directions. On reading, the last lc, lt or ly applies to each following element. On writing,
''' they are emitted only when they change. writeJw skips hidden elements and writes all text back,
''' since the hd header makes Jw_cad replace the selection.
''' </summary>
Module jw
    ''' <summary>
    ''' Jw_cad の外部変形ファイル JWC_TEMP.TXT の読み書き。座標は図面単位（Y 上向き）、
    ''' 弧の角度はファイルでは度、dxfElem ではラジアン。
    ''' </summary>
    Public Class clsJw
        'JWC_TEMP.TXT を dxfElem（文字は letterCont）に読み込み、ec と le を設定する
        Public Sub readJw(ByVal myfileName As String)
            Dim fileReader As StreamReader
            Dim buf As String
            Dim w() As String
            Dim curCo As Integer = 0    '現在の線色
            Dim curVa As String = ""    '現在の線種
            Dim curLa As String = ""    '現在のレイヤ
            Dim sa As Double
            Dim ea As Double
            Dim elm As dxfData
            Dim reader As New mainRead.clsMainRead

            ' Both arrays and counters are cleared first, so a missing file leaves an empty
            ' drawing.
            dxfElem = Nothing
            letterCont = Nothing
            ec = 0
            le = 0
            If Not File.Exists(myfileName) Then
                MsgBox(myfileName & " が見つかりません", MsgBoxStyle.OkOnly, "読込不可")
                Exit Sub
            End If
            fileReader = New StreamReader(myfileName, Encoding.Default)
            buf = fileReader.ReadLine()
            Do While Not buf Is Nothing
                ' Splitting on spaces and tabs with empty entries removed lets repeated separators
                ' pass.
                w = buf.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If w.Length > 0 Then
                    If w(0) = "lc" And w.Length > 1 Then
                        ' Val reads the leading number and gives 0 for non-numeric text.
                        curCo = CInt(Val(w(1)))
                    ElseIf w(0) = "lt" And w.Length > 1 Then
                        curVa = w(1)
                    ElseIf w(0) = "ly" And w.Length > 1 Then
                        curLa = w(1)
                    ElseIf w(0) = "ch" And w.Length > 4 Then
                        '文字（x y dx dy 文字列）
                        ReDim Preserve letterCont(le)
                        letterCont(le).x = Val(w(1))
                        letterCont(le).y = Val(w(2))
                        letterCont(le).dx = Val(w(3))
                        letterCont(le).dy = Val(w(4))
                        ' The regex keeps everything after the fourth field, spaces included,
                        ' which Split would break. For example, "ch 0 0 10 0 A B" gives "A B".
                        letterCont(le).st = Regex.Match(buf, "^\s*ch(\s+\S+){4}\s(.*)$").Groups(2).Value
                        le += 1
                    ElseIf (w(0) = "pt" And w.Length > 2) Or (w(0) = "ci" And w.Length > 3) Or (IsNumeric(w(0)) And w.Length > 3) Then
                        ' A fresh structure keeps fi, gr, sc and angles from leaking in from the
                        ' previous element.
                        elm = New dxfData
                        elm.co = curCo
                        elm.va = curVa
                        elm.la = curLa
                        If w(0) = "pt" Then
                            '点
                            elm.sx = Val(w(1))
                            elm.sy = Val(w(2))
                            elm.ex = elm.sx
                            elm.ey = elm.sy
                            reader.addElm(elm)
                        ElseIf w(0) <> "ci" Then
                            ' The first field here is the segment's start x, not a command word.
                            reader.setLine(elm, Val(w(0)), Val(w(1)), Val(w(2)), Val(w(3)))
                        ElseIf w.Length > 5 Then
                            '弧（開始角 終了角 扁平率 傾き、度）。傾きは角度に足す
                            sa = Val(w(4))
                            ea = Val(w(5))
                            ' The sixth number (flattening) is ignored; the seventh (tilt) turns
                            ' both angles. Start 30, end 120 and tilt 15 give 45 and 135.
                            If w.Length > 7 Then
                                sa += Val(w(7))
                                ea += Val(w(7))
                            End If
                            ' Both angles are brought into [0, 360) before conversion: -30 gives
                            ' 330 and 400 gives 40. setArc then drops sa by a full turn when sa >
                            ' ea.
                            sa = ((sa Mod 360 + 360) Mod 360) * pi / 180
                            ea = ((ea Mod 360 + 360) Mod 360) * pi / 180
                            reader.setArc(elm, Val(w(1)), Val(w(2)), Val(w(3)), sa, ea)
                        Else
                            ' A ci line with fewer than six fields is a full circle.
                            reader.setCircle(elm, Val(w(1)), Val(w(2)), Val(w(3)))
                        End If
                    End If
                End If
                buf = fileReader.ReadLine()
            Loop
            fileReader.Close()
        End Sub

        '表示中の要素（gr >= 0）と文字を JWC_TEMP.TXT に書く。先頭の hd で Jw_cad は選択データを置き換える
        Public Sub writeJw(ByVal myfileName As String)
            Dim filewriter As New StreamWriter(myfileName, False, Encoding.Default)
            Dim i As Integer
            Dim lastCo As String = ""
            Dim lastVa As String = ""
            Dim lastLa As String = ""
            Dim sa As Double
            Dim ea As Double

            ' hd has no line break after it; every later record starts with one, and a final break
            ' closes the file.
            filewriter.Write("hd")
            For i = 0 To ec - 1
                If dxfElem(i).gr >= 0 Then
                    '線色・線種・レイヤは変わった時だけ書く
                    If CStr(dxfElem(i).co) <> lastCo Then
                        lastCo = CStr(dxfElem(i).co)
                        filewriter.Write(vbCrLf & "lc " & lastCo)
                    End If
                    ' An empty line type or layer is not written, so such an element takes
                    ' whatever was last emitted.
                    If dxfElem(i).va <> "" And dxfElem(i).va <> lastVa Then
                        lastVa = dxfElem(i).va
                        filewriter.Write(vbCrLf & "lt " & lastVa)
                    End If
                    If dxfElem(i).la <> "" And dxfElem(i).la <> lastLa Then
                        lastLa = dxfElem(i).la
                        filewriter.Write(vbCrLf & "ly " & lastLa)
                    End If
                    '下一桁が形（0:点 1:線分 2:弧 3:円）
                    Select Case dxfElem(i).fi - Int(dxfElem(i).fi / 10) * 10
                        Case 0
                            filewriter.Write(vbCrLf & "pt " & jwNum(dxfElem(i).sx) & " " & jwNum(dxfElem(i).sy))
                        Case 1
                            ' The leading space gives a line whose first field is numeric, which
                            ' readJw reads as a segment.
                            filewriter.Write(vbCrLf & " " & jwNum(dxfElem(i).sx) & " " & jwNum(dxfElem(i).sy) & " " & jwNum(dxfElem(i).ex) & " " & jwNum(dxfElem(i).ey))
                        Case 2
                            '角度は 0 以上 360 未満の度で書く
                            sa = ((dxfElem(i).sa * 180 / pi) Mod 360 + 360) Mod 360
                            ea = ((dxfElem(i).ea * 180 / pi) Mod 360 + 360) Mod 360
                            ' The trailing " 1 0" writes flattening 1 and tilt 0, so readJw reads
                            ' the angles back unchanged.
                            filewriter.Write(vbCrLf & "ci " & jwNum(dxfElem(i).cx) & " " & jwNum(dxfElem(i).cy) & " " & jwNum(dxfElem(i).ra) & " " & jwNum(sa) & " " & jwNum(ea) & " 1 0")
                        Case 3
                            filewriter.Write(vbCrLf & "ci " & jwNum(dxfElem(i).cx) & " " & jwNum(dxfElem(i).cy) & " " & jwNum(dxfElem(i).ra))
                    End Select
                End If
            Next i
            '文字も書き戻す（hd で置き換えられるため）
            For i = 0 To le - 1
                ' The text follows a single space, matching the single \s that readJw's regex
                ' expects before the string.
                filewriter.Write(vbCrLf & "ch " & jwNum(letterCont(i).x) & " " & jwNum(letterCont(i).y) & " " & jwNum(letterCont(i).dx) & " " & jwNum(letterCont(i).dy) & " " & letterCont(i).st)
            Next i
            filewriter.Write(vbCrLf)
            filewriter.Close()
        End Sub

        '数値を writedxf と同じ小数 6 桁の文字列にする
        Private Function jwNum(ByVal v As Double) As String
            Dim numFmt As New fileOperate.clsFileOperate
            ' Str always uses a period as the decimal point, whatever the locale; its leading
            ' space for non-negative values is trimmed first.
            Return numFmt.numberTrim(Trim(Str(v)))
        End Function
    End Class
End Module
