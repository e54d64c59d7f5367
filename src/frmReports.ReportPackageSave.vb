Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the whole package from GlobRPKArray and GlobNumGridRPKRows into the INI-style file at
    ''' RepPackFile. The second dimension of GlobRPKArray must hold at least GlobNumGridRPKRows
    ''' columns. Its first dimension must reach slot 27 when any row is a Graph. Otherwise an index
    ''' throws partway through, after the old file has already been deleted.
    ''' </summary>
    Private Sub SaveRPKFile(ByVal RepPackFile As String)

        ' Deleting the old file first stops keys from an earlier, longer package from surviving
        ' next to the new entries; for example, ReportType9 from a 9-row save would remain when
        ' only 5 rows are saved now, because each write below sets only the key it names.
        If FileExists(RepPackFile) = True Then
            Kill(RepPackFile)
        End If

        Dim RPKStr As String

        Dim TarSection As String        'the .rpk file ini section name, datagrid row
        Dim GridRow As Short
        Dim LCVI As Short
        Dim NumRows As Short
        ' Index into the first dimension of GlobRPKArray, set before each read; slot 0 always
        ' holds the row's type, and the meaning of every other slot depends on that type.
        Dim TableVal As Short
        ' Only this one fixed section is written per file, so a package holds a single set of
        ' rows.
        TarSection = "RepPack1"
        ' Both Overall keys, RepPack1 and LastUsed, receive the section name itself, so a reader
        ' that follows either key lands on the RepPack1 section.
        WriteINIString(RepPackFile, "Overall", "RepPack1", TarSection)      'set "overall" section, total number of sets
        WriteINIString(RepPackFile, "Overall", "LastUsed", TarSection)      'set "overall" section, which set used last

        ' The row count comes from the global, not from the grid, so whatever fills GlobRPKArray
        ' must keep GlobNumGridRPKRows in step with it.
        NumRows = GlobNumGridRPKRows
        ' Format with no pattern just turns the Short into text, so 4 becomes "4"; when NumRows is
        ' 0 the loop below never runs and only this count and the description are saved.
        WriteINIString(RepPackFile, TarSection, "NumReports", Format(NumRows))       'saving section [..] value NumReports
        WriteINIString(RepPackFile, TarSection, "Description", GlobDefRPKDescription)      'saving section [..] value description

        ' Keys are numbered from 1 while array columns start at 0, hence LCVI = GridRow - 1: row 3
        ' reads column 2 and writes keys such as ReportType3 and RepName3.
        For GridRow = 1 To NumRows          'go through each row in this set
            LCVI = GridRow - 1
            RPKStr = ""
            'STEP ONE: Set the report type
            TableVal = 0
            RPKStr = GlobRPKArray(TableVal, LCVI)
            ' The type is written before branching, so TOC rows and types matched by no branch are
            ' still recorded with their ReportType key.
            WriteINIString(RepPackFile, TarSection, "ReportType" & Format(GridRow), RPKStr)
            ' Option Compare Text makes these = tests case-insensitive, so "graph control" also
            ' takes this branch. Each branch declares its locals inside its own block, which lets
            ' names such as Title1, numpages and RepFile be declared again in later branches.
            If RPKStr = "Graph Control" Then
                'Graph control
                TableVal = 1
                Dim Title1 As String
                Title1 = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "TitleOne" & Format(GridRow), Title1)        'STEP TWO:  SET TITLE 1

                TableVal = 2
                Dim Title2 As String
                Title2 = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "TitleTwo" & Format(GridRow), Title2)        'STEP THREE:  SET TITLE 2

                TableVal = 3
                Dim GraphsPerPage As String
                GraphsPerPage = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "GraphsPerPage" & Format(GridRow), GraphsPerPage)        'STEP FOUR:  GRAPHS PER PAGE


                TableVal = 4
                Dim GraphTitlePct As String
                GraphTitlePct = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "GraphTitlePct" & Format(GridRow), GraphTitlePct)        'STEP FOUR:  GRAPH TITLE PERCENTAGE

                ' Graph Control rows skip slot 5; their saved keys come from slots 1 to 4 and 6 to
                ' 8.
                TableVal = 6
                Dim IncludeLogo As String
                IncludeLogo = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "IncludeLogo" & Format(GridRow), IncludeLogo)        'STEP FIVE:  INCLUDE LOGO AND PAGE NUMBER

                TableVal = 7
                Dim ShowNotes As String
                ShowNotes = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ShowNotes" & Format(GridRow), ShowNotes)        'STEP FIVE:  SHOW NOTES

                TableVal = 8
                Dim QuadSpecial As String
                QuadSpecial = GlobRPKArray(TableVal, LCVI)
                ' The key starts with a digit, for example 4QuadSpecial2 for row 2, and readers
                ' must ask for it under that exact name.
                WriteINIString(RepPackFile, TarSection, "4QuadSpecial" & Format(GridRow), QuadSpecial)        'STEP FIVE:  QUAD SPECIAL


            ElseIf RPKStr = "Title Page" Then
                ' Title pages read only slots 1, 2 and 5; any other values in this column are not
                ' saved.
                TableVal = 1
                Dim Title1 As String
                Title1 = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "TitleOne" & Format(GridRow), Title1)        'STEP TWO:  SET TITLE 1

                TableVal = 2
                Dim Title2 As String
                Title2 = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "TitleTwo" & Format(GridRow), Title2)        'STEP TWO:  SET TITLE 2

                ' Slot 5 holds the page count for title pages and reports, whereas the Graph
                ' branch stores PeriodType in slot 5, so the same slot means different things by
                ' type.
                TableVal = 5
                Dim numpages As String
                numpages = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "Numpages" & Format(GridRow), numpages)        'STEP FIVE:  SET NUMPAGES

            ElseIf RPKStr = "Divider" Or RPKStr = "Include" Or RPKStr = "Standalone" Then
                'If Divider, Include or Standalone, set report file and number of pages
                TableVal = 1
                Dim RepFile As String
                RepFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "RepFile" & Format(GridRow), RepFile)           'STEP TWO:  SET REPORT FILE

                ' TableVal is set, but the array is not read here: Divider, Include and Standalone
                ' rows always save "1" as their page count, whatever slot 5 holds.
                TableVal = 5
                Dim numpages As String
                numpages = "1"
                WriteINIString(RepPackFile, TarSection, "Numpages" & Format(GridRow), numpages)         'STEP THREE:  SET NUMPAGES

            ElseIf RPKStr = "TOC" Then
                'ignore INCLUDE OF TOC TREE VIEW

            ElseIf RPKStr = "Matrix" Then
                ' Matrix and Automator rows both keep their file name in slot 3, the same slot the
                ' default report branch uses for MatrixFile.
                TableVal = 3
                Dim MatrixFile As String
                MatrixFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "MatrixFile" & Format(GridRow), MatrixFile)            'STEP TWO:  SET MATRIX FILE
            ElseIf RPKStr = "Automator" Then
                TableVal = 3
                Dim AutomatorFile As String
                AutomatorFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "AutomatorFile" & Format(GridRow), AutomatorFile)            'STEP TWO:  SET AUTOMATOR FILE
            ElseIf RPKStr = "Graph" Then
                'graph, save the graph settings
                TableVal = 1
                ' Graph rows use every slot from 1 to 27, matching the upper bound of 27 that
                ' SetupRPKGrid gives the first dimension of GlobRPKArray.
                Dim GraphType As String
                GraphType = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "GraphType" & Format(GridRow), GraphType)           'SET GRAPH TYPE

                TableVal = 2
                Dim RowName As String
                RowName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "RowName" & Format(GridRow), RowName)           'SET ROW NAME

                TableVal = 3
                Dim AnchorRowName As String
                AnchorRowName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "AnchorRowName" & Format(GridRow), AnchorRowName)           'SET ANCHOR ROW NAME

                TableVal = 4
                Dim ViewState As String
                ViewState = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ViewState" & Format(GridRow), ViewState)           'SET VIEW STATE

                TableVal = 5
                Dim PeriodType As String
                PeriodType = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "PeriodType" & Format(GridRow), PeriodType)           'SET PERIOD TYPE

                TableVal = 6
                Dim SmallMediumLarge As String
                SmallMediumLarge = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "SmallMediumLarge" & Format(GridRow), SmallMediumLarge)           'SET SMALL MEDIUM LARGE

                TableVal = 7
                Dim ActProjBud As String
                ActProjBud = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ActProjBud" & Format(GridRow), ActProjBud)           'SET ACTUAL PROJECTED BUDGET

                TableVal = 8
                Dim BudType As String
                BudType = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "BudType" & Format(GridRow), BudType)           'SET BUDGET TYPE

                TableVal = 9
                Dim FirstColName As String
                FirstColName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "FirstColName" & Format(GridRow), FirstColName)           'SET FIRST COLUMN NAME

                TableVal = 10
                Dim LastColName As String
                LastColName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "LastColName" & Format(GridRow), LastColName)           'SET LAST COLUMN NAME

                TableVal = 11
                ' For graphs, ByColNum sits in slot 11 and ByRowName in slot 12, while the default
                ' branch stores them in slots 21 and 20; code that fills GlobRPKArray must use the
                ' slot layout of the row's type.
                Dim ByColNum As String
                ByColNum = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ByColNum" & Format(GridRow), ByColNum)           'SET BY COL NUM

                TableVal = 12
                Dim ByRowName As String
                ByRowName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ByRowName" & Format(GridRow), ByRowName)           'SET BY ROW NAME

                TableVal = 13
                ' ConsolListFileName comes from slot 13 for graphs but from slot 22 for ordinary
                ' reports, even though both are written under the same key name.
                Dim ConsolListFileName As String
                ConsolListFileName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ConsolListFileName" & Format(GridRow), ConsolListFileName)           'SET CONSOL LIST FILE NAME

                TableVal = 14
                Dim ChartingMovAvg As String
                ChartingMovAvg = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ChartingMovAvg" & Format(GridRow), ChartingMovAvg)           'SET MOVING AVERAGE

                TableVal = 15
                Dim UsingDualScale As String
                UsingDualScale = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "UsingDualScale" & Format(GridRow), UsingDualScale)           'SET DUAL SCALE

                TableVal = 16
                Dim DailyRollState As String
                DailyRollState = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "DailyRollState" & Format(GridRow), DailyRollState)           'SET DAILY ROLL STATE

                TableVal = 17
                Dim LagNum As String
                LagNum = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "LagNum" & Format(GridRow), LagNum)           'SET LAG NUMBER

                TableVal = 18
                Dim Lockscale As String
                Lockscale = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "Lockscale" & Format(GridRow), Lockscale)           'SET LOCK SCALE

                TableVal = 19
                Dim OldForecast As String
                OldForecast = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "OldForecast" & Format(GridRow), OldForecast)           'SET OLD FORECAST

                TableVal = 20
                Dim TargetFirst As String
                TargetFirst = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "TargetFirst" & Format(GridRow), TargetFirst)           'SET TARGET FIRST

                TableVal = 21
                Dim GraphLevelNote As String
                GraphLevelNote = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "GraphLevelNote" & Format(GridRow), GraphLevelNote)           'SET GRAPH LEVEL NOTE

                TableVal = 22
                Dim CycleNumHistBudProj As String
                CycleNumHistBudProj = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CycleNumHistBudProj" & Format(GridRow), CycleNumHistBudProj)           'SET CYCLE NUM HIST BUD PROJ

                TableVal = 23
                Dim CycleNumSmallMediumLarge As String
                CycleNumSmallMediumLarge = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CycleNumSmallMediumLarge" & Format(GridRow), CycleNumSmallMediumLarge)           'SET CYCLE NUM SMALL MEDIUM LARGE

                TableVal = 24
                Dim CycleNumMonthQtrYTDYear As String
                CycleNumMonthQtrYTDYear = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CycleNumMonthQtrYTDYear" & Format(GridRow), CycleNumMonthQtrYTDYear)           'SET CYCLE NUM MONTH QTR YTD YEAR

                TableVal = 25
                Dim CycleNumWhichTab As String
                CycleNumWhichTab = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CycleNumWhichTab" & Format(GridRow), CycleNumWhichTab)           'SET CYCLE NUM WHICH TAB

                TableVal = 26
                Dim CurrRowInTab As String
                CurrRowInTab = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CurrRowInTab" & Format(GridRow), CurrRowInTab)           'SET CURRENT ROW IN TAB

                TableVal = 27
                Dim GraphNoteColor As String
                GraphNoteColor = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "GraphNoteColor" & Format(GridRow), GraphNoteColor)           'SET GRAPH NOTE COLOR
            Else
                'by default, we are adding a report, set the report name, col set name, matrix file, and report file defaults

                TableVal = 1
                ' Any type not matched above, including an empty or Nothing value, is saved as an
                ' ordinary report using slots 1 to 22.
                Dim RepName As String
                RepName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "RepName" & Format(GridRow), RepName)           'STEP TWO:  SET REPNAME


                TableVal = 2
                Dim ColSetName As String
                ColSetName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ColSetName" & Format(GridRow), ColSetName)            'STEP THREE:  SET COL SET NAME 

                TableVal = 3
                Dim MatrixFile As String
                MatrixFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "MatrixFile" & Format(GridRow), MatrixFile)            'STEP FOUR:  SET MATRIX FILE

                TableVal = 4
                Dim RepFile As String
                RepFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "RepFile" & Format(GridRow), RepFile)           'STEP FIVE:  SET REPORT FILE

                TableVal = 5
                Dim numpages As String
                ' Unlike Divider, Include and Standalone, an ordinary report saves its page count
                ' from slot 5 exactly as stored.
                numpages = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "Numpages" & Format(GridRow), numpages)         'STEP SIX:  SET NUMPAGES
                TableVal = 6
                Dim ColSetFile As String
                ColSetFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ColSetFile" & Format(GridRow), ColSetFile)            'STEP SEVEN:  SET COL SET FILE

                TableVal = 7
                Dim ColSetTitle As String
                ColSetTitle = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ColSetTitle" & Format(GridRow), ColSetTitle)            'STEP EIGHT:  SET COL SET TITLE

                TableVal = 8
                Dim PeriodType As String
                PeriodType = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "PeriodType" & Format(GridRow), PeriodType)           'STEP NINE:  SET PERIOD TYPE

                TableVal = 9
                Dim HistView As String
                HistView = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "HistView" & Format(GridRow), HistView)           'STEP NINE:  SET HIST VIEW

                TableVal = 10
                Dim ComparisonRow As String
                ComparisonRow = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ComparisonRow" & Format(GridRow), ComparisonRow)           'STEP NINE:  SET COMPARISON ROW

                TableVal = 11
                Dim ComparisonGroup As String
                ComparisonGroup = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ComparisonGroup" & Format(GridRow), ComparisonGroup)           'STEP NINE:  SET COMPARISON GROUP

                TableVal = 12
                Dim CSFFile As String
                CSFFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "CSFFile" & Format(GridRow), CSFFile)           'STEP NINE:  SET COL SET FILE TO COL SET

                TableVal = 13
                Dim BenchMarkFile As String
                BenchMarkFile = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "BenchMarkFile" & Format(GridRow), BenchMarkFile)           'STEP NINE:  SET BENCHMARK FILE TO COL SET

                TableVal = 14
                Dim ScaleType As String
                ScaleType = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ScaleType" & Format(GridRow), ScaleType)           'STEP NINE:  SET SMALL MEDIUM LARGE TO COL SET

                TableVal = 15
                Dim ColumnsPerPage As String
                ColumnsPerPage = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ColumnsPerPage" & Format(GridRow), ColumnsPerPage)           'STEP NINE:  SET COLUMNS PER PAGE TO COL SET

                TableVal = 16
                Dim MakeByColWidth As String
                MakeByColWidth = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ByColWidth" & Format(GridRow), MakeByColWidth)           'STEP NINE:  SET MAKE COLUMN WIDTH EVEN TO COL SET

                TableVal = 17
                Dim ConsolNodesFirst As String
                ConsolNodesFirst = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ConsolNodesFirst" & Format(GridRow), ConsolNodesFirst)           'STEP NINE:  SET CONSOL NODES FIRST TO COL SET

                TableVal = 18
                Dim FirstLevel As String
                FirstLevel = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "FirstLevel" & Format(GridRow), FirstLevel)           'STEP NINE:  SET FIRST LEVEL TO COL SET

                TableVal = 19
                Dim LastLevel As String
                LastLevel = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "LastLevel" & Format(GridRow), LastLevel)           'STEP NINE:  SET LAST LEVEL TO COL SET

                TableVal = 20
                Dim ByRowName As String
                ByRowName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ByRowName" & Format(GridRow), ByRowName)           'STEP NINE:  SET BY ROW NAME TO COL SET

                TableVal = 21
                Dim ByColNum As String
                ByColNum = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ByColNum" & Format(GridRow), ByColNum)           'STEP NINE:  SET BY COL NUM TO COL SET

                TableVal = 22
                Dim ConsolListFileName As String
                ConsolListFileName = GlobRPKArray(TableVal, LCVI)
                WriteINIString(RepPackFile, TarSection, "ConsolListFileName" & Format(GridRow), ConsolListFileName)           'STEP NINE:  SET CONSOL LIST FILE NAME


            End If

        Next GridRow


        'flag that RPK is saved
        NeedToSaveRPK = 0
        ' The flag is cleared before this call, so it already reads 0 while SaveDefReportPackage
        ' runs with the same path.
        SaveDefReportPackage(RepPackFile)

    End Sub

    ''' <summary>
    ''' Clears the grid's rows, sets its columns, and ReDims GlobRPKArray to 28 slots by one column
    ''' without Preserve. Any package rows held in that array are lost, and afterwards only indexes
    ''' (0..27, 0) are valid, so SaveRPKFile can save at most one row until the array is enlarged.
    ''' </summary>
    Private Sub SetupRPKGrid()
        'designed to be a flat, read-only table that shows the various reports

        Dim ImageFile As String
        ' An empty result means no image column is added; a non-empty path is handed unchanged to
        ' Image.FromFile, which throws if the file cannot be read as an image.
        ImageFile = GetRPKImageFile("Normal", "", "", "") ' get to do list tree node for this row

        ' Only rows are cleared here; columns left from an earlier call are not removed, and the
        ' ColumnCount assignment below only trims or extends them.
        gridReportPackage.Rows.Clear()      'reset rows in grid
        'set the grid font equal to the font of the label on the form.

        gridReportPackage.Font = lblToContainFont.Font         'FONT SET HERE
        'this allows labels to be changed on the grids, labels and command buttons to be coordinated
        ReDim GlobRPKArray(27, 0)
        'Image Column

        Dim LogoImageCol As DataGridViewImageColumn
        Dim ConcatenatedImage As Image

        Dim RowIndex As Integer
        ' The check is only for a non-empty path; the added column shows this one image in every
        ' cell that has no value of its own.
        If ImageFile <> "" Then                 'if the image file exists
            LogoImageCol = New DataGridViewImageColumn
            ConcatenatedImage = System.Drawing.Image.FromFile(ImageFile)        'load it
            LogoImageCol.Image = ConcatenatedImage                              'assign it
            gridReportPackage.Columns.Add(LogoImageCol)                         'add it
        End If

        ' Setting ColumnCount adds text columns or removes trailing ones until exactly 7 exist,
        ' counting the image column if it was added; the names and widths below address columns
        ' purely by index.
        gridReportPackage.ColumnCount = 7
        gridReportPackage.Columns(0).Name = "Report Type"
        gridReportPackage.Columns(1).Name = "Report Name"
        gridReportPackage.Columns(2).Name = "Col set Name"

        gridReportPackage.Columns(4).Name = "Report File"
        gridReportPackage.Columns(5).Name = "Col Set File"

        'make all the above non-sortable
        Dim CurrentColNum As Integer
        ' Loops over every column now present, the image column included, so none can be sorted by
        ' a header click, and selected cells in all of them show a blue background.
        For CurrentColNum = 0 To gridReportPackage.Columns.Count - 1
            gridReportPackage.Columns(CurrentColNum).SortMode = DataGridViewColumnSortMode.NotSortable
            gridReportPackage.Columns(CurrentColNum).DefaultCellStyle.SelectionBackColor = Color.Blue
        Next

        ' Only rows that exist at this moment get the 60-pixel height; rows added to the grid
        ' later keep the grid's default height.
        For RowIndex = 0 To gridReportPackage.Rows.Count - 1
            gridReportPackage.Rows(RowIndex).Height = 60
        Next


        ' Widths are set for indexes 0 to 5 only; index 6 keeps the grid's default width.
        gridReportPackage.Columns(0).Width = 100
        gridReportPackage.Columns(1).Width = 200
        gridReportPackage.Columns(2).Width = 200
        gridReportPackage.Columns(3).Width = 100
        gridReportPackage.Columns(4).Width = 100
        gridReportPackage.Columns(5).Width = 100


    End Sub

End Class
