Option Compare Text

Imports System.Drawing.Printing

Partial Module ReportingFunctions
    ''' <summary>
    ''' RepSpecArg must start with the report number, then a quote mark and the section name, with
    ''' one more character (the closing quote) at the end. dvchart and dvchartanchor are late bound,
    ''' so at run time they only need a Printing.PrintPaint(Graphics, Rectangle) member.
    ''' </summary>
    Public Sub PrintGraph(dvchart As Object, dvchartanchor As Object, pd As PrintDocument, ev As System.Drawing.Printing.PrintPageEventArgs, RepSpecArg As String)
        Dim globselectsize As Short
        Dim i, j, k As Short
        Dim GlobGraphJustification As String
        Dim TitleFileName As String
        Dim boxwid As Short
        Dim ImmedPrintAlso As Short
        Dim fname As String = "RepPack1"
        Dim CompLogoStr As String
        Dim sec As Short
        Dim strr As String
        Dim ReportType, ReportName, RowName, AnchorRowName, ViewState, PeriodType, SmallMediumLarge, _
            ActProjBud, BudType, FirstColName, LastColName,
            ByColNum, ByRowName, ConsolListFileName, GraphNoteColor As String
        Dim ChartingMovAvg, UsingDualScale, DailyRollState, Lagnum As Short
        Dim LockScale As Short
        Dim GraphType As String
        Dim FocusRowCode, AnchorRowCode As Short
        Dim fr, ar As Short
        Dim xpos, ypos, sizex, sizey As Integer

        ' get name of report from spec arg and use that section header instead of parm1
        Dim k1 As Short = InStr(RepSpecArg, "'", CompareMethod.Text)
        Dim k2 As Short = InStr(RepSpecArg, Chr(34))
        If k2 < k1 And k2 <> 0 Or k2 > 0 And k1 = 0 Then k1 = k2
        ' No quote, or a quote in the first position, leaves no report number, so nothing is
        ' printed.
        If k1 <= 1 Then
            Exit Sub
        End If
        ' The text before the quote is converted to Short, so a non-numeric prefix raises a
        ' conversion error to the caller. Example: "3'Sales Graph'" gives k1 = 2, globreport = 3
        ' and strr = Mid(s, 3, 14 - 2 - 1) = "Sales Graph", with the trailing quote dropped.
        Dim globreport As Short = Mid(RepSpecArg, 1, k1 - 1)
        strr = Mid(RepSpecArg, k1 + 1, Len(RepSpecArg) - k1 - 1)

        ReportType = ""
        ActProjBud = ""
        ' Every key is the setting name with the report number appended, such as ReportType3, read
        ' with strr as the section. Under Option Compare Text, the "Graph" test and the later
        ' "Yes" tests ignore case.
        ReportType = ReadINIString(fname, "ReportType" & Format(globreport), strr, False)
        If ReportType = "Graph" Then
            GraphType = ReadINIString(fname, "GraphType" & Format(globreport), strr, False)
            ActProjBud = ReadINIString(fname, "ActProjBud" & Format(globreport), strr, False)

            ' Yes/No flags are stored in Short variables, so True becomes -1 and anything else
            ' becomes 0.
            If ReadINIString(fname, "ChartingMovAvg" & Format(globreport), strr, False) = "Yes" Then
                ChartingMovAvg = True
            Else
                ChartingMovAvg = False
            End If

            RowName = ReadINIString(fname, "RowName" & Format(globreport), strr, False)
            AnchorRowName = ReadINIString(fname, "AnchorRowName" & Format(globreport), strr, False)
            ViewState = ReadINIString(fname, "ViewState" & Format(globreport), strr, False)
            PeriodType = ReadINIString(fname, "PeriodType" & Format(globreport), strr, False)
            SmallMediumLarge = ReadINIString(fname, "SmallMediumLarge" & Format(globreport), strr, False)
            ActProjBud = ReadINIString(fname, "ActProjBud" & Format(globreport), strr, False)
            BudType = ReadINIString(fname, "BudType" & Format(globreport), strr, False)
            FirstColName = ReadINIString(fname, "FirstColName" & Format(globreport), strr, False)
            LastColName = ReadINIString(fname, "LastColName" & Format(globreport), strr, False)
            ByColNum = ReadINIString(fname, "ByColNum" & Format(globreport), strr, False)
            ByRowName = ReadINIString(fname, "ByRowName" & Format(globreport), strr, False)
            ConsolListFileName = ReadINIString(fname, "ConsolListFileName" & Format(globreport), strr, False)

            If ReadINIString(fname, "ChartingMovAvg" & Format(globreport), strr, False) = "Yes" Then
                ChartingMovAvg = True
            Else
                ChartingMovAvg = False
            End If


            If ReadINIString(fname, "UsingDualScale" & Format(globreport), strr, False) = "Yes" Then
                UsingDualScale = True
            Else
                UsingDualScale = False
            End If

            If ReadINIString(fname, "DailyRollState" & Format(globreport), strr, False) = "Yes" Then
                DailyRollState = True
            Else
                DailyRollState = False
            End If

            ' CShort raises an error for an empty or non-numeric LagNum value, which ends
            ' PrintGraph before anything is drawn.
            Lagnum = CShort(ReadINIString(fname, "LagNum" & Format(globreport), strr, False))

            If ReadINIString(fname, "Lockscale" & Format(globreport), strr, False) = "Yes" Then
                LockScale = True
            Else
                LockScale = False
            End If


            GraphNoteColor = ReadINIString(fname, "GraphNoteColor" & Format(globreport), strr, False)

            ' An unlisted size leaves globselectsize at 0, the same as Custom.
            Select Case SmallMediumLarge
                Case "Small" : globselectsize = 1
                Case "Medium" : globselectsize = 2
                Case "Large" : globselectsize = 3
                Case "Custom" : globselectsize = 0
            End Select

            ' FocusRowCode becomes -1 for the anchor and combined types. Any other type keeps 0,
            ' so UpdateChart gets False, while the painting below uses dvchart only for
            ' FocusRowGraph.
            Select Case GraphType
                Case "FocusRowGraph" : FocusRowCode = 0
                Case "AnchorRowGraph", "Both-AnchorBottom", "Both-AnchorTop" : FocusRowCode = True
            End Select

            ' The view is set from the settings read above before the rows are looked up and the
            ' chart is refreshed.
            Call SetViewVariables(hMatrixSales, globselectsize, PeriodType, ActProjBud, BudType, FirstColName, LastColName, GlobSelectColArray)
            fr = GetRowNum(hMatrixSales, RowName)
            ' Without an anchor row name, ar stays 0 when it is passed to UpdateChart.
            If AnchorRowName <> "" Then ar = GetRowNum(hMatrixSales, AnchorRowName)
            ' The two calls differ only in the second-to-last argument: False for a focus chart,
            ' True otherwise.
            If FocusRowCode = 0 Then
                Call UpdateChart(UsingDualScale, DailyRollState, Lagnum, ChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, _
                  ActProjBud, BudType, SmallMediumLarge, PeriodType, fr, ar, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, False, LockScale)
            Else
                Call UpdateChart(UsingDualScale, DailyRollState, Lagnum, ChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, _
                ActProjBud, BudType, SmallMediumLarge, PeriodType, fr, ar, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, True, LockScale)
            End If
            ' xpos, ypos, sizex and sizey are passed in here with the layout number, page width
            ' and bottom, title margin and size percentage. They are then used unchanged as the
            ' chart rectangle in every case below.
            Call GetGraphRectangleCoordinates(xpos, ypos, sizex, sizey, GlobGraphOnPage, 0, ev.PageBounds.Width, ev.PageBounds.Bottom, 10, GlobTitleMarginPCT, GlobGraphSizePct)
            ' Every layout paints dvchart for FocusRowGraph and dvchartanchor for all other types.
            ' Only layout 1 adds a title block, and a GlobGraphOnPage outside 0 to 8 prints
            ' nothing.
            Select Case GlobGraphOnPage
                Case 0
                    If GraphType = "FocusRowGraph" Then
                        Dim bounds As Rectangle
                        bounds = New Rectangle(xpos, ypos, sizex, sizey)
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        Dim bounds As Rectangle
                        bounds = New Rectangle(xpos, ypos, sizex, sizey)
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 1
                    ' The title block is drawn first with the small company logo, then the chart
                    ' is painted into the same precomputed rectangle.
                    CompLogoStr = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
                    ' In four-quadrant mode, Glob4QuadTitleStr takes the first title line and
                    ' GlobTitle1 moves to the second.
                    If GlobDoing4QuadSpecial Then
                        Call PrintGraphTitleBlock(ev, Glob4QuadTitleStr, GlobTitle1, GlobGraphJustification, GraphNoteColor, CompLogoStr, 10)
                    Else
                        Call PrintGraphTitleBlock(ev, GlobTitle1, GlobTitle2, GlobGraphJustification, GraphNoteColor, CompLogoStr, 10)
                    End If
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If
                Case 2
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 3
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 4
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 5
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 6
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If

                Case 7
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If
                Case 8
                    Dim bounds As Rectangle
                    bounds = New Rectangle(xpos, ypos, sizex, sizey)
                    If GraphType = "FocusRowGraph" Then
                        dvchart.Printing.PrintPaint(ev.Graphics, bounds)
                    Else
                        dvchartanchor.Printing.PrintPaint(ev.Graphics, bounds)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' RepSpecArg is the number of lines to skip; an empty argument means one.
    ''' </summary>
    Public Sub PrintSkip(ev As System.Drawing.Printing.PrintPageEventArgs, RepSpecArg As String)
        Dim ronum, retrow As Short
        Dim rowextent As Single
        ronum = 1

        ' Any error, such as text that is not a number, a Short overflow or a missing font, jumps
        ' to L0 and leaves the position and row counter as they were.
        On Error GoTo L0
        If RepSpecArg = "" Then RepSpecArg = "1"
        If DoingPrintToExcel Then
            ' Val reads only the leading number, and the Double is rounded into a Short: "2.7"
            ' adds 3 rows and "abc" adds 0.
            ronum = Val(RepSpecArg)
            GlobExcelPrintRow = GlobExcelPrintRow + ronum
        Else
            ' Fractions are allowed on the printer path: "1.5" with a 20-unit font height moves Y
            ' down by 30.
            rowextent = CSng(RepSpecArg)
            globprinterpos.Y = globprinterpos.Y + (rowextent * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)
            ' X returns to 0 so the next output starts at the left edge of the new line.
            globprinterpos.X = 0
        End If

L0:
    End Sub

End Module
