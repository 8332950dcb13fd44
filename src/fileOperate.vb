' Writes a minimal DXF drawing from the dxfElem entries and offers path, special-folder and
' number-formatting helpers. writedxf drives the export: writeHeader replaces the file and leaves
' the ENTITIES section open, each entity writer reopens the file in append mode and adds one
' entity, and writeFooter closes the section. The order must hold, since only writeHeader
' truncates and every other writer appends to whatever the file already holds. Each coordinate,
' radius and angle passes through numberTrim, which pads or rounds it toward six decimal places.
Option Strict Off
Option Explicit On
Imports System
Imports System.Text
Imports System.IO
Module fileOperate
    Public Class clsFileOperate
        ''' <summary>
        ''' Exports the entries with index 0 to ec - 1 to myfileName, overwriting it; the header
        ''' goes first because it is the only writer that truncates, and the footer last because it
        ''' ends the ENTITIES section.
        ''' </summary>
        Public Sub writedxf(ByVal myfileName As String)
            Dim i As Integer
            Dim ants As Double
            Call writeHeader(myfileName)
            ' Entries whose gr is negative are skipped entirely.
            For i = 0 To ec - 1
                If dxfElem(i).gr >= 0 Then
                    ' Int floors, so ants is the last digit of fi even for negatives: fi = 23
                    ' gives 23 - 2*10 = 3 (circle) and fi = -7 gives -7 - (-1)*10 = 3; digits 4 to
                    ' 9, or a fractional fi, match no branch and write nothing.
                    ants = dxfElem(i).fi - Int(dxfElem(i).fi / 10) * 10
                    If ants = 0 Then
                        Call writePoint(dxfElem(i).la, dxfElem(i).va, dxfElem(i).co, dxfElem(i).sx, dxfElem(i).sy, myfileName)
                    ElseIf ants = 1 Then
                        Call writeLine(dxfElem(i).la, dxfElem(i).va, dxfElem(i).co, dxfElem(i).sx, dxfElem(i).sy, dxfElem(i).ex, dxfElem(i).ey, myfileName)
                    ElseIf ants = 2 Then
                        ' DXF arc angles are in degrees, so sa and ea are scaled by 180 / pi here,
                        ' while the point, line and circle values are passed unchanged.
                        Call writeArc(dxfElem(i).la, dxfElem(i).va, dxfElem(i).co, dxfElem(i).cx, dxfElem(i).cy, dxfElem(i).ra, dxfElem(i).sa * 180 / pi, dxfElem(i).ea * 180 / pi, myfileName)
                    ElseIf ants = 3 Then
                        Call writeCircle(dxfElem(i).la, dxfElem(i).va, dxfElem(i).co, dxfElem(i).cx, dxfElem(i).cy, dxfElem(i).ra, myfileName)
                    End If
                End If
            Next i
            Call writeFooter(myfileName)
        End Sub
        ''' <summary>
        ''' The extents and limits are fixed at 0,0 to 1540,1120 whatever the entities are.
        ''' </summary>
        Private Sub writeHeader(ByVal fileName As String)
            ' Append False replaces any existing file; Encoding.Default writes layer and Variety
            ' text in the system ANSI code page.
            Dim filewriter As New StreamWriter(fileName, False, System.Text.Encoding.Default)
            filewriter.Write("  0")
            filewriter.Write(vbCrLf & "SECTION")
            filewriter.Write(vbCrLf & "  2")
            filewriter.Write(vbCrLf & "HEADER")

            filewriter.Write(vbCrLf & "  9")
            filewriter.Write(vbCrLf & "$EXTMIN")
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & "0.00000000")
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & "0.00000000")

            filewriter.Write(vbCrLf & "  9")
            filewriter.Write(vbCrLf & "$EXTMAX")
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & "1540.00000000")
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & "1120.00000000")

            filewriter.Write(vbCrLf & "  9")
            filewriter.Write(vbCrLf & "$LIMMIN")
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & "0.00000000")
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & "0.00000000")

            filewriter.Write(vbCrLf & "  9")
            filewriter.Write(vbCrLf & "$LIMMAX")
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & "1540.00000000")
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & "1120.00000000")

            ' TABLES and BLOCKS are written empty; only ENTITIES is left open for the entity
            ' writers.
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "ENDSEC")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "SECTION")
            filewriter.Write(vbCrLf & "  2")
            filewriter.Write(vbCrLf & "TABLES")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "ENDSEC")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "SECTION")
            filewriter.Write(vbCrLf & "  2")
            filewriter.Write(vbCrLf & "BLOCKS")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "ENDSEC")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "SECTION")
            filewriter.Write(vbCrLf & "  2")
            filewriter.Write(vbCrLf & "ENTITIES")
            ' Ends on group code 0 without its value, so the next write must begin with an entity
            ' name or ENDSEC; every entity writer keeps this pattern by ending with "  0" as well.
            filewriter.Write(vbCrLf & "  0")
            filewriter.Close()
        End Sub

        ''' <summary>
        ''' Each call reopens the file in append mode and closes it, so entities land in call order;
        ''' group 8 takes the layer, 6 the Variety text as linetype, 62 the colour and 10/20 the
        ''' point.
        ''' </summary>
        Private Sub writePoint(ByVal Layer As String, ByVal Variety As String, ByVal Color As Integer, ByVal firstX As Double, ByVal firstY As Double, ByVal fileName As String)
            Dim filewriter As New StreamWriter(fileName, True, System.Text.Encoding.Default)
            filewriter.Write(vbCrLf & "POINT")
            filewriter.Write(vbCrLf & "  8")
            filewriter.Write(vbCrLf & Layer)
            filewriter.Write(vbCrLf & "  6")
            filewriter.Write(vbCrLf & Variety)
            filewriter.Write(vbCrLf & " 62")
            ' Str puts a leading space before non-negative numbers, which Trim removes before five
            ' spaces are added: Color 5 gives "     5".
            filewriter.Write(vbCrLf & "     " & Trim(Str(Color)))
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(firstX))))
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(firstY))))
            filewriter.Write(vbCrLf & "  0")
            filewriter.Close()

        End Sub

        ''' <summary>
        ''' Group 10/20 holds the start point and 11/21 the end point; the rest matches writePoint.
        ''' </summary>
        Private Sub writeLine(ByVal Layer As String, ByVal Variety As String, ByVal Color As Integer, ByVal firstX As Double, ByVal firstY As Double, ByVal secondX As Double, ByVal secondY As Double, ByVal fileName As String)
            Dim filewriter As New StreamWriter(fileName, True, System.Text.Encoding.Default)
            filewriter.Write(vbCrLf & "LINE")
            filewriter.Write(vbCrLf & "  8")
            filewriter.Write(vbCrLf & Layer)
            filewriter.Write(vbCrLf & "  6")
            filewriter.Write(vbCrLf & Variety)
            filewriter.Write(vbCrLf & " 62")
            filewriter.Write(vbCrLf & "     " & Trim(Str(Color)))
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(firstX))))
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(firstY))))
            filewriter.Write(vbCrLf & " 11")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(secondX))))
            filewriter.Write(vbCrLf & " 21")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(secondY))))
            filewriter.Write(vbCrLf & "  0")
            filewriter.Close()
        End Sub

        ''' <summary>
        ''' Public, so it can be called outside writedxf, but it only appends and relies on a header
        ''' already in the file; group 40 is the radius.
        ''' </summary>
        Public Sub writeCircle(ByVal Layer As String, ByVal Variety As String, ByVal Color As Integer, ByVal centpointX As Double, ByVal centpointY As Double, ByVal c_Rad As Double, ByVal fileName As String)
            Dim filewriter As New StreamWriter(fileName, True, System.Text.Encoding.Default)
            filewriter.Write(vbCrLf & "CIRCLE")
            filewriter.Write(vbCrLf & "  8")
            filewriter.Write(vbCrLf & Layer)
            filewriter.Write(vbCrLf & "  6")
            filewriter.Write(vbCrLf & Variety)
            filewriter.Write(vbCrLf & " 62")
            filewriter.Write(vbCrLf & "     " & Trim(Str(Color)))
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(centpointX))))
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(centpointY))))
            filewriter.Write(vbCrLf & " 40")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(c_Rad))))
            filewriter.Write(vbCrLf & "  0")
            filewriter.Close()
        End Sub

        ''' <summary>
        ''' Expects a_Sta and a_End already in degrees; groups 50 and 51 hold them, and DXF draws
        ''' the arc counterclockwise from start to end.
        ''' </summary>
        Private Sub writeArc(ByVal Layer As String, ByVal Variety As String, ByVal Color As Integer, ByVal centpointX As Double, ByVal centpointY As Double, ByVal c_Rad As Double, ByVal a_Sta As Double, ByVal a_End As Double, ByVal fileName As String)
            Dim filewriter As New StreamWriter(fileName, True, System.Text.Encoding.Default)

            filewriter.Write(vbCrLf & "ARC")
            filewriter.Write(vbCrLf & "  8")
            filewriter.Write(vbCrLf & Layer)
            filewriter.Write(vbCrLf & "  6")
            filewriter.Write(vbCrLf & Variety)
            filewriter.Write(vbCrLf & " 62")
            filewriter.Write(vbCrLf & "     " & Trim(Str(Color)))
            filewriter.Write(vbCrLf & " 10")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(centpointX))))
            filewriter.Write(vbCrLf & " 20")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(centpointY))))
            filewriter.Write(vbCrLf & " 40")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(c_Rad))))
            filewriter.Write(vbCrLf & " 50")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(a_Sta))))
            filewriter.Write(vbCrLf & " 51")
            filewriter.Write(vbCrLf & numberTrim(Trim(Str(a_End))))
            filewriter.Write(vbCrLf & "  0")
            filewriter.Close()
        End Sub

        ''' <summary>
        ''' Closes ENTITIES and adds EOF; since every write begins with vbCrLf, the file ends
        ''' without a final line break.
        ''' </summary>
        Public Sub writeFooter(ByVal fileName As String)
            Dim filewriter As New StreamWriter(fileName, True, System.Text.Encoding.Default)
            filewriter.Write(vbCrLf & "ENDSEC")
            filewriter.Write(vbCrLf & "  0")
            filewriter.Write(vbCrLf & "EOF")
            filewriter.Close()
        End Sub

        ''' <summary>
        ''' Formats the text of Str(x) with six decimals: "12" becomes "12.000000", ".5" becomes
        ''' "0.500000" and "-.25" becomes "-0.250000".
        ''' </summary>
        Public Function numberTrim(ByVal originNbr As String) As String
            Dim len_1 As Integer
            Dim dlen As Integer
            Dim mlen As Integer
            ' Exponent text is rounded to six decimals, so "1E-07" gives Int(0.1 + 0.5) / 1000000
            ' = 0, later padded to "0.000000"; the Double turns back into a string implicitly
            ' under Option Strict Off.
            If InStr(originNbr, "E") <> 0 Then
                originNbr = Int(CDbl(originNbr) * 1000000 + 0.5) / 1000000

            ElseIf InStr(originNbr, "E") = 0 And Len(originNbr) > 10 Then
                originNbr = Int(CDbl(Left(originNbr, 10)) * 10000 + 0.5) / 10000
            End If
            ' Str drops the zero before the point, so one is put back for positive and negative
            ' values alike.
            If InStr(originNbr, ".") = 1 Then
                originNbr = "0" & originNbr
            ElseIf InStr(originNbr, ".") = 2 And Left(originNbr, 1) = "-" Then
                originNbr = "-0" & Mid(originNbr, 2)
            End If
            ' mlen counts the characters after the point; with no point dlen is 0 and mlen is the
            ' whole length, which is why each branch also tests dlen.
            len_1 = Len(originNbr)
            dlen = InStr(originNbr, ".")
            mlen = len_1 - dlen

            ' Fewer than six decimals are padded with zeros; exactly six fall through to the last
            ' branch unchanged.
            If mlen = 1 And dlen <> 0 Then
                numberTrim = originNbr & "00000"
            ElseIf mlen = 2 And dlen <> 0 Then
                numberTrim = originNbr & "0000"
            ElseIf mlen = 3 And dlen <> 0 Then
                numberTrim = originNbr & "000"
            ElseIf mlen = 4 And dlen <> 0 Then
                numberTrim = originNbr & "00"
            ElseIf mlen = 5 And dlen <> 0 Then
                numberTrim = originNbr & "0"
            ElseIf mlen > 6 And dlen <> 0 Then
                ' More than six digits are rounded to six: "2.0000001" gives "2.000000".
                numberTrim = Format(Int(CDbl(originNbr) * 1000000 + 0.5) / 1000000, "0.000000")
            ElseIf dlen = 0 Then
                numberTrim = originNbr & ".000000"
            Else
                numberTrim = originNbr
            End If
        End Function

        ''' <summary>
        ''' With openMode True, cutFlg True returns the last path element and False the parent
        ''' folder, both via GetAttr, which needs the path to exist; with openMode False the disk is
        ''' never read and the parent folder is always returned. Each returned folder ends with "\".
        ''' </summary>
        Public Function fileCut(ByVal fileStr As String, ByVal cutFlg As Boolean, ByVal openMode As Boolean) As String
            Dim tempName As String
            Dim i As Integer
            Dim allName() As String
            If openMode = True Then
                If cutFlg Then '名前のみ
                    ' A folder keeps a trailing separator: "C:\data" gives "data\".
                    If (GetAttr(fileStr) And vbDirectory) = vbDirectory Then   '指定されたものがフォルダの場合
                        If InStr(fileStr, "\") = 0 Then
                            allName = Split(fileStr, ":")
                            tempName = allName(UBound(allName)) & "\"
                        Else
                            allName = Split(fileStr, "\")
                            tempName = allName(UBound(allName)) & "\"
                        End If
                    Else

                        ' A file gives its bare name: "C:\data\a.dxf" gives "a.dxf"; with no
                        ' backslash, the text after the last colon is used.
                        If InStr(fileStr, "\") = 0 Then
                            allName = Split(fileStr, ":")
                            tempName = allName(UBound(allName))
                        Else
                            allName = Split(fileStr, "\")
                            tempName = allName(UBound(allName))
                        End If

                    End If

                Else '親フォルダまで
                    ' A folder is returned whole rather than its parent: "C:\data" gives
                    ' "C:\data\".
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
                            ' Rejoins all elements but the last: "C:\data\a.dxf" splits into C:,
                            ' data and a.dxf and returns "C:\data\".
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
            Else
                ' Without GetAttr a folder path is treated like a file path and its parent is
                ' returned; a path with no separator at all comes back as itself plus "\", so
                ' "abc" gives "abc\".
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
            fileCut = tempName

        End Function

        ''' <summary>
        ''' Maps codes 1 to 14 onto Environment.SpecialFolder values, without a trailing separator;
        ''' any other code leaves the result Nothing.
        ''' </summary>
        Public Function IndexFld(ByVal c As Integer) As String

            Select Case c
                Case 1
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles)

                Case 2
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Cookies)

                Case 3
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

                Case 4
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Favorites)

                Case 5
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.History)

                Case 6
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache)

                Case 7
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)

                Case 8
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)

                Case 9
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.StartMenu)

                Case 10
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Programs)

                Case 11
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)

                Case 12
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Recent)

                Case 13
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)

                Case 14
                    IndexFld = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)


            End Select

        End Function


        ''' <summary>
        ''' Calls the given delegate with c and adds a trailing "\"; a Nothing result concatenates
        ''' as an empty string, giving just "\".
        ''' </summary>
        Public Function FolderName(ByVal c As Integer, ByVal IndexMethod As testDelegate.FolderDelegate) As String
            Return IndexMethod(c) & "\"
        End Function
    End Class

End Module
