Option Compare Text

Imports System.IO
Imports System.IO.Compression
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Drawing.Text
Imports Microsoft.Win32

Partial Module ReportingFunctions


    Public Sub PrintText(ev As Printing.PrintPageEventArgs, RepSpecArg As String, DoStop As Short)

        Dim text As String, Tcol As Short, textlen, inindent As Short
        Dim repspectoprint As String = ""
        On Error GoTo done
        ' The position of the first ' or " marks where the text starts. Any digits before it give
        ' an indent in characters, e.g. "5'Hello'" gives indent 5 and text Hello.
        inindent = InStr(RepSpecArg, "'")    ' bold text
        Tcol = InStr(RepSpecArg, """")      ' right justified

        ' And binds tighter than Or here, so a quote is taken if it comes before the apostrophe or
        ' if there is no apostrophe at all.
        If Tcol < inindent And Tcol <> 0 Or Tcol > 0 And inindent = 0 Then
            inindent = Tcol      ' Whichever comes first
        End If

        If inindent > 1 Then
            textlen = Math.Round(Val(Mid(RepSpecArg, 1, inindent - 1)))
            ' Takes everything after the opening quote except the final character, which is
            ' assumed to be the closing quote.
            text = Mid(RepSpecArg, inindent + 1, Len(RepSpecArg) - inindent - 1)

            repspectoprint = Space(textlen)
        Else
            textlen = 0
            ' With no leading number, the first and last characters are dropped. A spec shorter
            ' than two characters makes Mid fail, and On Error then leaves without printing
            ' anything.
            text = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        End If

        If DoingPrintToExcel Then
            SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
            ' The indent becomes literal leading spaces in the cell, since a worksheet has no pen
            ' position.
            XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = repspectoprint & text
            If DoStop = 0 Then
                GlobExcelPrintRow = GlobExcelPrintRow + 1
                GlobExcelPrintCol = 1
            Else
                GlobExcelPrintCol = GlobExcelPrintCol + 1
            End If
        Else
            ' The indent is converted to width using TwipsPerChar and added to the left margin and
            ' the current X.
            globprinterpos.X = LM + globprinterpos.X + textlen * TwipsPerChar
            PrintPrintStop(ev, text)
            If DoStop = 0 Then
                PrintPrint(ev, "")
            End If
        End If

        Exit Sub
done:
    End Sub

    Public Function GetRowNumFuzzy(hMatrix As Long, RowName As String) As Short
        Dim RowNum As Short, PossRowNum As Short, TempString As String, length As Short

        RowNum = 0
        ' InStrRev finds the last "..". It counts only when it ends the name, e.g. "Sales.." has
        ' length 7 and ".." at position 6 = 7 - 1.
        length = InStrRev(RowName, "..")    ' Row name probably ends with ..
        If length > 0 And length = Len(RowName) - 1 Then
            If Len(RowName) > length Then
                ' For "Sales.." this keeps Mid(name, 1, 5) = "Sales" and looks it up with
                ' FindRowName instead of an exact match.
                TempString = Mid(RowName, 1, length - 1)    ' Row name without terminating ..
                RowNum = EncoreFunctions.FindRowName(hMatrix, 1, TempString, 1)  ' pick up first duplicate - should be last
            End If
        Else
            ' Names without a trailing ".." (including ones with ".." in the middle) go to the
            ' exact lookup. RowNum stays 0 only when the lookup returns 0.
            RowNum = EncoreFunctions.GetRowNum(hMatrix, RowName)
        End If
        GetRowNumFuzzy = RowNum
    End Function

    Public Sub PrintReName(ByVal ev As Printing.PrintPageEventArgs, ByVal RowName As String, ByVal RepName As String,
                       ByVal DoStop As Short, ByVal RowNum As Short)
        Dim Fmon As Short, g As Short
        Dim ws As String = ""
        Dim cn As Double
        Dim localrownum As Short, LenStripTrailStr As Short, savex As Single = 0
        Dim name As String
        Dim i, j, ActColNum As Short
        Dim DiffCode As Short
        Dim pp As Short
        Dim dq As String = ""

        If RowNum = 0 Then
            ' A RowNum of 0 means the caller has only the name. If that lookup also gives 0, the
            ' row is silently skipped.
            RowNum = GetRowNumFuzzy(EncoreFunctions.hMatrix, RowName)  ' retrieve row number
        End If
        localrownum = RowNum
        If localrownum = 0 Then Exit Sub
        DiffCode = -1    'Not flagged as diff

        ' Only the first enabled suppress mode is checked. Any result other than -1 drops the
        ' whole row.
        If DoingSuppress Then
            DiffCode = CheckSuppress(localrownum)
        ElseIf DoingSuppressNA Then
            DiffCode = CheckSuppressNA(localrownum)
        ElseIf DoingSuppressIfNoFlex Then
            DiffCode = CheckSuppressIfNoFlex(localrownum)
        End If

        If DiffCode <> -1 Then Exit Sub  ' line is not different and we are not printing
        If localrownum > 0 Then
            ' A positive SkipChar removes leading characters, and a negative one removes trailing
            ' characters. With 3, "ABCDEF" becomes "DEF", and with -2 it becomes "ABCD". If the
            ' name is not longer than the count, ws stays empty.
            If SkipChar > 0 Then ' strip out first n chars
                If Len(RepName) > SkipChar Then
                    ws = Mid(RepName, SkipChar + 1, Len(RepName) - SkipChar)
                End If
            ElseIf SkipChar < 0 Then
                If Len(RepName) > -SkipChar Then
                    ws = Mid(RepName, 1, Len(RepName) + SkipChar)
                End If
            Else : ws = RepName
            End If

            If DoingStripTrail Then  ' look for trailing string ..
                LenStripTrailStr = Len(StripTrailStr)
                If Len(ws) > LenStripTrailStr Then
                    ' The trailing marker is compared case-insensitively and removed only when the
                    ' name is longer than the marker.
                    If StrComp(Mid(ws, Len(ws) - LenStripTrailStr + 1, LenStripTrailStr), StripTrailStr, CompareMethod.Text) = 0 Then
                        ws = (Mid(ws, 1, Len(ws) - LenStripTrailStr))
                    End If
                End If
            End If
            If DoingRowNumbers = -1 And DoingTS = False Then
                ws = Format(RowNum) & " " & ws
            End If
            ' ws is reused below for each cell value, so the display name must be kept here.
            name = ws     ' Save unmodified row name

            globprinterpos.X = LM
            Dim FmonColName As String
            Dim col As Integer
            If RafterCol > 0 Then
                ' Rafter columns are drawn to the left of the row name. They start at LM, and the
                ' name is placed after them.
                For i = 1 To RafterCol    ' print the rafter columns one time
                    pp = 0

                    ' A positive ColRanked is a matrix column read into cn and formatted by
                    ' OutFormat. A negative one is a field or note column numbered -ColRanked, and
                    ' it is drawn left-justified.
                    If ColRanked(i) > 0 Then
                        EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, RowNum, ColRanked(i))
                        ws = OutFormat(ev, cn, i, ActColNum)
                    Else
                        If GlobDoingField Then    ' doing field$(x)= ..
                            ws = GetFieldValue(ev, RowNum, -ColRanked(i), i, ActColNum)
                        ElseIf GlobDoingNote Then
                            col = EncoreFunctions.GetColName(hMatrixSales, -ColRanked(i))
                            FmonColName = EncoreFunctions.GetAPIString(col)
                            ws = GetNote(RowName, FmonColName)
                        End If
                        pp = -1
                        ActColNum = 0 ' if we are doing fields or notes .... used fixed spaces, not proportional ones
                        cn = 0
                    End If
                    ' Colouring is applied only in this rafter loop, not to the columns after the
                    ' name.
                    If DoingColorNegatives(i) AndAlso cn < 0 Then
                        globbrush.Color = GlobNegativeColor
                    End If
                    If DoingColorPositives(i) AndAlso cn > 0 Then
                        globbrush.Color = GlobPositiveColor
                    End If


                    If DoingShadeCols Then
                        j = -1
                        For j = 1 To TotShadeCols    ' look for a shade on this column
                            If ColShade(j) = ColRanked(i) Then Exit For
                        Next j
                        If j <= TotShadeCols Then
                            If ColCriteria(j) > 0 Then   ' if there is no criteria for this shade then always shade
                                If DoingTS = False Then
                                    ' With DoingTS the matrix is read with row and column
                                    ' arguments swapped.
                                    EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, RowNum, ColCriteria(j))
                                Else : EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, ColCriteria(j), RowNum)
                                End If
                                If cn > 0 Then Fmon = CInt(cn)
                            End If
                        End If
                    End If

                    If DoingPrintToExcel Then
                        SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = dq & ws
                        GlobExcelPrintCol = GlobExcelPrintCol + 1
                    Else
                        ' Left-justified text starts three characters in, and the gap after it
                        ' fills the column. For a width of 12 characters, TwipsPerChar 100 and a
                        ' text width of 500, that is +300, then the text, then +400.
                        If pp Then  ' left justified
                            globprinterpos.X = globprinterpos.X + 3 * TwipsPerChar
                            PrintPrintStop(ev, ws)
                            globprinterpos.X = globprinterpos.X + EnsurePositive(ColWidth(i) * TwipsPerChar - 3 * TwipsPerChar - ComputeTextWidth(ws) + ActColNum)
                        Else
                            ' Right-justified text starts at the column's right edge minus the
                            ' text width. ActColNum shifts it for drawing, and the next line takes
                            ' that shift back so the following columns are not displaced.
                            globprinterpos.X = globprinterpos.X + ColWidth(i) * TwipsPerChar - ComputeTextWidth(ws) + ActColNum
                            PrintPrintStop(ev, ws)
                        End If
                        globprinterpos.X = globprinterpos.X - ActColNum ' evaluation
                    End If
                Next i
            End If

            ' The name is printed only when NameWidth leaves room beyond Sname. One character is
            ' kept free when line numbers are printed.
            If NameWidth > Sname Then   ' We may have to fit the name (usually only if row num going out)
                If DoingRepLineNum Then
                    g = 1
                Else : g = 0
                End If
                name = GetFittedRowName(name, NameWidth - Sname - g, TwipsPerChar)

                If DoingPrintToExcel Then
                    SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = dq & name
                    GlobExcelPrintCol = GlobExcelPrintCol + 1
                Else
                    savex = globprinterpos.X
                    ' savex keeps X from before the name, and the name is drawn Sname characters
                    ' further right.
                    globprinterpos.X = globprinterpos.X + Sname * TwipsPerChar
                    PrintPrintStop(ev, name)
                End If
            ElseIf DoingPrintToExcel Then
                ' Without a printed name, the Excel column still advances so later cells stay
                ' aligned under their headings.
                GlobExcelPrintCol = GlobExcelPrintCol + 1
            Else
                savex = globprinterpos.X  ' save end name to right
            End If

            If DoingRepLineNum Then
                GlobRepLineNum = GlobRepLineNum + 1
                ws = " " & Format(GlobRepLineNum, "00")     ' current rep line number
                ' Places the line number so it ends about 1.7 characters past the end of the name
                ' field, measured from savex.
                globprinterpos.X = savex + (NameWidth + 2.2) * TwipsPerChar - ComputeTextWidth(ws) - 0.5 * TwipsPerChar    ' just to right of name
                PrintPrintStop(ev, ws)
            End If

            ' The varying columns always start NameWidth characters after savex, whether or not a
            ' name or line number was drawn.
            globprinterpos.X = savex + NameWidth * TwipsPerChar

            'Start with i being the column count for the print array
            For i = RafterCol + 1 To TotCols   ' now handle rest of varying columns
                pp = 0
                If ColRanked(i) > 0 Then
                    EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, RowNum, ColRanked(i))
                    ws = OutFormat(ev, cn, i, ActColNum)
                Else
                    If GlobDoingField Then
                        ws = GetFieldValue(ev, RowNum, -ColRanked(i), i, ActColNum)
                    ElseIf GlobDoingNote Then
                        col = EncoreFunctions.GetColName(hMatrixSales, -ColRanked(i))
                        FmonColName = EncoreFunctions.GetAPIString(col)
                        ws = GetNote(RowName, FmonColName)
                    End If
                    pp = -1
                    ActColNum = 0 ' if we are doing fields or notes .... used fixed spaces, not proportional ones
                End If
                If DoingShadeCols Then
                    j = -1
                    For j = 1 To TotShadeCols    ' look for a shade on this column
                        If ColShade(j) = ColRanked(i) Then Exit For
                    Next j
                    If j <= TotShadeCols Then
                        If ColCriteria(j) > 0 Then   ' if there is no criteria for this shade then always shade
                            If DoingTS = False Then
                                EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, RowNum, ColCriteria(j))
                            Else : EncoreFunctions.GetCell(EncoreFunctions.hMatrix, cn, ColCriteria(j), RowNum)
                            End If
                            If cn > 0 Then Fmon = CInt(cn)
                        End If
                    End If
                End If

                If DoingPrintToExcel Then
                    SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = dq & ws
                    GlobExcelPrintCol = GlobExcelPrintCol + 1
                Else
                    If pp Then  ' left justified
                        globprinterpos.X = globprinterpos.X + 3 * TwipsPerChar
                        PrintPrintStop(ev, ws)
                        globprinterpos.X = globprinterpos.X + EnsurePositive(ColWidth(i) * TwipsPerChar - 3 * TwipsPerChar - ComputeTextWidth(ws) + ActColNum)
                    Else
                        globprinterpos.X = globprinterpos.X + ColWidth(i) * TwipsPerChar - ComputeTextWidth(ws) + ActColNum
                        PrintPrintStop(ev, ws)
                    End If
                    globprinterpos.X = globprinterpos.X - ActColNum ' was for evaluation - take it back
                End If
            Next i
            If DoStop = 0 Then
                If DoingPrintToExcel Then
                    GlobExcelPrintRow = GlobExcelPrintRow + 1
                    GlobExcelPrintCol = 1
                Else
                    PrintPrint(ev, " ")
                End If
            End If
        End If

    End Sub

    Public Sub PrintDisplayPicture(ev As Printing.PrintPageEventArgs, RepSpecArg As String, DisplayMethod As String)
        Dim vertwidth As Single, horizscale As Double, vertscale As Double
        Dim path As String = GetQuotedString(RepSpecArg, -1)
        Dim ThisPicture As Image
        Dim retval As Short

        ' A path with neither a drive colon nor "\\" is treated as relative to the folder of
        ' RepSpecFile.
        If InStr(path, ":") = 0 And InStr(path, "\\") = 0 Then
            path = ExtractPath(RepSpecFile) & path
        End If

        retval = FileExists(path)
        ' The code treats -1 from FileExists as meaning the file exists. Any other result leaves
        ' the report untouched.
        If retval = -1 Then
            If DoingPrintToExcel Then
                XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Select()
                XLSRepFile.ActiveSheet.Pictures.Insert(path).Select()
                ' Sets row height and column A width so the inserted picture has room, then moves
                ' to the next row.
                XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).RowHeight = 60 ' in points
                XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, 1).ColumnWidth = 50 ' in characters
                GlobExcelPrintRow = GlobExcelPrintRow + 1
            Else
                ThisPicture = Image.FromFile(path)
                ' The image is drawn at the current pen position. The percentages read below only
                ' decide how far the pen moves down afterwards.
                ev.Graphics.DrawImage(ThisPicture, globprinterpos)
                ThisPicture.Dispose()


                horizscale = Val(GetNextToken(RepSpecArg, -1)) / 100 ' is horiz width as % of total page width
                ' The second token is the vertical share of the page in percent. Missing or zero
                ' counts as 100, so "50" reserves half of PageBounds.Height and 0 reserves a full
                ' page.
                vertscale = Val(GetNextToken(RepSpecArg, -1)) / 100 ' is vert height as % of total page height
                If horizscale = 0 Then horizscale = 1
                If vertscale = 0 Then vertscale = 1
                vertwidth = vertscale * ev.PageBounds.Height


                globprinterpos.Y = globprinterpos.Y + vertwidth
            End If

        End If

    End Sub

End Module
