Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Word = Microsoft.Office.Interop.Word
Partial Module ReportingFunctions

    ''' <summary>
    ''' Parses "rows[,colour]", fills a band of that many rows with the colour, and outlines it with
    ''' a black pen. With no comma the whole argument is the row count and the colour stays
    ''' LightGoldenrodYellow. For example, "3,'Yellow'" gives PrintRows 3 and passes Yellow, without
    ''' its quotes, to GetColorFromString.
    ''' </summary>
    Sub PrintShadeRowValues(ev As System.Drawing.Printing.PrintPageEventArgs, RepSpecArg As String)
        ' Nothing is drawn while headings are suppressed.
        If DoingSuppressHeadings Then
            Exit Sub
        End If
        Dim PrintRows As Short
        Dim RepSpecPos As Short
        Dim RestOfRepSpec As String
        Dim Col As Short
        Dim y As Short
        Dim NewY As Short
        Dim NewX As Short
        Dim x As Short
        Dim SaveX As Short
        Dim ShadeColor As Color
        Dim ColorStartPos As Short
        Dim rpPen As Pen
        Dim myBrush As SolidBrush
        Dim pWidth As Single

        RepSpecPos = InStr(RepSpecArg, ",", CompareMethod.Text)

        ShadeColor = Color.LightGoldenrodYellow
        If RepSpecPos > 1 Then
            PrintRows = Val(Mid(RepSpecArg, 1, RepSpecPos - 1))
            ' The colour part must have at least two characters after the comma; "3,a" keeps the
            ' default colour.
            If Len(RepSpecArg) > RepSpecPos + 1 Then
                RestOfRepSpec = Trim(Mid(RepSpecArg, RepSpecPos + 1, Len(RepSpecArg) - RepSpecPos))
                ColorStartPos = InStr(RestOfRepSpec, """", CompareMethod.Text)
                If ColorStartPos = 0 Then
                    ColorStartPos = InStr(RestOfRepSpec, "'", CompareMethod.Text)
                End If
                ' Only a quote in the first position is stripped, along with the last character; a
                ' quote found further in leaves the text as it is.
                If ColorStartPos = 1 Then
                    RestOfRepSpec = Mid(RestOfRepSpec, 2, Len(RestOfRepSpec) - 2)
                End If
                ShadeColor = GetColorFromString(RestOfRepSpec)
            End If
        Else
            PrintRows = Val(RepSpecArg)
        End If

        ' CShort rounds the halved width to a whole number before it becomes the pen width.
        pWidth = CShort(GlobGridLineWidth / 2)
        myBrush = New SolidBrush(ShadeColor)
        rpPen = New Pen(Color.FromArgb(255, 0, 0, 0), pWidth)
        ' Split layout: the first band covers LM through columns 1 to RafterCol plus 2.2
        ' characters of padding. The second starts NameWidth + 2 characters further right, which
        ' leaves room for the row names, and covers the remaining columns.
        If RafterCol > 0 Then
            SaveX = globprinterpos.X
            y = globprinterpos.Y
            x = LM
            NewX = x
            For Col = 1 To RafterCol
                NewX = NewX + ColWidth(Col) * TwipsPerChar
            Next Col
            NewX = NewX + TwipsPerChar * 2.2
            ' Band height is PrintRows times the row pitch; see GlobLineSpacing for a worked
            ' value.
            NewY =
             (y + (PrintRows * (Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) * 2 + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)))

            ev.Graphics.FillRectangle(myBrush, x, y, NewX - x, NewY - y)
            ev.Graphics.DrawRectangle(rpPen, x, y, NewX - x, NewY - y)
            globprinterpos.X = SaveX
            globprinterpos.Y = y
            x = NewX + (NameWidth + 2) * TwipsPerChar
            NewX = x
            For Col = RafterCol + 1 To TotCols
                NewX = NewX + ColWidth(Col) * TwipsPerChar
            Next Col
            NewX = NewX + TwipsPerChar * 2.2
            ' This second band has the same height as the first.
            ev.Graphics.FillRectangle(myBrush, x, y, NewX - x, NewY - y)
            ev.Graphics.DrawRectangle(rpPen, x, y, NewX - x, NewY - y)

            globprinterpos.X = SaveX
            globprinterpos.Y = y
        Else
            SaveX = globprinterpos.X
            y = globprinterpos.Y
            NewY =
             (y + (PrintRows * (Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) * 2 + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)))

            ' Single band: it starts after the row-name column (NameWidth + 2.2 characters past
            ' LM) and spans every column, with no padding added at the right.
            x = LM + (NameWidth + 2.2) * TwipsPerChar
            NewX = x
            For Col = 1 To TotCols
                NewX = NewX + ColWidth(Col) * TwipsPerChar
            Next Col
            ev.Graphics.FillRectangle(myBrush, x, y, NewX - x, NewY - y)
            ev.Graphics.DrawRectangle(rpPen, x, y, NewX - x, NewY - y)
            globprinterpos.X = SaveX
            globprinterpos.Y = y
        End If
        myBrush.Dispose()
        rpPen.Dispose()
    End Sub

    ''' <summary>
    ''' Collects every digit in the argument into one number and ignores all other characters, so
    ''' "c12" and "1x2" both give 12. The value is kept only if it does not exceed VLastCol. No
    ''' digits gives 0, which makes PrintShadeRowValues draw a single band.
    ''' </summary>
    Sub PrintRowNamesAfter(RepSpecArg As Object)
        Dim i As Short
        Dim c As String
        Dim j As Short

        For i = 1 To Len(RepSpecArg)
            c = Mid(RepSpecArg, i, 1)
            If c >= "0" And c <= "9" Then
                j = j * 10 + Asc(c) - 48
            End If
        Next i
        If j <= VLastCol Then
            RafterCol = j
        End If
    End Sub

    ''' <summary>
    ''' Any argument that contains ON or TRUE anywhere, in any case, turns row numbering on; every
    ''' other argument turns it off.
    ''' </summary>
    Sub PrintRowNumbers(RepSpecArg As String)

        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or
            InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            DoingRowNumbers = True
        Else
            DoingRowNumbers = False
        End If

    End Sub

    ''' <summary>
    ''' Starts Word through late binding, opens the file, prints it with Word's own print settings,
    ''' then closes the document before quitting Word so that no instance stays running.
    ''' </summary>
    Private Sub PrintWordDocument(pd As System.Drawing.Printing.PrintDocument, FileName As String)
        Dim LotusDocs As Word.Documents
        Dim vDoc As Word._Document
        Dim vApp As Word._Application

        vApp = CType(CreateObject("Word.Application"), Word.Application)
        LotusDocs = vApp.Documents

        vDoc = LotusDocs.Open(FileName)
        vDoc.PrintOut()
        vDoc.Close()
        vApp.Quit()

    End Sub

    ''' <summary>
    ''' The file name is taken from just after the first single quote (or, failing that, a double
    ''' quote) and drops the final character, the closing quote. For example, "'C:\a.doc'" gives
    ''' C:\a.doc. With no quote at all, RepSpecPos stays 0 and the name is the whole argument minus
    ''' its last character.
    ''' </summary>
    Sub PrintWordDoc(pd As System.Drawing.Printing.PrintDocument, ev As System.Drawing.Printing.PrintPageEventArgs, RepSpecArg As String)
        Dim FileName As String
        Dim RepSpecPos As Short

        RepSpecPos = InStr(RepSpecArg, "'", CompareMethod.Text)
        If RepSpecPos = 0 Then
            RepSpecPos = InStr(RepSpecArg, """", CompareMethod.Text)
        End If
        FileName = Mid(RepSpecArg, RepSpecPos + 1, Len(RepSpecArg) - RepSpecPos - 1)
        ' A file that does not exist is skipped without a message.
        If FileExists(FileName) = True Then

            PrintWordDocument(pd, FileName)

        End If

    End Sub

    ''' <summary>
    ''' Val reads the leading number and the result is scaled by 100, so "1.5" moves X to 150.
    ''' Non-numeric text gives 0, while an empty argument leaves the position unchanged.
    ''' </summary>
    Sub PrintGotoX(RepSpecArg As Object)
        If RepSpecArg = "" Then
            Exit Sub
        Else
            globprinterpos.X = Val(RepSpecArg) * 100
        End If
    End Sub

    ''' <summary>
    ''' Same as PrintGotoX, but for the vertical position.
    ''' </summary>
    Sub PrintGotoY(RepSpecArg As Object)
        If RepSpecArg = "" Then
            Exit Sub
        Else
            globprinterpos.Y = Val(RepSpecArg) * 100
        End If
    End Sub

    ''' <summary>
    ''' Val truncates into a Short; the stored value is used only halved, as the outline width of
    ''' shaded rows.
    ''' </summary>
    Sub PrintGridLineWidth(RepSpecArg As String)

        GlobGridLineWidth = Val(RepSpecArg)
    End Sub

    ''' <summary>
    ''' Parses "rows'colour'" and fills an unoutlined band across LM, the name column and all
    ''' columns, plus 2.2 characters of padding. For example, "4'Red'" gives 4 rows of Red. The
    ''' colour is forced fully opaque.
    ''' </summary>
    Sub PrintColorRowValues(ev As System.Drawing.Printing.PrintPageEventArgs, RepSpecArg As String)
        Dim PrintRows As Short
        Dim CheckForColorString As String
        Dim DoubleQuotePos As Short
        Dim ColorStartPos As Short
        Dim ColorString As String
        Dim PrintColor As Long
        Dim NewY As Short
        Dim y As Short
        Dim x As Short
        Dim RowColor As Color
        Dim myBrush As SolidBrush
        Dim NewX As Short
        Dim Col As Short

        ColorStartPos = InStr(RepSpecArg, "'", CompareMethod.Text)
        DoubleQuotePos = InStr(RepSpecArg, """", CompareMethod.Text)
        ' Whichever quote type appears first marks the start of the colour.
        If (DoubleQuotePos < ColorStartPos And DoubleQuotePos <> 0) Or (DoubleQuotePos > 0 And ColorStartPos = 0) Then
            ColorStartPos = DoubleQuotePos
        End If
        PrintRows = 0
        ' The row count must be numeric text directly before the quote. If the quote comes first,
        ' or there is no quote, PrintRows stays 0 and nothing is drawn.
        If ColorStartPos > 1 Then
            CheckForColorString = Mid(RepSpecArg, 1, ColorStartPos - 1)
            If CheckForColorString <> "" Then
                If IsNumeric(CheckForColorString) = True Then
                    PrintRows = CheckForColorString
                End If
            End If
            ColorString = Mid(RepSpecArg, ColorStartPos + 1, Len(RepSpecArg) - ColorStartPos - 1)
        Else
            ColorString = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        End If
        PrintColor = GetLongColorFromString(ColorString)
        If PrintRows <> 0 Then
            NewY = globprinterpos.Y
            y = globprinterpos.Y
            x = LM
            NewX = LM
            NewX = LM + NameWidth * TwipsPerChar
            For Col = 1 To TotCols
                NewX = NewX + ColWidth(Col) * TwipsPerChar
            Next Col
            NewX = NewX + TwipsPerChar * 2.2
            NewY =
             (y + (PrintRows * (Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) * 2 + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)))

            RowColor = System.Drawing.Color.FromArgb(255, GetColorFromString(ColorString))
            myBrush = New SolidBrush(RowColor)
            ev.Graphics.FillRectangle(myBrush, x, y, NewX - x, NewY - y)
            ' X is left at LM rather than at its value before the call.
            globprinterpos.X = x
            globprinterpos.Y = y
        End If
        Return
    End Sub

    ''' <summary>
    ''' Expects "col From fileCol [IN] name", with column numbers written bare or with a leading c
    ''' (in either case, as Option Compare Text applies). Nothing happens unless the second token is
    ''' From.
    ''' </summary>
    Sub PrintGetProjLoggingCol(RepSpecArg As String)
        Dim FileName, NextToken As String
        Dim FirstCol As Short
        Dim PrevYearCheckCol As Short
        Dim NewName As String
        Dim ColName As String
        Dim PrevYearColName As String

        PrevYearColName = ""
        ColName = ""
        FirstCol = 0
        NextToken = Trim(GetNextToken(RepSpecArg, -1))
        If NextToken <> "" Then
            If Mid(NextToken, 1, 1) = "c" Then
                NextToken = Mid(NextToken, 2)
            End If
            If NextToken <> "" Then
                If IsNumeric(NextToken) Then
                    FirstCol = CInt(NextToken)
                    If FirstCol > 0 Then
                        ' A column name is looked up only for a positive number; otherwise ColName
                        ' stays empty and the import below is skipped.
                        ColName = GetAPIString(GetColName(hMatrixSales, FirstCol))
                    End If
                End If
            End If
        End If

        NextToken = Trim(GetNextToken(RepSpecArg, -1))
        If NextToken = "From" Then
            PrevYearCheckCol = 0
            NextToken = Trim(GetNextToken(RepSpecArg, -1))
            If NextToken <> "" Then
                If Mid(NextToken, 1, 1) = "c" Then
                    NextToken = Mid(NextToken, 2)
                End If
                If NextToken <> "" Then
                    If IsNumeric(NextToken) Then
                        PrevYearCheckCol = CInt(NextToken)
                        If PrevYearCheckCol > 0 Then
                            PrevYearColName = GetAPIString(GetColName(hMatrixSales, PrevYearCheckCol))
                        End If
                    End If
                End If
            End If
            NextToken = Trim(GetNextToken(RepSpecArg, -1))
            If NextToken = "IN" Then
                NextToken = Trim(GetNextToken(RepSpecArg, -1))
            End If
            ' Whatever text is still left in RepSpecArg is added to the name token before the log
            ' file is looked up.
            If RepSpecArg <> "" Then
                NextToken = NextToken + RepSpecArg
            End If
            FileName = GetProjLoggingFileName(FMFileName, NextToken)
            If FileName <> "" Then
                ' A name with no backslash is treated as relative to GlobProjLoggingPath.
                If InStr(FileName, "\") = 0 Then FileName = GlobProjLoggingPath + FileName
                ' The import runs only when both the target and source columns were resolved to
                ' names.
                If PrevYearColName <> "" And ColName <> "" Then
                    Call DoImportFromCSVTemplate(FileName, "", PrevYearColName, FirstCol)
                End If
            Else
                ' If no log file is found, rows 1 to VLastRow of the target column are set to 0.0.
                Call DoSetColValues("0.0", Format(FirstCol), 1, VLastRow)
            End If
            ' The column is always renamed, to the log's date or to "<Not Avail>", even when
            ' nothing was imported.
            NewName = GetProjLoggingColDate(FileName)
            If NewName = "" Then
                NewName = "<Not Avail>"
            End If
            Call SetColName(hMatrixSales, FirstCol, NewName)
        End If
    End Sub

    ''' <summary>
    ''' Same "col From fileCol [IN] name" grammar as PrintGetProjLoggingCol. It copies one column,
    ''' rows 1 to VLastRow, from column fileCol of the file into column col of hMatrix.
    ''' </summary>
    Sub PrintGetCol(RepSpecArg As String)
        Dim FileName, NextToken As String
        Dim FirstCol, PrevYearFirstCol As Short
        Dim x As lpExtract

        FirstCol = 0
        NextToken = Trim(GetNextToken(RepSpecArg, -1))
        If NextToken <> "" Then
            If Mid(NextToken, 1, 1) = "c" Then
                NextToken = Mid(NextToken, 2)
            End If
            If NextToken <> "" Then
                If IsNumeric(NextToken) Then
                    FirstCol = CInt(NextToken)
                End If
            End If
        End If

        NextToken = Trim(GetNextToken(RepSpecArg, -1))
        If NextToken = "From" Then
            PrevYearFirstCol = 0
            NextToken = Trim(GetNextToken(RepSpecArg, -1))
            If NextToken <> "" Then
                If Mid(NextToken, 1, 1) = "c" Then
                    NextToken = Mid(NextToken, 2)
                End If
                If NextToken <> "" Then
                    If IsNumeric(NextToken) Then
                        PrevYearFirstCol = CInt(NextToken)
                    End If
                End If
            End If
            NextToken = Trim(GetNextToken(RepSpecArg, -1))
            If NextToken = "IN" Then
                NextToken = Trim(GetNextToken(RepSpecArg, -1))
            End If
            ' Quotes are stripped, and a name without a backslash is resolved against the folder
            ' of RepSpecFile.
            FileName = StripQuotes(NextToken)
            If InStr(FileName, "\") = 0 Then FileName = ExtractPath(RepSpecFile) + FileName
            x.MtxFirstCol = FirstCol
            x.FileFirstCol = PrevYearFirstCol
            x.NumCols = 1
            x.MtxFirstRow = 1
            x.FileFirstRow = 1
            x.NumRows = VLastRow
            ' A missing file is skipped silently and the column keeps its values.
            If FileExists(FileName) = True Then
                Call ExtractMatrixFile(hMatrix, 1, FileName, x, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the text printed in place of zero. Without FOR, the quoted text applies to all columns
    ''' 1 to TotCols. With FOR, it applies to the listed columns, such as "'*' FOR 2,4-6".
    ''' </summary>
    Sub PrintPrintZero(RepSpecArg As String)
        Dim PosOfQuote As Integer
        Dim ZeroCharString As String
        Dim ForStartPos As Integer
        Dim Col As Integer
        Dim LowFromCol As Integer
        Dim AnotherPosOfQuote As Integer
        Dim HighFromCol As Integer
        Dim Position As Short
        Dim [Char] As Object
        Dim FoundColon As Object
        Dim StartFromString As Object

        ' Any runtime error ends the command; columns already assigned keep the new text.
        On Error GoTo ExitRoutine
        ForStartPos = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)
        If ForStartPos = 0 Then
            PosOfQuote = InStr(RepSpecArg, "'", CompareMethod.Text)
            If PosOfQuote = 0 Then
                PosOfQuote = InStr(RepSpecArg, """", CompareMethod.Text)
            End If
            ZeroCharString = Mid(RepSpecArg, PosOfQuote + 1, Len(RepSpecArg) - PosOfQuote - 1)
            DoingZeroChar = True
            For Col = 1 To TotCols
                ZeroChar(Col) = ZeroCharString
            Next Col
        Else
            StartFromString = "'"
            PosOfQuote = InStr(1, RepSpecArg, StartFromString, CompareMethod.Text)
            If PosOfQuote = 0 Then
                StartFromString = """"
                PosOfQuote = InStr(1, RepSpecArg, StartFromString, CompareMethod.Text)
            End If
            ' In the FOR form the text runs from the first quote to the next quote of the same
            ' kind.
            AnotherPosOfQuote = InStr(PosOfQuote + 1, RepSpecArg, StartFromString, CompareMethod.Text)
            ZeroCharString = Mid(RepSpecArg, PosOfQuote + 1, AnotherPosOfQuote - PosOfQuote - 1)
            DoingZeroChar = True
            LowFromCol = 0
            FoundColon = False
            ' Scans from just after F. Digits build a number; a hyphen saves it as the range
            ' start; a comma or the last character closes the entry. Tracing "2,4-6": the comma
            ' sets column 2, the hyphen saves 4, and the final 6 sets columns 4 to 6.
            For Position = ForStartPos + 1 To Len(RepSpecArg)
                [Char] = Mid(RepSpecArg, Position, 1)
                If [Char] >= "0" And [Char] <= "9" Then
                    LowFromCol = LowFromCol * 10 + Asc([Char]) - 48
                End If
                ' A digit in the last position is added before this check in the same pass, so a
                ' trailing number is not lost.
                If [Char] = "," Or Position = Len(RepSpecArg) Then
                    If LowFromCol > 0 Then
                        If FoundColon = True Then
                            ' Ranges running backwards (start above end) or starting beyond
                            ' TotCols are ignored.
                            If HighFromCol > 0 And HighFromCol <= TotCols And LowFromCol >= HighFromCol Then
                                For Col = HighFromCol To Math.Min(LowFromCol, TotCols)
                                    ZeroChar(Col) = ZeroCharString
                                Next Col
                            End If
                        Else
                            ' A single column beyond TotCols is ignored.
                            If LowFromCol > 0 And LowFromCol <= TotCols Then
                                ZeroChar(LowFromCol) = ZeroCharString
                            End If
                        End If
                        LowFromCol = 0
                        FoundColon = False
                    End If
                End If
                If [Char] = "-" Then
                    HighFromCol = LowFromCol
                    FoundColon = True
                    LowFromCol = 0
                End If
            Next Position
        End If
ExitRoutine:
        Return
    End Sub

    ''' <summary>
    ''' Runs PrintColumns first, then maps each ColRanked entry through SaveColRanked. For example,
    ''' if ColRanked(1) is 3 and SaveColRanked(3) is 7, the result is 7. All new values are built in
    ''' a temporary array before any are copied back.
    ''' </summary>
    Sub PrintRankedColumns(RepSpecArg As String)
        ' Sized by SaveTotCols, so TotCols must not exceed it.
        Dim SaveColRankedCol(SaveTotCols) As Short
        Dim Col As Short

        Call PrintColumns(RepSpecArg)
        For Col = 1 To TotCols
            SaveColRankedCol(Col) = SaveColRanked(ColRanked(Col))
        Next Col
        For Col = 1 To TotCols
            ColRanked(Col) = SaveColRankedCol(Col)
        Next Col
    End Sub

End Module
