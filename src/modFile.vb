' Wraps file-system tasks: creating, testing, deleting, copying and moving folders, splitting
' paths and file extensions, reading file timestamps, and ranking names by character code. Each
' clsFiler method works only on the strings it is given and keeps no state between calls.
' makeFolder catches errors and shows them in a message box, delFolder shows its first error and
' retries, and the other methods let exceptions from System.IO, the Scripting FileSystemObject or
' GetAttr reach the caller.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO
Imports Scripting
Module modFile

    Structure fileElms
        Dim fp As String
        Dim fn As String
        Dim ct As Date
        Dim wt As Date
        Dim xs As Single
        Dim ys As Single
        Dim rs As Long
    End Structure
    Public fileCounter As Integer

    Public Class clsFiler
        ''' <summary>
        ''' Folder of the running assembly's file, with a trailing "\" so a file name can be
        ''' appended directly.
        ''' </summary>
        Public Function GetAppPath() As String
            Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"
        End Function


        ''' <summary>
        ''' CreateDirectory also creates missing parent folders and succeeds when the folder already
        ''' exists, so False means only that an exception was caught and shown.
        ''' </summary>
        Public Function makeFolder(ByVal folderName As String) As Boolean
            Dim fext As Boolean = True
            Try
                Directory.CreateDirectory(folderName)
                ' returns a System.IO.DirectoryInfo object.
            Catch err As Exception
                fext = False
                MsgBox(vbCrLf & err.Message)

            End Try
            Return fext
        End Function

        ''' <summary>
        ''' Directory.Exists also returns False for a path that names a file or cannot be checked.
        ''' </summary>
        Public Function folderExist(ByVal folderName As String) As Boolean
            If Directory.Exists(folderName) Then
                Return True
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Tries a non-recursive delete first, which fails on a non-empty folder; after showing
        ''' that error it deletes recursively. The retry runs after any error, and an exception from
        ''' the retry, such as for a missing folder, is not caught. The messages report an empty
        ''' folder deleted, or the folder and all its contents.
        ''' </summary>
        Public Sub delFolder(ByVal folderName As String)
            Try
                Directory.Delete(folderName)
                MessageBox.Show("空フォルダを削除しました")
            Catch err As Exception
                MessageBox.Show(err.Message)
                Directory.Delete(folderName, True)
                MessageBox.Show("フォルダ及びフォルダ内を全て削除しました")
            End Try

        End Sub

        Public Sub copyFolder(ByVal fromfolderName As String, ByVal tofolderName As String)
            Dim fileSys As New FileSystemObject
            ' With a trailing "\" CopyFolder treats the destination as an existing folder and
            ' copies the source folder into it as a subfolder, so the destination is created
            ' first.
            System.IO.Directory.CreateDirectory(tofolderName & "\")
            fileSys.CopyFolder(fromfolderName, tofolderName & "\", True) 'True : ファイルを上書き
        End Sub

        ''' <summary>
        ''' Directory.Move fails when destinationFolder already exists; renameFolder makes the same
        ''' call.
        ''' </summary>
        Public Sub moveFolder(ByVal sourceFolder As String, ByVal destinationFolder As String)
            Directory.Move(sourceFolder, destinationFolder)
        End Sub

        Public Sub renameFolder(ByVal oldName As String, ByVal newName As String)
            System.IO.Directory.Move(oldName, newName)
        End Sub
        ''' <summary>
        ''' Returns the text after the last point: "a.tar.gz" gives "gz" and "name" gives "".
        ''' </summary>
        Public Function extentioncrip(ByVal fileName As String) As String
            Dim tempName() As String
            tempName = Split(fileName, ".")
            If InStr(fileName, ".") = 0 Then
                extentioncrip = ""
            Else
                extentioncrip = tempName(UBound(tempName))
            End If
        End Function

        ''' <summary>
        ''' Replaces only the part after the last point, or appends when there is none; an empty
        ''' extName drops the extension. "a.tar.gz" with "zip" gives "a.tar.zip", "readme" with
        ''' "txt" gives "readme.txt".
        ''' </summary>
        Public Function extentionRep(ByVal fileName As String, ByVal extName As String) As String
            Dim tempName() As String
            Dim reFileName As String
            Dim j As Int16
            tempName = Split(fileName, ".")
            If UBound(tempName) = 0 Then
                reFileName = tempName(0)
                Select Case extName
                    Case ""
                        reFileName = reFileName
                    Case Else
                        reFileName = reFileName & "." & extName
                End Select
            ElseIf UBound(tempName) > 0 Then
                reFileName = tempName(0)
                For j = 1 To UBound(tempName) - 1
                    reFileName = reFileName & "." & tempName(j)
                Next j
                Select Case extName
                    Case ""
                        reFileName = reFileName
                    Case Else
                        reFileName = reFileName & "." & extName
                End Select
            End If
            extentionRep = reFileName

        End Function

        ''' <summary>
        ''' cutFlg True returns the last path element and False the parent folder; folders get a
        ''' trailing "\". GetAttr needs an existing path.
        ''' </summary>
        Public Function fileCut(ByVal fileStr As String, ByVal cutFlg As Boolean) As String
            Dim tempName As String
            Dim i As Integer
            Dim allName() As String

            ' Folder "C:\data" gives "data\" and file "C:\data\a.dxf" gives "a.dxf"; without any
            ' backslash, the text after the last colon is used.
            If cutFlg Then '名前のみ
                If (GetAttr(fileStr) And vbDirectory) = vbDirectory Then   '指定されたものがフォルダの場合
                    If InStr(fileStr, "\") = 0 Then
                        allName = Split(fileStr, ":")
                        tempName = allName(UBound(allName)) & "\"
                    Else
                        allName = Split(fileStr, "\")
                        tempName = allName(UBound(allName)) & "\"
                    End If
                Else

                    If InStr(fileStr, "\") = 0 Then
                        allName = Split(fileStr, ":")
                        tempName = allName(UBound(allName))
                    Else
                        allName = Split(fileStr, "\")
                        tempName = allName(UBound(allName))
                    End If
                End If

            Else '親フォルダまで
                ' A folder returns itself, not its parent: "C:\data" gives "C:\data\"; for a file
                ' all elements but the last are rejoined, so "C:\data\a.dxf" gives "C:\data\".
                If (GetAttr(fileStr) And vbDirectory) = vbDirectory Then
                    tempName = fileStr & "\"
                Else
                    If InStr(fileStr, "\") = 0 Then
                        allName = Split(fileStr, ":")
                        tempName = allName(0)
                        If UBound(allName) > 0 Then
                            For i = 1 To UBound(allName) - 1
                                tempName = tempName & ":" & allName(i)
                            Next i
                        End If
                        tempName = tempName & "\"
                    Else
                        allName = Split(fileStr, "\")
                        tempName = allName(0)
                        If UBound(allName) > 0 Then
                            For i = 1 To UBound(allName) - 1
                                tempName = tempName & "\" & allName(i)
                            Next i
                        End If
                        tempName = tempName & "\"
                    End If
                End If
            End If
            fileCut = tempName
        End Function

        ''' <summary>
        ''' dealFlg 0 reads the creation time, 1 the last write and 2 the last access, all in local
        ''' time; any other value returns the default Date.
        ''' </summary>
        Public Function gettimeStamp(ByVal fileName As String, ByVal dealFlg As Int16) As Date
            'タイムスタンプを取得する
            Select Case dealFlg
                Case 0
                    gettimeStamp = File.GetCreationTime(fileName)
                Case 1
                    gettimeStamp = File.GetLastWriteTime(fileName)
                Case 2
                    gettimeStamp = File.GetLastAccessTime(fileName)
            End Select
        End Function

        ''' <summary>
        ''' Compares position by position up to the shorter length and returns True as soon as
        ''' firstStr has the higher code; lower positions do not stop the scan, so "AB" against "BA"
        ''' is True, and equal prefixes give False whatever the lengths.
        ''' </summary>
        Public Function compareString(ByVal firstStr As String, ByVal secStr As String) As Boolean
            Dim i, j As Int16
            compareString = False
            If Len(firstStr) < Len(secStr) Then
                j = Len(firstStr)
            Else
                j = Len(secStr)
            End If
            For i = 1 To j
                If nameNumber(Mid(firstStr, i, 1)) > nameNumber(Mid(secStr, i, 1)) Then
                    compareString = True
                    Exit For
                End If
            Next i
        End Function

        ''' <summary>
        ''' Narrowing maps full-width characters to half-width and ToUpper ignores case. Asc can be
        ''' negative for double-byte characters, so 100000 is added to rank them after single-byte
        ''' codes: -32000 becomes 68000.
        ''' </summary>
        Private Function nameNumber(ByVal letterName As String) As Integer
            letterName = StrConv(letterName, VbStrConv.Narrow)
            letterName = letterName.ToUpper()
            nameNumber = Asc(letterName)
            If nameNumber < 0 Then
                nameNumber = 100000 + nameNumber
            End If
        End Function

        ''' <summary>
        ''' Keeps only the digits 0 to 9 (codes 48 to 57), after narrowing so full-width digits
        ''' count too, and reads them as one number: "ab12c3" gives 123 and a name with no digits
        ''' gives 0. A digit run too large for Long overflows in the conversion.
        ''' </summary>
        Public Function numberReplace(ByVal nameStr As String) As Long
            Dim i As Int16
            Dim tempStr As String
            nameStr = StrConv(nameStr, VbStrConv.Narrow)
            nameStr = nameStr.ToUpper()
            tempStr = ""
            For i = 1 To Len(nameStr)
                If Asc(Mid(nameStr, i, 1)) >= 48 And Asc(Mid(nameStr, i, 1)) <= 57 Then
                    tempStr = tempStr & Mid(nameStr, i, 1)
                End If
            Next i
            numberReplace = Val(tempStr)
        End Function


    End Class
End Module
