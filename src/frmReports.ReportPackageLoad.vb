Option Compare Text

Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads one report package from a settings file into gridReportPackage and into GlobRPKArray.
    ''' GlobRPKArray(column, row) holds the report type code in column 0 and up to 27 settings after
    ''' it, laid out per report type. Any nonzero DoingNew rebuilds the grid and the array.
    ''' RPKItemNum 0 loads every item; any other value loads only that item, placed after
    ''' GlobLastRowPicked. Under Option Compare Text every RepTypeCode test below ignores case, so
    ''' "toc" matches "TOC".
    ''' </summary>
    Private Sub GetRPKFile(ByVal RepPackFile As String, ByVal DoingNew As Short, ByVal RPKItemNum As Short)
        'RPKFile is either GlobRPKFile (RPK file) or GlobDefaultRPKFile (list of packages)
        'if GlobRPKFile we populate the grid
        'Grid columns are reportnam, colsetname, matrixfile, repfile, numgrowthcases, measuretype, assumptionfile

        Dim I As Short
        Dim LastRow As Short
        Dim Keywrd As String
        Dim Value As String
        Dim RepTypeCode As String
        Dim GraphTypeCode As String
        Dim ActProjBud As String
        Dim ChartingMovAvg As String
        Dim GlobRPKWorkSheet As Short
        Dim Exists As Short
        Dim RPKImageListGraphsKey As String
        Dim MaxRPKItem As Short
        Dim RepPack1 As String
        Dim NumOfRowsNeeded As Short
        Dim ThisRow As Short
        Dim Col As Short
        Dim GraphType As String
        Dim Chart As System.Windows.Forms.DataVisualization.Charting.Chart
        Dim Bmp As Bitmap
        Dim chartArea As ChartArea
        Dim chartFileName As String

        'RepPackFile may be Is GlobDefaultRPKFile (DLL) OR GlobRPKFile 
        'from ReportPackage.ini
        RepTypeCode = ""
        GraphTypeCode = ""
        ActProjBud = ""
        ChartingMovAvg = ""

        ' DoingNew is a Short used as a truth value, so any nonzero number counts as a new load.
        If DoingNew Then
            GlobLastRowPicked = 1
        End If

        ' The "RepPack1" key in the "Overall" section names the section that holds every other key
        ' read below, so all later reads depend on this value.
        RepPack1 = ReadINIString("Overall", "RepPack1", RepPackFile, Exists)
        Value = ReadINIString(RepPack1, "NumReports", RepPackFile, Exists)
        GlobDefRPKDescription = ReadINIString(RepPack1, "Description", RepPackFile, Exists)

        NumOfRowsNeeded = 0
        ' An empty NumReports gives 0, which is then raised to 1, so at least one item is always
        ' read. A value that is not numeric or that exceeds Short's range makes CShort throw.
        If Value <> "" Then
            NumOfRowsNeeded = CShort(Value)
        End If
        If NumOfRowsNeeded = 0 Then
            NumOfRowsNeeded = 1
        End If

        ' The label shows the raw text, so it is blank when NumReports is missing even though one
        ' row is still read.
        lblNumReports.Text = Value
        ' Example: new load with NumReports 5 gives 1 + 5 - 1 = 5. Appending 3 items with
        ' GlobLastRowPicked 8 gives 8 + 3 - 1 = 10.
        GlobNumGridRPKRows = GlobLastRowPicked + NumOfRowsNeeded - 1
        'GlobLastRowPicked starts at 1 IF doingnew ELSE is 2 rows greater THAN number of rows
        If DoingNew Then
            ' SetupRPKGrid runs before the file check, so a new load prepares the grid even when
            ' the file turns out to be missing.
            Call SetupRPKGrid()
            ThisRow = GlobLastRowPicked - 1
        Else
            ' The loop adds 1 before each write. With GlobLastRowPicked 8 the first appended item
            ' therefore lands in zero-based row 7, and each following item lands one row lower.
            ThisRow = GlobLastRowPicked - 2 'allow room for blank row & TOC is should be greater than globRPKArray(?,1)
        End If

        ' When the file is missing, no rows are added and nothing is saved, but the label,
        ' GlobNumGridRPKRows and, for a new load, the grid setup above have already been changed.
        If FileExists(RepPackFile) Then
            If DoingNew Then
                ' ReDim without Preserve discards earlier contents. The bounds give columns 0 to
                ' 27 and rows 0 to NumOfRowsNeeded. When appending, the array keeps its old size,
                ' so each appended ThisRow must already fit inside it or the writes below throw.
                ReDim GlobRPKArray(27, NumOfRowsNeeded)
            End If

            Dim FirstOptionReport As Short
            Dim LastOptionReport As Short

            ' Every key below is suffixed with the item number. For example, item 3 reads
            ' "ReportType3", "TitleOne3" and so on, so a single RPKItemNum picks one numbered
            ' group of keys.
            If RPKItemNum = 0 Then
                FirstOptionReport = 1 'ItemNum will be as selected from list of defaultrpkreport for energy options, where grid is defaultrpklist
                LastOptionReport = NumOfRowsNeeded
            Else 'handling taking the defaultrpk and append onto the RPK report
                FirstOptionReport = RPKItemNum
                LastOptionReport = RPKItemNum
            End If

            For I = FirstOptionReport To LastOptionReport
                If DoingNew Then
                    ThisRow = I - 1  ' cuz DoingNew i always less one 
                    Call gridReportPackage.Rows.Add()
                    gridReportPackage.Rows(ThisRow).Height = 60
                Else
                    ThisRow = ThisRow + 1
                End If

                ' These codes are cleared for each item, so an item that sets none of them does
                ' not pass the previous item's codes to the image lookup below.
                GraphTypeCode = ""
                ActProjBud = ""
                ChartingMovAvg = ""
                Col = 0
                'place RepType in rpkarray column 0
                RepTypeCode = ReadINIString(RepPack1, "ReportType" & Format(I), RepPackFile, Exists)
                GraphTypeCode = ReadINIString(RepPack1, "GraphType" & Format(I), RepPackFile, Exists)
                ActProjBud = ReadINIString(RepPack1, "ActProjBud" & Format(I), RepPackFile, Exists)
                ChartingMovAvg = ReadINIString(RepPack1, "ChartingMovAvg" & Format(I), RepPackFile, Exists)
                ' Column 0 always records the type code, even for types that write nothing else,
                ' such as TOC.
                GlobRPKArray(Col, ThisRow) = RepTypeCode
                ' Graph Control shows two titles and the graphs-per-page count in grid cells 1 to
                ' 3, and keeps the title percentage, logo, notes and special flags only in the
                ' array. Column 5 is left unwritten for this type.
                If RepTypeCode = "Graph Control" Then
                    Col = 1
                    Value = ReadINIString(RepPack1, "TitleOne" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 2 '2nd title line which may be blank
                    Value = ReadINIString(RepPack1, "TitleTwo" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 3 'Graphs Per page up to 6 for this item of report package
                    Value = ReadINIString(RepPack1, "GraphsPerPage" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    'modify GraphType
                    GraphType = RepTypeCode & "-" & Value

                    Col = 4
                    Value = ReadINIString(RepPack1, "GraphTitlePct" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 6
                    Value = ReadINIString(RepPack1, "IncludeLogo" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 7
                    Value = ReadINIString(RepPack1, "ShowNotes" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 8
                    Value = ReadINIString(RepPack1, "4QuadSpecial" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                ElseIf RepTypeCode = "Title Page" Then
                    Col = 1
                    Value = ReadINIString(RepPack1, "TitleOne" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 2 '2nd title line which may be blank
                    Value = ReadINIString(RepPack1, "TitleTwo" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 5
                    'default should \ be 1 from show grid
                    Value = ReadINIString(RepPack1, "Numpages" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                ElseIf RepTypeCode = "TOC" Then
                    ' Only the grid cell gets fixed text here. The array row holds just the type
                    ' code in column 0.
                    Col = 1
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = "Table of Contents"
                ElseIf RepTypeCode = "Divider" Or RepTypeCode = "Include" Or RepTypeCode = "Standalone" Then
                    Col = 1
                    Value = ReadINIString(RepPack1, "RepFile" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(1).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 5
                    'default should \ be 1 from show grid
                    Value = ReadINIString(RepPack1, "Numpages" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                ElseIf RepTypeCode = "Matrix" Then
                    ' The file name is stored in array column 3 but displayed in grid cell 1, so
                    ' the grid cell and the array column differ for this type.
                    Col = 3
                    Value = ReadINIString(RepPack1, "MatrixFile" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(1).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                ElseIf RepTypeCode = "Automator" Then
                    Col = 3
                    Value = ReadINIString(RepPack1, "AutomatorFile" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(1).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value   'is file name to load a report or preset to run code

                ElseIf RepTypeCode <> "Graph" Then
                    'RepTypeCode is Repset, Normal, ByRow, ByCol
                    Col = 1 'dec04
                    Value = ReadINIString(RepPack1, "RepName" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 2
                    Value = ReadINIString(RepPack1, "ColSetName" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 3
                    Value = ReadINIString(RepPack1, "MatrixFile" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 4
                    Value = ReadINIString(RepPack1, "RepFile" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(Col).Value = Value
                    ' GetRepNumFromFile receives the report file name before it is stored in the
                    ' array.
                    Call GetRepNumFromFile(Value)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 5
                    'default should \ be 1 from show grid
                    Value = ReadINIString(RepPack1, "Numpages" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 6
                    Value = ReadINIString(RepPack1, "ColSetFile" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(5).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    ' The code chosen here from the column set file feeds the preview lookup. An
                    ' empty file gives "NoColSet"; any other value gives "Normal".
                    If Value = "" Then
                        GraphTypeCode = "NoColSet"
                    Else
                        GraphTypeCode = "Normal"
                    End If

                    Col = 7
                    Value = ReadINIString(RepPack1, "ColSetTitle" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 8
                    Value = ReadINIString(RepPack1, "PeriodType" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 9
                    Value = ReadINIString(RepPack1, "HistView" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 10
                    Value = ReadINIString(RepPack1, "ComparisonRow" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 11
                    Value = ReadINIString(RepPack1, "ComparisonGroup" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 12
                    Value = ReadINIString(RepPack1, "CSFFile" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 13
                    Value = ReadINIString(RepPack1, "BenchMarkFile" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 14
                    Value = ReadINIString(RepPack1, "ScaleType" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 15
                    Value = ReadINIString(RepPack1, "ColumnsPerPage" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 16
                    Value = ReadINIString(RepPack1, "ByColWidth" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 17
                    Value = ReadINIString(RepPack1, "ConsolNodesFirst" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 18
                    Value = ReadINIString(RepPack1, "FirstLevel" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 19
                    Value = ReadINIString(RepPack1, "LastLevel" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 20
                    Value = ReadINIString(RepPack1, "ByRowName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 21
                    Value = ReadINIString(RepPack1, "ByColNum" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 22
                    Value = ReadINIString(RepPack1, "ConsolListFileName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                Else  ' is rowsets
                    'Dec04
                    Col = 1 ' 9 graph types 
                    Value = ReadINIString(RepPack1, "GraphType" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    GraphType = RepTypeCode & "-" & Value 'now can be Rowsets-Normal & so on

                    Col = 2
                    Value = ReadINIString(RepPack1, "RowName" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(1).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 3
                    Value = ReadINIString(RepPack1, "AnchorRowName" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(2).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 4 '3
                    Value = ReadINIString(RepPack1, "ViewState" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 5 ' 4
                    Value = ReadINIString(RepPack1, "PeriodType" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(3).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 6 '5
                    Value = ReadINIString(RepPack1, "SmallMediumLarge" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(4).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 7 '6
                    ' This reads the same key as ActProjBud above, so the value stored here
                    ' matches the one later passed to the image lookup.
                    Value = ReadINIString(RepPack1, "ActProjBud" & Format(I), RepPackFile, Exists)
                    gridReportPackage.Rows(ThisRow).Cells(5).Value = Value
                    GlobRPKArray(Col, ThisRow) = Value

                    ' Under Option Compare Text, "bud" or "BUD" also takes this branch.
                    If Value = "Bud" Then
                        GraphType = RepTypeCode & "-" & Value 'now can be Rowsets-Bud
                    End If

                    Col = 8 '11-7 9 Yes CHange
                    Value = ReadINIString(RepPack1, "BudType" & Format(I), RepPackFile, Exists)  'defaul is BypassBud "None" ; Orig, Adj, BortsOrig, or Both
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 9 '7
                    Value = ReadINIString(RepPack1, "FirstColName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 10 '8
                    Value = ReadINIString(RepPack1, "LastColName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 11
                    Value = ReadINIString(RepPack1, "ByColNum" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 12 '9
                    Value = ReadINIString(RepPack1, "ByRowName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 13
                    Value = ReadINIString(RepPack1, "ConsolListFileName" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 14 ' 12-7
                    Value = ReadINIString(RepPack1, "ChartingMovAvg" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 15 '11-7
                    Value = ReadINIString(RepPack1, "UsingDualScale" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 16 '11-7
                    Value = ReadINIString(RepPack1, "DailyRollState" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 17 '11-7
                    Value = ReadINIString(RepPack1, "LagNum" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 18 '11-7
                    Value = ReadINIString(RepPack1, "Lockscale" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 19 '11-7
                    Value = ReadINIString(RepPack1, "OldForecast" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 20 '12-7
                    Value = ReadINIString(RepPack1, "TargetFirst" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 21 '12-7
                    Value = ReadINIString(RepPack1, "GraphLevelNote" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 22 '12-7
                    Value = ReadINIString(RepPack1, "CycleNumHistBudProj" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 23 '12-7
                    Value = ReadINIString(RepPack1, "CycleNumSmallMediumLarge" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 24 '12-7
                    Value = ReadINIString(RepPack1, "CycleNumMonthQtrYTDYear" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 25 '12-7
                    Value = ReadINIString(RepPack1, "CycleNumWhichTab" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 26 '12-7
                    Value = ReadINIString(RepPack1, "CurrRowInTab" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                    Col = 27 '12-7
                    Value = ReadINIString(RepPack1, "GraphNoteColor" & Format(I), RepPackFile, Exists)
                    GlobRPKArray(Col, ThisRow) = Value

                End If

                'show the preview image of the report type in column 0
                If RepTypeCode = "Graph Control" Then
                    RPKImageListGraphsKey = GetRPKImageFile(RepTypeCode, "", "", "")
                Else
                    RPKImageListGraphsKey = GetRPKImageFile(RepTypeCode, GraphTypeCode, ActProjBud, ChartingMovAvg)

                End If

                ' An empty key or a missing file leaves cell 0 unchanged. Image.FromFile keeps the
                ' image file open for as long as the image object exists.
                If RPKImageListGraphsKey <> "" Then
                    If FileExists(RPKImageListGraphsKey) Then
                        Dim ImagePath As System.Drawing.Image

                        ImagePath = System.Drawing.Image.FromFile(RPKImageListGraphsKey)
                        gridReportPackage.Rows(ThisRow).Cells(0).Value = ImagePath
                    End If
                End If


            Next I
            ' Row headers 1 to NumOfRowsNeeded are written to grid rows 0 to NumOfRowsNeeded - 1,
            ' so the grid must have at least that many rows.
            For I = 1 To NumOfRowsNeeded
                'after reading all the grid for the RPKItemNum that was passed, number the row headers
                gridReportPackage.Rows(I - 1).HeaderCell.Value = Format(I)  'does not change if RPKItemNum <> 0
            Next I
            gridReportPackage.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            gridReportPackage.Refresh()
            ' The package is saved back only when the file existed and was read.
            SaveDefReportPackage(RepPackFile)
        End If
    End Sub

    ''' <summary>
    ''' Fills the month picker that matches the report type and selects the last actual month. For
    ''' "ByCol" it also lists the sales matrix column names. Any other report type leaves every
    ''' combo unchanged.
    ''' </summary>
    Private Sub LoadAsOfMonthCombos(ByVal GlobReportType As String)
        'AFTER MATRIXfile is updated
        'note that the form should only be made to come into view after all else is completed
        'so all the file specific stuff is comnpleted such as the matrix file, tvfile etc

        Dim I As Short
        Dim NumCBRows As Short
        Dim MONTH As String
        Dim OpenTVNum As Short
        Dim glasActMonthIndex As Short

        ' Converts the last actual month, counted from the start of the fiscal year, into a
        ' zero-based index into the 12 month names. For example, FYEnd 6 with month 2 gives 2 + 6
        ' - 1 = 7, and month 9 gives 9 + 6 - 12 - 1 = 2. With FYEnd 12 and month 3 the index is 2.
        ' Month 0 gives -1, which leaves the combo with no selection.
        If GlobFYEnd = 12 Or GlobLastActMonth = 0 Then
            glasActMonthIndex = GlobLastActMonth - 1
        Else
            ' Months up to 12 - FYEnd fall in the calendar year that follows the fiscal year end;
            ' later months wrap back past 12, which is why 12 is subtracted in the other branch.
            If GlobLastActMonth <= (12 - GlobFYEnd) Then
                glasActMonthIndex = GlobLastActMonth + GlobFYEnd - 1
            Else
                glasActMonthIndex = GlobLastActMonth + GlobFYEnd - 12 - 1
            End If
        End If

        Select Case GlobReportType
            Case "Normal"
                comboAsOfMonth.Items.Clear()
                For I = 1 To 12
                    Call comboAsOfMonth.Items.Add(LongMONTHNAMES(I))
                Next I
                ' A GlobLastActMonth above 12 would give an index of 12 or more, which is outside
                ' the 12 items and throws.
                comboAsOfMonth.SelectedIndex = glasActMonthIndex
            Case "ByRow"
                comboAsOfMonthByRow.Items.Clear()
                For I = 1 To 12
                    Call comboAsOfMonthByRow.Items.Add(LongMONTHNAMES(I))
                Next I
                comboAsOfMonthByRow.SelectedIndex = glasActMonthIndex
            Case "ByCol" 'LOAD THE ByColComboBoxes
                comboMonthByCol.Items.Clear()
                For I = 1 To 12
                    Call comboMonthByCol.Items.Add(LongMONTHNAMES(I))
                Next I
                comboMonthByCol.SelectedIndex = glasActMonthIndex

                'LOAD comboAnyTimePeriodByCol with colnames
                comboAnyTimePeriodByCol.Items.Clear()
                ' The stored month number is one-based, so subtracting 1 below turns it into the
                ' combo index. A value of 0 leaves no selection.
                OpenTVNum = GetMatrixVarInt(hMatrixSales, "CYActMon", 0) 'MONTH
                NumCBRows = GetMatrixMetrics(hMatrixSales, 2) 'ColNames
                ' Column names are added in matrix order, from column 1 up to the count returned
                ' by the metric call.
                For I = 1 To NumCBRows
                    MONTH = GetAPIString(GetColName(hMatrixSales, I))
                    Call comboAnyTimePeriodByCol.Items.Add(MONTH)
                Next I
                comboAnyTimePeriodByCol.SelectedIndex = OpenTVNum - 1
        End Select
    End Sub

    ''' <summary>
    ''' Lists the sales matrix row names in alphabetical or natural order and marks the chosen
    ''' order's button with the "Gone" colours. Any other order value leaves the list empty and both
    ''' buttons in the "Go" colours.
    ''' </summary>
    Private Sub ResetRowOrderButtons(ByVal GlobRowOrder As String)
        'get the ordar of rownames and place the orginal # for sortvaltoindex to report setting names 
        Dim cBRows() As Short
        Dim NumCBRows As Short
        Dim I As Short
        Dim cBRowNames() As String

        ' Both buttons are reset first, so only the selected order's button ends up highlighted.
        cmdAlpha.BackColor = GoColor
        cmdAlpha.ForeColor = GoTextColor
        cmdNatural.BackColor = GoColor
        cmdNatural.ForeColor = GoTextColor
        Call listReports.Items.Clear()

        Select Case GlobRowOrder
            Case "Alpha"
                'here you get the alpha names to sort but you need the original index in order not to lose track of the original row index
                'between rows 1 and NumCBRows in the matrix File
                cmdAlpha.BackColor = GoneColor
                cmdAlpha.ForeColor = GoneTextColor
                NumCBRows = GetMatrixMetrics(hMatrixSales, 1) 'Rows
                ' The arrays are used from index 1 up to NumCBRows; element 0 is left unused.
                ReDim cBRows(NumCBRows)
                ReDim cBRowNames(NumCBRows)

                For I = 1 To NumCBRows
                    ' Each slot first holds its own row number, so the original matrix row stays
                    ' paired with its name through the sort.
                    cBRows(I) = I
                    cBRowNames(I) = GetAPIString(GetRowName(hMatrixSales, I, 0))
                Next I

                ShellSortStringArray(cBRowNames, cBRows)

                For I = 1 To NumCBRows
                    ' Names are reached through cBRows(I), so the list follows whatever order
                    ' cBRows holds after ShellSortStringArray returns.
                    Call listReports.Items.Add(cBRowNames(cBRows(I)))
                Next I

            Case "Natural"
                cmdNatural.BackColor = GoneColor
                cmdNatural.ForeColor = GoneTextColor
                NumCBRows = GetMatrixMetrics(hMatrixSales, 1) 'Rows
                ReDim cBRowNames(NumCBRows)

                ' Natural order adds names in matrix row order, 1 to NumCBRows, with no index
                ' array.
                For I = 1 To NumCBRows
                    cBRowNames(I) = GetAPIString(GetRowName(hMatrixSales, I, 0))
                    Call listReports.Items.Add(cBRowNames(I))
                Next I
        End Select

    End Sub

    ''' <summary>
    ''' Sets up the left-hand list for the report type. "ByRow" shows matrix rows with the order
    ''' buttons. Every other type shows row sets read from the reports settings file and selects the
    ''' first one.
    ''' </summary>
    Private Sub LoadReportBodies(ByVal GlobReportType As String)
        'GlobReportType = "Normal", "ByCol" or "ByRow", 
        'we may need a label to know which row labe to choose if both rows & rowsets have list boxes on this set
        Dim SMDFile As String
        Dim RepsFile As String
        Dim I As Short
        Dim NumReps As Short
        Dim Exists As Short
        Dim RepName As String
        Dim Value As String

        lblColSets.Text = "Column Sets"
        If GlobReportType = "ByRow" Then
            ' The order buttons are shown only for rows, and each call restarts in alphabetical
            ' order.
            cmdAlpha.Visible = True
            cmdNatural.Visible = True
            'stays list tables are active but:
            lblReports.Text = "Rows"
            GlobRowOrder = "Alpha"
            ' The consolidation list name is set before the rows are listed, so it is in place
            ' whether or not the rows list fills.
            GlobConsolListFileName = GetGlobConsolListFileName(GlobModelName) 'this is set here in case there is no consollist or consol list is changed
            Call ResetRowOrderButtons(GlobRowOrder)
        Else
            cmdAlpha.Visible = False
            cmdNatural.Visible = False
            'stays list tables are active but:
            lblReports.Text = "Row Sets"
            RepsFile = GetControlFileName(GlobModelName)
            Call listReports.Items.Clear()
            ' Both names are emptied in this branch, so values set by an earlier "ByRow" load do
            ' not remain for row sets.
            GlobConsolListFileName = ""
            GlobCSFFile = ""

            'GET THE NUMBER OF REPSETS

            SMDFile = GetSMDFileToUse(RepsFile, "Reports")
            Value = ReadINIString("Reports", "NumReps", SMDFile, Exists)
            ' A missing NumReps count leaves the list empty and nothing selected. A value that is
            ' not numeric makes CShort throw.
            NumReps = 0
            If Value <> "" Then
                NumReps = CShort(Value)
            End If
            For I = 1 To NumReps
                ' Row set names are read from keys RepName1 up to RepNameN in the "Reports"
                ' section, one list entry per key, blanks included.
                RepName = ReadINIString("Reports", "RepName" & Format(I), SMDFile, Exists)
                Call listReports.Items.Add(RepName)
            Next I
            If listReports.Items.Count > 0 Then
                ' Setting SelectedIndex raises the list's SelectedIndexChanged event, so the first
                ' row set is acted on as soon as the list is filled.
                listReports.SelectedIndex = 0
            End If

        End If
    End Sub

End Class
