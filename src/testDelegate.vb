Option Strict Off
Option Explicit On
''' <summary>
''' Holds one delegate type mapping a folder number to its name.
''' </summary>
Module testDelegate
    'フォルダ番号からフォルダ名を返す関数（clsFileOperate.IndexFld）
    Public Delegate Function FolderDelegate(ByVal c As Integer) As String
End Module
