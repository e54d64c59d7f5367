Option Compare Text

Imports System.Drawing.Text
Imports System.IO

Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports WindowsApplication1.EncoreFunctions
Imports WindowsApplication1.EncoreMatrix
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.AlnevanFunctions
Imports WindowsApplication1.Module2
Imports WindowsApplication1.NewStuff

Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Windows


Partial Module ReportingFunctions


#Region " Private Data"


    'For Multi-page Reports:

#End Region
    ''' <summary>
    ''' Returns all lines of a report spec file as one string, replacing each INCLUDE or #INCLUDE
    ''' line with the lines of the named file. The loop reads from the top of the file stack; when
    ''' the file at the top runs out it is popped, and the parent resumes at its saved position, so
    ''' included lines appear exactly where the directive stood.
    ''' </summary>
    Public Function DoRepSpecsFile(ByVal RepFileName As String, ByVal DoPrintInitDefaults As Short) As String

        '< DocBegin DoRepSpecsFile >

        Dim MaxFilesToHandle As Short = 6 ' 1 for the main file plus up to the first 5 include files can be handled

        ' Because the depth test at the directive allows slots 1 to 5 and a finished file's slot
        ' is reused, the limit is five levels of nesting, not five includes in total.
        Dim WhatFileNum, EndPoint, StartPoint As Short
        Dim IncName As String = ""
        Dim IncArg As String = ""
        ReDim FileNums(MaxFilesToHandle - 1)
        ReDim FileData(MaxFilesToHandle - 1)
        ReDim InFileLoc(MaxFilesToHandle - 1)
        Dim TheTime As Object
        Dim ThisLine As String = ""

        Dim FileName As String


        TheTime = Now
        RepNumFootNotes = 0
        RepFootnoteStyle = ""
        ' True converts to -1 here, so only a value of -1 resets the report parameters.
        If DoPrintInitDefaults = True Then
            ResetReportParams(0)
        End If

        RepSpecData = ""
        WhatFileNum = 0
        FileName = RepFileName

        FileData(WhatFileNum) = ""
        If FileExists(RepFileName) Then
            ' If the main file is missing, slot 0 stays empty and the result is the empty string.
            FileData(WhatFileNum) = My.Computer.FileSystem.ReadAllText(RepFileName)
            InFileLoc(WhatFileNum) = 1
        End If
        Do
            ' Comments are stripped once per file, just before its first line is read, which works
            ' because the position is 1 only at that moment.
            If InFileLoc(WhatFileNum) = 1 Then
                FileData(WhatFileNum) = ClearComments(FileData(WhatFileNum))
            End If

            If InFileLoc(WhatFileNum) <= Len(FileData(WhatFileNum)) Then
                ' The line is trimmed first, so an indented INCLUDE directive is still recognised.
                ThisLine = Trim(GetLineFromRepString(FileData(WhatFileNum), InFileLoc(WhatFileNum)))
                InFileLoc(WhatFileNum) = GlobStartPoint
                ' Option Compare Text makes the directive match in any letter case.
                If InStr(1, ThisLine, "INCLUDE ", vbTextCompare) = 1 Or InStr(1, ThisLine, "#INCLUDE ", vbTextCompare) = 1 Then
                    ' Once five levels deep, a further INCLUDE is not followed and its line is
                    ' left out of the result.
                    If WhatFileNum < (MaxFilesToHandle - 1) Then
                        If InStr(1, ThisLine, "#INCLUDE ", vbTextCompare) = 1 Then
                            FileName = Mid(ThisLine, Len("#INCLUDE ") + 1)
                        Else
                            FileName = Mid(ThisLine, Len("INCLUDE ") + 1)
                        End If

                        'Here is where we need to see if the include file name has any variable in it:
                        Dim Here As String
                        Here = FileName
                        StartPoint = 1
                        Do
                            StartPoint = InStr(StartPoint, Here, "<", vbTextCompare)
                            If StartPoint > 0 Then
                                EndPoint = InStr(StartPoint + 1, Here, ">", vbTextCompare)
                                If EndPoint > StartPoint Then
                                    IncName = Mid(Here, StartPoint + 1, EndPoint - StartPoint - 1)
                                    GetExecVariable(IncName, IncArg)
                                    FileName = Mid(Here, 1, StartPoint - 1) & IncArg & Mid(Here, EndPoint + 1, Len(Here) - EndPoint)
                                    Here = FileName
                                    ' Scanning resumes just after the substituted text, so a '<'
                                    ' inside a substituted value is not expanded again.
                                    StartPoint = StartPoint + Len(IncArg)
                                End If
                            End If
                        Loop Until StartPoint = 0 Or EndPoint = 0

                        'Done checking for variables in INCLUDE file name.

                        If ExtractPath(FileName) = "" Then
                            FileName = ExtractPath(RepFileName) & FileName
                        End If

                        On Error GoTo ErrHlr1
                        WhatFileNum = WhatFileNum + 1
                        ' A missing include file leaves an empty slot, which is popped on the next
                        ' pass, so the directive simply contributes nothing.
                        InFileLoc(WhatFileNum) = 1
                        FileData(WhatFileNum) = ""
                        If FileExists(FileName) Then
                            FileData(WhatFileNum) = My.Computer.FileSystem.ReadAllText(FileName)
                            InFileLoc(WhatFileNum) = 1
                        End If
                    End If
