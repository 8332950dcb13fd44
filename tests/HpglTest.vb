Option Strict Off
Option Explicit On
Imports System.Reflection

Public Class HpglTest
    Inherits GuiTest

    '次に開くメッセージボックスを閉じ、その題名を title に入れる
    Private Sub closeMsgBox(ByVal title As Action(Of String))
        ' The caption is passed to the callback before Close, so the caller sees the title even
        ' though the box is gone afterwards.
        onModal(Sub(m)
                    title(m.Text)
                    m.Close()
                End Sub)
    End Sub

    ''' <summary>
    ''' Builds a dxfData holding only a kind (fi), a group (gr) and start/end points, with every
    ''' other field left at its default.
    ''' </summary>
    Private Function elm(ByVal fi As Integer, ByVal gr As Integer, ByVal sx As Double, ByVal sy As Double, ByVal ex As Double, ByVal ey As Double) As dxfData
        elm = New dxfData
        elm.fi = fi : elm.gr = gr : elm.sx = sx : elm.sy = sy : elm.ex = ex : elm.ey = ey
    End Function

    <Fact>
    Public Sub HpglOutputMenuWritesVisibleElementsInSteps()
        ' Step 10 scales every coordinate by ten, so the line from (0,0) to (10,5) comes out as
        ' PU0,0;PD100,50, and pen 2 becomes SP2 in the header.
        SaveSetting(regName, "HPGL", "step", "10")
        SaveSetting(regName, "HPGL", "pen", "2")
        ReDim dxfElem(5)
        dxfElem(0) = elm(1, 0, 0, 0, 10, 5)
        dxfElem(1) = elm(1, -1, 1, 1, 2, 2)         '隠れた要素は出さない
        ' 4 and 0.04 scale to 40 and 0.4, and the 0.4 is written as 0, giving PD40,0.
        dxfElem(2) = elm(21, 1, 3, 0, 4, 0.04)      '加工で作った線分
        ' The arc with centre (5,5) and radius 2 runs from -90° to 90°, so it starts at (5,3),
        ' giving PU50,30 and a 180° AA about (50,50).
        dxfElem(3) = elm(2, 0, 0, 0, 0, 0)          '0 度をまたぐ弧
        dxfElem(3).cx = 5 : dxfElem(3).cy = 5 : dxfElem(3).ra = 2 : dxfElem(3).sa = -pi / 2 : dxfElem(3).ea = pi / 2
        ' A circle with radius 1 about the default centre (0,0) is drawn from its 0° point (1,0)
        ' as a full 360° AA.
        dxfElem(4) = elm(3, 0, 0, 0, 0, 0)
        dxfElem(4).ra = 1
        ' A point (fi 0) is written as a pen-down-and-up at its position, 70,80.
        dxfElem(5) = elm(0, 0, 7, 8, 0, 0)
        ' ec covers all six entries, yet the hidden one (gr -1) produces no line in the expected
        ' output.
        ec = 6
        Dim path As String = System.IO.Path.GetTempFileName()
        Dim f As New Form1
        ' The frmHpout handler writes to the temp file and closes the dialog, so no device is
        ' involved.
        whenShown(Function(x) TypeOf x Is frmHpout,
                  Sub(d)
                      CType(d, frmHpout).hpFileWrite(path)
                      d.Close()
                  End Sub)
        GetType(Form1).GetMethod("MenuItem19_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
        ' Every command group ends with CRLF, and the file closes with a pen-up and SP0.
        Assert.Equal("IN;SP2;" & vbCrLf & "PU0,0;PD100,50;" & vbCrLf & "PU30,0;PD40,0;" & vbCrLf _
                     & "PU50,30;PD;AA50,50,180;" & vbCrLf & "PU10,0;PD;AA0,0,360;" & vbCrLf & "PU70,80;PD;PU;" & vbCrLf & "PU;SP0;" & vbCrLf,
                     System.IO.File.ReadAllText(path))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub HpglSettingsRefuseBadValueAndKeepGoodOnes()
        ' These stored values are what a newly opened Form2 should display.
        SaveSetting(regName, "HPGL", "step", "40")
        SaveSetting(regName, "HPGL", "pen", "1")
        Dim f As New Form2
        f.Show()
        Assert.Equal("40", f.TextBox1.Text)
        ' Each pair is (step, pen): first a non-numeric step, then a fractional pen; both must
        ' raise "入力エラー" and leave the form open.
        For Each bad As String() In {New String() {"abc", "1"}, New String() {"40", "1.5"}}
            f.TextBox1.Text = bad(0) : f.TextBox2.Text = bad(1)
            Dim title As String = Nothing
            closeMsgBox(Sub(t) title = t)
            f.Button1.PerformClick()
            Assert.Equal("入力エラー", title)
            Assert.True(f.Visible)
        Next
        ' Rejected input must not overwrite the stored step.
        Assert.Equal("40", GetSetting(regName, "HPGL", "step"))
        ' A decimal step with a whole-number pen is accepted and closes the form, and a new Form2
        ' then reads back both values.
        f.TextBox1.Text = "25.4" : f.TextBox2.Text = "3"
        f.Button1.PerformClick()
        Assert.False(f.Visible)
        Dim g As New Form2
        g.Show()
        Assert.Equal("25.4", g.TextBox1.Text)
        Assert.Equal("3", g.TextBox2.Text)
        g.Close()
    End Sub

    <Fact>
    Public Sub SerialSettingsAreKeptForThePort()
        Dim f As New frmRsSet
        f.Show()
        f.ComboBox1.Text = "/tmp/plotter"
        f.ComboBox2.SelectedItem = "19200"
        f.ComboBox3.SelectedItem = "7"
        ' From the asserts below, ComboBox4 index 2 gives even parity, ComboBox5 index 1 gives two
        ' stop bits and ComboBox6 index 2 gives RTS/CTS.
        f.ComboBox4.SelectedIndex = 2
        f.ComboBox5.SelectedIndex = 1
        f.ComboBox6.SelectedIndex = 2
        f.Button1.PerformClick()
        ' portSetting is shared and builds the SerialPort from the saved settings, with no form
        ' instance involved.
        Dim sp As System.IO.Ports.SerialPort = frmRsSet.portSetting()
        Assert.Equal("/tmp/plotter", sp.PortName)
        Assert.Equal(19200, sp.BaudRate)
        Assert.Equal(7, sp.DataBits)
        Assert.Equal(System.IO.Ports.Parity.Even, sp.Parity)
        Assert.Equal(System.IO.Ports.StopBits.Two, sp.StopBits)
        Assert.Equal(System.IO.Ports.Handshake.RequestToSend, sp.Handshake)
        Dim g As New frmRsSet
        g.Show()
        ' A new frmRsSet reloads the saved port name and shows the handshake as the text
        ' "RTS/CTS".
        Assert.Equal("/tmp/plotter", g.ComboBox1.Text)
        Assert.Equal("RTS/CTS", g.ComboBox6.Text)
        g.Close()
    End Sub

    <Fact>
    Public Sub PortThatCannotBeOpenedGivesMessage()
        ' The port path does not exist, so hpPortWrite must return False and raise an "出力エラー" box,
        ' which closeMsgBox dismisses.
        SaveSetting(regName, "Serial", "port", "/tmp/no-such-port")
        ' One element is enough to give hpPortWrite something to send.
        ReDim dxfElem(0)
        ec = 1
        Dim title As String = Nothing
        closeMsgBox(Sub(t) title = t)
        Assert.False(New frmHpout().hpPortWrite())
        Assert.Equal("出力エラー", title)
    End Sub
End Class
