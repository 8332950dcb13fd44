Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Loads the ENTITIES section of a DXF file into dxfElem and letterCont, then computes the
''' fit-to-window transform and rebuilds the display arrays. readDxf pairs file lines into group
''' codes and values, finds ENTITIES, and passes each code-0 block to readEntity. Geometry goes
''' through setLine, setArc and setCircle into addElm, which appends the element, stores its
''' bounding box and advances ec. Polyline vertices build up in vx, vy and vb across the POLYLINE,
''' VERTEX and SEQEND blocks, so these must arrive in file order within one readDxf call. zeroModi
''' sets the fitScale, fitOrgX and fitOrgY that Graphic reads, then calls calcRatio to fill grElm
''' and regrElm.
''' </summary>
Module mainRead
    'フィット表示の縮尺と原点（ピクセル x = fitOrgX + x * fitScale、y = fitOrgY - y * fitScale）
    Friend fitScale As Double = 1
    Friend fitOrgX As Double = 0
    Friend fitOrgY As Double = 0
    ''' <summary>
    ''' The margin applies on each side, so the usable width is the picture width minus 20.
    ''' </summary>
    Private Const fitMargin As Double = 10      '余白（ピクセル）

    Public Class clsMainRead
        Private calc As New commonCalc.clsCommonCalc
        'グループコードと値
        Private gc() As Integer
        ''' <summary>
        ''' gc(i) and gv(i) are the i-th code/value pair, filled by readDxf and read by readEntity.
        ''' </summary>
        Private gv() As String
        'ポリラインの頂点
        Private vx() As Double
        Private vy() As Double
        Private vb() As Double
        ''' <summary>
        ''' vn counts the collected vertices; it is kept as a field because one POLYLINE spans
        ''' several readEntity calls.
        ''' </summary>
        Private vn As Integer
        ''' <summary>
        ''' The POLYLINE block's attributes and closed flag are held until SEQEND draws the
        ''' vertices.
        ''' </summary>
        Private polyHead As dxfData      'POLYLINE の画層・線種・色
        Private polyClose As Boolean

        'DXF ファイルの ENTITIES セクションを dxfElem と letterCont に読み込む（ec と le を進める）
        Public Sub readDxf(ByVal myfileName As String)
            Dim lins() As String
            Dim cnt As Integer = 0
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer = -1

            ' ReDim gives upper bound lins.Length \ 2, so the arrays have one spare slot.
            lins = File.ReadAllLines(myfileName, System.Text.Encoding.Default)
            ReDim gc(lins.Length \ 2)
            ReDim gv(lins.Length \ 2)
            'コードが数字でなくなったところで読込をやめる（DXF でないファイルは何も読まない）
            For i = 0 To lins.Length \ 2 - 1
                ' Reading stops at the first code that is not an integer, and cnt is the number of
                ' pairs read; an odd last line is ignored.
                If Not Integer.TryParse(Trim(lins(2 * i)), gc(i)) Then Exit For
                gv(i) = Trim(lins(2 * i + 1))
                cnt = i + 1
            Next
            For i = 1 To cnt - 1
                ' The pair "0 SECTION" must be directly followed by "2 ENTITIES"; k then points
                ' just past the section name.
                If gc(i) = 2 And gv(i) = "ENTITIES" And gc(i - 1) = 0 And gv(i - 1) = "SECTION" Then
                    k = i + 1
                    Exit For
                End If
            Next
            ' Without an ENTITIES section nothing is added, and ec and le keep their values.
            If k < 0 Then Exit Sub
            vn = 0
            '要素ごと（コード 0 から次のコード 0 まで）
            Do While k < cnt
                ' Codes before the first 0 are stepped over one by one.
                If gc(k) <> 0 Then
                    k += 1
                ElseIf gv(k) = "ENDSEC" Or gv(k) = "EOF" Then
                    Exit Do
                Else
                    ' j stops at the next code 0 or at cnt, so the entity's own pairs are k + 1 to
                    ' j - 1.
                    j = k + 1
                    Do While j < cnt
                        If gc(j) = 0 Then Exit Do
                        j += 1
                    Loop
                    readEntity(UCase(gv(k)), k + 1, j - 1)
                    k = j
                End If
            Loop
        End Sub

        Private Sub readEntity(ByVal kind As String, ByVal st As Integer, ByVal en As Integer)
            Dim elm As dxfData
            Dim i As Integer
            Dim x2 As Double
            Dim y2 As Double
            Dim r As Double
            Dim a1 As Double
            Dim a2 As Double
            Dim txt As String = ""
            Dim flag As Integer = 0

            ' These defaults remain when the entity lacks codes 8, 6 or 62.
            elm.la = "0"
            elm.va = "BYLAYER"
            elm.co = 256
            ' VERTEX and SEQEND keep vn so vertices build up across blocks; any other entity
            ' starts a fresh list.
            If kind <> "VERTEX" And kind <> "SEQEND" Then vn = 0
            For i = st To en
                Select Case gc(i)
                    Case 8
                        elm.la = gv(i)
                    Case 6
                        elm.va = gv(i)
                    Case 62
                        elm.co = CInt(Val(gv(i)))
                    Case 10
                        '頂点の x（LWPOLYLINE では 10 ごとに次の頂点）
                        ReDim Preserve vx(vn)
                        ReDim Preserve vy(vn)
                        ReDim Preserve vb(vn)
                        vx(vn) = Val(gv(i))
                        ' y and the bulge start at 0 in case the block lacks them.
                        vy(vn) = 0
                        vb(vn) = 0
                        vn += 1
                    Case 20
                        ' A 20 or 42 before any 10 is ignored.
                        If vn > 0 Then vy(vn - 1) = Val(gv(i))
                    Case 42
                        If vn > 0 Then vb(vn - 1) = Val(gv(i))
                    Case 11
                        x2 = Val(gv(i))
                    Case 21
                        y2 = Val(gv(i))
                    Case 40
                        r = Val(gv(i))
                    Case 50
                        a1 = Val(gv(i))
                    Case 51
                        a2 = Val(gv(i))
                    Case 70
                        flag = CInt(Val(gv(i)))
                    Case 1
                        txt = gv(i)
                End Select
            Next
            ' A block without a code 10 is dropped, except POLYLINE (header) and SEQEND
            ' (terminator). A VERTEX matches no case below and only adds its point.
            If vn = 0 And kind <> "SEQEND" And kind <> "POLYLINE" Then Exit Sub

            Select Case kind
                Case "POINT"
                    elm.sx = vx(0)
                    elm.sy = vy(0)
                    elm.ex = vx(0)
                    elm.ey = vy(0)
                    addElm(elm)
                Case "LINE"
                    ' LINE takes its start from 10/20 and its end from 11/21; a missing end stays
                    ' at 0,0.
                    setLine(elm, vx(0), vy(0), x2, y2)
                Case "ARC"
                    'ファイルは度、dxfElem はラジアン
                    a1 = a1 * pi / 180
                    ' Angles 50 and 51 are in degrees in the file and radians in dxfElem.
                    a2 = a2 * pi / 180
                    setArc(elm, vx(0), vy(0), r, a1, a2)
                Case "CIRCLE"
                    setCircle(elm, vx(0), vy(0), r)
                Case "TEXT"
                    ReDim Preserve letterCont(le)
                    letterCont(le).x = vx(0)
                    letterCont(le).y = vy(0)
                    ' TEXT height comes from code 40.
                    letterCont(le).hi = r
                    letterCont(le).st = txt
                    le += 1
                Case "LWPOLYLINE"
                    ' Bit 1 of code 70 marks a closed polyline: 70 = 129 gives closed.
                    writePoly(elm, (flag And 1) = 1)
                Case "POLYLINE"
                    ' vn is cleared so the header's own code 10 does not become a vertex.
                    polyHead = elm
                    polyClose = (flag And 1) = 1
                    vn = 0
                Case "SEQEND"
                    ' The polyline is drawn with the header's layer, line type and colour, not the
                    ' SEQEND block's.
                    writePoly(polyHead, polyClose)
                    vn = 0
            End Select
        End Sub

        '頂点を線分と弧（膨らみ 42 のある区間）に分ける。閉じたポリラインは最後の頂点から最初へ
        Private Sub writePoly(ByVal elm As dxfData, ByVal closed As Boolean)
            Dim i As Integer
            Dim n As Integer
            Dim arc As threePntData
            Dim conv As New DxfConv.clsDxfConv
            ' An open polyline has vn - 1 segments; a closed one adds the segment from the last
            ' vertex back to the first via Mod. With vn = 4 closed, i = 3 gives n = 0.
            Dim last As Integer = vn - 2
            If closed Then last = vn - 1
            For i = 0 To last
                n = (i + 1) Mod vn
                ' Repeated points give no element; with vn = 1 and closed, the only pass compares
                ' the vertex with itself.
                If vx(i) = vx(n) And vy(i) = vy(n) Then
                ElseIf vb(i) = 0 Then
                    setLine(elm, vx(i), vy(i), vx(n), vy(n))
                Else
                    ' The bulge stored on the start vertex decides the curve of the segment that
                    ' leaves it.
                    arc = conv.getArc(vx(i), vy(i), vx(n), vy(n), vb(i))
                    setArc(elm, arc.cx, arc.cy, arc.ra, arc.sa, arc.ea)
                End If
            Next
        End Sub

        ''' <summary>
        ''' elm is a structure passed ByVal, so the caller's copy is unchanged while layer, line
        ''' type and colour carry over.
        ''' </summary>
        Friend Sub setLine(ByVal elm As dxfData, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            elm.fi = 1
            elm.sx = x1
            elm.sy = y1
            elm.ex = x2
            elm.ey = y2
            addElm(elm)
        End Sub

        '弧：反時計回りに sa から ea、始点は sa、終点は ea の位置。0 度をまたぐ弧は開始角を負にする（rectangSearchA の約束）
        Friend Sub setArc(ByVal elm As dxfData, ByVal cx As Double, ByVal cy As Double, ByVal ra As Double, ByVal sa As Double, ByVal ea As Double)
            ' Example: sa = 350° and ea = 10° (in radians) make sa -10°, so the counterclockwise
            ' sweep ea - sa is 20°. A single subtraction suffices for inputs already in [0, 2π).
            If sa > ea Then sa -= pi * 2
            elm.fi = 2
            elm.cx = cx
            elm.cy = cy
            elm.ra = ra
            elm.sa = sa
            elm.ea = ea
            ' Start and end points are derived from the angles, so they always sit on the circle.
            elm.sx = cx + ra * Math.Cos(sa)
            elm.sy = cy + ra * Math.Sin(sa)
            elm.ex = cx + ra * Math.Cos(ea)
            elm.ey = cy + ra * Math.Sin(ea)
            addElm(elm)
        End Sub

        '円：0 から一周、始点・終点は 0 度の位置
        Friend Sub setCircle(ByVal elm As dxfData, ByVal cx As Double, ByVal cy As Double, ByVal ra As Double)
            elm.fi = 3
            elm.cx = cx
            elm.cy = cy
            elm.ra = ra
            ' sa is left at the caller's value, which is 0 for the fresh structures that readJw
            ' and readEntity pass.
            elm.ea = pi * 2
            elm.sx = cx + ra
            elm.sy = cy
            elm.ex = elm.sx
            elm.ey = elm.sy
            addElm(elm)
        End Sub

        '要素を末尾に加え、外接矩形を求める（rectangSearchA は dxfElem(ec) を読む）
        Friend Sub addElm(ByVal elm As dxfData)
            Dim rect As rectPoint
            ' The array grows by one slot, keeping existing elements.
            ReDim Preserve dxfElem(ec)
            dxfElem(ec) = elm
            Select Case elm.fi - Int(elm.fi / 10) * 10
                Case 2
                    rect = calc.rectangSearchA(elm.cx, elm.cy, elm.ra, elm.sa, elm.ea)
                Case 3
                    rect = calc.rectangSearchC(elm.cx, elm.cy, elm.ra)
                Case Else
                    ' Points and segments share the segment box; a point gives a zero-size box.
                    rect = calc.rectangSearchL(elm.sx, elm.sy, elm.ex, elm.ey)
            End Select
            dxfElem(ec).tx = rect.tx
            dxfElem(ec).ty = rect.ty
            dxfElem(ec).bx = rect.bx
            dxfElem(ec).by = rect.by
            ' ec advances only after the box is stored, so dxfElem(ec) is the new element while
            ' rectangSearchA runs.
            ec += 1
        End Sub

        '図面全体をピクチャボックスに合わせる縮尺と原点を求め、全要素の表示データを作る
        Public Sub zeroModi()
            Dim area As limAreaElm
            ' The 1-pixel floor keeps a tiny picture box from giving a zero or negative scale.
            Dim aw As Double = Math.Max(picData.wi - fitMargin * 2, 1)
            Dim ah As Double = Math.Max(picData.hi - fitMargin * 2, 1)
            ' Both arrays are sized before the ec = 0 exit; upper bound -1 leaves them empty.
            ReDim Preserve grElm(ec - 1)
            ReDim Preserve regrElm(ec - 1)
            If ec = 0 Then Exit Sub
            ' The result's ix and iy serve as the lower-left corner and rw and rh as the extent.
            area = calc.ruberCalc(0, ec - 1)
            ' The tighter axis wins: an area 200×100 in 400×300 pixels gives min(2, 3) = 2. A lone
            ' horizontal line uses only its width, and a single point uses scale 1.
            If area.rw > 0 And area.rh > 0 Then
                fitScale = Math.Min(aw / area.rw, ah / area.rh)
            ElseIf area.rw > 0 Then
                fitScale = aw / area.rw
            ElseIf area.rh > 0 Then
                fitScale = ah / area.rh
            Else
                fitScale = 1
            End If
            '中央に置く（y は下向き）
            fitOrgX = (picData.wi - area.rw * fitScale) / 2 - area.ix * fitScale
            fitOrgY = (picData.hi + area.rh * fitScale) / 2 + area.iy * fitScale
            calcRatio()
        End Sub

        '表示データ（grElm：フィット、regrElm：その ratio 倍）を作り直す
        Public Sub calcRatio()
            Dim plotGraph As New Graphic.clsGraphic
            Dim i As Integer
            For i = 0 To ec - 1
                ' The shape is the last digit of fi; other digits leave the display entry as it
                ' was.
                Select Case dxfElem(i).fi - Int(dxfElem(i).fi / 10) * 10
                    Case 0
                        plotGraph.writePoint(i)
                    Case 1
                        plotGraph.writeLine(i)
                    Case 2
                        plotGraph.writeARC(i)
                    Case 3
                        plotGraph.writeCircle(i)
                End Select
            Next
        End Sub
    End Class
End Module