ErrHlr1:
                    ' The directive line itself is cleared so it is never copied into the result.
                    ThisLine = ""
                    Resume Next
                End If

                If ThisLine <> "" Then
                    ' A line that would push the total past 64000 characters is dropped, but
                    ' shorter lines after it can still be appended.
                    If Len(RepSpecData) + Len(ThisLine) <= 64000 Then
                        RepSpecData = RepSpecData & ThisLine & vbCrLf
                    End If
                End If
            Else
                ' The current file is exhausted, so control returns to the including file, or the
                ' loop ends when the main file is done.
                WhatFileNum = WhatFileNum - 1
            End If
        Loop Until WhatFileNum < 0

        DoRepSpecsFile = RepSpecData

        TheTime = Now - CDate(TheTime)

        '< DocEnd DoRepSpecsFile >

    End Function

    ''' <summary>
    ''' Prints a graph title centred within a share of the page width. The argument is an optional
    ''' width followed by quoted text, such as 50"Sales"; the width is a percentage of the page
    ''' width, and no width means 100. The quote that comes first, single or double, starts the
    ''' text, and the last character is dropped as the closing quote. With LM at 0, a page 850 wide,
    ''' a width of 100 and text 200 wide, the text starts at (850 - 200) / 2 = 325. Any runtime
    ''' error skips the rest quietly.
    ''' </summary>
    Public Sub PrintCenterGraphTitle(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String, ByVal DoStop As Short)

        '< DocBegin PrintCenterGraphTitle >

        On Error GoTo err_

        Dim TextWidthRequired, PosOfCommaMark As Short
        Dim StrToPrint As String

        Dim PosOfQPreChar As Short

        PosOfQPreChar = InStr(RepSpecArg, "'", vbTextCompare)
        PosOfCommaMark = InStr(RepSpecArg, Chr(34), vbTextCompare)
        ' And binds tighter than Or, so the double quote is used when it comes before the single
        ' quote or when it is the only quote present.
        If PosOfCommaMark < PosOfQPreChar And PosOfCommaMark <> 0 Or PosOfCommaMark > 0 And PosOfQPreChar = 0 Then
            PosOfQPreChar = PosOfCommaMark
        End If
        If PosOfQPreChar > 1 Then
            TextWidthRequired = Val(Mid(RepSpecArg, 1, PosOfQPreChar - 1))
            StrToPrint = Mid(RepSpecArg, PosOfQPreChar + 1, Len(RepSpecArg) - PosOfQPreChar - 1)
        Else
            TextWidthRequired = 0
            StrToPrint = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        End If
        If TextWidthRequired = 0 Then
            TextWidthRequired = TwipsPerInch
        End If
        globprinterpos.X = LM + globprinterpos.X + ((ev.PageBounds.Width * TextWidthRequired) / TwipsPerInch - LM - ComputeTextWidth(StrToPrint)) / 2
        PrintPrintStop(ev, StrToPrint)

        ' A zero DoStop ends the line after the title; a nonzero one leaves the cursor on it for
        ' more text.
        If DoStop = 0 Then PrintPrint(ev, "")

