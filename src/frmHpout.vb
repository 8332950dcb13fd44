Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

'HPGL出力（表示中の要素をファイルかシリアルポートのプロッタへ送る）
Public Class frmHpout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '座標をプロッタのステップに直す
    Private Function hpStep(ByVal v As Double, ByVal st As Double) As String
        ' Example: v = 12.5 and st = 40 give "500". Math.Round rounds halves to the even
        ' neighbour, so 0.5 steps becomes 0.
        Return CStr(CLng(Math.Round(v * st)))
    End Function

    'gr >= 0 の要素を HPGL にする（ステップ数・ペン番号は HPGL設定の値）
    Friend Function makeHpgl() As String
        Dim i As Integer
        Dim ants As Double
        ' This uses the same key and default as Form2. CDbl throws if the stored text is not
        ' numeric.
        Dim st As Double = CDbl(GetSetting(regName, "HPGL", "step", "40"))
        Dim calc As New commonCalc.clsCommonCalc
        Dim hp As New StringBuilder
        ' IN resets the plotter and SP selects the saved pen; the closing line puts the pen away
        ' again.
        hp.Append("IN;SP" & GetSetting(regName, "HPGL", "pen", "1") & ";" & vbCrLf)
        For i = 0 To ec - 1
            If dxfElem(i).gr >= 0 Then
                With dxfElem(i)
                    '下一桁が形状（0:点 1:線分 2:弧 3:円）
                    ants = .fi - Int(.fi / 10) * 10
                    If ants = 0 Then
                        ' A point is a pen-up move followed by a pen down and up on the spot.
                        hp.Append("PU" & hpStep(.sx, st) & "," & hpStep(.sy, st) & ";PD;PU;" & vbCrLf)
                    ElseIf ants = 1 Then
                        ' A segment is a pen-up move to the start, then a pen-down draw to the
                        ' end.
                        hp.Append("PU" & hpStep(.sx, st) & "," & hpStep(.sy, st) & ";PD" & hpStep(.ex, st) & "," & hpStep(.ey, st) & ";" & vbCrLf)
                    ElseIf ants = 2 Then
                        '開始角から反時計回り（0 度をまたぐ弧は LengthARC が一周分を補う）
                        hp.Append("PU" & hpStep(.cx + .ra * Math.Cos(.sa), st) & "," & hpStep(.cy + .ra * Math.Sin(.sa), st) & ";PD;AA" _
                            & hpStep(.cx, st) & "," & hpStep(.cy, st) & "," & Trim(Str(Math.Round(calc.LengthARC(.sa, .ea, 1.0) * 180 / pi, 3))) & ";" & vbCrLf)
                    ElseIf ants = 3 Then
                        ' A circle starts at its 0° point (cx + ra, cy) and sweeps 360° around the
                        ' centre.
                        hp.Append("PU" & hpStep(.cx + .ra, st) & "," & hpStep(.cy, st) & ";PD;AA" & hpStep(.cx, st) & "," & hpStep(.cy, st) & ",360;" & vbCrLf)
                    End If
                End With
            End If
        Next i
        ' PU lifts the pen and SP0 returns it, closing the job.
        hp.Append("PU;SP0;" & vbCrLf)
        Return hp.ToString
    End Function

    Friend Sub hpFileWrite(ByVal myfileName As String)
        ' False overwrites any existing file; the text is pure ASCII commands.
        Dim filewriter As New StreamWriter(myfileName, False, Encoding.ASCII)
        filewriter.Write(makeHpgl())
        filewriter.Close()
    End Sub

    'シリアルポート設定のポートへ送る。開けなければ知らせて False
    Friend Function hpPortWrite() As Boolean
        Dim sp As System.IO.Ports.SerialPort = Nothing
        Try
            ' portSetting only builds the port from saved settings; opening it happens here,
            ' inside the Try.
            sp = frmRsSet.portSetting()
            sp.Open()
            sp.Write(makeHpgl())
            sp.Close()
            Return True
        Catch ex As Exception
            MsgBox("シリアルポート " & GetSetting(regName, "Serial", "port", "COM1") & " に出力できません" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "出力エラー")
            ' sp is still Nothing when portSetting itself threw, for example on a non-numeric
            ' saved baud rate.
            If Not sp Is Nothing AndAlso sp.IsOpen Then sp.Close()
            Return False
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' RadioButton2 selects the serial port; if sending fails, the dialog stays open.
        If RadioButton2.Checked Then
            If Not hpPortWrite() Then Exit Sub
        Else
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
            Dim strFilePath As String
            Dim outName As String = GetSetting(regName, "Path", "outName")
            Dim myFiler As New fileOperate.clsFileOperate
            ' With no remembered output folder, the dialog starts in the folder that FolderName
            ' returns.
            If outName = "" Then
                SaveFileDialog1.InitialDirectory = myFiler.FolderName(7, AddressOf myFiler.IndexFld)
            Else
                SaveFileDialog1.InitialDirectory = outName
            End If
            SaveFileDialog1.Filter = "HPGL files (*.plt)|*.plt|All files (*.*)|*.*"
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.RestoreDirectory = True
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub 'ユーザーが取消をクリック
            strFilePath = SaveFileDialog1.FileName
            ' Whatever fileCut returns for the chosen path is saved as outName, and it becomes the
            ' next InitialDirectory.
            SaveSetting(regName, "Path", "outName", myFiler.fileCut(strFilePath, False, False))
            hpFileWrite(strFilePath)
        End If
        ' OK is only reached after the port write succeeded or the file was written.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
