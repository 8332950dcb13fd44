Option Strict Off
Option Explicit On
Module globalData
    '図面要素（DXF の座標系：Y 上向き、角度はラジアン）
    Public Structure dxfData
        Dim fi As Integer       '要素種別（下一桁 0:点 1:線分 2:弧 3:円、十の位:加工の種類）
        Dim gr As Integer       '作業番号（0:読込 k:作業 k で生成 -k:作業 k で非表示）
        Dim sc As Short         '選択（0:未選択 1:選択 2:加工対象）
        Dim se As Boolean       '選択端点（False:始点 True:終点）
        Dim sx As Double        '始点
        Dim sy As Double
        Dim ex As Double        '終点
        Dim ey As Double
        Dim cx As Double        '中心
        Dim cy As Double
        Dim ra As Double        '半径
        Dim sa As Double        '開始角度
        Dim ea As Double        '終了角度
        Dim la As String        'レイヤ
        Dim va As String        '線種
        Dim co As Integer       '色番号
        Dim tx As Double        '外接矩形 右上
        Dim ty As Double
        Dim bx As Double        '外接矩形 左下
        Dim by As Double
    End Structure

    '描画要素（ピクチャボックスのピクセル、Y 下向き、角度は度）
    Public Structure grData
        Dim rx As Single
        Dim ry As Single
        Dim rw As Single
        Dim rh As Single
        Dim sa As Single
        Dim sw As Single
        Dim sx As Single
        Dim sy As Single
        Dim ex As Single
        Dim ey As Single
    End Structure

    '文字要素
    Public Structure letterData
        Dim x As Double
        Dim y As Double
        Dim hi As Double
        Dim st As String
        Dim dx As Double        '文字列の向きと長さ（Jw の ch）
        Dim dy As Double
    End Structure

    '外接矩形（ruberCalc の返り値）
    Public Structure limAreaElm
        Dim ax As Double
        Dim ay As Double
        Dim ix As Double
        Dim iy As Double
        Dim rw As Double
        Dim rh As Double
    End Structure

    '外接矩形（rectangSearch の返り値）
    Public Structure rectPoint
        Dim bx As Double
        Dim by As Double
        Dim tx As Double
        Dim ty As Double
    End Structure

    Public Structure pointData
        Dim x As Double
        Dim y As Double
    End Structure

    'ジッパーの選択要素
    Public Structure zipData
        Dim baseElm As Short
        Dim fstLine As Short
        Dim sedLine As Short
    End Structure

    Public Structure picSizeData
        Dim wi As Single
        Dim hi As Single
    End Structure

    Public dxfElem() As dxfData
    Public ec As Integer                '要素数
    Public le As Integer                '文字数
    Public grElm() As grData            'フィット表示
    Public regrElm() As grData          '拡大表示（ratio 倍）
    Public letterCont() As letterData
    Public grLetterCont() As grData
    Public regrLetterCont() As grData
    Public grCounter As Integer         '作業回数
    Public processFlg As Short          '0:なし 1:ジッパー 2:ミシン 3:リード罫 4:トンボ
    Public processDoFlg As Boolean      'ダイアログで OK
    Public zipMode As Short
    Public zipElm As zipData
    Public picData As picSizeData
    Public ratio As Single = 1          '表示倍率（1:フィット）
    Public Const regName As String = "vbn169"
    Public cursorShiftX As Integer = 0
    Public cursorShiftY As Integer = 0
    Public bootInfo As String = ""      'コマンドライン

    Public Sub Main()
        bootInfo = Command()
        Application.Run(New Form1)
    End Sub
End Module