err_:

        '< DocEnd PrintCenterGraphTitle >

    End Sub

    ''' <summary>
    ''' Picks the icon for a TOC entry from the RPKImages section of the images settings file. Graph
    ''' entries use the key Graph-Bud when budget figures or a moving average are charted and
    ''' Graph-&lt;GraphType&gt; otherwise; Normal entries add their graph type when one is given;
    ''' every other type uses its own name. A missing entry returns an empty string, and a found one
    ''' returns that name as a path under AppPath.
    ''' </summary>
    Public Function GetRPKImageFile(ByVal ReportType As String, ByVal GraphType As String, ByVal ActProjBud As String, ByVal ChartingMovAvg As String) As String

        Dim Temp As String

        Dim FileParam As String = ReportType

        If ReportType = "Graph" Then
            If ActProjBud = "Bud" Or ChartingMovAvg = "Yes" Then
                FileParam = ReportType & "-" & "Bud"
            Else
                FileParam = ReportType & "-" & GraphType
            End If
        ElseIf ReportType = "Normal" Then
            If GraphType <> "" Then
                FileParam = ReportType & "-" & GraphType
            End If
        End If
        Temp = ReadINIString("RPKImages", FileParam, GlobImagesFilename, 0)
        If Temp = "" Then
            GetRPKImageFile = Temp
        Else
            GetRPKImageFile = AppPath & "\" & Temp
        End If
    End Function

    ''' <summary>
    ''' Draws the TOC icon 50 units right of the cursor, moving the cursor there; if the name is
    ''' empty or the file is missing, nothing is drawn and the cursor is not moved.
    ''' </summary>
    Public Sub PrintRPKImage(ByVal ev As Printing.PrintPageEventArgs, ByVal ImageFileName As String)

        If ImageFileName <> "" AndAlso FileExists(ImageFileName) Then
            globprinterpos.X = 50 + globprinterpos.X
            Using RPKImage As Drawing.Image = Drawing.Image.FromFile(ImageFileName)
                ev.Graphics.DrawImage(RPKImage, globprinterpos)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Prints as many table-of-contents lines as fit on this page, one for each report listed in
    ''' the RepPack1 section of the package file, each with its icon and starting page number. It
    ''' resumes at entry GlobRpkCtr + 1. TOC and Graph Control entries print nothing, and Graph
    ''' Control only sets how many graphs share a page for the entries after it. GlobTocPageCtr
    ''' holds the page number the next listed report starts on.
    ''' </summary>
    Public Sub PrintTOC(ByVal ev As Printing.PrintPageEventArgs, ByVal pd As Printing.PrintDocument, ByVal RPKFileName As String)

        Dim Temp As String
        Dim GlobNumReps As Short
        Dim RepName, ColsetName As String
        Dim RepFile, ReportType, ActProjBud, GraphType, ChartingMovAvg As String
        Dim StdSkipRowsBeforeHead As String
        Dim NumPages As Short


        Dim RPKGroup As String = "RepPack1"
        StdSkipRowsBeforeHead = "0.8"
        Const FontSizeSpec As String = "14"
        Static GraphsPerPage As Short = 1

        Dim ImageFileName As String

        Dim ReportPosNum As Short

        Dim RowNum As String = ""
        '------------------------------------------------------------------------------------
        Temp = ReadINIString(RPKGroup, "NumReports", RPKFileName, 0)

        GlobNumReps = 0
        ' The NumReports text converts implicitly to a number; a missing value means no entries
        ' are printed.
        If Temp <> "" Then GlobNumReps = Temp
        ReportPosNum = GlobRpkCtr + 1
        PrintSkip(ev, "1")
        Do While ReportPosNum <= GlobNumReps

            ReportType = ReadINIString(RPKGroup, "ReportType" & Format(ReportPosNum, ""), RPKFileName, 0)

            GraphType = ReadINIString(RPKGroup, "GraphType" & Format(ReportPosNum, ""), RPKFileName, 0)

            ActProjBud = ReadINIString(RPKGroup, "ActProjBud" & Format(ReportPosNum, ""), RPKFileName, 0)

            ChartingMovAvg = ReadINIString(RPKGroup, "ChartingMovAvg" & Format(ReportPosNum, ""), RPKFileName, 0)

            ImageFileName = GetRPKImageFile(ReportType, GraphType, ActProjBud, ChartingMovAvg)
            If ReportType = "Graph Control" Then
                Temp = ReadINIString(RPKGroup, "GraphsPerPage" & Format(ReportPosNum, ""), RPKFileName, 0)
                ' GraphsPerPage keeps its value across calls until the contents are finished, so
                ' the setting lasts for entries read later, even on a following page.
                If Temp <> "" Then GraphsPerPage = Temp
                RPKGraphNum = 1
            End If
            If ReportType <> "TOC" And ReportType <> "Graph Control" Then
                globprinterpos.X = 10
                If ReportType = "Divider" Then
                    PrintFontSize(ev, FontSizeSpec)
                    PrintSkip(ev, "1")
                    RepFile = ReadINIString(RPKGroup, "RepFile" & Format(ReportPosNum, ""), RPKFileName, 0)
                    PrintRPKImage(ev, ImageFileName)
                    PrintSkip(ev, StdSkipRowsBeforeHead)
                    PrintText(ev, Chr(34) & "                    " & Format(GlobTocPageCtr, "") & ". " & RepFile & Chr(34), 0)
                    Temp = ReadINIString(RPKGroup, "NumPages" & Format(ReportPosNum, ""), RPKFileName, 0)
                    ' A report with no NumPages entry is counted as one page.
                    NumPages = 1
                    If Temp <> "" Then
                        NumPages = Temp
                    End If

                    GlobTocPageCtr = GlobTocPageCtr + NumPages
                ElseIf ReportType = "Title Page" Then
                    PrintFontSize(ev, FontSizeSpec)
                    PrintSkip(ev, "1")
                    RepFile = ReadINIString(RPKGroup, "TitleOne" & Format(ReportPosNum, ""), RPKFileName, 0)
                    PrintRPKImage(ev, ImageFileName)
                    PrintSkip(ev, StdSkipRowsBeforeHead)
                    PrintText(ev, Chr(34) & "                    " & Format(GlobTocPageCtr, "") & ". " & RepFile & Chr(34), 0)
                    Temp = ReadINIString(RPKGroup, "NumPages" & Format(ReportPosNum, ""), RPKFileName, 0)
                    NumPages = 1
                    If Temp <> "" Then
                        NumPages = Temp
                    End If

                    GlobTocPageCtr = GlobTocPageCtr + NumPages
                ElseIf ReportType = "Matrix" Or ReportType = "Automator" Then
                    'Do nothing, already done in another grouping
                ElseIf ReportType = "Graph" Or ReportType = "KeyLineGraphs" Then
                    Dim AnchorRowName As String
                    Dim RowName, PeriodType As String
                    RowName = ReadINIString(RPKGroup, "RowName" & Format(ReportPosNum, ""), RPKFileName, 0)
                    AnchorRowName = ReadINIString(RPKGroup, "AnchorRowName" & Format(ReportPosNum, ""), RPKFileName, 0)
                    PeriodType = ReadINIString(RPKGroup, "PeriodType" & Format(ReportPosNum, ""), RPKFileName, 0)
                    PrintFontSize(ev, FontSizeSpec)
                    PrintSkip(ev, "1")
                    PrintRPKImage(ev, ImageFileName)
                    PrintSkip(ev, StdSkipRowsBeforeHead)
                    ' Only the first graph in a group of four takes a page number and advances the
                    ' counter; for example, with the counter at 7, four graph entries print as 7.
                    ' then three indented lines, and the counter becomes 8.
                    If RPKGraphNum = 1 Then
                        RowNum = Format(GlobTocPageCtr, "") & ". "
                        GlobTocPageCtr = GlobTocPageCtr + 1
                    Else
                        If GraphsPerPage = 4 Then
                            RowNum = "     "
                        End If
                    End If
                    If AnchorRowName <> "" Then
                        PrintText(ev, Chr(34) & "                    " & RowNum & RowName & " vs. " & AnchorRowName & " - " & PeriodType & Chr(34), 0)
                    Else
                        PrintText(ev, Chr(34) & "                    " & RowNum & RowName & " - " & PeriodType & Chr(34), 0)

                    End If
                    ' With any other GraphsPerPage value RPKGraphNum is not advanced, so each
                    ' graph gets its own page number.
                    If GraphsPerPage = 4 Then 'Print up to 4 graphs on a page.
                        RPKGraphNum = RPKGraphNum + 1
                        If RPKGraphNum > 4 Then RPKGraphNum = 1

                    End If
                Else
                    RepName = ReadINIString(RPKGroup, "RepName" & Format(ReportPosNum, ""), RPKFileName, 0)
                    ColsetName = ReadINIString(RPKGroup, "ColSetName" & Format(ReportPosNum, ""), RPKFileName, 0)
                    PrintFontSize(ev, FontSizeSpec)
                    PrintSkip(ev, "1")
                    PrintRPKImage(ev, ImageFileName)
                    PrintSkip(ev, StdSkipRowsBeforeHead)
                    PrintText(ev, Chr(34) & "                    " & Format(GlobTocPageCtr, "") & ". " & RepName & " - " & ColsetName & Chr(34), 0)
                    Temp = ReadINIString(RPKGroup, "NumPages" & Format(ReportPosNum, ""), RPKFileName, 0)
                    NumPages = 1
                    If Temp <> "" Then
                        NumPages = Temp
                    End If

                    GlobTocPageCtr = GlobTocPageCtr + NumPages
                End If

            End If

            ReportPosNum = ReportPosNum + 1
            ' Entry numbers are stored in GlobRpkCtr as the loop goes, so the saved place is
            ' current when the page fills.
            GlobRpkCtr = ReportPosNum
            If NearBottom(pd) Then
                ' The saved counter marks the last printed entry, so the next call starts at
                ' ReportPosNum, the first entry not yet printed.
                GlobRpkCtr = ReportPosNum - 1
                StillMoreRowsToPrint = -1
                Exit Sub
            End If
        Loop
        ' Reaching the end finishes the contents page and resets the counters so a later TOC run
        ' starts fresh.
        PrintFormFeed(ev)
        GlobRpkCtr = 1
        GlobTocPageCtr = 1
        GraphsPerPage = 1
        StillMoreRowsToPrint = 0
    End Sub

    Public Sub PrintTitlePage(ByVal ev As Printing.PrintPageEventArgs, ByVal Title1 As String, ByVal Title2 As String, ByVal LogoFilename As String, ByVal DefMargin As Integer)

        PrintBold("On")

        PrintFontSize(ev, "28")

        globprinterpos.X = DefMargin
        globprinterpos.Y = DefMargin

        If FileExists(LogoFilename) Then
            Using LogoImage As Drawing.Image = Drawing.Image.FromFile(LogoFilename)
                ev.Graphics.DrawImage(LogoImage, globprinterpos)
            End Using
        End If

        Title1 = ExpandArgument(Title1, GlobLastActMonth, GlobCurrFiscalYear)

        globprinterpos.X = (ev.PageBounds.Width - ev.Graphics.MeasureString(Title1, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex)).Width) / 2
        If Title2 = "" Then
            globprinterpos.Y = ev.MarginBounds.Top + (ev.MarginBounds.Height - globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) / 2
        Else
            globprinterpos.Y = ev.MarginBounds.Top + (ev.MarginBounds.Height - globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) / 2 - 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
        End If
        PrintPrint(ev, Title1)
        If Title2 <> "" Then
            Title2 = ExpandArgument(Title2, GlobLastActMonth, GlobCurrFiscalYear)
            PrintSkip(ev, "2")
            globprinterpos.X = (ev.PageBounds.Width - ev.Graphics.MeasureString(Title2, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex)).Width) / 2
            PrintPrint(ev, Title2)
        End If
        PrintBold("Off")
        PrintFormFeed(ev)
        GlobRPKTitle = Title1
    End Sub

    ''' <summary>
    ''' Prints the heading band of a graph page in 18 point. The band is the top GlobTitleMarginPCT
    ''' percent of the page; for example, 15 percent of a page whose bottom is at 1100 gives a band
    ''' 165 high. The titles are centred in it as a block of one line, or 2.5 lines when there are
    ''' two, with the second 1.5 lines below the first. An optional bold note is right-aligned below
    ''' them in green for Good, red for Bad, and black otherwise. The logo goes at the top-left
    ''' margin, and the cursor is left at the band's lower edge, at X = 0, for the graph.
    ''' </summary>
    Public Sub PrintGraphTitleBlock(ByVal ev As Printing.PrintPageEventArgs, ByVal Title1 As String, ByVal Title2 As String,
                               ByVal GraphLevelNoteStr As String, ByVal GraphNoteColorStr As String, ByVal LogoFileName As String, ByVal DefMargin As Integer)

        PrintFontSize(ev, "18")
        Dim YPosLimit As Integer = GlobTitleMarginPCT * ev.PageBounds.Bottom / 100

        globprinterpos.X = (ev.PageBounds.Width - ComputeTextWidth(Title1)) / 2
        If Title2 = "" Then
            globprinterpos.Y = EnsurePositiveLong((YPosLimit - globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) / 2)
        Else
            globprinterpos.Y = EnsurePositiveLong((YPosLimit - 2.5 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) / 2)
        End If
        PrintPrintStop(ev, Title1)
        If Title2 <> "" Then
            globprinterpos.X = (ev.PageBounds.Width - ComputeTextWidth(Title2)) / 2
            globprinterpos.Y = globprinterpos.Y + 1.5 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
            PrintPrintStop(ev, Title2)
        End If

        If GraphLevelNoteStr <> "" Then

            Dim Tcolr As Color
            If GraphNoteColorStr = "Good" Then
                Tcolr = Color.Green
            ElseIf GraphNoteColorStr = "Bad" Then
                Tcolr = Color.Red
            Else
                Tcolr = Color.Black
            End If
            globbrush.Color = Tcolr

            PrintBold("On")


            Dim LraAreaFont As Drawing.Size
            Dim Temp As Short
            LraAreaFont = TextRenderer.MeasureText(GraphLevelNoteStr, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex))
            Temp = LraAreaFont.Width
            ' The note's right edge sits ten times DefMargin in from the right edge of the page.
            globprinterpos.X = ev.PageBounds.Width - Temp - DefMargin * 10

            globprinterpos.Y = globprinterpos.Y + 1.2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
            PrintPrintStop(ev, GraphLevelNoteStr)

            PrintBold("Off")


            ' The brush is set back to black after the note, not to the colour it had before.
            Tcolr = GetColorFromString("Black")
            globbrush.Color = Tcolr

        End If
        globprinterpos.X = DefMargin
        globprinterpos.Y = DefMargin

        If LogoFileName <> "" AndAlso FileExists(LogoFileName) Then
            ' The logo is drawn after the titles, so it appears over any title text it overlaps.
            Using LogoImage As Drawing.Image = Drawing.Image.FromFile(LogoFileName)
                ev.Graphics.DrawImage(LogoImage, globprinterpos)
            End Using
        End If

        globprinterpos.Y = YPosLimit
        globprinterpos.X = 0
    End Sub

    ''' <summary>
    ''' Stores the share of the page a card takes, as a percentage: values up to 1 are read as
    ''' fractions, so 0.25 becomes 25 and 1 becomes 100, while 25 stays 25. Empty or non-numeric
    ''' input leaves the old value.
    ''' </summary>
    Public Sub PrintCardPercentOfPage(ByVal NumStr As String)

        If NumStr <> "" AndAlso IsNumeric(NumStr) Then
            GlobCardPctOfPage = NumStr
            If GlobCardPctOfPage <= 1 Then GlobCardPctOfPage = GlobCardPctOfPage * 100

        End If
    End Sub

    ''' <summary>
    ''' Draws a round value card whose top-left corner is at the cursor: the label (the new name if
    ''' given, otherwise the row name) above the circle's centre and the row's value below it. The
    ''' value comes from hMatrix in column ColRanked(1), at the row whose name matches in
    ''' hMatrixSales. The diameter is the wider of label and value plus one character, times 1.1.
    ''' For example, widths of 120 and 80 with TwipsPerChar at 10 give a column of 130 and a radius
    ''' of 71.5. A row that is not found draws nothing.
    ''' </summary>
    Public Sub PrintCircleCard(ByVal ev As Printing.PrintPageEventArgs, ByVal RowName As String, ByVal ReNameStr As String)

        Dim CardStr As String
        Dim CardX, CardY As Single
        Dim TWidth As Single
        Dim RowNum, ColWidth As Short
        Dim TextWidth, CardWidth As Short
        Dim Value As Double
        Dim TempName As String
        Dim ProposedColumnName As String
        Dim saveColor As Color
        Dim RatioAdjust As Single


        RatioAdjust = 1.1

        saveColor = globbrush.Color

        'Determine the column wisth appropriate for the value to be printed
        '  in the card.
        '  Make the column with, the greater of the width of the value field
        '   and the width of the "newname" or TempName variables to fit within the card.

        TempName = ReNameStr
        If TempName <> "" Then
            ProposedColumnName = TempName
        Else
            ProposedColumnName = RowName
        End If

        CardX = globprinterpos.X
        CardY = globprinterpos.Y

        TextWidth = ComputeTextWidth(ProposedColumnName)

        RowNum = GetRowNum(hMatrixSales, RowName)
        If RowNum > 0 Then

            GetCell(hMatrix, Value, RowNum, ColRanked(1))

            CardStr = OutFormat(ev, Value, 1, 0)
            CardWidth = ComputeTextWidth(CardStr)
            If CardWidth > TextWidth Then
                ColWidth = CardWidth + TwipsPerChar
            Else
                ColWidth = TextWidth + TwipsPerChar
            End If

            TWidth = (ColWidth / 2) * RatioAdjust
            CardX = globprinterpos.X + TWidth
            CardY = globprinterpos.Y + TWidth
            ' When a criteria column is set, the fill colour comes from the note stored for this
            ' row under that column's name, and white is used when there is no note; with no
            ' criteria column the fill takes whatever colour the brush already has.
            If ColCriteria(1) > 0 Then
                Dim cmpstr As Integer = GetColName(hMatrixSales, ColCriteria(1))
                Dim Temp3 As String = GetAPIString(cmpstr)
                Dim Temp4 As String
                Temp4 = GetNote(RowName, Temp3)
                If Temp4 <> "" Then
                    globbrush.Color = GetColorFromString(Temp4)
                Else
                    globbrush.Color = GetColorFromString("White")
                End If

            End If
            ev.Graphics.FillEllipse(globbrush, CardX - TWidth, CardY - TWidth, TWidth * 2, TWidth * 2)
            globprinterpos.X = CardX - ComputeTextWidth(ProposedColumnName) / 2
            globprinterpos.Y = CardY - ComputeTextHeight(ProposedColumnName)
            ' The saved colour is restored before any text is drawn, so the label and value never
            ' take the fill colour.
            globbrush.Color = saveColor
            PrintPrint(ev, ProposedColumnName)
            globprinterpos.X = CardX - ComputeTextWidth(CardStr) / 2
            PrintPrint(ev, CardStr)
        End If
    End Sub

    ''' <summary>
    ''' Prints a value card as two lines centred across the page: the label (the new name if given,
    ''' otherwise the row name) and then the row's value from hMatrix in column ColRanked(1), found
    ''' by name in hMatrixSales. When a criteria column is set and this row has a note under that
    ''' column's name, both lines print in the note's colour, and the brush colour is restored
    ''' afterwards. A row that is not found prints nothing.
    ''' </summary>
    Public Sub PrintCard(ByVal ev As Printing.PrintPageEventArgs, ByVal RowName As String, ByVal ReNameStr As String)

        Dim CardStr As String
        Dim RowNum, ColWidth As Short
        Dim TextWidth, CardWidth As Short
        Dim Value As Double
        Dim TempName As String
        Dim ProposedColumnName As String
        Dim saveColor As Color

        saveColor = globbrush.Color

        'Determine the column wisth appropriate for the value to be printed
        '  in the card.
        '  Make the column with, the greater of the width of the value field
        '   and the width of the "newname" or TempName variables to fit within the card.

        TempName = ReNameStr
        If TempName <> "" Then
            ProposedColumnName = TempName
        Else
            ProposedColumnName = RowName
        End If

        TextWidth = ComputeTextWidth(ProposedColumnName)

        RowNum = GetRowNum(hMatrixSales, RowName)
        If RowNum > 0 Then

            GetCell(hMatrix, Value, RowNum, ColRanked(1))

            CardStr = OutFormat(ev, Value, 1, 0)
            CardWidth = ComputeTextWidth(CardStr)
            If CardWidth > TextWidth Then
                ColWidth = CardWidth + TwipsPerChar
            Else
                ColWidth = TextWidth + TwipsPerChar
            End If

            globprinterpos.X = LM + globprinterpos.X + (ev.PageBounds.Width - LM - ComputeTextWidth(ProposedColumnName)) / 2
            If ColCriteria(1) > 0 Then
                Dim cmpstr As Integer = GetColName(hMatrixSales, ColCriteria(1))
                Dim Temp3 As String = GetAPIString(cmpstr)
                Dim Temp4 As String
                Temp4 = GetNote(RowName, Temp3)
                If Temp4 <> "" Then
                    globbrush.Color = GetColorFromString(Temp4)
                End If

            End If

            PrintPrint(ev, ProposedColumnName)
            globprinterpos.X = LM + globprinterpos.X + (ev.PageBounds.Width - LM - ComputeTextWidth(CardStr)) / 2
            PrintPrint(ev, CardStr)
            globbrush.Color = saveColor
        End If

    End Sub

    ''' <summary>
    ''' Centres quoted text, with an optional leading width counted in characters (TwipsPerChar
    ''' each) rather than the page percentage PrintCenterGraphTitle uses; no width centres across
    ''' the page after LM. The argument is parsed the same way as in PrintCenterGraphTitle. In
    ''' worksheet mode the text goes into column 6 of the current row instead, and a zero DoStop
    ''' moves to column 1 of the next row, while a nonzero one moves one column right.
    ''' </summary>
    Public Sub PrintCenter(ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String, ByVal DoStop As Short)

        Dim TextWidthRequired, PosOfCommaMark As Short
        Dim StrToPrint As String

        Dim PosOfQPreChar As Short

        PosOfQPreChar = InStr(RepSpecArg, "'", vbTextCompare)
        PosOfCommaMark = InStr(RepSpecArg, Chr(34), vbTextCompare)
        If PosOfCommaMark < PosOfQPreChar And PosOfCommaMark <> 0 Or PosOfCommaMark > 0 And PosOfQPreChar = 0 Then
            PosOfQPreChar = PosOfCommaMark
        End If
        If PosOfQPreChar > 1 Then
            TextWidthRequired = Val(Mid(RepSpecArg, 1, PosOfQPreChar - 1))
            StrToPrint = Mid(RepSpecArg, PosOfQPreChar + 1, Len(RepSpecArg) - PosOfQPreChar - 1)
        Else
            TextWidthRequired = 0
            StrToPrint = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        End If
        If DoingPrintToExcel Then
            GlobExcelPrintCol = 6
            SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
            XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = StrToPrint
            If DoStop = 0 Then
                GlobExcelPrintRow = GlobExcelPrintRow + 1
                GlobExcelPrintCol = 1
            Else
                GlobExcelPrintCol = GlobExcelPrintCol + 1
            End If

        Else

            If TextWidthRequired = 0 Then

                globprinterpos.X = LM + globprinterpos.X + (ev.PageBounds.Width - LM - ComputeTextWidth(StrToPrint)) / 2
            Else
                globprinterpos.X = LM + globprinterpos.X + (TextWidthRequired * TwipsPerChar - ComputeTextWidth(StrToPrint)) / 2
            End If
            PrintPrintStop(ev, StrToPrint)

            If DoStop = 0 Then PrintPrint(ev, "")
        End If
    End Sub

    ''' <summary>
    ''' Shortens a row name so it fits in NameWidth characters, each TwipsPerChar wide, by cutting
    ''' the same fraction of letters as the measured width overshoots. For example, a name of 20
    ''' letters measuring 300 against 20 * 10 = 200 available keeps CInt(200 / 300 * 20) = 13
    ''' letters. The cut assumes letters of equal width, so the result can still be slightly too
    ''' wide or too narrow. An empty name, or one cut to zero letters, gives an empty string.
    ''' </summary>
    Public Function GetFittedRowName(ByVal OldRowName As String, ByVal NameWidth As Short, ByVal TwipsPerChar As Single) As String

        Dim MeasureTextTemp As Drawing.Size
        Dim NewRowName As String = ""

        'Only truncates the Rowname to fit the name page.
        If OldRowName <> "" Then

            MeasureTextTemp = TextRenderer.MeasureText(OldRowName, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex))

            Dim CharsAvailable As Single
            CharsAvailable = NameWidth * TwipsPerChar
            If MeasureTextTemp.Width > CharsAvailable Then
                Dim RowNameLenToUse As Short
                RowNameLenToUse = CInt(CharsAvailable / MeasureTextTemp.Width * Len(OldRowName))
                If RowNameLenToUse > 0 Then NewRowName = Mid(OldRowName, 1, RowNameLenToUse)
            Else
                NewRowName = OldRowName
            End If
        End If
        GetFittedRowName = NewRowName

    End Function

    ''' <summary>
    ''' Measures text height in the active font, returning 0 for an empty string; PrintCircleCard
    ''' uses it to place the label above the card's centre.
    ''' </summary>
    Public Function ComputeTextHeight(ByVal TextStr As String) As Short
        Dim MeasureTextTemp As Drawing.Size

        If TextStr = "" Then
            ComputeTextHeight = 0
        Else
            MeasureTextTemp = TextRenderer.MeasureText(TextStr, globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex))
            ComputeTextHeight = MeasureTextTemp.Height
        End If

    End Function

End Module
