Option Compare Text
Imports System.IO.Compression

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Copies 12 minus GlobLastActMonth columns within the one matrix, since hmatrixSales is both
    ''' source and target of the extract. The guard requires budget and projection months, and
    ''' GlobLastActMonth below 12 so the column count stays positive. Worked example:
    ''' GlobLastActMonth 3, NumHistMonths 24, HistOpenBalCols 1, NumMonths 37 gives 9 columns read
    ''' from 41 to 49 and written to 29 to 37. Only the months after the last actual month are
    ''' overwritten.
    ''' </summary>
    Public Sub CopyCYBudgetToProjections(hmatrixSales As Int64)
        ' Copy CY Budget to ProjColsStartMonth through "NumCurrMonths".
        Dim HistOpenBalCols, NumMonths, BudgetMonths, NumProjMonths, NumHistMonths, NumCurrMonths As Short
        Dim lpExtract As EncoreFunctions.lpExtract

        ' All six settings are read from the model named in GlobModelName, so that global must
        ' already point at the model that owns hmatrixSales.
        HistOpenBalCols = GetHistOpenBalCols(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        BudgetMonths = GetBudMonths(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumCurrMonths = GetNumCurrMonths(GlobModelName)


        ' 3/4/10 Check for valid globlastactmonth here.
        If BudgetMonths > 0 And NumProjMonths > 0 And GlobLastActMonth < 12 Then
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            ' Metric 1 of the matrix is used as the row count, so every row from row 1 down is
            ' copied.
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hmatrixSales, 1)
            lpExtract.MtxFirstCol = GlobLastActMonth + NumHistMonths + HistOpenBalCols + 1
            lpExtract.NumCols = 12 - GlobLastActMonth
            lpExtract.FileFirstCol = NumMonths + GlobLastActMonth + 1
            Dim NumRows As Object = EncoreFunctions.ExtractActiveMatrix(hmatrixSales, 1, hmatrixSales, lpExtract, 0)
        End If
    End Sub
    ''' <summary>
    ''' Always copies a whole 12-column block, without regard to the last actual month, from the
    ''' columns just after the first 12 past NumMonths into the columns 12 past the history block.
    ''' Worked example: HistOpenBalCols 1, NumHistMonths 24, NumMonths 37 gives columns 50 to 61
    ''' copied onto 38 to 49.
    ''' </summary>
    Public Sub CopyNYBudgetToProjections(hmatrixSales As Int64)
        ' Copy NY Budget To ProjColsStartMonth through 12.  
        Dim HistOpenBalCols, NumMonths, BudgetMonths, NumProjMonths, NumHistMonths, NumCurrMonths As Short
        Dim lpExtract As EncoreFunctions.lpExtract

        HistOpenBalCols = GetHistOpenBalCols(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        BudgetMonths = GetBudMonths(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumCurrMonths = GetNumCurrMonths(GlobModelName)

        If BudgetMonths > 0 And NumProjMonths > 0 Then
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hmatrixSales, 1)
            lpExtract.MtxFirstCol = NumHistMonths + HistOpenBalCols + 12 + 1
            lpExtract.NumCols = 12
            lpExtract.FileFirstCol = NumMonths + 12 + 1
            Dim NumRows As Object = EncoreFunctions.ExtractActiveMatrix(hmatrixSales, 1, hmatrixSales, lpExtract, 0)
        End If
    End Sub
    ''' <summary>
    ''' This runs the copy the other way: 12 columns starting just after HistOpenBalCols plus
    ''' NumHistMonths are copied into the 12 columns that follow NumMonths. Worked example:
    ''' HistOpenBalCols 1, NumHistMonths 24, NumMonths 37 gives columns 26 to 37 copied onto 38 to
    ''' 49. Nothing happens unless the model has both budget and projection months.
    ''' </summary>
    Public Sub CopyProjectionsToCYBudgetColumns(hMatrixSales As Int64)
        ' Copy Projections to CY Budget.  
        Dim HistOpenBalCols, NumMonths, BudgetMonths, NumProjMonths, NumHistMonths, NumCurrMonths As Short
        Dim lpExtract As EncoreFunctions.lpExtract

        HistOpenBalCols = GetHistOpenBalCols(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        BudgetMonths = GetBudMonths(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumCurrMonths = GetNumCurrMonths(GlobModelName)

        If BudgetMonths > 0 And NumProjMonths > 0 Then
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            lpExtract.MtxFirstCol = NumMonths + 1
            lpExtract.NumCols = 12
            lpExtract.FileFirstCol = HistOpenBalCols + NumHistMonths + 1
            Dim NumRows As Object = EncoreFunctions.ExtractActiveMatrix(hMatrixSales, 1, hMatrixSales, lpExtract, 0)

        End If
    End Sub
    ''' <summary>
    ''' Like the CY version, but the source is offset by NumCurrMonths and the target is the second
    ''' 12-column block after NumMonths. Worked example: HistOpenBalCols 1, NumHistMonths 24,
    ''' NumCurrMonths 12, NumMonths 37 gives columns 38 to 49 copied onto 50 to 61.
    ''' </summary>
    Public Sub CopyProjectionsToNYBudgetColumns(hMatrixSales As Int64)
        ' Copy Projections to NY Budget.  
        Dim HistOpenBalCols, NumMonths, BudgetMonths, NumProjMonths, NumHistMonths, NumCurrMonths As Short
        Dim lpExtract As EncoreFunctions.lpExtract

        HistOpenBalCols = GetHistOpenBalCols(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        BudgetMonths = GetBudMonths(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumCurrMonths = GetNumCurrMonths(GlobModelName)

        If BudgetMonths > 0 And NumProjMonths > 0 Then
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            lpExtract.MtxFirstCol = NumMonths + 12 + 1
            lpExtract.NumCols = 12
            lpExtract.FileFirstCol = HistOpenBalCols + NumHistMonths + NumCurrMonths + 1
            Dim NumRows As Object = EncoreFunctions.ExtractActiveMatrix(hMatrixSales, 1, hMatrixSales, lpExtract, 0)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the open matrix for a new year. It clears the matrix, renames its columns for
    ''' NewYear, then reads blocks back from FileName, each shifted left by the elapsed period. Any
    ''' column that no step reads back stays zero. Daily models shift by DaysRollover days. Other
    ''' models shift by 12 columns per year of difference, and BudgetOption decides which block
    ''' refills the budget columns.
    ''' </summary>
    Public Sub DoTheRollOVer(hMatrixSales As Int64, FileName As String, OldYear As Short, NewYear As Short, BudgetOption As String, DaysRollover As Short, FMFileName As String)
        Dim NumMonths, BudgetMonths, NumProjMonths, NumHistMonths, NumCurrMonths As Short
        Dim YearDiff, NumYears As Short
        Dim ColumnShift As Short
        Dim YTDMonths, NumAddlYears As Short
        Dim NumYTD, NumYearsInp, BudgetYTDMonths, NumAvgMonths, BudgetAvgMonths, NumQuarters As Short
        Dim BudgetQuarters As Short
        Dim BudgetYears, BudgetYTD, BudgetYearsInp As Short
        Dim lpExtract As EncoreFunctions.lpExtract
        Dim ReturnCode As Object
        Dim DestFirstCol As Short
        If GlobModelType = ModType.Daily Then
            ' A zero day shift returns before the matrix is cleared, so the data in memory is left
            ' as it was.
            If DaysRollover = 0 Then Exit Sub
            ReturnCode = EncoreFunctions.ZeroMatrix(hMatrixSales)
            SetFMColNames(hMatrixSales, NewYear, GlobModelName, GlobFYEnd)
            Dim NumDays As Short
            NumDays = GetNumDays(GlobModelName)
            ' Worked example: NumDays 365 and DaysRollover 7 read file columns 8 to 365 into
            ' matrix columns 1 to 358. The last 7 columns stay zero. When the shift is not smaller
            ' than NumDays, nothing is read back.
            If NumDays > DaysRollover Then
                lpExtract.FileFirstCol = DaysRollover + 1
                lpExtract.MtxFirstCol = 1
                lpExtract.FileFirstRow = 1
                lpExtract.MtxFirstRow = 1
                lpExtract.NumCols = NumDays - DaysRollover
                lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
            End If
            Exit Sub
        Else
            ' Worked example: OldYear to NewYear one apart gives YearDiff 1 and ColumnShift 12. A
            ' zero or backward change returns before the clear, so the matrix is not touched.
            ColumnShift = (NewYear - OldYear) * 12
            YearDiff = NewYear - OldYear
            If YearDiff <= 0 Then Exit Sub ' Nothing to rollover.
        End If

        ReturnCode = EncoreFunctions.ZeroMatrix(hMatrixSales)
        SetFMColNames(hMatrixSales, NewYear, GlobModelName, GlobFYEnd)

        NumMonths = GetNumMonths(GlobModelName)
        BudgetMonths = GetBudMonths(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumCurrMonths = GetNumCurrMonths(GlobModelName)
        YTDMonths = GetYTDMonths(GlobModelName)
        NumAddlYears = GetNumAddlYears(GlobModelName)
        ' The yearly block is only present when the model has additional years. Its start is found
        ' by adding up every month, YTD, average, quarter and year block that comes before it.
        If NumAddlYears > 0 Then
            BudgetYTDMonths = GetBudYTDMonths(GlobModelName)
            NumAvgMonths = GetAvgMonths(GlobModelName)
            BudgetAvgMonths = GetBudAvgMonths(GlobModelName)
            NumQuarters = GetNumQtrs(GlobModelName)
            BudgetQuarters = GetBudQtrs(GlobModelName)
            NumYears = GetNumYears(GlobModelName)
            BudgetYears = GetBudYears(GlobModelName)
            NumYTD = GetNumYtd(GlobModelName)
            BudgetYTD = GetBudYTD(GlobModelName)
            NumYearsInp = GetNumYearsInp(GlobModelName)
            BudgetYearsInp = GetBudYearsInp(GlobModelName)
            ' DestFirstCol points one past the NumYears block, so DestFirstCol minus NumYears is
            ' the first yearly column.
            DestFirstCol = NumMonths + BudgetMonths + YTDMonths + BudgetYTDMonths + NumAvgMonths + BudgetAvgMonths + NumQuarters + BudgetQuarters + NumYears + 1

            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            lpExtract.MtxFirstCol = DestFirstCol - NumYears
            ' Worked example: NumYears 3, NumAddlYears 2, YearDiff 1 reads 4 yearly columns,
            ' starting one column further right in the file, into the first 4 yearly columns. Each
            ' year moves back one slot.
            lpExtract.NumCols = NumYears + NumAddlYears - YearDiff
            lpExtract.FileFirstCol = DestFirstCol - NumYears + YearDiff
            ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
        End If

        ' Worked example: NumMonths 36 and ColumnShift 12 read file columns 13 to 36 into columns
        ' 1 to 24. A shift of NumMonths or more leaves every month column at zero.
        If NumMonths > ColumnShift Then
            lpExtract.FileFirstCol = ColumnShift + 1
            lpExtract.MtxFirstCol = 1
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumCols = NumMonths - ColumnShift
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
        End If

        ' Move YTD, if any.
        YTDMonths = GetYTDMonths(GlobModelName)
        If YTDMonths > ColumnShift Then
            lpExtract.FileFirstRow = 1
            lpExtract.MtxFirstRow = 1
            lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            lpExtract.MtxFirstCol = NumMonths + BudgetMonths + 1
            lpExtract.NumCols = YTDMonths - ColumnShift
            lpExtract.FileFirstCol = NumMonths + BudgetMonths + ColumnShift + 1
            ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
        End If

        ' Option Compare Text makes these option comparisons case-insensitive. An option matching
        ' none of the three leaves the budget block zero after the clear.
        If BudgetOption = "Preserve" Then
            ' Just move budget back so the start is right before the history.
            If BudgetMonths > 0 Then
                lpExtract.FileFirstRow = 1
                lpExtract.MtxFirstRow = 1
                lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                ' Source and target columns are the same, so the budget comes back unshifted.
                lpExtract.MtxFirstCol = NumMonths + 1
                lpExtract.NumCols = BudgetMonths
                lpExtract.FileFirstCol = NumMonths + 1
                ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
            End If
        ElseIf BudgetOption = "MoveProjected" Then
            If BudgetMonths > 0 And NumProjMonths > 0 Then
                lpExtract.FileFirstRow = 1
                lpExtract.MtxFirstRow = 1
                lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                ' Twelve columns are taken from the file starting NumProjMonths before the end of
                ' the month block. Worked example: NumMonths 36 and NumProjMonths 12 copy columns
                ' 25 to 36 into the budget columns 37 to 48.
                lpExtract.MtxFirstCol = NumMonths + 1
                lpExtract.NumCols = 12
                lpExtract.FileFirstCol = NumMonths - NumProjMonths + 1
                ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
            End If
        ElseIf BudgetOption = "MoveNYBudget" Then
            ' Move the next year budget to the CY budget, rolling all years back 1.
            If BudgetMonths > 12 Then 'Only move the NY budget if the next year is fully budgeted.
                ' Worked example: NumMonths 36 copies file columns 49 to 60 into matrix columns 37
                ' to 48.
                lpExtract.FileFirstRow = 1
                lpExtract.MtxFirstRow = 1
                lpExtract.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                lpExtract.MtxFirstCol = NumMonths + 1
                lpExtract.NumCols = 12
                lpExtract.FileFirstCol = NumMonths + 12 + 1
                ReturnCode = EncoreFunctions.ExtractMatrixFile(hMatrixSales, 1, FileName, lpExtract, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Compares the requested logic file with the model's own logic file, case-insensitively under
    ''' Option Compare Text. When they match, the consolidation and override matrix variables are
    ''' cleared. Otherwise the override variable is set to a ModelPath-relative short form of
    ''' NewLogicFileName. In both cases NewLogicFileName is then attached to
    ''' hMatrixSales, so the override flags and the attached file are changed together.
    ''' </summary>
    Public Sub DoUseLogicBatch(NewLogicFileName As String)
        ' 3/5/10 - This code moved from DoUseLogic, which is now batch only.
        ' Don't include a file name if it's set to the default (typically DCL.Inp).
        Dim ThisModelLogicFile, TempStr, NewShortLogicFile, NewLongLogicFile As String
        Dim ReturnCode As Short
        Dim ExtPos As Short

        ThisModelLogicFile = GetLogicFileName(GlobModelName, 0)
        If NewLogicFileName = ThisModelLogicFile Then
            GlobDoingConsol = 0
            Call EncoreFunctions.SetMatrixVar(hMatrixSales, "Consol", "No")
            Call EncoreFunctions.SetMatrixVar(hMatrixSales, "OverRideLogicFile", "")
            GlobUseOverrideLogic = 0
        Else

            ' Set matrix Env. string to override for this matrix.
            NewShortLogicFile = GetShortFileName(NewLogicFileName, "ModelPath")
            ' The override is stored as a matrix variable, so it goes with hMatrixSales and not
            ' with the model.
            Call EncoreFunctions.SetMatrixVar(hMatrixSales, "OverRideLogicFile", NewShortLogicFile)
            GlobUseOverrideLogic = True
        End If
        ReturnCode = EncoreFunctions.AssociateLogicWithMatrix(hMatrixSales, NewLogicFileName)
    End Sub
    ''' <summary>
    ''' Builds a new zip from every file that matches the FilesToZip wildcard pattern, using the
    ''' legacy Dir enumeration. Each entry gets the bare file name, so the archive is flat. If no
    ''' file matches, an empty archive is still written.
    ''' </summary>
    Public Sub DoZipFiles(FilesToZip As String, ZipFileName As String)
        Dim OneFoundFile, FilePath As String
        Dim FoundCount As Integer = 0

        ' ZipFile.Open in Create mode raises an error if the file already exists, so an old
        ' archive must be deleted first.
        If FileExists(ZipFileName) Then Kill(ZipFileName)
        ' Loop through my Files to Zip, adding them 1 at a time.
        Using arch As ZipArchive = System.IO.Compression.ZipFile.Open(ZipFileName, ZipArchiveMode.Create)
            ' Dir with a pattern returns the first match, and each later Dir() call with no
            ' argument returns the next. An empty string ends the loop, so no other Dir call may
            ' run inside this loop.
            OneFoundFile = Dir(FilesToZip)
            FilePath = GetPathOnly(FilesToZip)

            Do While OneFoundFile <> "" ' Ala legacy MS Basic.
                FoundCount = FoundCount + 1
                arch.CreateEntryFromFile(FilePath & OneFoundFile, OneFoundFile, CompressionLevel.Fastest)
                OneFoundFile = Dir()
            Loop
        End Using
    End Sub
    ''' <summary>
    ''' IO.File.Exists returns False, and does not throw, for a null, empty or invalid path, a
    ''' missing file, or one the caller may not read.
    ''' </summary>
    Public Function FileExists(FileName As String) As Boolean
        Return IO.File.Exists(FileName)
    End Function
    ''' <summary>
    ''' Resolves which drill-down file to use for the given INPType. A blank model always falls back
    ''' to DD.Inp in AppPath. "DDTable" returns the ImportGL DDTableFile entry from the model's
    ''' control file exactly as stored, with no path added. Other types pick an Overall key in the
    ''' control file. GlobDoingCC overrides INPType.
    ''' </summary>
    Public Function GetDDFileName(ModelName As String, INPType As String) As String
        ' Return the name of the INI file part of DD.Inp.  Allow this to be a Get to be reused.
        ' Also used to read/write multiple entries for a section/item pair at once fo this INPType.  
        ' This first (default) code attempts to read from Models.INI in AppPath.  If that fails, return the standard DD.Inp
        Dim ReturnStr, TempStr2, TempStr3, INICatName As String
        Dim I As Short

        INICatName = ""
        If ModelName <> "" Then ' Blank ModelName will occur during editing of DDs at the Global Assumption window.
            ' 6/12/13
            TempStr2 = AppPath & "\models.ini"
            ' The model's SubDir in models.ini decides where the drill-down file lives. When none
            ' is set, the model name itself is used as the folder.
            TempStr3 = ReadINIString(ModelName, "SubDir", TempStr2, I)
            If TempStr3 = "" Then TempStr3 = ModelName
            ' Now read the INI file name.
            TempStr2 = GetControlFileName(ModelName)
            If INPType = "DDTable" Then
                ReturnStr = ReadINIString("ImportGL", "DDTableFile", TempStr2, I)
                GetDDFileName = ReturnStr
            Else
                ' This if could be removed if all of the optiona INPs removed from DD.Inp as you can always overwrite DDs.
                If GlobDoingCC = True Then ' 2/15/16
                    INICatName = "DrillDownColCompare"
                ElseIf INPType = "Assumpt" Then
                    INICatName = "DrillDownAssumpt"
                ElseIf INPType = "Results" Then ' 2/10/12
                    INICatName = "DrillDownResults"
                ElseIf INPType = "Hist" Then
                    INICatName = "DrillDownHist"
                ElseIf INPType = "DataViewer" Then ' 5/26/11
                    INICatName = "DrillDownDataViewer"
                ElseIf INPType = "Projections" Then ' 5/26/11
                    INICatName = "DrillDownProjections"
                ElseIf INPType = "Budget" Then
                    INICatName = "DrillDownBudget"
                End If ' 5/26/11
                ReturnStr = ReadINIString("Overall", INICatName, TempStr2, I)
                If ReturnStr <> "" Then
                    If TempStr3 = "" Then
                        GetDDFileName = AppPath & "\" & ReturnStr
                    Else
                        ' A colon or a "\\" marks SubDir as a full drive or network path.
                        ' Otherwise it is taken as relative to AppPath. For example, SubDir
                        ' "Sales" and entry "DDHist.inp" give AppPath\Sales\DDHist.inp.
                        If InStr(TempStr3, ":") > 0 Or InStr(TempStr3, "\\") > 0 Then
                            GetDDFileName = TempStr3 & "\" & ReturnStr
                        Else
                            GetDDFileName = AppPath & "\" & TempStr3 & "\" & ReturnStr
                        End If
                    End If
                Else
                    ' When the control file names no file for this category, the shared DD.Inp is
                    ' used.
                    GetDDFileName = AppPath & "\DD.Inp"
                End If
            End If
        Else
            GetDDFileName = AppPath & "\DD.Inp"
        End If
    End Function
    ''' <summary>
    ''' Builds candidate logic file names from the matrix's own file name with its extension
    ''' removed. The string is found through metric 6 and GetAPIString. Nothing is placed between
    ''' the parts, so separators must come with LogicType and ExtensionStr. For example,
    ''' "C:\Models\Plan" with "_BudVar" and ".DCL" tries Plan_BudVar.DCL, then Plan.DCL, and returns
    ''' an empty string if neither exists.
    ''' </summary>
    Public Function GetDDLogicFileName(hMatrixSales As Int64, LogicType As String, ExtensionStr As String) As String
        ' Figure out name of Logic File that should be associated with this multi-group matrix, given the specific Logic type.
        ' I.e. a BudVar file will be MODELNAME_BudVar.DCL.
        ' ExtensionStr is the extension expected for this file, i.e. DCL or BDC.
        Dim FileToTry, Path1 As String
        Dim I As Integer
        GetDDLogicFileName = ""
        I = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 6)
        Path1 = StripExtension(EncoreFunctions.GetAPIString(I))
        FileToTry = Path1 & LogicType & ExtensionStr
        If FileExists(FileToTry) Then
            GetDDLogicFileName = FileToTry
        Else
            ' Try the file without the logic type.
            FileToTry = Path1 & ExtensionStr
            If FileExists(FileToTry) Then
                GetDDLogicFileName = FileToTry
            End If
        End If
    End Function
    ''' <summary>
    ''' Expands every &lt;token&gt; in RawFileName, leftmost first, and rescans the whole string
    ''' after each replacement. A value that itself holds &lt;…&gt; is therefore expanded again.
    ''' Token names match case-insensitively under Option Compare Text, and an unknown token becomes
    ''' an empty string. The result gets the data path in front unless it is absolute, came from
    ''' &lt;CurrentFile&gt;, or is a column name. ".MTX" is added only for a negative PercentileInt.
    ''' </summary>
    Public Function ExpandCSMatFileName(hMatrixSales As Integer, CSFFile As String, RawFileName As String, CurrMonth As Short, CurrYear As Short, PercentileInt As Short, DoingColName As Short, FileCol As Short) As String
        ' Take a .CSF based extract or input file name (or matrix name?) and expand out the dimension file names.  This allows you to have files with names that will vary with the month/year.
        Dim ReturnFileName, TempFileName, ResultsDirectory As String
        Dim LeftStr, MidStr, RightStr, GetValue, GetValueInp, StoreTable As String
        Dim NewValue As String
        Dim Pos1, Pos2, I As Short
        Dim Path1, TempStr2 As String
        ReturnFileName = RawFileName

        Path1 = ""
        If CSFFile <> "" Then
            Path1 = InStrRev(CSFFile, "\")
        End If
        ' GlobDataPath is the prefix that is added at the end. Only the <CurrentFile> branch and
        ' the absolute-path check below clear it.
        Path1 = GlobDataPath

        Pos1 = InStr(ReturnFileName, "<")
        Do While Pos1 > 0
            ' This looks for the first ">" in the whole string, not the first one after Pos1. When
            ' a ">" comes before the first "<", the loop stops and the rest of the tokens stay
            ' unexpanded.
            Pos2 = InStr(ReturnFileName, ">")
            If Pos2 > Pos1 Then
                If Pos1 > 1 Then
                    LeftStr = Mid(ReturnFileName, 1, Pos1 - 1)
                Else
                    LeftStr = ""
                End If
                If (Pos2 - Pos1) > 1 Then
                    MidStr = Mid(ReturnFileName, Pos1 + 1, (Pos2 - Pos1) - 1)
                Else
                    MidStr = ""
                End If
                If MidStr = "Mon" Or MidStr = "MMM" Then
                    ' The month names use the calendar month converted from fiscal CurrMonth. MM
                    ' and M, by contrast, print the fiscal month number itself: CurrMonth 3 gives
                    ' "03" and "3".
                    GetValue = Mid(LONGMONTHNAMES(GetCalMonthFromFiscalMonth(CurrMonth)), 1, 3)
                ElseIf MidStr = "Month" Or MidStr = "MMMM" Then ' 4/9/14
                    GetValue = LONGMONTHNAMES(GetCalMonthFromFiscalMonth(CurrMonth))
                ElseIf MidStr = "MM" Then
                    GetValue = Format(CurrMonth, "00")
                ElseIf MidStr = "M" Then
                    GetValue = Format(CurrMonth, "")
                ElseIf MidStr = "YYYY" Then '4/15/10 'Allow year to print as YY instead of YYYY
                    GetValue = Format(CurrYear, "")
                ElseIf MidStr = "YY" Then ' 4/15/10
                    ' This takes characters 3 and 4 of the four-digit year, which gives the
                    ' two-digit form.
                    GetValue = Mid(Format(CurrYear, ""), 3, 2)
                ElseIf MidStr = "FiscalYear" Then
                    GetValue = Format(GlobCurrFiscalYear, "")
                ElseIf MidStr = "FY" Then ' 4/9/14
                    GetValue = Mid(Format(GlobCurrFiscalYear, ""), 3, 2)
                ElseIf MidStr = "CompID" Then
                    GetValue = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "CompID", ""))
                ElseIf MidStr = "CurrentFile" Then
                    If DoingColName Then
                        GetValue = GetFileOnly(FMFileName)
                    Else
                        GetValue = FMFileName
                    End If
                    ' The current file name already carries its own location, so the data path is
                    ' not added in front of it.
                    Path1 = ""
                ElseIf MidStr = "DefaultComparisonGroup" Then
                    GetValue = GlobComparisonGroup
                ElseIf MidStr = "PercentileCode" Then
                    Dim PercentIntInCode As Short
                    ' The Double result is rounded into a Short. Worked example: PercentileInt 25
                    ' gives 30/5, so index 6. PercentileInt 27 gives 6.4, which rounds to 6 as
                    ' well.
                    PercentIntInCode = (PercentileInt + 5) / 5
                    GetValue = GlobPercentileCode(PercentIntInCode)
                ElseIf MidStr = "DataPath" Then
                    GetValue = GlobDataPath
                ElseIf MidStr = "ImportPath" Then
                    GetValue = GlobImportPath
                ElseIf MidStr = "CustIconPath" Then
                    GetValue = GlobCustIconPath
                ElseIf MidStr = "ArchivePath" Then
                    GetValue = GlobArchivePath
                ElseIf MidStr = "UserPath" Then
                    GetValue = GlobUserPath
                ElseIf MidStr = "LogoPath" Then
                    GetValue = GlobLogoPath '3/1/15
                ElseIf MidStr = "ComparisonGroupPath" Then
                    GetValue = GlobComparisonGroupPath
                ElseIf MidStr = "ComparisonGroupName" Then ' First Group Long Name.
                    GetValue = CheckForRMALongName(GlobComparisonGroup)
                ElseIf MidStr = "BenchMarkFile" Then
                    GetValue = GlobBenchMarkFile
                ElseIf MidStr = "ModelPath" Then ' 5/31/11
                    GetValue = GetModelPath(GlobModelName)
                ElseIf MidStr = "ModelName" Then
                    GetValue = GlobModelName ' 4/1/15
                ElseIf MidStr = "SurvWareImagesPath" Then
                    GetValue = AppPath & "\images\"
                ElseIf MidStr = "SystemAppletsPath" Then
                    GetValue = AppPath & "\SystemApplets\"
                Else
                    GetValue = ""
                    If InStr(MidStr, "FieldName:", CompareMethod.Text) > 0 And Len(MidStr) > Len("FieldName:") Then
                        GetValueInp = Mid(MidStr, Len("FieldName:") + 1)
                        StoreTable = GetStoreTableFileName(GlobModelName, GetValueInp)
                        GetValue = GetFieldBasedFileName(hMatrixSales, StoreTable, FMFileName, GetValueInp)
                    ElseIf InStr(MidStr, "SelectorFile:", CompareMethod.Text) > 0 And Len(MidStr) > Len("SelectorFile:") Then
                        GetValueInp = Mid(MidStr, Len("SelectorFile:") + 1)
                        GetValue = GetSelectorFileName(hMatrixSales, FMFileName, GetValueInp)
                        ' The chosen selector value is also saved as the exec variable
                        ' SelectorValue for later steps.
                        SetExecVariable("SelectorValue", GetValue)
                    ElseIf InStr(MidStr, "SCLAvg:", CompareMethod.Text) > 0 And Len(MidStr) > Len("SCLAvg:") Then
                        GetValueInp = Mid(MidStr, Len("SCLAvg:") + 1)
                        ' First, see if you have a file by column name, as extracting can be called with the .CSF being different by file, or there can be a default for the overall.
                        Dim NewSCLFile As String = ""
                        ' A column-specific SCLFile<n> key in the CSF's Overall section wins, for
                        ' example SCLFile3 for FileCol 3. Otherwise the general SCLFile key is
                        ' used. SCLCon below reads only the general key.
                        If FileCol > 0 Then
                            NewSCLFile = ReadINIString("Overall", "SCLFile" & Format(FileCol, ""), CSFFile, I)
                        End If
                        If NewSCLFile = "" Then NewSCLFile = ReadINIString("Overall", "SCLFile", CSFFile, I)
                        GetValue = GetSCLItem(GlobDataPath & NewSCLFile, GetValueInp, FMFileName, "Avg")
                        If DoingColName Then
                            GetValue = GetFileOnly(GetValue)
                            GetValue = GetFileOnly(GetValue)
                        End If
                    ElseIf InStr(MidStr, "SCLCon:", CompareMethod.Text) > 0 And Len(MidStr) > Len("SCLCon:") Then
                        GetValueInp = Mid(MidStr, Len("SCLCon:") + 1)
                        GetValue = GetSCLItem(GlobDataPath & ReadINIString("Overall", "SCLFile", CSFFile, I), GetValueInp, FMFileName, "Con")
                        If DoingColName Then
                            GetValue = GetFileOnly(GetValue)
                        End If
                    ElseIf InStr(MidStr, "MV:", CompareMethod.Text) > 0 And Len(MidStr) > Len("MV:") Then
                        GetValueInp = Mid(MidStr, Len("MV:") + 1)
                        ' Expands to the text of the named matrix variable on hMatrixSales.
                        GetValue = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, GetValueInp, ""))

                    End If
                End If
                ' RightStr holds everything after the token, so any later tokens are kept for the
                ' next pass.
                If Len(ReturnFileName) > Pos2 Then
                    RightStr = Mid(ReturnFileName, Pos2 + 1)
                Else
                    RightStr = ""
                End If
                ReturnFileName = LeftStr & GetValue & RightStr
                Pos1 = InStr(ReturnFileName, "<")
            Else
                Pos1 = 0
            End If
        Loop
        ' A drive colon or a "\\" in the expanded name means it is already a full path, so no
        ' prefix is added.
        If InStr(ReturnFileName, ":") <> 0 Or InStr(ReturnFileName, "\\") <> 0 Then Path1 = ""
        ' The test for ".MTX" is case-insensitive under Option Compare Text. Worked example:
        ' "Sales03" with PercentileInt -1 becomes "Sales03.MTX", but it stays as is when
        ' PercentileInt is 0 or more.
        If InStr(ReturnFileName, ".MTX") = 0 And PercentileInt < 0 Then ReturnFileName = ReturnFileName & ".MTX"

        If Not (DoingColName) Then
            ExpandCSMatFileName = Path1 & ReturnFileName
        Else
            ExpandCSMatFileName = ReturnFileName
        End If
    End Function
    ''' <summary>
    ''' Records FlexName under the FocusRowName section of this file's drill-down table. The section
    ''' is an INI list: a NumItems count plus ItemName1 to ItemNameN keys. Each name is appended
    ''' only once, with the check case-insensitive under Option Compare Text. For example, with
    ''' NumItems 2 and a new name, the code writes ItemName3 and then sets NumItems to 3.
    ''' </summary>
    Public Sub DoUpdateDrillDownTableOnly(hMatrixSales As Int64, FocusRowName As String, FlexName As String)
        ' 2/20/17 The memo update of what's been built already being handled by the calling code, just add the table value here.
        Dim DDFileName, Section1, TempStr As String
        Dim I, NumItems, FoundItem As Short

        DDFileName = GetDDTableFile(FMFileName)
        Section1 = FocusRowName

        TempStr = ReadINIString(Section1, "NumItems", DDFileName, I)
        NumItems = 0
        ' A missing count means an empty list. A count that is not numeric makes CShort raise an
        ' error.
        If TempStr <> "" Then NumItems = CShort(TempStr)
        FoundItem = 0
        If NumItems > 0 Then
            ' See if this combo has already been done here.
            For J As Integer = 1 To NumItems
                TempStr = ReadINIString(Section1, "ItemName" & Format(J), DDFileName, I)
                If TempStr = FlexName Then FoundItem = True : Exit For
            Next J
        End If
        If FoundItem = 0 Then
            NumItems = NumItems + 1
            ' The item is written before the count, so if the second write fails the count still
            ' only points at items that exist.
            Call WriteINIString(DDFileName, Section1, "ItemName" & Format(NumItems), FlexName)
            Call WriteINIString(DDFileName, Section1, "NumItems", Format(NumItems))
        End If
    End Sub

End Module
