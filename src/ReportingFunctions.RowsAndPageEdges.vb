Option Compare Text

Imports System.Drawing.Printing
Partial Module ReportingFunctions

    ''' <summary>
    ''' Returns True when the page filled before every selected row was printed. The caller must
    ''' then call again on the next page with StillMoreRowsToPrint still set, so printing resumes at
    ''' GlobPrintRowIndex instead of the spec being parsed again.
    ''' </summary>
    Public Function PrintRows(ByVal pd As PrintDocument, ByVal ev As PrintPageEventArgs,
                              ByVal RepSpecArg As String) As Short ' pd is used to test if at end  of page)
        'a RepSpec string is used to specify which rows to print.  See Doxygen documentation for details
        Dim row, startrow, rowrangeno, unp, cpos, last As Short
        Dim c

        Dim more
        'find correct rows to be printed (into GlobPrintRows)
        'unp = number of rows to be printed is calculated
        If StillMoreRowsToPrint = 0 Then
            ' Entries are filled from index 1. Index 0 is never used.
            ReDim GlobPrintRows(1)
            cpos = 1
            rowrangeno = 0 'initialise the row range number
            more = False 'initialise more
            ' With DoingTS the limit comes from VLastCol, otherwise from VLastRow.
            If DoingTS = True Then
                last = VLastCol
            Else
                last = VLastRow
            End If
            ' Example "1-5,8": digits build 1, then "-" stores startrow 1 and clears the number.
            ' Then 5 builds, and "," adds rows 1 to 5 (unp 5). Then 8 builds, and because it is
            ' the last character it is added as row 6.
            Do While cpos <= Len(RepSpecArg) ' this treats the RepSpec as a continuous string
                c = Mid(RepSpecArg, cpos, 1)
                If c >= "0" And c <= "9" Then
                    ' The digit is added before the end-of-string test below, so a number in the
                    ' final position is still counted.
                    rowrangeno = rowrangeno * 10 + Asc(c) - Asc("0")
                End If
                If c = "," Or cpos = Len(RepSpecArg) Then
                    ' A zero or empty number between commas adds nothing.
                    If rowrangeno > 0 Then
                        If more = True Then
                            ' A range is kept only when its start lies in 1..last and its end is
                            ' not below its start.
                            If startrow > 0 And startrow <= last And
                                    rowrangeno >= startrow Then
                                For row = startrow To Math.Min(rowrangeno, last) 'pick the rows from  the start row to the row no and assign them to the print row global variable
                                    unp = unp + 1
                                    ReDim Preserve GlobPrintRows(unp)
                                    GlobPrintRows(unp) = row
                                Next
                            End If
                        Else
                            ' A single row outside 1..last is dropped without error.
                            If rowrangeno > 0 And rowrangeno <= last Then
                                unp = unp + 1
                                ReDim Preserve GlobPrintRows(unp)
                                GlobPrintRows(unp) = rowrangeno
                            End If
                        End If
                        rowrangeno = 0
                        more = False
                    End If
                ElseIf c = "-" Then
                    ' Any digits seen after a previous "-" are overwritten, so only the last "-"
                    ' before a comma counts.
                    startrow = rowrangeno
                    more = True
                    rowrangeno = 0
                End If
                cpos = cpos + 1
            Loop
            GlobPrintRowIndex = 1
            GlobNumPrintRows = unp
        End If
        ' On a continuation call this resumes from the index saved when the last page filled.
        unp = GlobPrintRowIndex

        Do While unp <= GlobNumPrintRows
            PrintTheRow(ev, GlobPrintRows(unp), 0, 0) ' PrintTheRow(e, row, LeftIndent, columnindent)
            unp = unp + 1
            If NearBottom(pd) Then ' running low, need a new page
                ' The state is saved only when rows remain to be printed. Otherwise the loop
                ' ends.
                If unp <= GlobNumPrintRows Then
                    GlobPrintRowIndex = unp  ' save the next index to be printed in the case "Continue" or "Complete"
                    StillMoreRowsToPrint = True
                    PrintRows = True
                    Exit Function
                End If
            End If
        Loop
        PrintRows = False
        StillMoreRowsToPrint = False ' finished, don't call with "Continue"

    End Function
    ''' <summary>
    ''' An Action of 1 captures the font indexes and 2 restores them. Any other value does nothing.
    ''' </summary>
    Sub CaptureRestoreReportParams(ByVal Action As Short)
        If Action = 1 Then
            SaveFontActiveIndex = FontActiveIndex
            SaveSizeActiveIndex = SizeActiveIndex
            SaveStyleActiveIndex = StyleActiveIndex

        ElseIf Action = 2 Then
            FontActiveIndex = SaveFontActiveIndex
            SizeActiveIndex = SaveSizeActiveIndex
            StyleActiveIndex = SaveStyleActiveIndex

        End If
    End Sub
    Public Sub PrintPageTop(ByVal ev As PrintPageEventArgs) ' add Global headings if needed
        ' Excel output resets the cell cursor, while printer output resets the drawing position to
        ' the top-left of the page.
        If DoingPrintToExcel Then
            GlobExcelPrintRow = 1
            GlobExcelPrintCol = 1
        Else
            globprinterpos.Y = 1 'restart at top of printer page
            globprinterpos.X = 1    'Left Margin should be set in PrintReport
        End If
    End Sub
    Public Sub PrintPageBottom(ByVal ev As PrintPageEventArgs)
        If DoingPrintToExcel Then
            GlobExcelPrintRow = GlobExcelPageLength
            GlobExcelPrintCol = 1
        Else
            ' Example: page bottom 1100, BottomMarginLines 3 and font height 20 give Y = 1040.
            globprinterpos.Y = ev.PageBounds.Bottom - BottomMarginLines * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
            globprinterpos.X = 1
        End If
    End Sub
    Public Sub PrintPageLeft(ByVal ev As PrintPageEventArgs) 'used in EncoreExcelExportModule
        If DoingPrintToExcel Then
            GlobExcelPrintCol = 1
        Else
            globprinterpos.X = 1
        End If
    End Sub
    Public Sub PrintPageRight(ByVal ev As PrintPageEventArgs) 'used in EncoreExcelExportModule
        If DoingPrintToExcel Then
            GlobExcelPrintCol = GlobExcelPageWidth
        Else
            ' PageBounds.Width is the full page width and takes no account of the margins.
            globprinterpos.X = ev.PageBounds.Width ' print to the right margin
        End If
    End Sub

    Public Sub CheckBottomOfPage(ByVal ev As PrintPageEventArgs)
        ' only checks to see if the print is near the bottom line -- is used for free format interpretting and does not seem to be a large overhead
        'write footnotes if needed but does not increment RepNumFootNotes.  Assuming that footnotes are not large and do not need to roll over to next page
        'uses var  int RepNumFootNotes !!

        Dim strong As String
        Dim i, f As Short
        Dim lineno As Long
        ' With Option Compare Text, this test ignores case.
        If RepFootnoteStyle = "Footer" Then
            f = RepNumFootNotes
        Else
            f = 0
        End If
        ' The trigger fires when two more lines would pass the page height less the margin and
        ' footnote lines. Example: height 1100, font height 20, BottomMarginLines 2 and 3
        ' footnotes give a limit of 1000, so a Y of 970 (970 + 40 = 1010) triggers.
        If globprinterpos.Y + 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height > ev.PageBounds.Height - (BottomMarginLines + f) * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height Then
            If f > 0 Then ' there are footnotes to be printed
                For i = 1 To f
                    ' Footnotes are printed starting at the current position, and RepNumFootNotes
                    ' is left unchanged.
                    PrintPrint(ev, RepFootNote(i))
                Next
            End If
            ' This makes the PrintDocument raise another PrintPage event once the current handler
            ' returns.
            ev.HasMorePages = True
            GlobRepLineNum = 0 ' last line printed at this stage
            PageNum = PageNum + 1
            If HeadingString <> "" Then
                lineno = 1
                Do
                    ' Heading lines are read one at a time by number, and blank lines are skipped.
                    strong = Trim(GetLineFromRepString(HeadingString, lineno))
                    If strong <> "" Then
                        ' InStr uses text comparison here, so the keyword tests ignore case.
                        If Not InStr(1, strong, "NEWPAGE") = 1 And
                                    Not InStr(1, strong, "FORMFEED") = 1 And
                                    Not InStr(1, strong, "TAB") = 1 And
                                    Not InStr(1, strong, "PORTRAIT") = 1 And
                                    Not InStr(1, strong, "LANDSCAPE") = 1 Then

                        End If
                    End If
                    lineno = lineno + 1
                Loop While lineno < Len(HeadingString)
                ' After the headings, the left position returns to LM and the vertical position is
                ' left unchanged.
                globprinterpos.X = LM
            End If
        End If
    End Sub
End Module
