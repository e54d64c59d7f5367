Option Compare Text

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Resolves forecast column references to column numbers, converts text to numbers or dates
    ''' with fallbacks for blank or invalid input, copies and shifts rows within the sales matrix,
    ''' resolves logic file paths from INI settings, and combines two rows of the matrix column by
    ''' column. A column name may carry a leading "Col:" prefix, which is stripped and trimmed
    ''' before matching, so "Col: FirstProj" becomes "FirstProj". Because Option Compare Text is
    ''' set, every name and operator comparison here ignores case. Projection bounds come from
    ''' yearly variables when DoingYears is nonzero and from monthly ones otherwise, and any
    ''' unrecognised name is passed on to the general column-name lookup.
    ''' </summary>
    Function GetFcstColNum(RawColName As String, RowName As String, DoingYears As Short) As Object
        Dim ColName As String

        If InStr(RawColName, "Col:") = 1 Then
            ColName = Mid(RawColName, 5)
        Else
            ColName = RawColName
        End If
        If ColName <> "" Then ColName = Trim(ColName)

        If ColName = "FirstNonZero" Then
            GetFcstColNum = FindFirstNonZeroColNum(RowName, DoingYears)
        ElseIf ColName = "FirstNonZeroSales" Then
            GetFcstColNum = FindFirstNonZeroColNum("Total Sales", DoingYears)
        ElseIf ColName = "FirstProj" Then
            If DoingYears <> 0 Then
                GetFcstColNum = GetIntMatrixVar(hMatrixSales, "FirstAddlYear")
            Else
                GetFcstColNum = GetIntMatrixVar(hMatrixSales, "FirstProjMon")
            End If
        ElseIf ColName = "LastProj" Then
            If DoingYears <> 0 Then
                GetFcstColNum = GetIntMatrixVar(hMatrixSales, "LastAddlYear")
            Else
                GetFcstColNum = GetIntMatrixVar(hMatrixSales, "LastProjMon")
            End If
        Else
            GetFcstColNum = LookupColName(hMatrixSales, ColName)
        End If
    End Function

    Function CVDateNonBlank(NumStr As String) As Date
        Dim retval As Date

        ' Now() is the fallback, so blank or unparseable text yields the current date and time
        ' rather than an error.
        retval = Now()
        If NumStr <> "" Then
            If IsDate(NumStr) Then
                retval = CDate(NumStr)
            End If
        End If
        CVDateNonBlank = retval
    End Function

    Function CDblNonBlank(NumStr As String) As Double
        Dim retval As Double

        ' Blank or non-numeric text yields 0 and never raises an error.
        retval = 0
        If NumStr <> "" Then
            If IsNumeric(NumStr) Then
                retval = CDbl(NumStr)
            End If
        End If
        CDblNonBlank = retval
    End Function

    Function CIntNonBlank(NumStr As String) As Short
        Dim retval As Short

        retval = 0
        If NumStr <> "" Then
            If IsNumeric(NumStr) Then
                ' CShort rounds fractional text to the nearest even value on a tie ("2.5" gives
                ' 2), and numeric text outside the Short range raises an overflow exception.
                retval = CShort(NumStr)
            End If
        End If
        CIntNonBlank = retval
    End Function

    Sub LoadUp(ToRow As Short, FromRow As Short, FCol As Short, Lcol As Short)
        ' On Error Resume Next
        Dim ThisCol As Short
        Dim TempValue As Double
        ' Copies the inclusive column range FCol to Lcol from FromRow to ToRow in the sales
        ' matrix; when FCol is greater than Lcol, nothing is copied.
        For ThisCol = FCol To Lcol
            GetCell(hMatrixSales, TempValue, FromRow, ThisCol)
            PutCell(hMatrixSales, TempValue, ToRow, ThisCol)
        Next
        ' On Error GoTo 0
    End Sub

    Sub LoadupCYBudget(ToRow As Short, FromRow As Short)

        Dim TempSingle As Double
        Dim ThisCol As Short
        ' The source column is offset from the destination by this gap, so budget month columns
        ' are filled from the matching actual month columns. If budget starts at column 5 and
        ' actuals at 17, budget column 5 reads column 17.
        Dim ColShift As Short = FirstCYActMon - FirstCYBudMon
        For ThisCol = FirstCYBudMon To LastCYBudMon
            GetCell(hMatrixSales, TempSingle, FromRow, ThisCol + ColShift)
            PutCell(hMatrixSales, TempSingle, ToRow, ThisCol)
        Next

    End Sub

    Sub LoadUpNYBudget(ToRow As Short, FromRow As Short)
        Dim ColShift As Short
        Dim TempSingle As Double
        Dim ThisCol As Short

        ' Same offset scheme as the current-year copy, but the source is the next-year projection
        ' months.
        ColShift = FirstNYProjMon - FirstNYBudMon
        For ThisCol = FirstNYBudMon To LastNYBudMon
            GetCell(hMatrixSales, TempSingle, FromRow, ThisCol + ColShift)
            PutCell(hMatrixSales, TempSingle, ToRow, ThisCol)
        Next

    End Sub

    Function GetCSLogicFileName(ModelName As String, CSFileName As String) As String
        Dim LogicFileName As String
        Dim IniFlag As Short
        If ModelName <> "" Then
            Dim ModelSubDir As String
            Dim INIFileName As String = AppPath & "\models.ini"
            ' The model's SubDir entry in models.ini names the folder holding the logic file, and
            ' GlobModelName is used when that entry is empty.
            ModelSubDir = ReadINIString(ModelName, "SubDir", INIFileName, IniFlag)
            If ModelSubDir = "" Then ModelSubDir = GlobModelName
            Dim SectionStr As String = "Overall"
            ' The LogicFile name is read from the Overall section of the supplied CS file itself,
            ' not from models.ini.
            LogicFileName = ReadINIString(SectionStr, "LogicFile", CSFileName, IniFlag)
            If LogicFileName <> "" Then
                If ModelSubDir = "" Then
                    GetCSLogicFileName = AppPath & "\" & LogicFileName
                Else
                    ' A colon or a double backslash marks the folder as a full drive or network
                    ' path, so it is used as given; otherwise the folder is taken as relative to
                    ' AppPath.
                    If InStr(ModelSubDir, ":") > 0 Or InStr(ModelSubDir, "\\") > 0 Then
                        GetCSLogicFileName = ModelSubDir & "\" & LogicFileName
                    Else
                        GetCSLogicFileName = AppPath & "\" & ModelSubDir & "\" & LogicFileName
                    End If
                End If
            Else
                ' With no LogicFile entry, resolution is handed to the general model lookup.
                GetCSLogicFileName = GetLogicFileName(ModelName, GlobBenchMarkOnly)
            End If
        Else
            GetCSLogicFileName = ""
        End If
    End Function

    Sub DoShortHandRow(ResultsRow As Short, Row1 As Short, RowOperator As String, Row2 As Short, FirstCol As Short, LastCol As Short)
        Dim IDX As Short
        Dim TempValue As Double
        Dim TempValue2 As Double
        Dim WorkingValue As Double
        Dim IDX2 As Short

        ' A zero row index on any operand means "no row", and the whole operation is skipped.
        If ResultsRow = 0 Or Row1 = 0 Or Row2 = 0 Then Exit Sub

        If RowOperator = "+" Then
            For IDX = FirstCol To LastCol
                GetCell(hMatrix, TempValue, Row1, IDX)
                GetCell(hMatrix, TempValue2, Row2, IDX)
                PutCell(hMatrix, TempValue + TempValue2, ResultsRow, IDX)
            Next
        ElseIf RowOperator = "SUM" Then
            ' SUM totals every row from Row1 through Row2 inclusive in each column; if Row1 is
            ' greater than Row2, the inner loop does not run and 0 is written.
            For IDX = FirstCol To LastCol
                WorkingValue = 0
                For IDX2 = Row1 To Row2
                    GetCell(hMatrix, TempValue, IDX2, IDX)
                    WorkingValue = WorkingValue + TempValue
                Next
                PutCell(hMatrix, WorkingValue, ResultsRow, IDX)
            Next
        ElseIf RowOperator = "-" Then
            For IDX = FirstCol To LastCol
                GetCell(hMatrix, TempValue, Row1, IDX)
                GetCell(hMatrix, TempValue2, Row2, IDX)
                PutCell(hMatrix, TempValue - TempValue2, ResultsRow, IDX)
            Next
        ElseIf RowOperator = "*" Then
            For IDX = FirstCol To LastCol
                GetCell(hMatrix, TempValue, Row1, IDX)
                GetCell(hMatrix, TempValue2, Row2, IDX)
                PutCell(hMatrix, TempValue * TempValue2, ResultsRow, IDX)
            Next
        ElseIf RowOperator = "/" Then
            For IDX = FirstCol To LastCol
                GetCell(hMatrix, TempValue, Row1, IDX)
                GetCell(hMatrix, TempValue2, Row2, IDX)
                ' A zero divisor writes the NAConst() value instead of dividing.
                If TempValue2 <> 0 Then
                    PutCell(hMatrix, TempValue / TempValue2, ResultsRow, IDX)
                Else
                    PutCell(hMatrix, NAConst(), ResultsRow, IDX)
                End If
            Next
        ElseIf RowOperator = "%" Then
            For IDX = FirstCol To LastCol
                GetCell(hMatrix, TempValue, Row1, IDX)
                GetCell(hMatrix, TempValue2, Row2, IDX)
                If TempValue2 <> 0 Then
                    ' Gives Row1 as a percentage of Row2, for example 25 / 200 * 100 = 12.5. Any
                    ' operator not matched by these branches leaves the result row unchanged.
                    PutCell(hMatrix, TempValue / TempValue2 * 100, ResultsRow, IDX)
                Else
                    PutCell(hMatrix, NAConst(), ResultsRow, IDX)
                End If
            Next
        End If
    End Sub

End Module
