Option Strict Off
Option Explicit On
Imports System.IO.Ports

'シリアルポート設定（レジストリ "Serial" に保存する）
Public Class frmRsSet
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '保存された設定でポートを作る（開かない）。HPGL出力もこれを使う
    Friend Shared Function portSetting() As SerialPort
        ' Defaults are COM1, 9600 baud, 8 data bits, Parity.None (0), StopBits.One (1) and
        ' Handshake.None (0). CInt throws on non-numeric saved text, which hpPortWrite's Catch
        ' reports.
        Dim sp As New SerialPort
        sp.PortName = GetSetting(regName, "Serial", "port", "COM1")
        sp.BaudRate = CInt(GetSetting(regName, "Serial", "baud", "9600"))
        sp.DataBits = CInt(GetSetting(regName, "Serial", "dataBits", "8"))
        sp.Parity = CType(CInt(GetSetting(regName, "Serial", "parity", "0")), Parity)
        sp.StopBits = CType(CInt(GetSetting(regName, "Serial", "stopBits", "1")), StopBits)
        sp.Handshake = CType(CInt(GetSetting(regName, "Serial", "flow", "0")), Handshake)
        Return sp
    End Function

    Private Sub frmRsSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sp As SerialPort = portSetting()
        ' The names of ports currently present are listed, but the port box still accepts a typed
        ' name that is not in the list.
        ComboBox1.Items.AddRange(SerialPort.GetPortNames())
        ComboBox1.Text = sp.PortName
        ' These two lines select an entry only when the list holds exactly that text.
        ComboBox2.SelectedItem = CStr(sp.BaudRate)
        ComboBox3.SelectedItem = CStr(sp.DataBits)
        'パリティ・フロー制御は列挙値の順に並べてある
        ComboBox4.SelectedIndex = sp.Parity
        ' StopBits.None is 0, so the list starts at One; StopBits.Two maps to index 1. Saving adds
        ' the 1 back.
        ComboBox5.SelectedIndex = sp.StopBits - 1
        ComboBox6.SelectedIndex = sp.Handshake
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only the port name is checked; the other boxes are saved as they stand.
        If Trim(ComboBox1.Text) = "" Then
            MsgBox("ポート名を入力してください", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        SaveSetting(regName, "Serial", "port", Trim(ComboBox1.Text))
        ' Baud rate and data bits are stored as the shown text and converted back by portSetting's
        ' CInt.
        SaveSetting(regName, "Serial", "baud", ComboBox2.Text)
        SaveSetting(regName, "Serial", "dataBits", ComboBox3.Text)
        ' The saved index equals the enum value only while the list order matches the Parity and
        ' Handshake enums.
        SaveSetting(regName, "Serial", "parity", CStr(ComboBox4.SelectedIndex))
        SaveSetting(regName, "Serial", "stopBits", CStr(ComboBox5.SelectedIndex + 1))
        SaveSetting(regName, "Serial", "flow", CStr(ComboBox6.SelectedIndex))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
