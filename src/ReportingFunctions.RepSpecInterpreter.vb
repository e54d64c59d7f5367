Option Compare Text

Partial Module ReportingFunctions
    ''' <summary>
    ''' Takes one script line, replaces each &lt;name&gt; placeholder with its variable value,
    ''' splits off the command word and passes the rest of the line to the matching handler, with ev
    ''' as the page being drawn. The Short result is 0 unless the command sets it: Row, Rows,
    ''' PrintByRows and DrillDown return what their handler left in GlobContinueNextLine, while
    ''' FormFeed, NewPage, PrintEndDoc and EndPrintJob return True, which as a Short is -1. dvchart
    ''' and dvchartanchor are only passed on, to PrintGraph and PrintRowName.
    ''' </summary>
    Public Function InterpretRepSpec(dvchart As Object, dvchartanchor As Object, pd As System.Drawing.Printing.PrintDocument, ev As System.Drawing.Printing.PrintPageEventArgs, Linestr As String) As Short
        'work through possible substitutions of variables
        Dim p As Short, q As Short, i As Short, j As Short, k As Short, pos As Short, rest As String
        ' safetyrep takes each variable's value during substitution; safetyrep3 and safetyrep2
        ' take the two parts ParseRename splits out of the argument text for Card, CircleCard,
        ' ReName and ReNameStop.
        Dim safetyrep As String = ""
        Dim safetyrep2 As String = ""
        Dim safetyrep3 As String = ""
        ' tempstring keeps the line exactly as read, with placeholders still in angle brackets,
        ' because heading capture below stores this raw text rather than the substituted line.
        Dim tempstring As String
        InterpretRepSpec = 0
        tempstring = Linestr
        ' pos is where the next search for "<" starts; it moves past each inserted value, so text
        ' brought in by a substitution is never scanned again for placeholders.
        pos = 1
        ' The loop ends when no "<" remains at or after pos, or when no ">" follows it; an
        ' unmatched "<" stays in the line as literal text.
        Do
            p = InStr(pos, Linestr, "<", CompareMethod.Text)
            If p > 0 Then
                ' The closing ">" is searched from p+1, so a ">" lying between pos and the next
                ' "<" is ignored. If no ">" follows, q is 0, the If is skipped and the exit
                ' test ends substitution, leaving that "<" as written.
                ' Example: in "Set x>1 <N>", p is 9 and q is 11, so <N> is replaced.
                q = InStr(p + 1, Linestr, ">", CompareMethod.Text)
                If q > p Then
                    'get the variable field
                    GetExecVariable(Mid(Linestr, p + 1, q - p - 1), safetyrep)
                    'create new Linestr
                    rest = Mid(Linestr, 1, p - 1) & safetyrep & Mid(Linestr, q + 1, Len(Linestr) - q)
                    ' Example: with "Text <A> end" and A holding "xy", p is 6 and q is 8, so the
                    ' pieces are "Text ", "xy" and " end", which join to give "Text xy end".
                    Linestr = rest
                    ' Continuing the example, pos becomes 6+2 = 8, the space after "xy". An empty
                    ' value gives pos = p, so scanning resumes at the character that followed the
                    ' placeholder.
                    pos = p + Len(safetyrep)
                End If
            End If
        Loop Until p = 0 Or q <= p
        ' Trimming after substitution means leading or trailing spaces, including those supplied
        ' by a variable's value, never reach the command split. An empty line gives an empty
        ' command that matches no Case, so the call returns 0.
        If Linestr <> "" Then Linestr = Trim(Linestr)
        ' i, j and k hold the first positions of a space, a single quote and a double quote, and
        ' are 0 when that character is absent.
        i = InStr(Linestr, Chr(32))
        j = InStr(Linestr, Chr(39))
        k = InStr(Linestr, Chr(34))
        Dim st As String
        ' After this step j holds whichever quote comes first, or 0 if neither appears: with j = 7
        ' and k = 3, j becomes 3; with j = 0 and k = 5, j becomes 5.
        If (k < j And k <> 0) Or (k > 0 And j = 0) Then
            j = k
        End If

        ' A line that starts with either quote is a bare row label and is treated as PrintRow,
        ' with the whole line, quote included, as its argument. A quote later in the line does not
        ' change the split, which still uses the first space.
        If j = 1 Then
            st = CStr("PrintRow")
            rest = Linestr
        ElseIf i = 0 Then
            st = CStr(Linestr)
            rest = ""
        Else
            st = Mid(Linestr, 1, i - 1)
            rest = Mid(Linestr, i + 1, Len(Linestr) - i)
        End If
        ' While a heading is open, every line except EndHeading and CompareColumns is appended to
        ' HeadingString in raw form, followed by CRLF. The test runs before the Select, so a
        ' StartHeading line that opens a heading is not captured, because InHeading is still
        ' False. If a heading was already open, the reset in StartHeading discards what had been
        ' captured so far.
        If (InHeading And st <> "EndHeading" And st <> "CompareColumns") Then HeadingString = HeadingString & tempstring & vbCrLf
        ' Spreadsheet export recognises a smaller set of commands than printing. Orientation,
        ' FormFeed, NewPage, PrintEndDoc, GotoX/Y, MoveX/Y, ruled lines, ForeColor, LineSpacing,
        ' PrintGraph and PrintWordDoc have cases only in the printer branch. In export mode those
        ' lines fall through silently and return 0, as any unrecognised command does in either
        ' branch.
        If DoingPrintToExcel Then
            ' Option Compare Text makes these string cases case-insensitive, so "fontsize" or
            ' "FONTSIZE" selects FontSize.
            Select Case st
                Case "After"
                    PrintAfter(rest)
                Case "ApplyColumnColors"
                    PrintApplyColumnColors(ev, rest)
                Case "Before"
                    PrintBefore(rest)
                Case "BlankRow", "BlankRows"
                    PrintBlankRow(ev, rest)
                Case "Bold"
                    PrintBold(rest)
                Case "BottomMargin"
                    ' Val reads the leading number of the argument and Abs drops its sign, so "-3"
                    ' and "3 lines" both give 3, and a non-numeric argument gives 0.
                    BottomMarginLines = Math.Abs(Val(rest))
                Case "Brackets"
                    PrintBrackets(rest)
                Case "#Calc", "Calc"
                    PrintCalc(rest)
                Case "CardPercentOfPage"
                    PrintCardPercentOfPage(rest)
                Case "Card"
                    ' ParseRename splits the argument into safetyrep3 and safetyrep2, which are
                    ' passed on in that order. Card, CircleCard, ReName and ReNameStop all share
                    ' this split.
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintCard(ev, safetyrep3, safetyrep2)
                Case "CircleCard"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintCircleCard(ev, safetyrep3, safetyrep2)
                Case "Center"
                    ' Center and CenterStop differ only in passing 0 or -1 (True) as the third
                    ' argument. Name/NameStop, Text/TextStop, ReName/ReNameStop and
                    ' Colnames/ColnameStop follow the same 0/-1 pattern.
                    PrintCenter(ev, rest, 0)
                Case "CenterStop"
                    PrintCenter(ev, rest, -1)
                Case "Colnames"
                    ' The four Colnames forms pass 0 to 3 as the last argument, while ColnameStop
                    ' passes -1 in the third position and 0 in the last.
                    PrintColNames(ev, rest, 0, 0)
                Case "Colnames1"
                    PrintColNames(ev, rest, 0, 1)
                Case "Colnames2"
                    PrintColNames(ev, rest, 0, 2)
                Case "Colnames3"
                    PrintColNames(ev, rest, 0, 3)
                Case "ColnameStop"
                    PrintColNames(ev, rest, -1, 0)
                Case "ColTextCJ", "ColTextCtr"
                    PrintMultiColText(ev, rest, 2) 'center justify multi col text 10/28/08
                Case "ColTextLJ"
                    PrintMultiColText(ev, rest, 1) 'left justify multi col text 10/28/08
                Case "ColTextRJ"
                    PrintMultiColText(ev, rest, 3) 'right justify multi col text 10/28/08
                Case "ColorNegativeValues"
                    PrintColorNegativeValues(rest)
                Case "ColorPositiveValues"
                    PrintColorPositiveValues(rest)
                Case "ColumnFromRow"
                    PrintColumnFromRow(rest)
                Case "ColumnsPerPage"
                    PrintColumnsPerPage(rest)
                Case "Columns"
                    PrintColumns(rest)
                Case "ColumnsRanked", "RankColumns"
                    PrintColumnsRanked(rest)
                Case "Commas"
                    PrintCommas(rest)
                Case "ComparisonGroup", "PeerGroup"
                    PrintComparisonGroup(rest)
                Case "CompareColumns"
                    PrintCompareColumns(rest)
                Case "CompareRows"
                    PrintCompareRows(rest)
                Case "CriteriaCols"
                    PrintCriteriaCols(rest)
                Case "Decimal", "Decimals"
                    PrintDecimals(rest)
                Case "DisplayPicture", "DisplayPictureStretch"
                    ' Both the bare DisplayPicture and DisplayPictureStretch pass "Stretch"; only
                    ' DisplayPictureExact passes "Exact".
                    PrintDisplayPicture(ev, rest, "Stretch")
                Case "DisplayPictureExact"
                    PrintDisplayPicture(ev, rest, "Exact")
                Case "DrillDown"
                    ' The handler's result is both stored in GlobContinueNextLine and returned, so
                    ' the shared flag and this call's result agree after DrillDown, PrintByRows,
                    ' Row or Rows.
                    GlobContinueNextLine = PrintDrillDown(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "EndBoxColumns"
                    PrintEndBoxColumns(ev, rest)
                Case "EndHeading"
                    ' EndHeading only clears the flag, and the captured text stays in
                    ' HeadingString.
                    InHeading = False
                Case "FontName"
                    PrintFontName(ev, rest)
                Case "FontSize"
                    PrintFontSize(ev, rest)
                Case "#GetCol", "GetCol"
                    PrintGetCol(rest)
                Case "#GetProjLoggingCol", "GetProjLoggingCol", "GetFcstLoggingCol"
                    PrintGetProjLoggingCol(rest)
                Case "Indent", "Sname"
                    PrintSname(rest)
                Case "Italics"
                    PrintItalics(rest)
                Case "LeftMargin"
                    PrintLeftMargin(rest)
                Case "Name"
                    PrintName(ev, rest, 0)
                Case "NameStop"
                    PrintName(ev, rest, -1)
                Case "NameWidth"
                    PrintNameWidth(rest)
                Case "NegPosBetter"
                    ' The remainder goes through GetQuotedString with -1, and the result replaces
                    ' negposbetter outright.
                    negposbetter = GetQuotedString(rest, -1)
                Case "PageNum"
                    PrintPageNum(rest)
                Case "PageTop"
                    PrintPageTop(ev)
                Case "PageBottom"
                    PrintPageBottom(ev)
                Case "PageLeft"
                    PrintPageLeft(ev)
                Case "PageRight"
                    PrintPageRight(ev)
                Case "PrepareByRow"
                    PrintPrepareByRow(rest)
                Case "PrintByRows"
                    GlobContinueNextLine = PrintByRows(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "PrintRankedRows"
                    PrintRankedRows(pd, ev, rest)
                Case "PrintRow", "AutoRows"
                    ' Reached both by the explicit PrintRow or AutoRows command and by lines that
                    ' start with a quote, which arrive here with the full line as rest.
                    PrintRowName(dvchart, dvchartanchor, pd, ev, rest)
                Case "PrintZero"
                    PrintPrintZero(rest)
                Case "RankCol"
                    PrintRankCol(rest)
                Case "RankType"
                    PrintRankType(rest)
                Case "ReName"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintReName(ev, safetyrep3, safetyrep2, 0, 0)
                Case "ReNameStop"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintReName(ev, safetyrep3, safetyrep2, -1, 0)
                Case "ReportLineNumbers"
                    PrintReportLineNumbers(rest)
                Case "RestoreXY"
                    PrintRestoreXY(rest)
                Case "Row", "Rows"
                    GlobContinueNextLine = PrintRows(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "RowNamesAfter"
                    PrintRowNamesAfter(rest)
                Case "RowNumbers"
                    PrintRowNumbers(rest)
                Case "RowsRanked", "RankRows"
                    PrintRowsRanked(pd, ev, rest)
                Case "SaveXY"
                    PrintSaveXY(rest)
                Case "Scale"
                    PrintScale(rest)
                Case "#Set", "Set"
                    PrintSet(rest)
                Case "SetColumnColor"
                    PrintSetColumnColor(rest)
                Case "ShadeCols"
                    PrintShadeCols(rest)
                Case "Skip"
                    PrintSkip(ev, rest)
                Case "SkipChar"
                    PrintSkipChar(rest)
                Case "StartBoxColumns"
                    PrintStartBoxColumns(rest)
                Case "StartHeading"
                    ' StartHeading clears HeadingString, so each heading block is captured from
                    ' empty.
                    InHeading = True
                    HeadingString = ""
                Case "StripTrailing"
                    PrintStripTrailing(rest)
                Case "Suppress"
                    PrintSuppress(rest)
                Case "SuppressGraphLegends"
                    PrintSuppressGraphLegends(rest)
                Case "SuppressHeadings"
                    PrintSuppressHeadings(rest)
                Case "SuppressIfNoFlex"
                    PrintSuppressIfNoFlex(rest)
                Case "SuppressNA"
                    PrintSuppressNA(rest)
                Case "Text", "Section"
                    PrintText(ev, rest, 0)
                Case "TextStop"
                    PrintText(ev, rest, -1)
                Case "TopRows"
                    PrintTopRowsFromRange(pd, ev, rest)
                Case "TopRowsAbsList"
                    PrintTopRowsAbsList(pd, ev, rest)
                Case "Udata"
                    PrintUdata(ev, rest)
                Case "Underline"
                    PrintUnderline(rest)
                Case "Width"
                    PrintWidthSet(rest)
                Case "Zero"
                    PrintZero(rest)
            End Select
        Else
            ' The printer branch repeats every export case and adds the page-layout and drawing
            ' commands, so a change to a shared command must be made in both Select blocks to keep
            ' the two modes alike.
            Select Case st
                Case "After"
                    PrintAfter(rest)
                Case "ApplyColumnColors"
                    PrintApplyColumnColors(ev, rest)
                Case "Before"
                    PrintBefore(rest)
                Case "BlankRow", "BlankRows"
                    PrintBlankRow(ev, rest)
                Case "Bold"
                    PrintBold(rest)
                Case "BottomMargin"
                    BottomMarginLines = Math.Abs(Val(rest))
                Case "Brackets"
                    PrintBrackets(rest)
                Case "#Calc", "Calc"
                    PrintCalc(rest)
                Case "CardPercentOfPage"
                    PrintCardPercentOfPage(rest)
                Case "Card"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintCard(ev, safetyrep3, safetyrep2)
                Case "CircleCard"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintCircleCard(ev, safetyrep3, safetyrep2)
                Case "Center"
                    PrintCenter(ev, rest, 0)
                Case "CenterPct"
                    ' CenterPct exists only here and goes to PrintCenterGraphTitle with 0, not to
                    ' PrintCenter.
                    PrintCenterGraphTitle(ev, rest, 0)
                Case "CenterStop"
                    PrintCenter(ev, rest, -1)
                Case "ColorNegativeValues"
                    PrintColorNegativeValues(rest)
                Case "ColorPositiveValues"
                    PrintColorPositiveValues(rest)
                Case "ColorRowValues"
                    PrintColorRowValues(ev, rest)
                Case "ColumnFromRow"
                    PrintColumnFromRow(rest)
                Case "ColumnsPerPage"
                    PrintColumnsPerPage(rest)
                Case "Columns"
                    PrintColumns(rest)
                Case "ColumnsRanked", "RankColumns"
                    PrintColumnsRanked(rest)
                Case "Commas"
                    PrintCommas(rest)
                Case "ComparisonGroup", "PeerGroup"
                    PrintComparisonGroup(rest)
                Case "CompareColumns"
                    PrintCompareColumns(rest)
                Case "CompareRows"
                    PrintCompareRows(rest)
                Case "CriteriaCols"
                    PrintCriteriaCols(rest)
                Case "Colnames"
                    PrintColNames(ev, rest, 0, 0)
                Case "Colnames1"
                    PrintColNames(ev, rest, 0, 1)
                Case "Colnames2"
                    PrintColNames(ev, rest, 0, 2)
                Case "Colnames3"
                    PrintColNames(ev, rest, 0, 3)
                Case "ColnameStop"
                    PrintColNames(ev, rest, -1, 0)
                Case "ColTextCJ", "ColTextCtr"
                    PrintMultiColText(ev, rest, 2) 'center justify multi col text 10/28/08
                Case "ColTextLJ"
                    PrintMultiColText(ev, rest, 1) 'left justify multi col text 10/28/08
                Case "ColTextRJ"
                    PrintMultiColText(ev, rest, 3) 'right justify multi col text 10/28/08
                Case "Decimal", "Decimals"
                    PrintDecimals(rest)
                Case "DisplayPicture", "DisplayPictureStretch"
                    PrintDisplayPicture(ev, rest, "Stretch")
                Case "DisplayPictureExact"
                    PrintDisplayPicture(ev, rest, "Exact")
                Case "DrillDown"
                    GlobContinueNextLine = PrintDrillDown(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "EndBoxColumns"
                    PrintEndBoxColumns(ev, rest)
                Case "EndHeading"
                    InHeading = False
                Case "FontName"
                    PrintFontName(ev, rest)
                Case "FontSize"
                    PrintFontSize(ev, rest)
                Case "ForeColor"
                    PrintForeColor(ev, rest)
                Case "FormFeed", "NewPage"
                    PrintFormFeed(ev)
                    ' Assigning True to the Short result stores -1, which is the value the caller
                    ' sees after a page break.
                    InterpretRepSpec = True
                Case "#GetCol", "GetCol"
                    PrintGetCol(rest)
                Case "#GetProjLoggingCol", "GetProjLoggingCol", "GetFcstLoggingCol"
                    PrintGetProjLoggingCol(rest)
                Case "GotoX"
                    PrintGotoX(rest)
                Case "GotoY"
                    PrintGotoY(rest)
                Case "MoveX"
                    PrintMoveX(rest)
                Case "MoveY"
                    PrintMoveY(rest)
                Case "GraphSizePct"
                    PrintGraphSizePct(rest)
                Case "GridLineWidth"
                    PrintGridLineWidth(rest)
                Case "Indent", "Sname"
                    PrintSname(rest)
                Case "Italics"
                    PrintItalics(rest)
                Case "Landscape"
                    ' Landscape and Portrait pass only pd to their handlers, with neither ev nor
                    ' the argument text.
                    PrintLandscape(pd)
                Case "LeftMargin"
                    PrintLeftMargin(rest)
                Case "LineSpacing"
                    PrintLineSpacing(rest)
                Case "MarkColumn"
                    PrintMarkColumn(rest)
                Case "Name"
                    PrintName(ev, rest, 0)
                Case "NameStop"
                    PrintName(ev, rest, -1)
                Case "NameWidth"
                    PrintNameWidth(rest)
                Case "NegPosBetter"
                    negposbetter = GetQuotedString(rest, -1)
                Case "NoSkip"
                    PrintNoSkip()
                Case "PageNum"
                    PrintPageNum(rest)
                Case "PageTop"
                    PrintPageTop(ev)
                Case "PageBottom"
                    PrintPageBottom(ev)
                Case "PageLeft"
                    PrintPageLeft(ev)
                Case "PageRight"
                    PrintPageRight(ev)
                Case "Portrait"
                    PrintPortrait(pd)
                Case "PrepareByRow"
                    PrintPrepareByRow(rest)
                Case "PrintByRows"
                    GlobContinueNextLine = PrintByRows(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "PrintEndDoc", "EndPrintJob"
                    ' EndPrintJob draws nothing here; it only clears GlobNeedPrinterEnddoc, sets
                    ' GlobDoingEndDoc and returns -1.
                    GlobNeedPrinterEnddoc = False
                    GlobDoingEndDoc = True
                    InterpretRepSpec = True
                Case "PrintGraph"
                    PrintGraph(dvchart, dvchartanchor, pd, ev, rest)
                Case "PrintRankedColumns"
                    PrintRankedColumns(rest)
                Case "PrintRankedRows"
                    PrintRankedRows(pd, ev, rest)
                Case "PrintRow", "AutoRows"
                    PrintRowName(dvchart, dvchartanchor, pd, ev, rest)
                Case "PrintWordDoc"
                    PrintWordDoc(pd, ev, rest)
                Case "PrintZero"
                    PrintPrintZero(rest)
                Case "RankCol"
                    PrintRankCol(rest)
                Case "RankType"
                    PrintRankType(rest)
                Case "ReName"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintReName(ev, safetyrep3, safetyrep2, 0, 0)
                Case "ReNameStop"
                    ParseRename(rest, safetyrep3, safetyrep2)
                    PrintReName(ev, safetyrep3, safetyrep2, -1, 0)
                Case "ReportLineNumbers"
                    PrintReportLineNumbers(rest)
                Case "RestoreXY"
                    PrintRestoreXY(rest)
                Case "Row", "Rows"
                    GlobContinueNextLine = PrintRows(pd, ev, rest)
                    InterpretRepSpec = GlobContinueNextLine
                Case "RowsRanked", "RankRows"
                    PrintRowsRanked(pd, ev, rest)
                Case "RowNamesAfter"
                    PrintRowNamesAfter(rest)
                Case "RowNumbers"
                    PrintRowNumbers(rest)
                Case "SaveXY"
                    PrintSaveXY(rest)
                Case "Scale"
                    PrintScale(rest)
                Case "#Set", "Set"
                    PrintSet(rest)
                Case "SetColumnColor"
                    PrintSetColumnColor(rest)
                Case "ShadeCols"
                    PrintShadeCols(rest)
                Case "ShadeRowValues"
                    PrintShadeRowValues(ev, rest)
                Case "Skip"
                    PrintSkip(ev, rest)
                Case "SkipChar"
                    PrintSkipChar(rest)
                Case "StartBoxColumns"
                    PrintStartBoxColumns(rest)
                Case "StartHeading"
                    InHeading = True
                    HeadingString = ""
                Case "StripTrailing"
                    PrintStripTrailing(rest)
                Case "Suppress"
                    PrintSuppress(rest)
                Case "SuppressGraphLegends"
                    PrintSuppressGraphLegends(rest)
                Case "SuppressHeadings"
                    PrintSuppressHeadings(rest)
                Case "SuppressIfNoFlex"
                    PrintSuppressIfNoFlex(rest)
                Case "SuppressNA"
                    PrintSuppressNA(rest)
                Case "Text", "Section"
                    PrintText(ev, rest, 0)
                Case "TextStop"
                    PrintText(ev, rest, -1)
                Case "ThickLine"
                    PrintThickLine(ev, rest)
                Case "ThinLine"
                    PrintThinLine(ev, rest)
                Case "ThickVerticalLine"
                    ' Both vertical-line commands share one handler, with -1 for ThickVerticalLine
                    ' and 0 for ThinVerticalLine.
                    PrintTheVerticalLine(ev, rest, -1)
                Case "ThinVerticalLine"
                    PrintTheVerticalLine(ev, rest, 0)
                Case "TopRows"
                    ' TopRows goes to PrintTopRowsFromRange, while TopRowsAbsList has its own
                    ' handler; both receive pd and ev as well as the argument text.
                    PrintTopRowsFromRange(pd, ev, rest)
                Case "TopRowsAbsList"
                    PrintTopRowsAbsList(pd, ev, rest)
                Case "Udata"
                    PrintUdata(ev, rest)
                Case "Underline"
                    PrintUnderline(rest)
                Case "Width"
                    PrintWidthSet(rest)
                Case "Zero"
                    PrintZero(rest)
            End Select
        End If
    End Function

End Module
