' Hosts the drawing view and the commands that act on it: elements held in shared arrays are
' loaded from a DXF file or a CAD temp file, drawn onto a fresh bitmap by writeGraph, and changed
' through menu and toolbar commands. A press in the picture box does one of two things. If
' arrowRect is armed, it opens a zoom rectangle. Otherwise it picks an element, which lineOperate
' passes to the mode held in processFlg: 1 zipper, 2 and 3 cutter lines, 4 register marks.
' shiftPos, curBorSize and the global ratio hold the view state, kept in step with the scroll
' bars. Data and size changes are mostly followed by zeroModi, calcRatio and writeGraph in that
' order, and processDoFlg is read after each modal dialog closes to decide whether the operation
' goes ahead.
Option Strict Off
Option Explicit On

Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Passed as the wCommand argument of HtmlHelp; with dwData 0 this asks HTML Help to open the
    ''' file at its default topic.
    ''' </summary>
    Private Const HH_DISPLAY_TOPIC As Short = &H0
    ''' <summary>
    ''' ANSI entry point of the HTML Help control; the window handle is passed as a 32-bit Integer,
    ''' which is why the help handlers call ToInt32 on Me.Handle.
    ''' </summary>
    Private Declare Function HTMLHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer
    ''' <summary>
    ''' arrowRect is set by the zoom command. startDrag stays True while the drag rectangle is open.
    ''' </summary>
    Public arrowRect As Boolean = False
    ''' <summary>
    ''' MouseMove records dragEnd only while this is True, and MouseUp does the zoom work only when
    ''' it finds it True, clearing it first.
    ''' </summary>
    Public startDrag As Boolean = False
    '描画オブジェクトの初期位置調整Struct
    Private Structure shiftPosElm
        ''' <summary>
        ''' Held at zero or below: the scroll handlers store the negated scroll value and MouseUp
        ''' clamps it between PictureBox height minus the zoomed height and 0, so callers pass its
        ''' absolute value to writeGraph as a scroll amount.
        ''' </summary>
        Dim tp As Single          '上_側へのシフト距離
        Dim le As Single          '左_側へのシフト距離
    End Structure


    '描画オブジェクトの表示倍率保存Struct
    Private Structure picSize
        ''' <summary>
        ''' Size of the whole drawing at the current zoom, in pixels; 0 by 0 means no zoom since the
        ''' last fit, and MouseUp then seeds it with the picture box size.
        ''' </summary>
        Dim wi As Single
        Dim he As Single
    End Structure

    ''' <summary>
    ''' A point in picture box client pixels, used for the two corners of the zoom rectangle.
    ''' </summary>
    Private Structure rectPoint
        Dim x As Single
        Dim y As Single
    End Structure
    ''' <summary>
    ''' Set on the MouseDown that starts a zoom; dragEnd is then updated by MouseMove and drawn by
    ''' Timer1.
    ''' </summary>
    Private dragSt As rectPoint
    Private dragEnd As rectPoint

    Private curBorSize As picSize
    Private shiftPos As shiftPosElm

    ''' <summary>
    ''' Used by jwOpen; the other methods build a fresh clsMainRead for each call to zeroModi and
    ''' calcRatio.
    ''' </summary>
    Private objMainRead As New mainRead.clsMainRead

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加してください。

    End Sub

    ''' <summary>
    ''' Redraws every element from index 0 to ec - 1 onto a new bitmap. Each element is sorted by
    ''' the last digit of its fi value and passed to the matching clsGraphic write method. The
    ''' drawing then reads regrElm(i) and indicPen(i) for that same index, shifted left by shiftX
    ''' and up by shiftY. Callers pass the absolute values of shiftPos, which equal the scroll bar
    ''' values.
    ''' </summary>
    Private Sub writeGraph(ByVal shiftX As Single, ByVal shiftY As Single)
        ' Errors are suppressed for the whole method, so a statement that throws is skipped and
        ' drawing carries on with the next statement or element.
        On Error Resume Next
        '**クラスの宣言
        Dim plotGraph As Graphic.clsGraphic
        '**グラフィックオブジェクトの宣言
        Dim grpHandle As System.Drawing.Graphics
        Dim entePen As System.Drawing.Pen
        Dim splPen As System.Drawing.Pen
        Dim cirPen As System.Drawing.Pen
        '**データの数
        Dim i As Integer
        '描画エリアを空にする
        plotGraph = New Graphic.clsGraphic
        ' A new bitmap is made on each call, so the whole view is redrawn from scratch; the one it
        ' replaces is released. shiftX and shiftY move the drawing left and up by the scroll amount.
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        If Not oldImage Is Nothing Then oldImage.Dispose()
        grpHandle = Graphics.FromImage(PictureBox1.Image)
        ' With ec = 0 the loop body never runs and the view is left as the blank new bitmap.
        For i = 0 To ec - 1
            ' Takes the last decimal digit of fi: fi = 21 gives 21 - 2 * 10 = 1, a line. Int
            ' floors, so a negative fi such as -3 gives -3 - (-1) * 10 = 7. Digits other than 0 to
            ' 3 match no case, and those elements are not drawn.
            Select Case dxfElem(i).fi - Int(dxfElem(i).fi / 10) * 10
                Case 0
                    plotGraph.writePoint(i)
                    entePen = New Pen(plotGraph.indicPen(i).co, 2)
                    ' A point is a 2 by 2 ellipse whose bounding box starts 1 pixel up and left,
                    ' so it is centred on rx, ry.
                    grpHandle.DrawEllipse(entePen, regrElm(i).rx - 1 - shiftX, regrElm(i).ry - 1 - shiftY, 2, 2)
                    entePen.Dispose()

                    '線分要素
                Case 1
                    plotGraph.writeLine(i)
                    ''端矢印用丸印
                    If dxfElem(i).sc = 1 Then
                        If dxfElem(i).se = False Then
                            grpHandle.FillEllipse(System.Drawing.Brushes.Black, regrElm(i).sx - shiftX - 4, regrElm(i).sy - shiftY - 4, 8, 8)
                        Else
                            grpHandle.FillEllipse(System.Drawing.Brushes.Black, regrElm(i).ex - shiftX - 4, regrElm(i).ey - shiftY - 4, 8, 8)
                        End If
                    End If
                    splPen = New Pen(plotGraph.indicPen(i).co, plotGraph.indicPen(i).wi)
                    ' "Nothing" and any unlisted style keep the pen solid; "DashDot" maps to GDI+
                    ' DashDotDot and "Dot" to Dot.
                    If plotGraph.indicPen(i).va = "Nothing" Then
                    ElseIf plotGraph.indicPen(i).va = "DashDot" Then
                        splPen.DashStyle = Drawing2D.DashStyle.DashDotDot
                    ElseIf plotGraph.indicPen(i).va = "Dot" Then
                        splPen.DashStyle = Drawing2D.DashStyle.Dot
                    End If
                    ' Only elements whose gr is zero or positive are stroked. returnBefore sets a
                    ' negative gr back to 0, which makes that element drawn again.
                    If dxfElem(i).gr >= 0 Then
                        grpHandle.DrawLine(splPen, regrElm(i).sx - shiftX, regrElm(i).sy - shiftY, regrElm(i).ex - shiftX, regrElm(i).ey - shiftY)
                    End If
                    splPen.Dispose()
                    '弧要素

                Case 2
                    ' Arcs follow the same end-dot and dash-style rules as lines before the arc
                    ' itself is drawn.
                    plotGraph.writeARC(i)
                    ''端矢印用丸印
                    If dxfElem(i).sc = 1 Then
                        If dxfElem(i).se = False Then
                            grpHandle.FillEllipse(System.Drawing.Brushes.Black, regrElm(i).sx - shiftX - 4, regrElm(i).sy - shiftY - 4, 8, 8)
                        Else
                            grpHandle.FillEllipse(System.Drawing.Brushes.Black, regrElm(i).ex - shiftX - 4, regrElm(i).ey - shiftY - 4, 8, 8)
                        End If
                    End If
                    entePen = New Pen(plotGraph.indicPen(i).co, plotGraph.indicPen(i).wi)
                    If plotGraph.indicPen(i).va = "Nothing" Then
                    ElseIf plotGraph.indicPen(i).va = "DashDot" Then
                        entePen.DashStyle = Drawing2D.DashStyle.DashDotDot
                    ElseIf plotGraph.indicPen(i).va = "Dot" Then
                        entePen.DashStyle = Drawing2D.DashStyle.Dot
                    End If
                    If dxfElem(i).gr >= 0 Then
                        ' GDI+ DrawArc takes the bounding box rx, ry, rw, rh and a start angle and
                        ' sweep in degrees, measured clockwise from the x axis.
                        grpHandle.DrawArc(entePen, regrElm(i).rx - shiftX, regrElm(i).ry - shiftY, regrElm(i).rw, regrElm(i).rh, regrElm(i).sa, regrElm(i).sw)
                    End If
                    entePen.Dispose()

                    '円要素
                Case 3
                    ' Circles get no end-point dot; only their pen and the gr test apply.
                    plotGraph.writeCircle(i)
                    cirPen = New Pen(plotGraph.indicPen(i).co, plotGraph.indicPen(i).wi)
                    If plotGraph.indicPen(i).va = "Nothing" Then
                    ElseIf plotGraph.indicPen(i).va = "DashDot" Then
                        cirPen.DashStyle = Drawing2D.DashStyle.DashDotDot
                    ElseIf plotGraph.indicPen(i).va = "Dot" Then
                        cirPen.DashStyle = Drawing2D.DashStyle.Dot
                    End If
                    If dxfElem(i).gr >= 0 Then
                        grpHandle.DrawEllipse(cirPen, regrElm(i).rx - shiftX, regrElm(i).ry - shiftY, regrElm(i).rw, regrElm(i).rh)
                    End If
                    cirPen.Dispose()
            End Select
        Next

        ' Only the Graphics is released here; the bitmap stays owned by PictureBox1.Image until
        ' the next call replaces and disposes it.
        grpHandle.Dispose()
    End Sub


    ''' <summary>
    ''' Calls the supplied delegate with c and appends a backslash. The dialogs use it with 7 and
    ''' IndexFld as the fallback starting folder when no path has been saved yet.
    ''' </summary>
    Private Function FolderName(ByVal c As Integer, ByVal IndexMethod As testDelegate.FolderDelegate) As String
        FolderName = IndexMethod(c) + "\"
    End Function

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub


    ''' <summary>
    ''' Serves two roles. When the zoom command has armed arrowRect, the press starts the
    ''' rubber-band drag. arrowRect is cleared here, so each zoom command covers one drag. Otherwise
    ''' the press hit-tests the drawing and hands the element found to lineOperate.
    ''' </summary>
    Private Sub PictureBox1_MouseDown _
      (ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        '**クラスの宣言
        Dim plotGraph As Graphic.clsGraphic
        Dim viewAngle As Boolean = False
        '**右クリックされた座標上に位置する要素番号の保存変数
        Dim existNo As Short
        ' A right press makes lineOperate treat the pick as a deselect and step the zipper stage
        ' back.
        If e.Button = MouseButtons.Right Then viewAngle = True
        plotGraph = New Graphic.clsGraphic
        If arrowRect Then
            Timer1.Enabled = True
            startDrag = True
            arrowRect = False
            dragSt.x = e.X
            dragSt.y = e.Y
        Else
            '***クリックされた場所に存在する要素の算出
            existNo = plotGraph.elmSearch(HScrollBar1.Value + e.X + cursorShiftX, VScrollBar1.Value + e.Y + cursorShiftY)
            '対象要素がみつかれば処理実行
            If existNo < 0 Or processFlg = 0 Then Exit Sub
            lineOperate(existNo, viewAngle)
        End If


        ' Clears the control's surface, not the bitmap in Image; the bitmap is painted back when
        ' the control next repaints.
        Dim clearG As Graphics = PictureBox1.CreateGraphics()
        clearG.Clear(PictureBox1.BackColor)
        clearG.Dispose()
        ' At ratio 1 the drawing fits the box, so any offset left from an earlier zoom is dropped.
        If ratio = 1 Then
            shiftPos.tp = 0
            shiftPos.le = 0
        End If

    End Sub
    ''' <summary>
    ''' Applies one click to the element existNo. It first updates the element's sc and se selection
    ''' flags, then runs the step of the active mode. Zipper mode collects three picks over three
    ''' clicks. The cutter modes act on a single pick. Every path that is not cancelled ends by
    ''' rebuilding and redrawing at the current scroll position.
    ''' </summary>
    Private Sub lineOperate(ByVal existNo As Short, ByVal whichButton As Boolean)
        Dim writeCls As New writeElm.clsWriteElm

        Dim Component As New mainRead.clsMainRead
        '#######################
        '###それぞれの処理の実行
        '#######################
        If processFlg = 1 And dxfElem(existNo).fi - Int(dxfElem(existNo).fi / 10) * 10 <> 1 Then         'ジッパーで描画要素が直線要素でない場合
            MsgBox("ジッパーに変換できるのは線分要素のみです", MsgBoxStyle.OkOnly, "要素が違います")
            Component.zeroModi()
            Component.calcRatio()
            writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
            Exit Sub
        End If


        ' Left clicks on one element cycle its flags: first click sc 0 to 1 with se False, second
        ' se True, third se False again. A right click on any element with sc above 0 clears both
        ' flags. A left click on an sc = 2 element matches no branch and changes nothing.
        If dxfElem(existNo).sc = 0 And whichButton = False Then              '選択された要素が未選択の場合
            dxfElem(existNo).sc = 1                         'セレクト1つ目
            dxfElem(existNo).se = False                        'セレクトフラグ
        ElseIf dxfElem(existNo).sc = 1 And dxfElem(existNo).se = False And whichButton = False Then '選択された要素が選択されていてかつ始点である
            dxfElem(existNo).se = True                         'セレクトフラグを終端に
        ElseIf dxfElem(existNo).sc = 1 And dxfElem(existNo).se = True And whichButton = False Then '選択された要素が選択されていてかつ終点である
            dxfElem(existNo).se = False                        'セレクトフラグを始点に
        ElseIf dxfElem(existNo).sc > 0 And whichButton = True Then   '右クリックの時
            dxfElem(existNo).sc = 0                         'セレクト0で未選択
            dxfElem(existNo).se = False                        'セレクトフラグはいらない
        End If
        ' A right click moves the zipper back one stage. From zipMode 2, the next left click is
        ' taken as the first end element again.
        If whichButton = True And zipMode > 0 Then zipMode -= 1

        'ジッパーの処理
        If processFlg = 1 And whichButton = False Then
            ' zipMode counts the zipper picks made so far. At 0 the pick becomes the base element,
            ' at 1 the first end element, and at 2 the second end element, which opens the dialog.
            If zipMode = 0 Then         'ベースの要素番号 1つ目
                zipElm.baseElm = existNo
                StatusBar1.Text = "両端要素１を選択してください"
                zipMode = 1
            ElseIf zipMode = 1 Then         'ベースの要素番号 2つ目
                ' Picking the base again is ignored for this stage, though the flag update above
                ' has already toggled its se.
                If existNo = zipElm.baseElm Then
                    Exit Sub
                End If
                zipElm.fstLine = existNo
                StatusBar1.Text = "両端要素２を選択してください"
                dxfElem(existNo).sc = 2         'セレクト2つ目
                dxfElem(existNo).se = False                'セレクトフラグはいらない
                zipMode = 2
            ElseIf zipMode = 2 Then         '　変換すべき要素
                If existNo = zipElm.baseElm Or existNo = zipElm.fstLine Then
                    Exit Sub
                End If
                zipElm.sedLine = existNo
                dxfElem(existNo).sc = 2         'セレクト2つ目
                dxfElem(existNo).se = False
                ' Redraws and refreshes before the modal dialog, so the view shows all three picks
                ' while the dialog blocks the form.
                writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
                Dim zipperForm As zipper
                zipperForm = New zipper
                Me.Refresh()
                zipperForm.ShowDialog(Me)
                StatusBar1.Text = "作業を選択してください"
                ' processDoFlg False after the dialog means it was cancelled, so every selection
                ' and the operation mode are reset.
                If processDoFlg = False Then
                    StatusBar1.Text = "作業を選択ください"
                    initialStage()
                    Exit Sub
                End If
                ' zipSearch runs after the dialog is confirmed, with the three picks stored in
                ' zipElm. zipMode returns to 0, so the next click starts a new zipper.
                writeCls.zipSearch()
                zipMode = 0
            End If

            'ミシン線の処理
        ElseIf processFlg = 2 And whichButton = False Then
            ' processFlg 2 takes one pick, marks it sc = 2, shows the misLead dialog, and on
            ' confirmation passes the element to writeCutter with "mis".
            Dim misForm As misLead
            misForm = New misLead
            Me.Refresh()
            dxfElem(existNo).sc = 2         'セレクト2つ目
            dxfElem(existNo).se = False                'セレクトフラグはいらない
            writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
            misForm.ShowDialog(Me)
            ' A cancelled dialog clears every selection and leaves the mode through initialStage,
            ' so the next pick needs the mode chosen again.
            If processDoFlg = False Then
                initialStage()
                StatusBar1.Text = "作業を選択してください"
                Exit Sub
            End If
            writeCls.writeCutter("mis", existNo)


            StatusBar1.Text = "作業を選択してください"

            'リード罫の処理
        ElseIf processFlg = 3 And whichButton = False Then
            Dim RedForm As misLead
            RedForm = New misLead
            Me.Refresh()
            dxfElem(existNo).sc = 2         'セレクト2つ目
            dxfElem(existNo).se = False                'セレクトフラグはいらない
            writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
            RedForm.ShowDialog(Me)
            If processDoFlg = False Then
                initialStage()
                StatusBar1.Text = "作業を選択してください"
                Exit Sub
            End If
            writeCls.writeCutter("lead", existNo)
            StatusBar1.Text = "作業を選択してください"
        End If
        ' Rebuilds and redraws after any change made above, keeping the current scroll offsets.
        Component.zeroModi()
        Component.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub

    ''' <summary>
    ''' Clears every element's selection flags, redraws, and leaves any mode by zeroing processFlg
    ''' and zipMode. The mode commands call it before setting processFlg; calling it afterwards
    ''' would undo the new mode.
    ''' </summary>
    Private Sub initialStage()
        Dim i As Short
        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next i
        Dim CallRead As New mainRead.clsMainRead
        CallRead.zeroModi()
        CallRead.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
        processFlg = 0
        zipMode = 0
    End Sub

    ''' <summary>
    ''' Only records the pointer; the band itself is drawn by Timer1, and only while it is enabled.
    ''' </summary>
    Private Sub PictureBox1_MouseMove _
      (ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If startDrag Then
            dragEnd.x = e.X
            dragEnd.y = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Finishes a zoom drag. It normalises the rectangle and computes the new ratio. The
    ''' rectangle's centre is then placed at the box centre, the offsets are clamped, and both
    ''' scroll bars are set to match. Releases that are not part of a drag skip to the rebuild and
    ''' redraw at the end.
    ''' </summary>
    Private Sub PictureBox1_MouseUp _
      (ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim startX As Single
        Dim startY As Single
        Dim endX As Single
        Dim endY As Single
        Dim verticalCalc As Single
        Dim horizonCalc As Single

        If startDrag Then
            ' The timer is stopped before the Refresh so no further band is drawn over the zoomed
            ' view.
            Timer1.Enabled = False
            startDrag = False
            PictureBox1.Refresh()
            ' The first zoom after a fit measures against the unzoomed box size.
            If curBorSize.wi = 0 And curBorSize.he = 0 Then
                curBorSize.wi = PictureBox1.Width
                curBorSize.he = PictureBox1.Height
            End If
            ''Cの場合と異なり始点が左上で終点が右下にマウスを動かされるとは限らないので条件分岐
            If e.X > dragSt.x Then
                startX = dragSt.x
                endX = e.X
            ElseIf e.X < dragSt.x Then
                startX = e.X
                endX = dragSt.x
            ElseIf e.X = dragSt.x Then
                Exit Sub
            End If
            If e.Y > dragSt.y Then
                startY = dragSt.y
                endY = e.Y
            ElseIf e.Y < dragSt.y Then
                startY = e.Y
                endY = dragSt.y
            ElseIf e.Y = dragSt.y Then
                Exit Sub
            End If
            ' Keeps the whole rectangle visible by fitting whichever side is relatively larger.
            ' For a 400 by 300 view, a 100 by 100 rectangle gives 100/100 >= 0.75, so ratio = 300
            ' / 100 = 3. A 200 by 50 rectangle gives 0.25 < 0.75, so ratio = 400 / 200 = 2.
            If curBorSize.he / curBorSize.wi <= (endY - startY) / (endX - startX) Then
                ratio = curBorSize.he / (endY - startY)
            ElseIf curBorSize.he / curBorSize.wi > (endY - startY) / (endX - startX) Then
                ratio = curBorSize.wi / (endX - startX)
            End If
            '矩形の中心点を計算
            verticalCalc = (Math.Abs(shiftPos.tp) + ((startY + endY) / 2)) / curBorSize.he
            horizonCalc = (Math.Abs(shiftPos.le) + ((startX + endX) / 2)) / curBorSize.wi
            ' An exact ratio of 1 zeroes the offsets both before and after the centring, so an
            ' unzoomed view is never shifted.
            If ratio = 1 Then
                shiftPos.tp = 0
                shiftPos.le = 0
            End If
            ' ratio is measured against the box, not against the previous zoom. With a 300-pixel
            ' box already at he 900 and a 100-pixel rectangle, ratio = 900 / 100 = 9, giving he =
            ' 2700, three times the previous view.
            curBorSize.he = PictureBox1.Height * ratio
            curBorSize.wi = PictureBox1.Width * ratio

            '高さ補正
            shiftPos.tp = PictureBox1.Height / 2 - (curBorSize.he * verticalCalc)
            If shiftPos.tp > 0 Then
                shiftPos.tp = 0
            ElseIf shiftPos.tp < PictureBox1.Height - curBorSize.he Then
                shiftPos.tp = PictureBox1.Height - curBorSize.he
            End If
            '幅補正
            shiftPos.le = PictureBox1.Width / 2 - (curBorSize.wi * horizonCalc)
            If shiftPos.le > 0 Then
                shiftPos.le = 0
            ElseIf shiftPos.le < PictureBox1.Width - curBorSize.wi Then
                shiftPos.le = PictureBox1.Width - curBorSize.wi
            End If
            If ratio = 1 Then
                shiftPos.tp = 0
                shiftPos.le = 0
            End If
            ' The scroll range equals the overflow: in the example VScrollBar1.Maximum = 2700 -
            ' 300 = 2400 and its value = 2100, matching tp.
            If curBorSize.wi - PictureBox1.Width >= 0 Then
                HScrollBar1.Maximum = curBorSize.wi - PictureBox1.Width
            Else
                HScrollBar1.Maximum = 0
            End If
            HScrollBar1.Value = System.Math.Abs(shiftPos.le)

            If curBorSize.he - PictureBox1.Height >= 0 Then
                VScrollBar1.Maximum = curBorSize.he - PictureBox1.Height
            Else
                VScrollBar1.Maximum = 0
            End If
            VScrollBar1.Value = System.Math.Abs(shiftPos.tp)
            HScrollBar1.Enabled = True
            VScrollBar1.Enabled = True
        End If

        ' Runs for every release that was not a zero-width or zero-height drag, including plain
        ' clicks.
        Dim CallRead As New mainRead.clsMainRead
        CallRead.zeroModi()
        CallRead.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub


    ''' <summary>
    ''' Draws the rubber band while a zoom drag is open. The static d remembers the last corner
    ''' drawn, so ticks without mouse movement do nothing. Refresh repaints the bitmap, erasing the
    ''' previous band. The cyan rectangle is drawn on the control surface, outside the bitmap, so
    ''' the next Refresh removes it.
    ''' </summary>
    Private Sub Timer1_Tick _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static d As rectPoint
        Dim g As System.Drawing.Graphics

        If dragEnd.x = d.x And dragEnd.y = d.y Then Exit Sub
        d.x = dragEnd.x
        d.y = dragEnd.y
        PictureBox1.Refresh()
        g = PictureBox1.CreateGraphics()

        ' The band starts at its top-left corner whichever way the mouse is dragged.
        g.DrawRectangle(System.Drawing.Pens.Cyan, Math.Min(dragSt.x, dragEnd.x), Math.Min(dragSt.y, dragEnd.y), Math.Abs(dragSt.x - dragEnd.x), Math.Abs(dragSt.y - dragEnd.y))
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Converts the new scroll value into a negative offset for this axis and reads the other axis
    ''' from its own bar. NewValue 120 gives tp -120, and writeGraph receives shiftY 120.
    ''' </summary>
    Private Sub VScrollBar1_Scroll _
      (ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        shiftPos.tp = -1 * e.NewValue
        shiftPos.le = HScrollBar1.Value * -1
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub

    Private Sub HScrollBar1_Scroll _
      (ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        shiftPos.le = -1 * e.NewValue
        shiftPos.tp = VScrollBar1.Value * -1
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub

    ''' <summary>
    ''' Asks for a DXF file, starting in the saved folder or the fallback. On a pick it empties the
    ''' shared element data and counters and clears any mode. It then reads the file, sizes the
    ''' drawing arrays to the new counts, and resets the view to fit.
    ''' </summary>
    Private Sub fileOpen()
        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog
        Dim strFilePath As String
        Dim fileClass As New fileOperate.clsFileOperate
        Dim inputName As String = GetSetting(regName, "Path", "inputName")
        Dim myFiler As New fileOperate.clsFileOperate

        If inputName = "" Then
            OpenFileDialog1.InitialDirectory = _
                FolderName(7, AddressOf fileClass.IndexFld) '最初に表示されるフォルダ
        Else
            OpenFileDialog1.InitialDirectory = inputName
        End If
        OpenFileDialog1.Filter = _
           "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"

        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            strFilePath = OpenFileDialog1.FileName

        End If
        Dim CallRead As New mainRead.clsMainRead
        ' picData takes the current box size before the cancel test, so it is updated even when no
        ' file is chosen.
        picData.hi = PictureBox1.Height
        picData.wi = PictureBox1.Width
        ' strFilePath is left unassigned when the dialog is cancelled, and VB compares Nothing as
        ' equal to "", so cancelling exits here.
        If strFilePath = "" Then Exit Sub                         'ユーザーが取消をクリック
        ' The value fileCut returns for the chosen path is stored under Path/inputName and becomes
        ' the next starting folder.
        SaveSetting(regName, "Path", "inputName", myFiler.fileCut(strFilePath, False, True))
        ' Everything from the previous drawing, including selection mode, zipper stage and the
        ' dialog result flag, is cleared before readDxf fills the arrays again.
        dxfElem = Nothing
        grElm = Nothing
        regrElm = Nothing
        letterCont = Nothing
        le = 0
        ec = 0
        grCounter = 0
        processFlg = 0
        processDoFlg = False
        zipMode = 0
        CallRead.readDxf(strFilePath)
        ' Resizes the drawing arrays to match ec and le after reading; a count of 0 gives ReDim to
        ' -1, an empty array.
        ReDim Preserve grElm(ec - 1)
        ReDim Preserve regrElm(ec - 1)


        ReDim Preserve grLetterCont(le - 1)
        ReDim Preserve regrLetterCont(le - 1)


        CallRead.zeroModi()
        graphicFit()                    '前の図面の拡大・スクロールを戻して全体を表示
        StatusBar1.Text = "作業を選択してください"

    End Sub
    ''' <summary>
    ''' Asks for an output path, starting in the saved Path/outName folder or the fallback, stores
    ''' the folder fileCut returns, and writes the drawing through writedxf.
    ''' </summary>
    Private Sub saveHpFile()
        Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
        Dim strFilePath As String
        Dim outName As String = GetSetting(regName, "Path", "outName")
        Dim myFiler As New fileOperate.clsFileOperate
        Dim fileClass As New fileOperate.clsFileOperate

        If outName = "" Then
            SaveFileDialog1.InitialDirectory = _
                FolderName(7, AddressOf fileClass.IndexFld) '最初に表示されるフォルダ
        Else
            SaveFileDialog1.InitialDirectory = outName
        End If

        SaveFileDialog1.Filter = _
           "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"

        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            strFilePath = SaveFileDialog1.FileName
        End If


        If strFilePath = "" Then Exit Sub                         'ユーザーが取消をクリック
        SaveSetting(regName, "Path", "outName", myFiler.fileCut(strFilePath, False, False))
        myFiler.writedxf(strFilePath)
        StatusBar1.Text = "作業を選択してください"
    End Sub
    ''' <summary>
    ''' Same sequence as saveHpFile; dxfWrite calls it after clearing the selection flags.
    ''' </summary>
    Private Sub saveFile()
        Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
        Dim strFilePath As String
        Dim outName As String = GetSetting(regName, "Path", "outName")

        Dim myFiler As New fileOperate.clsFileOperate
        Dim fileClass As New fileOperate.clsFileOperate

        If outName = "" Then
            SaveFileDialog1.InitialDirectory = _
                FolderName(7, AddressOf fileClass.IndexFld) '最初に表示されるフォルダ
        Else
            SaveFileDialog1.InitialDirectory = outName
        End If

        SaveFileDialog1.Filter = _
           "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"

        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            strFilePath = SaveFileDialog1.FileName
        End If


        If strFilePath = "" Then Exit Sub                         'ユーザーが取消をクリック
        SaveSetting(regName, "Path", "outName", myFiler.fileCut(strFilePath, False, False))
        myFiler.writedxf(strFilePath)
        StatusBar1.Text = "作業を選択してください"
    End Sub
    ''' <summary>
    ''' Returns to the whole-drawing view: offsets 0, scroll bars at 0 and disabled, ratio 1.
    ''' curBorSize goes to 0 by 0 so the next zoom reseeds it from the box size.
    ''' </summary>
    Private Sub graphicFit()
        startDrag = False
        HScrollBar1.Value = 0
        VScrollBar1.Value = 0
        HScrollBar1.Enabled = False
        VScrollBar1.Enabled = False
        shiftPos.le = 0
        shiftPos.tp = 0
        curBorSize.wi = 0
        curBorSize.he = 0
        ratio = 1
        '*****読みコマンド実行
        Dim CallRead As New mainRead.clsMainRead
        CallRead.zeroModi()
        CallRead.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub



    ''' <summary>
    ''' With a non-empty bootInfo the CAD temp file is loaded before the window geometry is
    ''' restored. The geometry defaults are 10, 10, 600 by 400 when nothing was saved.
    ''' </summary>
    Private Sub Form1_Load _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*****読みコマンド実行
        If bootInfo <> "" Then jwOpen()
        Me.Top = GetSetting(regName, "form_pos", "top", 10)
        Me.Left = GetSetting(regName, "form_pos", "left", 10)
        Me.Width = GetSetting(regName, "form_pos", "width", 600)
        Me.Height = GetSetting(regName, "form_pos", "height", 400)
        StatusBar1.Text = "図面データを読み込んでください"
        HScrollBar1.Enabled = False
        VScrollBar1.Enabled = False

    End Sub

    Private Sub Form1_Resize _
    (ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The picture box fills the client area inside fixed margins, with 16-pixel scroll bars
        ' along its bottom and right edges. picData then tracks the new size before the rebuild
        ' and redraw.
        PictureBox1.SetBounds(6, 30, (Me.Size.Width - 8 - 25), (Me.Size.Height - 64 - 50 - 5))
        HScrollBar1.SetBounds(6, PictureBox1.Top + PictureBox1.Height, PictureBox1.Width, 16)
        VScrollBar1.SetBounds(PictureBox1.Left + PictureBox1.Width, 30, 16, PictureBox1.Height)
        picData.hi = PictureBox1.Height
        picData.wi = PictureBox1.Width
        '描画内容の表示位置を算出するマージン値とスケール表示の調整
        Dim CallRead As New mainRead.clsMainRead
        CallRead.zeroModi()
        CallRead.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub


    ''' <summary>
    ''' With elements loaded and bootInfo set, OK writes the drawing back to JWC_TEMP.TXT and ends
    ''' the process at once, so the window position is not saved on that path. In the other cases OK
    ''' saves the position before ending. Any other answer cancels the close, because writeif stays
    ''' False.
    ''' </summary>
    Private Sub Form1_Closing _
        (ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim writeif As Boolean = False
        Dim result As Short

        If ec > 0 Then
            If bootInfo <> "" Then
                result = MsgBox("編集中のデータを CAD に送りますか？", MsgBoxStyle.OkCancel, "確認")
                If result = MsgBoxResult.Ok Then
                    Dim jwrite As New clsJw
                    jwrite.writeJw(GetSetting(regName, "Path", "jwName") + "\JWC_TEMP.TXT")
                    End
                ElseIf writeif = False Then
                    e.Cancel = True
                End If
            Else
                result = MsgBox("編集中ですが終了しますか？", MsgBoxStyle.OkCancel, "確認")
            End If
        Else
            result = MsgBox("終了しますか？", MsgBoxStyle.OkCancel, "確認")
        End If
        If result = MsgBoxResult.Ok Then
            SaveSetting(regName, "form_pos", "top", Me.Top)
            SaveSetting(regName, "form_pos", "left", Me.Left)
            SaveSetting(regName, "form_pos", "width", Me.Width)
            SaveSetting(regName, "form_pos", "height", Me.Height)
            '全てのデータを破棄します。
            End
        ElseIf writeif = False Then
            e.Cancel = True
        End If
    End Sub

    '共通処理呼出構造体宣言
    Structure Person
        Public Name As String
        Public Age As Integer
        ''' <summary>
        ''' As a Structure method it changes the instance it is called on, setting both fields.
        ''' </summary>
        Public Sub setPerson(ByVal n As String, ByVal a As Integer)
            Name = n
            Age = a
        End Sub
    End Structure
    Structure getzipContents
        Dim fl As Short     '要素の数
        Dim fx As Double    '生成要素の端点上
        Dim fy As Double    '生成要素の端点上
        Dim gx As Double    '生成要素の端点下
        Dim gy As Double    '生成要素の端点下
        Dim sx As Short     '両端要素１の選択された端点上
        Dim sy As Short     '両端要素１の選択された端点上
        Dim tx As Short     '両端要素１の選択された端点下
        Dim ty As Short     '両端要素１の選択された端点下
        Dim ss As Boolean       '両端要素１の選択された端点フラグ
        Dim es As Boolean  '両端要素２の選択された端点フラグ
        Dim ep As Short     '両端要素２の選択された端点フラグ
        Dim vc As Short     '分割カウント
    End Structure


    ''' <summary>
    ''' Reads JWC_TEMP.TXT from the folder stored under Path/jwName, after confirming that an
    ''' existing drawing may be discarded. It then sizes the drawing arrays to the new counts and
    ''' draws at zero offsets. It calls zeroModi but not calcRatio.
    ''' </summary>
    Private Sub jwOpen()
        Dim i As Short
        Dim Message As String
        Dim Title As String
        Dim Style As MsgBoxStyle
        Dim Response As MsgBoxResult
        Dim jwRead As clsJw

        '編集中
        Message = "編集中の図面を破棄しますか？"
        Title = "確認"
        ' vbDefaultButton2 makes No the default, so pressing Enter keeps the current drawing.
        Style = vbYesNo + vbDefaultButton2
        If ec > 0 Then
            Response = MsgBox(Message, Style, Title)
            If Response = vbNo Then
                Exit Sub
            End If
        End If
        ' Selection flags are cleared before the read; with ec 0 the loop does nothing.
        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next
        arrowRect = False
        jwRead = New clsJw
        jwRead.readJw(GetSetting(regName, "Path", "jwName") + "\JWC_TEMP.TXT")
        ReDim Preserve grElm(ec - 1)
        ReDim Preserve regrElm(ec - 1)


        ReDim Preserve grLetterCont(le - 1)
        ReDim Preserve regrLetterCont(le - 1)
        Call objMainRead.zeroModi()
        Call writeGraph(0, 0)
        StatusBar1.Text = "作業を選択してください"
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        dxfOpen()
    End Sub
    ''' <summary>
    ''' Confirms discarding a loaded drawing, then leaves any mode and disarms zoom, so neither
    ''' carries over to the newly opened file.
    ''' </summary>
    Private Sub dxfOpen()
        Dim i As Short
        Dim Message As String
        Dim Title As String
        Dim Style As MsgBoxStyle
        Dim Response As MsgBoxResult

        '編集中
        Message = "編集中の図面を破棄しますか？"
        Title = "確認"
        Style = vbYesNo + vbDefaultButton2
        If ec > 0 Then
            Response = MsgBox(Message, Style, Title)
            If Response = vbNo Then
                Exit Sub
            End If
        End If
        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next
        processFlg = 0
        arrowRect = False
        fileOpen()
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        dxfWrite()
    End Sub
    ''' <summary>
    ''' Refuses when nothing is loaded. Otherwise it clears every selection flag, leaves any mode
    ''' and disarms zoom before showing the save dialog.
    ''' </summary>
    Private Sub dxfWrite()
        Dim i As Short

        If ec = 0 Then
            MsgBox("保存する要素がありません", MsgBoxStyle.OkOnly, "出力不可")
            Exit Sub
        End If

        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next
        processFlg = 0
        arrowRect = False
        saveFile()
    End Sub

    ''' <summary>
    ''' Each mode command calls initialStage first and only then sets processFlg, because
    ''' initialStage zeroes it.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        If ec = 0 Then
            StatusBar1.Text = "まず、データを読み込んでください"
            Exit Sub
        End If
        initialStage()
        processFlg = 2
        StatusBar1.Text = "ミシンに加工する要素を選択してください"
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        If ec = 0 Then
            StatusBar1.Text = "まず、データを読み込んでください"
            Exit Sub
        End If
        initialStage()
        processFlg = 3
        StatusBar1.Text = "リード罫に加工する要素を選択してください"
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        If ec = 0 Then
            StatusBar1.Text = "まず、データを読み込んでください"
            Exit Sub
        End If
        initialStage()
        If ec = 0 Then
            StatusBar1.Text = "まず、データを読み込んでください"
            Exit Sub
        End If
        processFlg = 1
        StatusBar1.Text = "ジッパー加工する要素を選択してください"

    End Sub

    ''' <summary>
    ''' Arms one zoom: the next press in the picture box starts the drag and clears the flag.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        arrowRect = True

    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        graphicFit()
    End Sub

    ''' <summary>
    ''' End stops the process at once, so Form1_Closing and its saving of the window position do not
    ''' run on this path.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim Response As String
        Dim Style As MsgBoxStyle
        Dim Title As String
        Dim RespMessage As MsgBoxResult

        If ec > 0 Then
            Response = "編集中ですが終了しますか？"
        Else
            Response = "終了しますか？"
        End If
        Title = "確認"
        Style = vbYesNo + vbDefaultButton2

        RespMessage = MsgBox(Response, Style, Title)

        If RespMessage = MsgBoxResult.Yes Then
            End
        End If
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        returnBefore()
    End Sub
    ''' <summary>
    ''' Undoes the operation numbered grCounter. Scanning from the end, elements with that gr are
    ''' reset and ec is cut back to just after the first earlier element. With gr values 0, 0, 2, 2
    ''' and grCounter 2, ec becomes 2. The forward pass then resets the first element whose gr is
    ''' -grCounter, and grCounter drops by one.
    ''' </summary>
    Private Sub returnBefore()         '直前の作業に戻す
        Dim i As Short

        ' grCounter below 1 means nothing is recorded to undo.
        If grCounter < 1 Then
            Call MsgBox("元に戻す要素が見つかりません", MsgBoxStyle.OkOnly, "やり直しできません")
        Else
            '*****前回分の削除フラグと生成フラグを消す
            For i = ec - 1 To 0 Step -1
                If dxfElem(i).gr = grCounter Then
                    dxfElem(i).gr = 0
                ElseIf dxfElem(i).gr < grCounter Then
                    ec = i + 1
                    Exit For
                End If
            Next
            For i = 0 To ec - 1
                ' Exit For stops at the first match, so only one element with gr = -grCounter is
                ' restored per undo.
                If dxfElem(i).gr = grCounter * -1 Then
                    dxfElem(i).gr = 0
                    Exit For
                End If
            Next
            grCounter -= 1
            '描画内容の表示位置を算出するマージン値とスケール表示の調整
            '*****読みコマンド実行
            Dim CallRead As New mainRead.clsMainRead
            CallRead.zeroModi()
            CallRead.calcRatio()
            writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
        End If
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        makeTombo()
        StatusBar1.Text = "作業を選択ください"
    End Sub
    ''' <summary>
    ''' Clears selections, then asks for register-mark settings through the misLead dialog. A cancel
    ''' drops the mode and returns. On confirmation writeMarker runs, and the view is rebuilt and
    ''' redrawn.
    ''' </summary>
    Private Sub makeTombo()
        Dim misForm As misLead
        Dim writeCls As writeElm.clsWriteElm
        initialStage()
        If ec = 0 Then
            StatusBar1.Text = "まず、データを読み込んでください"
            Exit Sub
        End If
        StatusBar1.Text = "トンボ罫を作成します"
        ' processFlg is 4 while the dialog is open. The same misLead dialog serves register marks.
        processFlg = 4
        misForm = New misLead
        Me.Refresh()
        misForm.ShowDialog(Me)
        If processDoFlg = False Then
            processFlg = 0
            Exit Sub
        End If
        ' Redraws before writeMarker, then again after the rebuild that follows it.
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
        processFlg = 0
        StatusBar1.Text = "作業を選択ください"
        writeCls = New writeElm.clsWriteElm
        writeCls.writeMarker()

        '*****読みコマンド実行
        Dim CallRead As New mainRead.clsMainRead
        CallRead.zeroModi()
        CallRead.calcRatio()
        writeGraph(System.Math.Abs(shiftPos.le), System.Math.Abs(shiftPos.tp))
    End Sub
    ''' <summary>
    ''' Leaves any mode and clears all selections without touching the drawing data.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        initialStage()
        processFlg = 0
        StatusBar1.Text = "作業を選択してください"
    End Sub

    ''' <summary>
    ''' Dispatches on the pressed button's index. Cases 0, 8, 14 and 17 do nothing. The other cases
    ''' repeat the matching menu handlers, so a change to one path has to be made in the other as
    ''' well.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim i As Short
        '*****左から数えてボタンがクリックされたのと同じボタンコントロールの
        '*****VBAのToolBarのボタンは、一つのセパレータと数えることに注意
        Dim d As Short
        Select Case ToolBar1.Buttons.IndexOf(e.Button)
            Case 0

            Case 1
                dxfOpen()

            Case 2
                dxfWrite()
            Case 3
                hpglWrite()
            Case 4
                ' Same sequence as MenuItem22: clear selections, leave any mode, write
                ' JWC_TEMP.TXT, then offer to quit.
                If ec = 0 Then
                    MsgBox("保存する要素がありません", MsgBoxStyle.OkOnly, "出力不可")
                    Exit Sub
                End If
                For i = 0 To ec - 1
                    dxfElem(i).sc = 0
                    dxfElem(i).se = False
                Next
                processFlg = 0
                arrowRect = False
                Dim jwwrite As New clsJw()
                jwwrite.writeJw(GetSetting(regName, "Path", "jwName") + "\JWC_TEMP.TXT")
                ' OK ends the process at once. Cancel keeps the form open with the selections
                ' already cleared.
                d = MsgBox("アプリケーションを終了しますか？", MsgBoxStyle.OkCancel, "データを送りました")
                If d = MsgBoxResult.Ok Then
                    End
                End If
            Case 5
                returnBefore()
                '初期化は必要ない
            Case 6
                Dim sploutform As New Form2
                Me.Refresh()
                sploutform.ShowDialog(Me)
            Case 7
                Dim serialform As New frmRsSet
                Me.Refresh()
                serialform.ShowDialog(Me)
                '初期化は必要ない
            Case 8

            Case 9
                initialStage()
                processFlg = 0
                StatusBar1.Text = "作業を選択してください"
            Case 10
                If ec = 0 Then
                    StatusBar1.Text = "まず、データを読み込んでください"
                    Exit Sub
                End If
                initialStage()
                processFlg = 2
                StatusBar1.Text = "ミシンに加工する要素を選択してください"
            Case 11
                If ec = 0 Then
                    StatusBar1.Text = "まず、データを読み込んでください"
                    Exit Sub
                End If
                initialStage()

                processFlg = 3
                StatusBar1.Text = "リード罫に加工する要素を選択してください"
            Case 12
                If ec = 0 Then
                    StatusBar1.Text = "まず、データを読み込んでください"
                    Exit Sub
                End If
                initialStage()
                processFlg = 1
                StatusBar1.Text = "ジッパー加工する要素を選択してください"
            Case 13
                makeTombo()
                StatusBar1.Text = "作業を選択ください"
            Case 14
                '初期処理は必要ない
            Case 15
                '拡大縮小
                arrowRect = True
            Case 16
                'フィット
                graphicFit()
            Case 17
            Case 18
                'ヘルプ
                Dim fs As New modFile.clsFiler
                Dim hWnd As IntPtr
                hWnd = Me.Handle
                ' The handle is narrowed to Integer to match the hwnd parameter of the HtmlHelp
                ' declaration.
                Dim ip As Integer = hWnd.ToInt32
                ' The help file is looked up as helpfile.chm under the path clsFiler.GetAppPath
                ' returns.
                Dim helpPath As String = fs.GetAppPath + "\helpfile.chm"

                HTMLHelp(ip, helpPath, HH_DISPLAY_TOPIC, 0)
            Case 19
                'VERSION　情報
                Dim verform As New frmRight
                Me.Refresh()
                verform.ShowDialog(Me)
        End Select
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        hpglWrite()
    End Sub
    ''' <summary>
    ''' Refuses when nothing is loaded. Otherwise it clears selection flags and shows the frmHpout
    ''' dialog modally; processFlg is not reset here.
    ''' </summary>
    Private Sub hpglWrite()
        Dim i As Short
        If ec = 0 Then
            MsgBox("保存する要素がありません", MsgBoxStyle.OkOnly, "出力不可")
            Exit Sub
        End If
        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next
        Dim sploutform As New frmHpout

        Me.Refresh()
        sploutform.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' Opens Form2 modally, the same as toolbar case 6.
    ''' </summary>
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Dim sploutform As New Form2
        Me.Refresh()
        sploutform.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens frmRsSet modally, the same as toolbar case 7.
    ''' </summary>
    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        Dim serialform As New frmRsSet
        Me.Refresh()
        serialform.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the help file at its default topic, the same as toolbar case 18.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click

        'ヘルプ
        Dim fs As New modFile.clsFiler
        Dim hWnd As IntPtr
        hWnd = Me.Handle
        Dim ip As Integer = hWnd.ToInt32
        Dim helpPath As String = fs.GetAppPath + "\helpfile.chm"
        HTMLHelp(ip, helpPath, HH_DISPLAY_TOPIC, 0)
    End Sub

    ''' <summary>
    ''' Shows frmRight modally, the same as toolbar case 19.
    ''' </summary>
    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        'VERSION　情報
        Dim verform As New frmRight
        Me.Refresh()
        verform.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Writes the drawing to JWC_TEMP.TXT in the folder saved under Path/jwName after clearing
    ''' selections and leaving any mode, then offers to end the application.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim i As Short
        If ec = 0 Then
            MsgBox("保存する要素がありません", MsgBoxStyle.OkOnly, "出力不可")
            Exit Sub
        End If
        For i = 0 To ec - 1
            dxfElem(i).sc = 0
            dxfElem(i).se = False
        Next
        processFlg = 0
        arrowRect = False
        Dim jwWrite As New clsJw
        jwWrite.writeJw(GetSetting(regName, "Path", "jwName") + "\JWC_TEMP.TXT")
        Dim result As Short

        result = MsgBox("アプリケーションを終了しますか？", MsgBoxStyle.OkCancel, "データを送りました")
        If result = MsgBoxResult.Ok Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Opens Form3 modally; nothing in the drawing state is reset before or after.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim serialform As New Form3
        Me.Refresh()
        serialform.ShowDialog(Me)

    End Sub


End Class
