Option Compare Text

Partial Module ReportingFunctions

    ''' <summary>
    ''' Accepts a quoted row name ('Sales'), a range ('Sales' - 'Costs'), or a row followed by
    ''' per-row settings ('Sales' | Decimals 2 | After '%'). Each row is printed through
    ''' PrintReName.
    ''' </summary>
    Sub PrintRowName(dvchart As Object, dvchartanchor As Object, pd As Printing.PrintDocument, ev As Printing.PrintPageEventArgs, RowName As String)
        Dim NewRepSpec As String
        Dim GlobStartRow As String
        Dim GlobEndRow As String
        Dim TempRepSpec As String
        Dim EndDashPos As Short, i As Short, RowNum As Short, StartRow As Short, EndRow As Short
        Dim Quotechar As String, FirstQuote As Short, SecondQuote As Short, LastQuote As Short
        Dim NoMoreMulti As Short, MultiColSpecFollows As Short, ProtectedPos As Short, DecimalsPos As Short
        Dim DoingMultiRowPrint As Short

        GlobStartRow = "" : GlobEndRow = ""
        NoMoreMulti = -1

        FirstQuote = InStr(RowName, "'", CompareMethod.Text)
        SecondQuote = InStr(RowName, """")
        ' The quote character is whichever of ' or " appears first in the spec. All later quote
        ' searches in this routine use it.
        If (SecondQuote < FirstQuote And SecondQuote <> 0) Or (SecondQuote > 0 And FirstQuote = 0) Then Quotechar = """" Else Quotechar = "'"
        LastQuote = InStrRev(RowName, Quotechar, -1, CompareMethod.Text)
        TempRepSpec = RowName
        ProtectedPos = InStrRev(RowName, "Protected", -1, CompareMethod.Text)
        ' A trailing Protected keyword is dropped only when it comes after the last quote, so the
        ' same word inside a row name is kept.
        If ProtectedPos > LastQuote Then TempRepSpec = Mid$(RowName, 1, ProtectedPos - 1)
        DecimalsPos = InStrRev(TempRepSpec, "Decimal", -1, CompareMethod.Text)
        i = InStr(TempRepSpec, "|", CompareMethod.Text)
        ' A trailing Decimal keyword is stripped only when there is no | in the spec. With a |,
        ' the decimals setting belongs to one of the piped sub-specs instead.
        If DecimalsPos > LastQuote And i = 0 Then TempRepSpec = Mid$(TempRepSpec, 1, DecimalsPos - 1)
        If TempRepSpec <> "" Then TempRepSpec = Trim(TempRepSpec)

        ' A spec shorter than two characters cannot hold a quoted name, so nothing is printed.
        If Len(TempRepSpec) < 2 Then Exit Sub '8/28/21
        ' The search starts at position 2 because the spec is expected to open with the quote. For
        ' 'Sales' - 'Costs' this finds position 7, and GlobStartRow becomes Sales.
        FirstQuote = InStr(2, TempRepSpec, Quotechar, CompareMethod.Text)
        If FirstQuote > 0 Then
            GlobStartRow = Mid$(TempRepSpec, 2, FirstQuote - 2)
            If (Len(TempRepSpec) > FirstQuote) Then
                TempRepSpec = Mid$(TempRepSpec, FirstQuote + 1, Len(TempRepSpec) - FirstQuote)
                MultiColSpecFollows = InStr(TempRepSpec, "|", CompareMethod.Text)
                If MultiColSpecFollows <> 0 Then
                    DoingMultiRowPrint = -1
                    ' Column decimals, before and after characters and Sname are saved before any
                    ' piped setting runs. The row-only settings are undone by RestoreMultiSettings
                    ' after the row prints. Column widths are not among the saved values.
                    SaveMultiSettings() 'before first call to interpretrep with multicolspec, save decimals and before and after chars
                    TempRepSpec = Mid$(TempRepSpec, MultiColSpecFollows + 1)
                    MultiColSpecFollows = InStr(TempRepSpec, "|", CompareMethod.Text)
                    If MultiColSpecFollows = 0 Then
                        NewRepSpec = Trim(TempRepSpec) : TempRepSpec = ""
                    Else
                        NewRepSpec = Trim(Mid$(TempRepSpec, 1, MultiColSpecFollows - 1))
                        TempRepSpec = Mid$(TempRepSpec, MultiColSpecFollows + 1)
                    End If
                    ' The text after the first | is split on each further |. Every trimmed piece
                    ' goes to InterpretRepSpec in order. For 'Sales' | Decimals 2 | Width 8 the
                    ' pieces are "Decimals 2" and then "Width 8", and the loop ends when the next
                    ' piece comes back empty.
                    GoTo DoneMultiColPrint
OnceMoreMultiColPrint:
                    InterpretRepSpec(dvchart, dvchartanchor, pd, ev, NewRepSpec)
                    If TempRepSpec = "" Then
                        NewRepSpec = ""
                    Else
                        MultiColSpecFollows = InStr(TempRepSpec, "|", CompareMethod.Text)
                        If MultiColSpecFollows = 0 Then
                            NewRepSpec = Trim(TempRepSpec)
                            TempRepSpec = ""
                        Else
                            NewRepSpec = Trim(Mid$(TempRepSpec, 1, MultiColSpecFollows - 1))
                            TempRepSpec = Mid$(TempRepSpec, MultiColSpecFollows + 1)
                        End If
                    End If
DoneMultiColPrint:
                    If NewRepSpec <> "" Then GoTo OnceMoreMultiColPrint
                    ' After the piped settings have been applied, only the start row is printed,
                    ' never a range.
                    NoMoreMulti = 0 : RowName = GlobStartRow
                End If
            Else
                NoMoreMulti = 0 : RowName = GlobStartRow
            End If
        Else
            RowName = TempRepSpec : NoMoreMulti = 0
        End If

        ' No | followed the first name, so the rest can only be a range. A dash appearing before
        ' the next quote marks one.
        If NoMoreMulti = -1 Then
            'need endrow
            EndDashPos = InStr(TempRepSpec, "-", CompareMethod.Text)
            FirstQuote = InStr(TempRepSpec, Quotechar, CompareMethod.Text)
            If EndDashPos < FirstQuote Then
                ' The end name runs from just after that quote to one character before the end.
                ' For the rest " - 'Costs'" (length 10, quote at 4) this takes 5 characters from
                ' position 5, giving Costs.
                GlobEndRow = Mid$(TempRepSpec, FirstQuote + 1, Len(TempRepSpec) - FirstQuote - 1)
            Else
                RowName = GlobStartRow : NoMoreMulti = 0
            End If
        End If
        If NoMoreMulti = 0 Then
            'only print single row
            If GlobDoingField = 0 Then
                RowNum = GetRowNumFuzzy(hMatrix, RowName)
                If RowNum > 0 Then
                    PrintReName(ev, RowName, GetAPIString(GetRowName(hMatrix, RowNum, 1)), 0, RowNum)
                End If
            Else
                PrintReName(ev, RowName, RowName, 0, 0)
            End If
            ' Undoes the piped settings so they affect only this one row.
            If DoingMultiRowPrint Then RestoreMultiSettings()
        Else
            ' Every row between the two fuzzy-matched rows is printed, inclusive, each passed with
            ' the original spec text as RowName. If either name is not found, or the end row comes
            ' before the start row, nothing prints.
            StartRow = GetRowNumFuzzy(hMatrix, GlobStartRow)
            EndRow = GetRowNumFuzzy(hMatrix, GlobEndRow)
            If StartRow > 0 And EndRow > 0 Then
                For RowNum = StartRow To EndRow
                    PrintReName(ev, RowName, GetAPIString(GetRowName(hMatrix, RowNum, 1)), 0, RowNum)
                Next RowNum
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies columns 1 to TotCols of the per-column formats, plus Sname, into the Save arrays.
    ''' </summary>
    Sub SaveMultiSettings()
        Dim i As Integer

        For i = 1 To TotCols : SaveColDecimals(i) = ColDecimals(i) : SaveBeforeChar(i) = BeforeChar(i) : SaveAfterChar(i) = AfterChar(i) : Next i
        SaveSname = Sname
    End Sub

    Sub RestoreMultiSettings()
        Dim i As Integer

        For i = 1 To TotCols : ColDecimals(i) = SaveColDecimals(i) : BeforeChar(i) = SaveBeforeChar(i) : AfterChar(i) = SaveAfterChar(i) : Next i
        Sname = SaveSname
    End Sub

    ''' <summary>
    ''' Sets the suffix text printed after values. 'x' applies it to every column. 'x' FOR 2,4-6
    ''' applies it to column 2 and to columns 4 through 6.
    ''' </summary>
    Sub PrintAfter(RepSpecArg As String)
        Dim StartPos As Short, EndPos As Short, AfterString As String, i As Short, LastColStart As Short
        Dim StartColToPrintOn As Short, ThisChar As Object, num As Short
        Dim Quotechar As Object, DoingDash As Object

        StartPos = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)
        If StartPos = 0 Then
            EndPos = InStr(1, RepSpecArg, "'", CompareMethod.Text)
            If EndPos = 0 Then EndPos = InStr(1, RepSpecArg, """")
            ' Without FOR, the suffix runs from after the first quote to just before the last
            ' character. For '%' this is Mid(spec, 2, 1), which is %.
            AfterString = Mid$(RepSpecArg, EndPos + 1, Len(RepSpecArg) - EndPos - 1)
            For num = 1 To TotCols
                AfterChar(num) = AfterString
            Next
            Exit Sub
        Else
            Quotechar = "'"
            EndPos = InStr(1, RepSpecArg, Quotechar, CompareMethod.Text)
            If EndPos = 0 Then Quotechar = """" : EndPos = InStr(1, RepSpecArg, Quotechar, CompareMethod.Text)
            LastColStart = InStr(EndPos + 1, RepSpecArg, Quotechar, CompareMethod.Text)
            ' With FOR, the suffix is the text between the first two quote characters.
            AfterString = Mid$(RepSpecArg, EndPos + 1, LastColStart - EndPos - 1)
            LastColStart = 0
            DoingDash = False
            ' The column list is scanned one character at a time from just after the F of FOR;
            ' letters and spaces are ignored. Digits build a number, and a dash stores it as the
            ' start of a range. A comma or the final character applies the pending number or
            ' range. Single columns outside 1 to TotCols are skipped. A range is applied only if
            ' its start is within 1 to TotCols and its end is not below its start.
            For i = StartPos + 1 To Len(RepSpecArg)
                ThisChar = Mid$(RepSpecArg, i, 1)
                If ThisChar >= "0" And ThisChar <= "9" Then
                    LastColStart = LastColStart * 10 + Asc(ThisChar) - 48
                End If
                If (ThisChar = "," Or i = Len(RepSpecArg)) Then
                    If LastColStart > 0 Then
                        If DoingDash = True Then
                            If StartColToPrintOn > 0 And StartColToPrintOn <= TotCols And LastColStart >= StartColToPrintOn Then
                                For num = StartColToPrintOn To LastColStart
                                    AfterChar(num) = AfterString
                                Next
                            End If
                        Else
                            If LastColStart > 0 And LastColStart <= TotCols Then
                                AfterChar(LastColStart) = AfterString
                            End If
                        End If
                        LastColStart = 0 : DoingDash = False
                    End If
                ElseIf ThisChar = "-" Then
                    StartColToPrintOn = LastColStart : DoingDash = True : LastColStart = 0
                End If
            Next i
        End If
    End Sub

    Sub PrintBold(RepSpecArg As String)
        ' The match ignores case and accepts ON or TRUE anywhere in the argument. Anything else
        ' turns the style off and sets StyleActiveIndex back to 1, whatever other style was
        ' active.
        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            StyleActiveIndex = 2 : GlobExcelFontBold = -1
        Else
            StyleActiveIndex = 1 : GlobExcelFontBold = 0
        End If
    End Sub
    Sub PrintUnderline(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            ' Underline shares index 3 with italics.
            StyleActiveIndex = 3 : GlobExcelFontUnderline = -1
        Else
            StyleActiveIndex = 1 : GlobExcelFontUnderline = 0
        End If
    End Sub
    Sub PrintItalics(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            StyleActiveIndex = 3 : GlobExcelFontItalics = -1
        Else
            StyleActiveIndex = 1 : GlobExcelFontItalics = 0
        End If
    End Sub
    ''' <summary>
    ''' Prints a multi-line heading above one data column. The argument takes the form c3
    ''' 'Net|Sales': the number between the c and the first quote picks the column, and | separates
    ''' the heading lines.
    ''' </summary>
    Sub PrintMultiColText(ev As Printing.PrintPageEventArgs, RepSpecArg As String, HowToJustify As Short)
        Dim SaveYPrint As Object, SaveXPrint As Object, NewRepSpec As Object, num As Short
        Dim FirstStartPos As Short, SecondStartPos As Short, StartPos As Short
        Dim SaveX As Integer, SaveY As Integer
        Dim ColNum As Short, TempRafterCol As Short, DVal As Short, EndPos As Short, ColHead As String

        SaveY = GlobExcelPrintRow : SaveX = GlobExcelPrintCol

        If Not DoingSuppressHeadings Then
            FirstStartPos = InStr(RepSpecArg, "'", CompareMethod.Text)
            SecondStartPos = InStr(RepSpecArg, """")
            If (SecondStartPos < FirstStartPos And SecondStartPos > 0) Or FirstStartPos = 0 Then FirstStartPos = SecondStartPos
            StartPos = InStr(1, RepSpecArg, "c", CompareMethod.Text)
            If (StartPos > FirstStartPos) Then StartPos = 0
            ' The text from just after the c up to the quote is passed to Val, which stops at the
            ' quote. For c3'Net|Sales' this gives 3. A missing c or quote, or a column of 0,
            ' prints nothing.
            If FirstStartPos > 0 Then ColNum = Val(Mid$(RepSpecArg, StartPos + 1, FirstStartPos - 1))
            If FirstStartPos > 0 And ColNum > 0 Then
                SaveYPrint = globprinterpos.Y : SaveXPrint = LM
                ' SaveXPrint ends at the right edge of column ColNum. It adds the widths of
                ' columns 1 to ColNum, plus NameWidth when the row-name column falls before
                ' ColNum. With RafterCol 0, NameWidth 20 and widths 10 and 12, column 2's edge is
                ' LM plus 42 characters' worth of TwipsPerChar.
                If RafterCol > 0 Then
                    If RafterCol > ColNum Then
                        TempRafterCol = ColNum : GlobExcelPrintCol = ColNum
                    Else
                        TempRafterCol = RafterCol : GlobExcelPrintCol = ColNum + 1 'when this called from printinit for row 0 labels, rafter, want to start next col
                    End If
                    For num = 1 To TempRafterCol
                        SaveXPrint = SaveXPrint + ColWidth(num) * TwipsPerChar
                    Next
                End If
                If RafterCol < ColNum Then
                    GlobExcelPrintCol = ColNum + 1 : SaveXPrint = SaveXPrint + NameWidth * TwipsPerChar
                    For num = RafterCol + 1 To ColNum
                        SaveXPrint = SaveXPrint + ColWidth(num) * TwipsPerChar
                    Next
                End If

                StartPos = FirstStartPos + 1
                NewRepSpec = True
                DVal = 1
                Do While NewRepSpec = True
                    ' Each | ends one heading line. The last line drops its final character, which
                    ' is taken to be the closing quote.
                    EndPos = InStr(StartPos, RepSpecArg, "|", CompareMethod.Text)
                    If EndPos = 0 Then
                        ColHead = Mid$(RepSpecArg, StartPos, Len(RepSpecArg) - StartPos) : NewRepSpec = False
                    Else
                        ColHead = Mid$(RepSpecArg, StartPos, EndPos - StartPos)
                    End If
                    StartPos = EndPos + 1
                    ' In Excel, each line goes into the next cell down in the same column. Right
                    ' justification pads with leading spaces up to the column width, and centering
                    ' is left to the cell format.
                    If DoingPrintToExcel Then
                        Call SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                        If HowToJustify = 2 Then
                        ElseIf HowToJustify = 3 Then
                            If Len(ColHead) < ColWidth(ColNum) Then
                                ColHead = Space(ColWidth(ColNum) - Len(ColHead)) & ColHead
                            End If
                        End If
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = ColHead : GlobExcelPrintRow = GlobExcelPrintRow + 1
                    Else
                        ' On paper, type 2 centres the line in the slack between the text width
                        ' and the column width. Type 3 ends the line at the column's right edge,
                        ' and any other value starts it at the column's left edge.
                        If HowToJustify = 2 Then
                            globprinterpos.X = SaveXPrint - (ColWidth(ColNum) * TwipsPerChar) + (ColWidth(ColNum) * TwipsPerChar - ComputeTextWidth(ColHead)) / 2
                        ElseIf HowToJustify = 3 Then
                            globprinterpos.X = SaveXPrint - ComputeTextWidth(ColHead)
                        Else
                            globprinterpos.X = SaveXPrint - ColWidth(ColNum) * TwipsPerChar
                        End If
                        PrintPrint(ev, ColHead)
                        DVal = DVal + 1
                    End If
                Loop
                ' The caller's Excel cell or paper Y is restored, so headings never move the print
                ' position downward. On paper, X is left at the column's right edge.
                If DoingPrintToExcel Then
                    GlobExcelPrintRow = SaveY : GlobExcelPrintCol = SaveX
                Else
                    globprinterpos.Y = SaveYPrint : globprinterpos.X = SaveXPrint
                End If
            End If
        End If
    End Sub
    Sub PrintDecimals(RepSpecArg As String)
        Dim StartPos As Short, DecChar As Short, DecimalVal As Short, i As Short, LastColStart As Short
        Dim StartColToPrintOn As Short, ThisChar As Object, num As Short
        Dim DoingDash As Object

        StartPos = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)
        ' A single value applies to every column only when it is between 0 and 16; any other value
        ' leaves all decimals unchanged. The FOR form, such as 2 FOR 1,3-5, applies the number
        ' before FOR with no range check. Its column list follows the same rules as PrintAfter.
        If StartPos = 0 Then
            DecChar = Val(RepSpecArg)
            If DecChar >= 0 And DecChar <= 16 Then
                For num = 1 To TotCols
                    ColDecimals(num) = DecChar
                Next
                Exit Sub
            End If
        Else
            DecimalVal = Val(Mid$(RepSpecArg, 1, StartPos - 1))
            LastColStart = 0
            DoingDash = False
            For i = StartPos + 1 To Len(RepSpecArg)
                ThisChar = Mid$(RepSpecArg, i, 1)
                If ThisChar >= "0" And ThisChar <= "9" Then LastColStart = LastColStart * 10 + Asc(ThisChar) - 48
                If (ThisChar = "," Or i = Len(RepSpecArg)) Then
                    If LastColStart > 0 Then
                        If DoingDash = True Then
                            If StartColToPrintOn > 0 And StartColToPrintOn <= TotCols And LastColStart >= StartColToPrintOn Then
                                For num = StartColToPrintOn To LastColStart
                                    ColDecimals(num) = DecimalVal
                                Next
                            End If
                        Else
                            If LastColStart > 0 And LastColStart <= TotCols Then
                                ColDecimals(LastColStart) = DecimalVal
                            End If
                        End If
                        LastColStart = 0 : DoingDash = False
                    End If
                ElseIf ThisChar = "-" Then
                    StartColToPrintOn = LastColStart : DoingDash = True : LastColStart = 0
                End If
            Next i
        End If
    End Sub
    Sub PrintFormFeed(ev As Printing.PrintPageEventArgs)
        GlobDoingFormFeed = -1
        ' The new page starts at position (1,1). DoingLastFormFeed is raised once the current
        ' queued report is the last one in the queue.
        GlobContinuePrint = -1 : PageNum = PageNum + 1
        globprinterpos.Y = 1 : globprinterpos.X = 1
        If GlobQueueRepNum >= GlobLastRepInQueue Then
            DoingLastFormFeed = -1
        End If
    End Sub
    Sub PrintWidthSet(RepSpecArg As String)
        Dim StartPos As Short, ColWidthValue As Short, i As Short, LastColStart As Short
        Dim StartColToPrintOn As Short, ThisChar As String, num As Short
        Dim SelCol As String
        Dim DoingDash As Object

        StartPos = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)
        If StartPos = 0 Then
            ColWidthValue = Val(RepSpecArg)
            ' A single width from 0 to 200 applies to every column; any other value is ignored. In
            ' the FOR form, a width outside 1 to 200 becomes 10.
            If ColWidthValue >= 0 And ColWidthValue <= 200 Then
                For num = 1 To TotCols
                    ColWidth(num) = ColWidthValue
                Next
            End If
        Else
            ColWidthValue = Val(Mid$(RepSpecArg, 1, StartPos - 1))
            If ColWidthValue < 1 Or ColWidthValue > 200 Then ColWidthValue = 10
            LastColStart = 0
            DoingDash = False
            For i = StartPos + 1 To Len(RepSpecArg)
                ThisChar = Mid$(RepSpecArg, i, 1)
                If ThisChar >= "0" And ThisChar <= "9" Then LastColStart = LastColStart * 10 + Asc(ThisChar) - 48
                If (ThisChar = "," Or i = Len(RepSpecArg)) Then
                    If LastColStart > 0 Then
                        If DoingDash = True Then
                            If StartColToPrintOn > 0 And StartColToPrintOn <= TotCols And LastColStart >= StartColToPrintOn Then
                                For num = StartColToPrintOn To LastColStart
                                    ColWidth(num) = ColWidthValue
                                Next
                            End If
                        Else
                            If LastColStart > 0 And LastColStart <= TotCols Then
                                ColWidth(LastColStart) = ColWidthValue
                            End If
                        End If
                        LastColStart = 0 : DoingDash = False
                    End If
                ElseIf ThisChar = "-" Then
                    StartColToPrintOn = LastColStart : DoingDash = True : LastColStart = 0
                End If
            Next i
        End If
        ' Every column width is pushed to the sheet, not just the changed ones. Data column n maps
        ' to sheet column n + 1.
        If DoingPrintToExcel Then
            For num = 1 To TotCols
                SelCol = GetExcelColLetter(num + 1)
                XLSRepFile.ActiveSheet.Columns(SelCol).columnWidth = ColWidth(num)
            Next
        End If
    End Sub
    Sub PrintZero(RepSpecArg As String)
        Dim ZCharStartPos As Short, ZChar As String, num As Short

        ZCharStartPos = InStr(RepSpecArg, "'", CompareMethod.Text)
        If ZCharStartPos = 0 Then ZCharStartPos = InStr(RepSpecArg, """")
        ' As in PrintAfter, the zero text runs from after the first quote to one character before
        ' the end.
        ZChar = Mid$(RepSpecArg, ZCharStartPos + 1, Len(RepSpecArg) - ZCharStartPos - 1)
        DoingZeroChar = True
        For num = 1 To TotCols
            ZeroChar(num) = ZChar
        Next
    End Sub
    Sub PrintSkipChar(RepSpecArg As String)
        ' An empty argument leaves SkipChar unchanged.
        If RepSpecArg <> "" Then SkipChar = Val(RepSpecArg)
    End Sub
    Sub PrintRankCol(RepSpecArg As String)
        ' Val gives 0 for an argument that does not start with a number.
        GlobRankCol = Val(RepSpecArg)
    End Sub
    Sub PrintSname(RepSpecArg As String)
        Sname = Val(RepSpecArg)
    End Sub
    Sub PrintRestoreXY(RepSpecArg As String)
        Dim SetNum As Short

        ' Slots 0 to 20 are used, and a number above 20 falls back to slot 0. In Excel mode a slot
        ' holds a column and row; on paper it holds an X and Y. A slot should therefore be
        ' restored in the same mode it was saved in.
        If RepSpecArg <> "" Then SetNum = Val(RepSpecArg) Else SetNum = 0
        If SetNum > 20 Then SetNum = 0
        If DoingPrintToExcel Then GlobExcelPrintCol = SaveX(SetNum) : GlobExcelPrintRow = SaveY(SetNum) Else globprinterpos.X = SaveX(SetNum) : globprinterpos.Y = SaveY(SetNum)
    End Sub
    Sub PrintSaveXY(RepSpecArg As String)
        Dim SetNum As Short

        ' Saving and restoring the same slot, such as 3, lets a later command return to this exact
        ' position.
        If RepSpecArg <> "" Then SetNum = Val(RepSpecArg) Else SetNum = 0
        If SetNum > 20 Then SetNum = 0
        If DoingPrintToExcel Then SaveX(SetNum) = GlobExcelPrintCol : SaveY(SetNum) = GlobExcelPrintRow Else SaveX(SetNum) = globprinterpos.X : SaveY(SetNum) = globprinterpos.Y
    End Sub
End Module
