Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Partial Module ReportingFunctions

    ''' <summary>
    ''' Graph counter that starts at 1; ResetReportParams resets the separate GraphNum field to 1 at
    ''' the start of each report, not this one.
    ''' </summary>
    Public RPKGraphNum As Short = 1
    Public GlobSuppressGraphLegends As Boolean = False
    Public GlobExcelFontName As String
    Public GlobExcelFontBold As Short
    Public GlobExcelFontUnderline As Short
    Public GlobExcelFontItalics As Short
    Public GlobExcelForeColor As Short
    Public GlobExcelBackCOlor As Short
    Public CancelThePrint As Short
    Dim GlobGridLineWidth As Short
    Public GlobFillerText As String
    Public GlobColCount As Short
    Public GlobRowCount As Short
    Public StillNeedPrintHeading As Boolean = False
    Public DoingPrintHeading As Boolean = False
    Public GlobPagesToPrint As Short
    Public GlobPageCount As Short
    Public GlobTimeToStop As Short
    Public OnPreviewIndex As Short
    Public OnPreviewPage As Short
    Public StillMoreColumnsToPrint As Short = 0
    Public StillMoreRowsToPrint As Short = 0
    Public GlobOldSname As Short = 1
    ''' <summary>
    ''' When this is -1, PrintUdata underlines spreadsheet cells through XLSRepFile instead of
    ''' drawing lines on the printed page.
    ''' </summary>
    Public DoingPrintToExcel As Short = 0
    Public GlobExcelPrintCol As Short = 1
    ''' <summary>
    ''' Row that the next spreadsheet output goes to, so the last row written is GlobExcelPrintRow -
    ''' 1, and that is the row PrintUdata underlines.
    ''' </summary>
    Public GlobExcelPrintRow As Short = 1
    Public GlobExcelFontSize As Single = 10.0!
    Public GlobExcelPageLength As Short = 66
    Public GlobExcelPageWidth As Short = 10
    Public DoingRepLineNum As Short = 0
    Public GlobRepLineNum As Short
    Public GlobLineSpacing As Double
    Public MarkColumn As Short
    ''' <summary>
    ''' Number of leading columns laid out before the row-name column; PrintUdata handles them
    ''' first, then adds NameWidth before the remaining columns.
    ''' </summary>
    Public RafterCol As Short
    ''' <summary>
    ''' The Box* arrays grow in step, one slot per box entry up to BoxLastEntry; PrintInitDefaults
    ''' erases all of them together whenever BoxLastEntry is above zero.
    ''' </summary>
    Dim BoxFirstColumn() As Short
    Dim BoxLastColumn() As Short
    Dim BoxLineWidth() As Short
    Dim BoxShadeFactor() As Short
    Dim BoxStartY() As Short
    Dim BoxActiveFlag() As Short
    Dim BoxColorStr() As String
    Dim BoxLastEntry As Short
    Public DoingColorPositives() As Short
    Public DoingColorNegatives() As Short
    Public SaveColDecimals() As Short
    Public SaveBeforeChar() As String
    Public SaveAfterChar() As String
    Public GraphNum As Short
    Public GlobDoingFormFeed As Short = 0
    Public MinCols As Short
    Public FileNums() As Short
    Public FileData() As String
    Public InFileLoc() As Long
    Public GlobDoingPercentileColor As Integer
    Public GlobPctileLowVal() As Double
    Public GlobPctileHighVal() As Double
    Public GlobPctileColor() As Long
    Public GlobPctileNumColors As Integer
    Public GlobNegativeColor As Color
    Public GlobPositiveColor As Color
    Public SaveBold As Integer
    Public SaveSname As Integer
    Public GlobGraphSizePct As Double = 50
    Public GlobCardPctOfPage As Double = 100
    Public globbrush As SolidBrush
    Public Const TwipsPerInch As Integer = 100
    Public InHeading As Short = 0
    Public HeadingString As String = ""
    Public BottomMarginLines As Short = 0
    Public RepSpecData As String = ""
    ''' <summary>
    ''' Output of GetLineFromRepString: the 1-based position just after the last line it consumed,
    ''' which callers copy back into their own read position.
    ''' </summary>
    Public GlobStartPoint As Long = 1
    Public LastFontLoaded As String = "Arial"
    ''' <summary>
    ''' Font cache indexed by font, size and style slot; style slots 1 to 4 map to GlobFontStyle as
    ''' regular, bold, underline and italic, and the matching globfontCreated entry is set to -1
    ''' once a slot holds a font.
    ''' </summary>
    Public globfont(1, 20, 4) As Font
    Public GlobFontName(1) As String
    Public GlobFontSize(1) As Single
    Public GlobFontStyle(4) As FontStyle
    Public globfontCreated(1, 20, 4) As Short
    Public GlobNumFonts As Short = 1
    Public GlobNumStyles As Short = 4
    Public GlobNumSizes As Short = 1
    Public FontActiveIndex As Short = 1
    Public SizeActiveIndex As Short = 1
    Public StyleActiveIndex As Short = 1
    Public SaveFontActiveIndex As Short = 1
    Public SaveSizeActiveIndex As Short = 1
    Public SaveStyleActiveIndex As Short = 1
    Public GlobContinuePrint As Short = 0
    Public GlobNextRowIndex As Short = 1
    Public GlobDoingEndDoc As Short = 0
    ''' <summary>
    ''' Read position in RepSpecData where the next page resumes; ProcessRepSpecData sets it back to
    ''' the start of a line when that line must be read again.
    ''' </summary>
    Public GlobNextLineIndex As Long = 1
    ''' <summary>
    ''' Nonzero means the previous page stopped in the middle of the spec, so ProcessRepSpecData
    ''' resumes at GlobNextLineIndex instead of resetting the report.
    ''' </summary>
    Public GlobContinueNextLine As Short = 0

    ''' <summary>
    ''' Splits a spec such as 'Sales' 'Q1' into two names. The first character sets the quote: a
    ''' single quote, or a double quote otherwise. RowName is the text between position 2 and the
    ''' next quote. Trace: Pos1 = 7 gives "Sales"; the third quote is at 9; Len 12 - 9 - 1 = 2 gives
    ''' "Q1". The last character is always dropped as the closing quote. An empty first name (Pos1 =
    ''' 2) leaves both outputs empty.
    ''' </summary>
    Public Sub ParseRename(ByVal RepSpecArg As String, ByRef RowName As String, ByRef RepName As String)
        Dim Pos1, Pos2 As Short
        Dim lookfor As String
        Dim StringUse As String

        RowName = ""
        RepName = ""
        If RepSpecArg <> "" Then
            StringUse = Trim(RepSpecArg)
            Pos1 = InStr(StringUse, "'")
            If Pos1 = 1 Then
                lookfor = "'"
            Else
                lookfor = Chr(34)
            End If
            Pos1 = InStr(2, StringUse, lookfor)
            If Pos1 > 2 Then
                RowName = Mid(StringUse, 2, Pos1 - 2)
                Pos2 = InStr(Pos1 + 1, StringUse, lookfor)
                If Pos2 > Pos1 Then
                    RepName = Mid(StringUse, Pos2 + 1, Len(StringUse) - Pos2 - 1)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' With Option Compare Text, ON or TRUE in any case turns on sideways layout and clears
    ''' TotCols. Any other text turns it off and restores the identity order 1..VLastCol in
    ''' ColRanked, so every column prints in its own place.
    ''' </summary>
    Public Sub PrintTurnSideways(ByVal RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            DoingTS = True
            TotCols = 0
        Else
            DoingTS = False
            TotCols = VLastCol
            For j As Short = 1 To VLastCol
                ColRanked(j) = j
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws total underlines under the line just printed. An "=" anywhere in the argument makes
    ''' them double.
    ''' </summary>
    Public Sub PrintUdata(ByVal ev As PrintPageEventArgs, ByVal RepSpecArg As String)
        Dim i As Short
        Dim UseLineWidth As Single
        Dim x1, y1 As Single
        Dim TempPrintPen As New Pen(System.Drawing.Brushes.Black)
        Dim UsePoint As Point
        Dim usepoint1 As Point
        UseLineWidth = 1

        ' Spreadsheet path: the underline goes on the row already written. Leading columns keep
        ' their own index. The other columns move right by one, because the row name occupies a
        ' cell between the two groups.
        If DoingPrintToExcel = -1 Then
            If GlobExcelPrintRow > 1 Then

                If RafterCol > 0 Then
                    For i = 1 To RafterCol
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow - 1, i).Font.UnderLine = True
                    Next

                End If

                For i = RafterCol + 1 To TotCols
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow - 1, i + 1).Font.UnderLine = True
                Next

            End If
        Else
            ' Printer path: each underline starts 3 characters in from the column's left edge and
            ' stops at its right edge. For example, with TwipsPerChar = 8, ColWidth = 10 and x1 =
            ' 300, the line runs from 324 to 380, and the next column begins at 380.
            TempPrintPen.Width = UseLineWidth
            TempPrintPen.Color = Color.Black
            TempPrintPen.Brush = Brushes.Black
            x1 = LM
            y1 = globprinterpos.Y
            globprinterpos.X = x1
            globprinterpos.Y = globprinterpos.Y + UseLineWidth
            If RafterCol > 0 Then
                For i = 1 To RafterCol
                    x1 = globprinterpos.X
                    UsePoint.X = (x1 + 3 * TwipsPerChar)
                    UsePoint.Y = (y1)
                    usepoint1.X = (x1 + ColWidth(i) * TwipsPerChar)
                    usepoint1.Y = UsePoint.Y
                    ev.Graphics.DrawLine(TempPrintPen, UsePoint, usepoint1)
                    If InStr(1, RepSpecArg, "=") <> 0 Then
                        UsePoint.X = (x1 + 3 * TwipsPerChar)
                        ' The second line of a double underline sits three pen widths below the
                        ' first.
                        UsePoint.Y = (y1 + UseLineWidth * 3)
                        usepoint1.X = (x1 + ColWidth(i) * TwipsPerChar)
                        usepoint1.Y = (UsePoint.Y)
                        ev.Graphics.DrawLine(TempPrintPen, UsePoint, usepoint1)
                    End If
                    globprinterpos.X = (x1 + ColWidth(i) * TwipsPerChar)
                    globprinterpos.Y = (y1)
                Next

            End If
            ' Skips over the row-name column, so the data-column underlines line up with the
            ' numbers and not with the names.
            globprinterpos.X = globprinterpos.X + NameWidth * TwipsPerChar


            ' x1 is taken from globprinterpos each time, so the columns are laid end to end from
            ' left to right.
            For i = RafterCol + 1 To TotCols
                x1 = globprinterpos.X
                y1 = globprinterpos.Y
                UsePoint.X = (x1 + 3 * TwipsPerChar)
                UsePoint.Y = (y1)
                usepoint1.X = (x1 + ColWidth(i) * TwipsPerChar)
                usepoint1.Y = UsePoint.Y
                ev.Graphics.DrawLine(TempPrintPen, UsePoint, usepoint1)
                If InStr(1, RepSpecArg, "=") <> 0 Then
                    UsePoint.X = (x1 + 3 * TwipsPerChar)
                    UsePoint.Y = (y1 + UseLineWidth * 3)
                    usepoint1.X = (x1 + ColWidth(i) * TwipsPerChar)
                    usepoint1.Y = (UsePoint.Y)
                    ev.Graphics.DrawLine(TempPrintPen, UsePoint, usepoint1)
                End If
                globprinterpos.X = (x1 + ColWidth(i) * TwipsPerChar)
                globprinterpos.Y = (y1)
            Next

        End If
        TempPrintPen.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the per-report settings to their defaults before a report spec is interpreted. The
    ''' column arrays are only rebuilt and refilled when NumCols is larger than GlobNumCols. A
    ''' smaller or equal count keeps the existing per-column widths, decimals and characters.
    ''' </summary>
    Public Sub PrintInitDefaults(ByVal NumCols As Short, ByVal DoingSinglePage As Short)
        Dim i, DefColWidth, DefDecs As Short
        If BoxLastEntry > 0 Then
            BoxLastEntry = 0
            Erase BoxFirstColumn
            Erase BoxLastColumn
            Erase BoxLineWidth
            Erase BoxShadeFactor
            Erase BoxStartY
            Erase BoxActiveFlag
            Erase BoxColorStr
        End If
        DoingZeroChar = False
        DoingSuppress = False
        DoingSuppressNA = False
        DoingSuppressIfNoFlex = False
        DoingSuppressHeadings = False
        GlobDoingField = 0
        GlobDoingNote = 0
        GlobDoingForecast = 0
        GlobDoingPercentile = 0
        GlobNumPCalcs = 0
        DoingRowNumbers = 0
        DefColWidth = 10
        DefDecs = 2
        GlobRepLineNum = 0
        DoingRepLineNum = 0
        NameWidth = 30
        Sname = 0
        SkipChar = 0
        InHeading = 0
        BottomMarginLines = 0
        GlobLineSpacing = 1

        GlobGridLineWidth = 3

        MarkColumn = 9999
        RafterCol = 0

        ReDim SaveX(20)
        ReDim SaveY(20)
        globbrush = Brushes.Black
        GlobFontName(1) = "Arial"
        GlobFontSize(1) = 10
        GlobFontStyle(1) = FontStyle.Regular
        GlobFontStyle(2) = FontStyle.Bold
        GlobFontStyle(3) = FontStyle.Underline
        GlobFontStyle(4) = FontStyle.Italic
        GlobExcelFontName = GlobFontName(1)
        GlobExcelFontSize = GlobFontSize(1)
        GlobExcelFontBold = 0
        GlobExcelFontUnderline = 0
        GlobExcelFontItalics = 0
        ' The four style variants of the base Arial 10 font are created once and then reused on
        ' later resets, because of the globfontCreated flags.
        If globfontCreated(1, 1, 1) = 0 Then
            globfont(1, 1, 1) = New Font(GlobFontName(1), GlobFontSize(1), GlobFontStyle(1))
        End If
        If globfontCreated(1, 1, 2) = 0 Then
            globfont(1, 1, 2) = New Font(GlobFontName(1), GlobFontSize(1), GlobFontStyle(2))
        End If
        If globfontCreated(1, 1, 3) = 0 Then
            globfont(1, 1, 3) = New Font(GlobFontName(1), GlobFontSize(1), GlobFontStyle(3))
        End If
        If globfontCreated(1, 1, 4) = 0 Then
            globfont(1, 1, 4) = New Font(GlobFontName(1), GlobFontSize(1), GlobFontStyle(4))
        End If
        globfontCreated(1, 1, 1) = -1
        globfontCreated(1, 1, 2) = -1
        globfontCreated(1, 1, 3) = -1
        globfontCreated(1, 1, 4) = -1
        GlobNumFonts = 1
        GlobNumSizes = 1
        FontActiveIndex = 1 : SizeActiveIndex = 1 : StyleActiveIndex = 1

        ' Character width is the average width of the ten digits, and every column and margin
        ' calculation in character units uses it. It must come after the base fonts are made.
        TwipsPerChar = ComputeUnBoldTextWidth("1234567890") / 10

        If NumCols > GlobNumCols Then
            ReDim BaseFmtString(16)
            ReDim FmtString(16)

            ReDim ColRanked(NumCols)
            ReDim SaveColRanked(NumCols)
            ReDim ColumnColor(NumCols)
            ReDim ColShade(NumCols)
            ReDim ColCriteria(NumCols)
            ReDim DoingColorPositives(NumCols)
            ReDim DoingColorNegatives(NumCols)
            ReDim ColWidth(NumCols)
            ReDim ColDecimals(NumCols)
            ReDim ScaleFactor(NumCols)
            ReDim ZeroChar(NumCols)
            ReDim BeforeChar(NumCols)
            ReDim AfterChar(NumCols)
            ReDim SaveColDecimals(NumCols)
            ReDim SaveBeforeChar(NumCols)
            ReDim SaveAfterChar(NumCols)
            BaseFmtString(0) = "##0"
            BaseFmtString(1) = "##0.0"
            BaseFmtString(2) = "##0.00"
            BaseFmtString(3) = "##0.000"
            BaseFmtString(4) = "##0.0000"
            BaseFmtString(5) = "##0.00000"
            BaseFmtString(6) = "##0.000000"
            BaseFmtString(7) = "##0.0000000"
            BaseFmtString(8) = "##0.00000000"
            BaseFmtString(9) = "##0.000000000"
            BaseFmtString(10) = "##0.0000000000"
            BaseFmtString(11) = "##0.00000000000"
            BaseFmtString(12) = "##0.000000000000"
            BaseFmtString(13) = "##0.0000000000000"
            BaseFmtString(14) = "##0.00000000000000"
            BaseFmtString(15) = "##0.000000000000000"
            BaseFmtString(16) = "##0.0000000000000000"
            For i = 0 To 16
                ' Gives comma grouping and parentheses for negatives; for 2 decimals this is
                ' "#,##0.00;(#,##0.00)". The index is the number of decimals, from 0 to 16.
                FmtString(i) = "#," & BaseFmtString(i) & ";(#," & BaseFmtString(i) & ")"
            Next
            GlobNumCols = NumCols
            DoingCommas = -1
            DoingBrackets = -1
            TotCols = NumCols
            TotShadeCols = NumCols
            MaxColNum = NumCols
            ' Column arrays are used from index 1; slot 0 is allocated but these defaults do not
            ' fill it.
            For i = 1 To NumCols
                SaveColRanked(i) = i
                ColRanked(i) = i
                ColumnColor(i) = Color.White
                ColWidth(i) = DefColWidth
                ColDecimals(i) = DefDecs
                ZeroChar(i) = ""
                BeforeChar(i) = ""
                AfterChar(i) = ""
                DoingColorPositives(i) = 0
                DoingColorNegatives(i) = 0
                ScaleFactor(i) = 1

            Next

            GlobFillerText = ""

            GlobColCount = 0
            GlobPagesToPrint = 0
            GlobPageCount = 0
            GlobTimeToStop = 0
        End If

    End Sub

    ''' <summary>
    ''' Sizes the defaults for at least MinCols columns, or for VLastCol if that is larger. It also
    ''' puts the left margin back to zero before any spec line runs.
    ''' </summary>
    Public Sub ResetReportParams(ByVal DoingSinglePage As Short)
        LM = 0
        GraphNum = 1
        If VLastCol > MinCols Then
            PrintInitDefaults(VLastCol, DoingSinglePage)

        Else
            PrintInitDefaults(MinCols, DoingSinglePage)
        End If

    End Sub

    Public Sub SetToPreview()

    End Sub


    Public Sub SetToPrint()
    End Sub

    ''' <summary>
    ''' Returns -1 when the user confirms the printer dialog and 0 when it is dismissed. Only on -1
    ''' are the chosen printer settings copied into the document and PrintLandscape called.
    ''' </summary>
    Public Function AskPrinter(ByVal PrintDocument1 As PrintDocument) As Short
        Dim Printer1 As New PrintDialog
        Dim tmpresult As DialogResult = Printer1.ShowDialog()
        If tmpresult = DialogResult.OK Then
            PrintDocument1.PrinterSettings = Printer1.PrinterSettings
            PrintLandscape(PrintDocument1)
            AskPrinter = -1
        Else
            AskPrinter = 0
        End If
    End Function

    ''' <summary>
    ''' Reads one logical line starting at 1-based StartPoint and trims it. A physical line ending
    ''' in "&amp;" continues onto the next one. Trace on "A &amp;" CRLF "B" CRLF: the first pass
    ''' gives "A &amp;", the "&amp;" becomes a space, and the second pass appends "B".
    ''' GlobStartPoint then points just past the second CRLF.
    ''' </summary>
    Public Function GetLineFromRepString(ByVal Stringuse As String, ByVal StartPoint As Long) As String
        Dim pos As Long
        Dim Result As String
        Dim DoingOK As Short
        Result = ""

        DoingOK = -1
        Do While DoingOK = -1
            ' A start past the end of the text, or a negative start, returns what has been
            ' gathered so far and records that start in GlobStartPoint.
            If StartPoint > Len(Stringuse) Or StartPoint < 0 Then
                GlobStartPoint = StartPoint
                GetLineFromRepString = Result

                Exit Function
            End If
            pos = InStr(StartPoint, Stringuse, Chr(13) & Chr(10), CompareMethod.Text)
            ' No further CRLF means the rest of the text is the last line, so the read position is
            ' moved past the end.
            If pos < StartPoint Then
                Result = Trim(Result + " " + Mid(Stringuse, StartPoint))
                StartPoint = Len(Stringuse) + 1
                Exit Do
            Else
                Result = Trim(Result + " " + Mid(Stringuse, StartPoint, pos - StartPoint))
                StartPoint = pos + 2
                If Right(Result, 1) = Chr(38) Then
                    Mid(Result, Len(Result), 1) = " "
                Else
                    DoingOK = 0
                End If
            End If
        Loop

        GlobStartPoint = StartPoint
        GetLineFromRepString = Result

    End Function
    ''' <summary>
    ''' Prints the stored heading on a fresh page. The report state is saved with mode 1, each
    ''' heading line is run through InterpretRepSpec, and the state is restored with mode 2. The
    ''' body's formats and fonts are therefore not changed by the heading's own commands.
    ''' </summary>
    Public Sub ProcessHeadingStrData(ByVal dvchart As Object, ByVal dvchartanchor As Object, ByVal pd As PrintDocument, ByVal ev As PrintPageEventArgs, ByVal HeadingStr As String)

        Dim CmdStr As String
        Dim Result As Short
        Dim StartPoint As Integer
        StartPoint = 1
        Result = 0

        PrintFormFeed(ev)
        CaptureRestoreReportParams(1)
        DidCancel = 0
        Do
            ' A runtime error inside a heading command moves on to the next statement instead of
            ' stopping the page.
            On Error Resume Next
            CmdStr = Trim(GetLineFromRepString(HeadingStr, StartPoint))
            StartPoint = GlobStartPoint
            Result = InterpretRepSpec(dvchart, dvchartanchor, pd, ev, CmdStr)
            If Result = -1 Then
                Exit Do
            End If

        Loop Until StartPoint > Len(HeadingStr) Or Result <> 0

        CaptureRestoreReportParams(2)
        globprinterpos.X = LM
    End Sub

    ''' <summary>
    ''' Runs the report spec for one page and returns the last InterpretRepSpec result, where -1
    ''' means the page is full. The module-level read position lets the next call carry on from
    ''' where this page stopped. A fresh report, with no continuation or pending heading, resets all
    ''' parameters and starts at character 1.
    ''' </summary>
    Public Function ProcessRepSpecData(ByVal dvchart As Object, ByVal dvchartanchor As Object, ByVal pd As PrintDocument, ByVal ev As PrintPageEventArgs, ByVal RepSepcData As String) As Short
        Dim CmdStr As String
        Dim Result As Short
        Dim SavePos As Short

        Result = 0
        If (GlobContinueNextLine Or DoingPrintHeading) <> 0 Then
            OnPreviewIndex = GlobNextLineIndex
            GlobContinueNextLine = 0
            GlobContinuePrint = 0
        Else


            ResetReportParams(-1)
            OnPreviewIndex = 1
        End If
        DidCancel = 0
        GlobTimeToStop = 0
        Do
            On Error Resume Next
            ' Remembers where this line began, so it can be read again on the next page if it
            ' cannot finish on this one.
            SavePos = OnPreviewIndex
            CmdStr = Trim(GetLineFromRepString(RepSpecData, OnPreviewIndex))
            OnPreviewIndex = GlobStartPoint
            GlobNextLineIndex = GlobStartPoint

            If OnPreviewPage = 0 Then
                OnPreviewPage = 1
            End If
            ' PrintHeading is handled in two passes. On the first pass the page ends, the read
            ' position goes back to this line, the queue counter is lowered so the same report is
            ' taken again, and DoingPrintHeading is set. On the second pass the heading is printed
            ' and the flags are cleared.
            If CmdStr = "PrintHeading" Then
                If DoingPrintHeading Then
                    ProcessHeadingStrData(dvchart, dvchartanchor, pd, ev, HeadingString)
                    DoingPrintHeading = False
                    StillNeedPrintHeading = False
                Else
                    GlobTimeToStop = -1
                    DoingPrintHeading = True
                    StillNeedPrintHeading = False
                    GlobContinueNextLine = -1
                    GlobNextLineIndex = SavePos
                    GlobQueueRepNum -= 1
                    Exit Do
                End If
            Else
                GlobTimeToStop = InterpretRepSpec(dvchart, dvchartanchor, pd, ev, CmdStr)
                If GlobTimeToStop = -1 Then
                    ' The command could not finish on this page, so the next page begins by
                    ' running the same line again.
                    If GlobContinueNextLine Then
                        GlobNextLineIndex = SavePos
                        Exit Do
                    Else
                        Exit Do
                    End If
                End If
            End If

        Loop Until OnPreviewIndex > Len(RepSpecData) Or GlobTimeToStop <> 0
        Result = GlobTimeToStop
        ' Tells the caller whether the spec was read to its end, so the final form feed can be
        ' handled.
        If OnPreviewIndex >= Len(RepSpecData) Then
            DoingLastFormFeed = -1
        Else
            DoingLastFormFeed = 0
        End If
        GlobSuppressGraphLegends = False
        ProcessRepSpecData = Result
    End Function

    ''' <summary>
    ''' Returns everything up to and including the last backslash, so "C:\Rep\a.txt" gives
    ''' "C:\Rep\". A name with no backslash returns "".
    ''' </summary>
    Public Function ExtractPath(ByVal FileName As String) As String
        Dim pos As Short
        Dim result As String
        result = ""
        pos = 1
        Do While pos <= Len(FileName) And InStr(pos, FileName, "\") > 0
            result = Left(FileName, InStr(pos, FileName, "\"))
            pos = InStr(pos, FileName, "\") + 1
        Loop
        ExtractPath = result
    End Function

    ''' <summary>
    ''' Removes every { } comment. Each pass rescans from the start, and the loop ends because every
    ''' pass removes one "{".
    ''' </summary>
    Public Function ClearComments(ByVal DataToProcess As String) As String
        'process comments in the data
        Dim CurrentPos, MessThere, CloseBrack, FoundCR As Short
        Dim ReplaceWith As String
        On Error Resume Next
        CurrentPos = 1
        MessThere = InStr(CurrentPos, DataToProcess, "{", CompareMethod.Text)
        While MessThere <> 0
            FoundCR = 0
            FoundCR = InStr(MessThere + 1, DataToProcess, Chr(13) + Chr(10), CompareMethod.Text)
            CloseBrack = 0
            CloseBrack = InStr(MessThere + 1, DataToProcess, "}", CompareMethod.Text)
            ' A comment that spans lines is replaced by one line break, so the lines on either
            ' side stay separate. Several line breaks inside it collapse into that one.
            If FoundCR > 0 And FoundCR < CloseBrack Then
                ReplaceWith = Chr(13) + Chr(10)
            Else
                ReplaceWith = ""
            End If
            ' With no closing brace, everything from the "{" onward is dropped. CloseBrack is 0
            ' here, so no line break is kept either.
            If CloseBrack = 0 Then
                DataToProcess = Left(DataToProcess, MessThere - 1) & ReplaceWith
            Else
                ' The first "}" after an opening brace ends the comment, so "A {x} B" becomes "A
                ' B". With nested braces, the outer "}" stays in the text.
                DataToProcess = Left(DataToProcess, MessThere - 1) & " " & ReplaceWith & Mid(DataToProcess, CloseBrack + 1)
            End If
            MessThere = InStr(CurrentPos, DataToProcess, "{", CompareMethod.Text)


        End While
        ClearComments = DataToProcess

    End Function

    ''' <summary>
    ''' Set by ProcessRepSpecData: -1 once the read position has reached the end of RepSpecData, 0
    ''' when more of the spec remains.
    ''' </summary>
    Public DoingLastFormFeed As Short = 0
End Module
