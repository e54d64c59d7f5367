Option Compare Text
Option Strict Off
Option Explicit On
Partial Module ReportingFunctions

    ''' <summary>
    ''' Returns 0 for an empty string without measuring it. Otherwise it measures with the active
    ''' font, size and style, scales the pixel width by 0.88 and converts it to Short. For example,
    ''' a width of 100 gives 88.
    ''' </summary>
    Function ComputeTextWidth(ByVal TextStr As String) As Short
        If TextStr = "" Then
            ComputeTextWidth = 0
        Else
            ComputeTextWidth = TextRenderer.MeasureText(TextStr, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex)).Width * 0.88
        End If
    End Function
    ''' <summary>
    ''' Works like ComputeTextWidth but always measures with style slot 1 of the active font and
    ''' size, whatever StyleActiveIndex holds. TwipsPerChar is derived from it, so that value does
    ''' not change with the active style.
    ''' </summary>
    Function ComputeUnBoldTextWidth(ByVal TextStr As String) As Short
        If TextStr = "" Then
            ComputeUnBoldTextWidth = 0
        Else
            ComputeUnBoldTextWidth = TextRenderer.MeasureText(TextStr, globfont(FontActiveIndex, SizeActiveIndex, 1)).Width * 0.88
        End If
    End Function
    ''' <summary>
    ''' Rewrites ColDef in place. A quoted column name becomes its column number from LookupColName,
    ''' and any other token is copied through unchanged. Each token is preceded by a space, and a
    ''' comma is appended when the remaining text starts with one. The loop ends only when TestStr
    ''' is empty or a name lookup fails.
    ''' </summary>
    Sub ConvertColNamesToNumbers(ByRef ColDef As String)
        Dim TokenStr, ParsedColDef, TestStr As String
        ParsedColDef = ""
        TestStr = ColDef
        Do Until TestStr = ""
            TestStr = TrimOffStartString(TestStr)
            If Left(TestStr, 1) = Chr(34) Or Left(TestStr, 1) = "'" Then
                TokenStr = Format(LookupColName(hMatrix, GetQuotedString(TestStr, -1)))
                ' A name that looks up to column 0 stops parsing. The rest of the definition is
                ' dropped and only the tokens already collected are kept.
                If TokenStr = "0" Then Exit Do
            Else
                TokenStr = GetNextToken(TestStr, -1)
            End If
            ParsedColDef = ParsedColDef & " " & TokenStr
            TestStr = Trim(TestStr)
            If Left(TestStr, 1) = "," Then ParsedColDef = ParsedColDef & ","
        Loop
        ColDef = ParsedColDef
    End Sub
    ''' <summary>
    ''' Fills ColRanked(1..TotCols) from a definition such as " 2-4, 7", which gives ColRanked = 2,
    ''' 3, 4, 7 and TotCols = 4. Column numbers are stored positive. Entries marked by an F or N
    ''' prefix (ColField) or a P prefix (ColPercentile) are stored negated.
    ''' </summary>
    Sub PrintColumns(ByVal ColDef As String)
        Dim cj, xi, StartCol, ColNum, EndCol As Short
        Dim ColVal, DoSingle As Object
        Dim ColField, ColPercentile As Short
        ' When DoingTS is set, entries are limited by VLastRow instead of VLastCol.
        If DoingTS Then
            EndCol = VLastRow
        Else
            EndCol = VLastCol
        End If
        ' DoSingle is True only between a "-" and the comma or last character that closes the
        ' range.
        cj = 1 : ColNum = 0 : TotCols = 0 : DoSingle = False
        GlobDoingField = 0 : GlobDoingNote = 0 : GlobDoingPercentile = 0
        ConvertColNamesToNumbers(ColDef)
        ' The definition is scanned one character at a time. Spaces and unrecognised letters fall
        ' through every test and are ignored.
        Do While cj <= Len(ColDef)
            ColVal = Mid(ColDef, cj, 1)
            ' F, N and P are checked in sequence, so one entry may carry several prefixes. After a
            ' prefix the next character is loaded at once so it can be tested below in the same
            ' pass.
            If ColVal = "F" Then
                ColField = -1
                GlobDoingField = -1
                cj = cj + 1
                If cj <= Len(ColDef) Then
                    ColVal = Mid(ColDef, cj, 1)
                Else
                    ColVal = " "
                End If
            End If
            If ColVal = "N" Then
                ColField = -1
                GlobDoingNote = -1
                cj = cj + 1
                If cj <= Len(ColDef) Then
                    ColVal = Mid(ColDef, cj, 1)
                Else
                    ColVal = " "
                End If
            End If
            If ColVal = "P" Then
                ColPercentile = -1
                GlobDoingPercentile = -1
                cj = cj + 1
                If cj <= Len(ColDef) Then
                    ColVal = Mid(ColDef, cj, 1)
                Else
                    ColVal = " "
                End If
            End If
            ' Digits build ColNum in decimal, so "1", "2" gives 12.
            If ColVal >= "0" And ColVal <= "9" Then
                ColNum = (ColNum * 10) + Asc(ColVal) - Asc("0")
            End If
            ' The entry is closed on a comma or on the last character. Because this test follows
            ' the digit step, a trailing digit such as the 7 in " 2-4, 7" is counted before the
            ' entry closes.
            If ColVal = "," Or (cj = Len(ColDef)) Then
                If ColNum > 0 Then
                    If DoSingle = True Then
                        ' A range is stored only when its start lies within 1..EndCol and its end
                        ' is not below its start. Otherwise it is skipped, and TotCols is
                        ' unchanged.
                        If StartCol > 0 And StartCol <= EndCol And ColNum >= StartCol Then
                            For xi = StartCol To ColNum
                                TotCols = TotCols + 1
                                If ColField Or ColPercentile Then
                                    ColRanked(TotCols) = -xi
                                Else
                                    ColRanked(TotCols) = xi
                                End If
                            Next
                        End If
                    Else
                        If ColField <> 0 Or ColPercentile <> 0 Or ColNum <= EndCol Then
                            TotCols = TotCols + 1
                            If ColField Or ColPercentile Then
                                ColRanked(TotCols) = -ColNum
                            Else
                                ColRanked(TotCols) = ColNum
                            End If
                        End If
                    End If
                    ColNum = 0
                    DoSingle = False
                    ColField = 0
                    ColPercentile = 0
                End If
            ElseIf ColVal = "-" Then
                StartCol = ColNum
                DoSingle = True
                ColNum = 0
            End If
            cj = cj + 1
        Loop
    End Sub
    ''' <summary>
    ''' Returns the 1-based index of FontStr in GlobFontName using a linear search. On a miss it
    ''' appends the name and clears the created flags for the new font at the current size only.
    ''' globfontCreated is not resized here, so it must already be dimensioned for the new index.
    ''' </summary>
    Function GetFontActiveIndex(ByVal FontStr As String) As Short
        Dim xi As Short
        For xi = 1 To GlobNumFonts
            If GlobFontName(xi) = FontStr Then
                GetFontActiveIndex = xi
                Exit Function
            End If
        Next
        GlobNumFonts = GlobNumFonts + 1
        ReDim Preserve GlobFontName(GlobNumFonts)
        GlobFontName(GlobNumFonts) = FontStr
        GetFontActiveIndex = GlobNumFonts
        globfontCreated(GlobNumFonts, SizeActiveIndex, 1) = 0
        globfontCreated(GlobNumFonts, SizeActiveIndex, 2) = 0
        globfontCreated(GlobNumFonts, SizeActiveIndex, 3) = 0
        globfontCreated(GlobNumFonts, SizeActiveIndex, 4) = 0
    End Function
    ''' <summary>
    ''' The size counterpart of GetFontActiveIndex. It searches GlobFontSize, appends a size it does
    ''' not find, and clears the flags for the new size under the current font.
    ''' </summary>
    Function GetSizeActiveIndex(ByVal FontSize As Single) As Short
        Dim xi As Short
        For xi = 1 To GlobNumSizes
            If GlobFontSize(xi) = FontSize Then
                GetSizeActiveIndex = xi
                Exit Function
            End If
        Next
        GlobNumSizes = GlobNumSizes + 1
        ReDim Preserve GlobFontSize(GlobNumSizes)
        GlobFontSize(GlobNumSizes) = FontSize
        GetSizeActiveIndex = GlobNumSizes
        globfontCreated(FontActiveIndex, GlobNumSizes, 1) = 0
        globfontCreated(FontActiveIndex, GlobNumSizes, 2) = 0
        globfontCreated(FontActiveIndex, GlobNumSizes, 3) = 0
        globfontCreated(FontActiveIndex, GlobNumSizes, 4) = 0
    End Function
    ''' <summary>
    ''' Picks the font name out of the report argument and builds all four style slots for it at the
    ''' active size. It then refreshes TwipsPerChar. FontActiveIndex must be set before the width is
    ''' measured, because ComputeUnBoldTextWidth reads the font at that index.
    ''' </summary>
    Sub PrintFontName(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        Dim pp, ppp As Short
        Dim FontStr As String
        FontStr = RepSpecArg
        ppp = InStr(RepSpecArg, "=", CompareMethod.Text)
        pp = InStr(RepSpecArg, "'", CompareMethod.Text)
        If pp = 0 Then pp = InStr(RepSpecArg, Chr(34), CompareMethod.Text)
        ' When a quote is present, the name is taken from after the first quote with the last
        ' character dropped: "'Arial'" gives "Arial". When there is no quote, a leading "=" is
        ' removed: "=Arial" gives "Arial".
        If pp <> 0 Then
            FontStr = Mid(RepSpecArg, pp + 1, Len(RepSpecArg) - pp - 1)
        ElseIf ppp = 1 Then
            FontStr = Mid(RepSpecArg, ppp + 1, Len(RepSpecArg) - ppp)
        End If
        LastFontLoaded = FontStr

        GlobExcelFontName = FontStr

        FontActiveIndex = GetFontActiveIndex(FontStr)
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 1) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 1) = New Font(FontStr, GlobFontSize(SizeActiveIndex), GlobFontStyle(1))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 2) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 2) = New Font(FontStr, GlobFontSize(SizeActiveIndex), GlobFontStyle(2))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 3) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 3) = New Font(FontStr, GlobFontSize(SizeActiveIndex), GlobFontStyle(3))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 4) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 4) = New Font(FontStr, GlobFontSize(SizeActiveIndex), GlobFontStyle(4))

        ' This is the average width of one digit in the slot 1 font. PrintColNames uses it to turn
        ' character counts into page distances.
        TwipsPerChar = ComputeUnBoldTextWidth("1234567890") / 10
    End Sub
    ''' <summary>
    ''' Val reads the leading number, so "10.5pt" gives 10.5. Text without a number gives 0, and a
    ''' size of 0 or less leaves the font size as it was.
    ''' </summary>
    Sub PrintFontSize(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        Dim FontSizeTemp As Single
        On Error Resume Next
        FontSizeTemp = Val(RepSpecArg) * 1
        If FontSizeTemp <= 0 Then Exit Sub

        GlobExcelFontSize = FontSizeTemp

        SizeActiveIndex = GetSizeActiveIndex(FontSizeTemp)
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 1) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 1) = New Font(GlobFontName(FontActiveIndex), GlobFontSize(SizeActiveIndex), GlobFontStyle(1))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 2) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 2) = New Font(GlobFontName(FontActiveIndex), GlobFontSize(SizeActiveIndex), GlobFontStyle(2))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 3) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 3) = New Font(GlobFontName(FontActiveIndex), GlobFontSize(SizeActiveIndex), GlobFontStyle(3))
        If globfontCreated(FontActiveIndex, SizeActiveIndex, 4) = 0 Then globfont(FontActiveIndex, SizeActiveIndex, 4) = New Font(GlobFontName(FontActiveIndex), GlobFontSize(SizeActiveIndex), GlobFontStyle(4))

        TwipsPerChar = ComputeUnBoldTextWidth("1234567890") / 10
    End Sub
    ''' <summary>
    ''' Applies the current Excel font name, size and bold setting to one cell through late-bound
    ''' COM. Callers run it before writing each heading value.
    ''' </summary>
    Sub SetExcelCellFormat(ByVal PrintRow As Short, ByVal PrintCol As Short)
        XLSRepFile.ActiveSheet.Cells(PrintRow, PrintCol).Font.Name = GlobExcelFontName
        XLSRepFile.ActiveSheet.Cells(PrintRow, PrintCol).Font.Size = GlobExcelFontSize
        XLSRepFile.ActiveSheet.Cells(PrintRow, PrintCol).Font.Bold = GlobExcelFontBold
    End Sub
    ''' <summary>
    ''' If a double or single quote appears anywhere in the argument, the first and last characters
    ''' are stripped, so "'Red'" becomes "Red". The resulting colour is set on the shared globbrush,
    ''' so every later DrawString call uses it. globbrush must already exist.
    ''' </summary>
    Sub PrintForeColor(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        Dim pp As Short
        Dim ForeStr As String

        pp = InStr(RepSpecArg, Chr(34), CompareMethod.Text)
        If pp = 0 Then pp = InStr(RepSpecArg, "'", CompareMethod.Text)
        If pp > 0 Then
            ForeStr = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        Else
            ForeStr = RepSpecArg
        End If

        Dim brushColor As Color = GetColorFromString(ForeStr)
        globbrush.Color = brushColor
    End Sub
    ''' <summary>
    ''' Prints one line of column headings to the page or to Excel. The RafterCol leading columns
    ''' come first, then a gap for the row-name column, then the remaining columns up to TotCols.
    ''' </summary>
    Sub PrintColNames(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String, ByVal DoStop As Short, ByVal LineNum As Short)
        Dim VarColName As String
        Dim NameStr As String
        Dim ColNameSt, ck As Short

        If DoingSuppressHeadings Then
            Exit Sub
        End If

        ' A numeric argument limits heading length. A positive N keeps the first N characters and
        ' a negative N keeps the last N. With 4, "Revenue" becomes "Reve"; with -3 it becomes
        ' "nue".
        If RepSpecArg <> "" Then
            If IsNumeric(RepSpecArg) Then
                ColNameSt = RepSpecArg
            Else
                ColNameSt = 0
            End If
        Else
            ColNameSt = 0
        End If
        ' From here on, a failing statement, such as an Excel automation call, is skipped and the
        ' loop continues with the next heading.
        On Error Resume Next
        If DoingPrintToExcel = 0 Then globprinterpos.X = LM

        If RafterCol > 0 Then
            For ck = 1 To RafterCol
                If DoingTS = True Then
                    ' In time-series mode headings come from row names. Negative entries have no
                    ' matrix name, so they are labelled "Field n" or "Forecast Technique".
                    NameStr = GetAPIString(GetRowName(hMatrix, ColRanked(ck), 1))
                ElseIf ColRanked(ck) > 0 Then
                    NameStr = GetAPIString(GetColName(hMatrix, ColRanked(ck)))
                ElseIf GlobDoingForecast Then
                    NameStr = "Forecast Technique"
                Else
                    NameStr = "Field " & Format(-ColRanked(ck))
                End If
                If ColNameSt > 0 Then
                    If ColNameSt < Len(NameStr) Then NameStr = Left(NameStr, ColNameSt)
                ElseIf ColNameSt < 0 Then
                    If -ColNameSt < Len(NameStr) Then NameStr = Right(NameStr, -ColNameSt)
                End If
                ' When LineNum is positive, GetWord is applied to the heading with "|" as the
                ' separator. This lets separate calls print separate lines of a stacked heading.
                If LineNum > 0 Then
                    VarColName = GetWord(NameStr, LineNum, "|")
                Else
                    VarColName = NameStr
                End If
                If DoingPrintToExcel = True Then
                    SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = VarColName
                    GlobExcelPrintCol = GlobExcelPrintCol + 1
                Else
                    ' Right-aligns the text in its column. X advances by the column width minus
                    ' the text width, and PrintPrintStop then adds the text width back. With
                    ' ColWidth 10, TwipsPerChar 7 and a text width of 30, X moves 40 before
                    ' drawing and 70 in total.
                    globprinterpos.X = globprinterpos.X + (ColWidth(ck) * TwipsPerChar) - ComputeTextWidth(VarColName)
                    PrintPrintStop(ev, VarColName)
                End If
            Next
        End If
        ' This leaves room for the row-name column. On the page it is NameWidth characters wide;
        ' in Excel it is one empty column.
        If DoingPrintToExcel = 0 Then
            globprinterpos.X = globprinterpos.X + (NameWidth * TwipsPerChar)
        Else
            GlobExcelPrintCol = GlobExcelPrintCol + 1
        End If
        For ck = RafterCol + 1 To TotCols
            If DoingTS = True Then
                NameStr = GetAPIString(GetRowName(hMatrix, ColRanked(ck), 1))
            ElseIf ColRanked(ck) > 0 Then
                NameStr = GetAPIString(GetColName(hMatrix, ColRanked(ck)))
            ElseIf GlobDoingForecast Then
                NameStr = "Forecast Technique"
            Else
                NameStr = "Field " & Format(-ColRanked(ck))
            End If
            If ColNameSt > 0 Then
                If ColNameSt < Len(NameStr) Then NameStr = Left(NameStr, ColNameSt)
            ElseIf ColNameSt < 0 Then
                If -ColNameSt < Len(NameStr) Then NameStr = Right(NameStr, -ColNameSt)
            End If
            If LineNum > 0 Then
                VarColName = GetWord(NameStr, LineNum, "|")
            Else
                VarColName = NameStr
            End If
            If DoingPrintToExcel = True Then
                SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = VarColName
                GlobExcelPrintCol = GlobExcelPrintCol + 1
            Else
                globprinterpos.X = globprinterpos.X + (ColWidth(ck) * TwipsPerChar) - ComputeTextWidth(VarColName)
                PrintPrintStop(ev, VarColName)
            End If
        Next
        ' DoStop = 0 ends the heading line. Excel moves to column 1 of the next row, and the page
        ' prints an empty string so that Y advances and X resets. A nonzero DoStop keeps the
        ' position so more output can follow on the same line.
        If DoStop = 0 Then
            If DoingPrintToExcel Then
                GlobExcelPrintCol = 1
                GlobExcelPrintRow = GlobExcelPrintRow + 1
            Else
                PrintPrint(ev, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws PrintVar at the current position with the active font and moves to the start of the
    ''' next line. X is reset to 0, not LM. Because of On Error GoTo L0, any drawing error skips the
    ''' line advance as well.
    ''' </summary>
    Sub PrintPrint(ByVal ev As Printing.PrintPageEventArgs, ByRef PrintVar As String)
        Dim LineSpacingTwips As Long
        On Error GoTo L0
        If GlobLineSpacing <> 1 Then
            ev.Graphics.DrawString(PrintVar, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex), globbrush, globprinterpos)

            ' Extra spacing is rounded down to an even amount and added to one font height. With a
            ' spacing of 1.5 and a height of 20, Int(0.25 * 20) * 2 + 20 = 30.
            LineSpacingTwips = Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) * 2 + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
            globprinterpos.X = 0
            globprinterpos.Y = globprinterpos.Y + LineSpacingTwips
        Else
            ev.Graphics.DrawString(PrintVar, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex), globbrush, globprinterpos)

            globprinterpos.X = 0

            globprinterpos.Y = globprinterpos.Y + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
        End If
L0:
    End Sub
    ''' <summary>
    ''' Draws PrintVar and moves X right by its scaled width. Y is left unchanged, so later calls
    ''' continue on the same line.
    ''' </summary>
    Sub PrintPrintStop(ByVal ev As Printing.PrintPageEventArgs, ByRef PrintVar As String)
        ev.Graphics.DrawString(PrintVar, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex), globbrush, globprinterpos)
        globprinterpos.X = globprinterpos.X + ComputeTextWidth(PrintVar)
    End Sub
    ''' <summary>
    ''' Returns -1 as soon as any selected column of the row holds a nonzero value, and 0 when all
    ''' of them are zero. For row 0 the jump skips the assignment, so the function returns its
    ''' default of 0.
    ''' </summary>
    Function CheckSuppress(ByVal RowNum As Short) As Short
        Dim Checker As Integer
        Dim Suppress As Short
        Dim cj As Double
        Suppress = 0
        Checker = 1
        If RowNum = 0 Then GoTo LastL
        Do While Checker <= TotCols And Suppress = 0
            ' In time-series mode, row and column are swapped when the value is read from the
            ' matrix.
            If DoingTS Then
                Call GetCell(hMatrix, cj, ColRanked(Checker), RowNum)
            Else
                ' Entries for negative (field or percentile) columns count as zero here, so they
                ' never make the result -1.
                If ColRanked(Checker) > 0 Then
                    Call GetCell(hMatrix, cj, RowNum, ColRanked(Checker))
                Else
                    cj = 0
                End If
            End If
            If cj <> 0 Then Suppress = -1
            Checker = Checker + 1
        Loop
        CheckSuppress = Suppress
LastL:
    End Function
    ''' <summary>
    ''' Always returns -1 in time-series mode. Otherwise it returns 0 when GetFlexName gives 0 for
    ''' the row, and -1 for any other result.
    ''' </summary>
    Function CheckSuppressIfNoFlex(ByVal RowNum As Short) As Short
        Dim Suppress As Short
        Suppress = 0
        If DoingTS Then
            Suppress = -1
        ElseIf GetFlexName(hMatrix, RowNum) = 0 Then
            Suppress = 0
        Else
            Suppress = -1
        End If
        CheckSuppressIfNoFlex = Suppress
    End Function
End Module
