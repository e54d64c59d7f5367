Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Drawing.Printing
Imports System.Net.Mail

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Splits off the first token of Linestr, which ends at the first space or comma. Only a
    ''' ModifyForNextToken equal to True, which is -1 as a Short, also cuts Linestr down to what
    ''' follows the token. Any other value, including 1, leaves Linestr as it stood after the
    ''' leading trim.
    ''' </summary>
    Function GetNextToken(ByRef Linestr As String, ByVal ModifyForNextToken As Short) As String

        Dim CurrPos As Short
        Dim NextToken As String

        NextToken = ""

        ' Linestr is ByRef, so the trimmed text is written back to the caller even when
        ' ModifyForNextToken is off.
        Linestr = TrimOffStartString(Linestr)

        ' Exit For leaves CurrPos on the delimiter, so its value after the loop tells whether a
        ' delimiter was found.
        For CurrPos = 1 To Len(Linestr)
            If Mid(Linestr, CurrPos, 1) = " " Or Mid(Linestr, CurrPos, 1) = "," Then
                NextToken = Mid(Linestr, 1, CurrPos - 1)
                Exit For
            End If
        Next CurrPos

        ' With no delimiter the loop ends with CurrPos one past the length, and the whole line
        ' becomes the token. An empty line also lands here and gives an empty token.
        If CurrPos > Len(Linestr) Then
            NextToken = Linestr
            If ModifyForNextToken = True Then Linestr = ""
        Else
            ' The remainder keeps the delimiter as its first character. For "ABC,DEF" the comma is
            ' at position 4, so the token is "ABC" and Linestr becomes ",DEF" (Mid from 4 for 7 -
            ' 4 + 1 = 4 characters). A line that still starts with a delimiter after the trim
            ' gives an empty token and an unchanged Linestr.
            If ModifyForNextToken = True Then Linestr = Mid(Linestr, CurrPos, Len(Linestr) - CurrPos + 1)
        End If

        Return NextToken


    End Function

    ''' <summary>
    ''' Returns the NumHistAvg setting from the ColumnSpecs section of the model's control file. An
    ''' empty model name gives 24, while a named model whose file lacks the key gives 0.
    ''' </summary>
    Function GetNumHistAvgMonths(ByVal ModelName As String) As Short

        Dim NumHistAvgMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumHistAvgMonths As Short

        NumHistAvgMonths = 24

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumHistAvgMonths = 0
            NumHistAvgMonthsStr = ReadINIString("ColumnSpecs", "NumHistAvg", ControlFilename, ErrorFound)
            ' Option Strict Off makes the string convert to Short implicitly. Non-numeric text, or
            ' a value beyond the Short range, therefore throws instead of falling back to a
            ' default.
            If NumHistAvgMonthsStr <> "" Then NumHistAvgMonths = NumHistAvgMonthsStr
        End If

        GetNumHistAvgMonths = NumHistAvgMonths

    End Function

    ''' <summary>
    ''' Follows the same pattern for the NumHistMonths key: 24 with no model, and 0 when the key is
    ''' missing or empty.
    ''' </summary>
    Function GetNumHistMonths(ByVal ModelName As String) As Short

        Dim NumHistMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumHistMonths As Short

        NumHistMonths = 24

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumHistMonths = 0
            NumHistMonthsStr = ReadINIString("ColumnSpecs", "NumHistMonths", ControlFilename, ErrorFound)
            If NumHistMonthsStr <> "" Then NumHistMonths = NumHistMonthsStr
        End If

        GetNumHistMonths = NumHistMonths

    End Function

    ''' <summary>
    ''' Gives the total month column count. Daily models read it straight from NumMonths, and other
    ''' models build it from the history, opening-balance, current and projection counts. With no
    ''' model name it falls back to the sales matrix or to a fixed 50.
    ''' </summary>
    Function GetNumMonths(ByVal ModelName As String) As Short

        Dim NumMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMonths As Short

        If ModelName <> "" Then

            ControlFilename = GetControlFileName(ModelName)

            NumMonths = 0

            ' GlobModType is module-level state, so the result depends on the model type set
            ' before the call.
            If GlobModelType = ModType.Daily Then
                NumMonthsStr = ReadINIString("ColumnSpecs", "NumMonths", ControlFilename, ErrorFound)
                If NumMonthsStr <> "" Then NumMonths = NumMonthsStr
            Else
                ' For a non-daily model, NumHistMonths 24, HistOpenBalCols 1, NumCurrMonths 3 and
                ' NumProjMonths 9 give 24 + 1 + 3 + 9 = 37. Each missing key adds nothing.
                NumMonthsStr = ReadINIString("ColumnSpecs", "NumHistMonths", ControlFilename, ErrorFound)
                If NumMonthsStr <> "" Then NumMonths = NumMonthsStr
                NumMonthsStr = ReadINIString("ColumnSpecs", "HistOpenBalCols", ControlFilename, ErrorFound)
                ' OpenBalCols is read only when HistOpenBalCols is absent or empty, so an explicit
                ' HistOpenBalCols of 0 still takes precedence over it.
                If NumMonthsStr = "" Then NumMonthsStr = ReadINIString("ColumnSpecs", "OpenBalCols", ControlFilename, ErrorFound)
                If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
                NumMonthsStr = ReadINIString("ColumnSpecs", "NumCurrMonths", ControlFilename, ErrorFound)
                If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
                NumMonthsStr = ReadINIString("ColumnSpecs", "NumProjMonths", ControlFilename, ErrorFound)
                If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
            End If

        Else 'get default (for training mode)

            ' With no model, a nonzero module-level hMatrixSales handle makes the matrix metric
            ' with selector 2 the count; otherwise the count is 50.
            If hMatrixSales <> 0 Then
                NumMonths = GetMatrixMetrics(hMatrixSales, 2)
            Else
                NumMonths = 50
            End If

        End If

        GetNumMonths = NumMonths

    End Function

    ''' <summary>
    ''' Computes the same sum as the non-daily path of GetNumMonths, but without any opening-balance
    ''' columns and with no daily-model branch; for example 24 + 3 + 9 = 36. The no-model fallback
    ''' matches GetNumMonths.
    ''' </summary>
    Function GetNumYTDMonths(ByVal ModelName As String) As Short

        Dim NumMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMonths As Short

        If ModelName <> "" Then

            ControlFilename = GetControlFileName(ModelName)

            NumMonths = 0

            NumMonthsStr = ReadINIString("ColumnSpecs", "NumHistMonths", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonthsStr
            NumMonthsStr = ReadINIString("ColumnSpecs", "NumCurrMonths", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
            NumMonthsStr = ReadINIString("ColumnSpecs", "NumProjMonths", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
            GetNumYTDMonths = NumMonths

        Else 'get default (for training mode)

            If hMatrixSales <> 0 Then
                GetNumYTDMonths = GetMatrixMetrics(hMatrixSales, 2)
            Else
                GetNumYTDMonths = 50
            End If

        End If

    End Function

    ''' <summary>
    ''' Reads NumAddlYears. Both an empty model name and a missing key give 0.
    ''' </summary>
    Function GetNumAddlYears(ByVal ModelName As String) As Short

        Dim NumAddlYearsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumAddlYears As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumAddlYears = 0
            NumAddlYearsStr = ReadINIString("ColumnSpecs", "NumAddlYears", ControlFilename, ErrorFound)
            If NumAddlYearsStr <> "" Then NumAddlYears = NumAddlYearsStr
        Else
            NumAddlYears = 0
        End If

        GetNumAddlYears = NumAddlYears

    End Function

    ''' <summary>
    ''' Reads NumYearsInput, defaulting to 0 the same way.
    ''' </summary>
    Function GetNumYearsInp(ByVal ModelName As String) As Short

        Dim NumYearsInpStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumYearsInp As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumYearsInp = 0
            NumYearsInpStr = ReadINIString("ColumnSpecs", "NumYearsInput", ControlFilename, ErrorFound)
            If NumYearsInpStr <> "" Then NumYearsInp = NumYearsInpStr
        Else
            NumYearsInp = 0
        End If

        GetNumYearsInp = NumYearsInp

    End Function

    ''' <summary>
    ''' Reads NumBudYearsInput. The local names match GetNumYearsInp, but the key read is the budget
    ''' one.
    ''' </summary>
    Function GetBudYearsInp(ByVal ModelName As String) As Short

        Dim NumYearsInpStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumYearsInp As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumYearsInp = 0
            NumYearsInpStr = ReadINIString("ColumnSpecs", "NumBudYearsInput", ControlFilename, ErrorFound)
            If NumYearsInpStr <> "" Then NumYearsInp = NumYearsInpStr
        Else
            NumYearsInp = 0
        End If

        GetBudYearsInp = NumYearsInp

    End Function

    ''' <summary>
    ''' Reads NumBudYTDYears, a year count kept apart from the month count that GetBudYTDMonths
    ''' reads from NumBudYTD.
    ''' </summary>
    Function GetBudYTD(ByVal ModelName As String) As Short

        Dim BudStatsYearsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumBudStatsYears As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumBudStatsYears = 0
            BudStatsYearsStr = ReadINIString("ColumnSpecs", "NumBudYTDYears", ControlFilename, ErrorFound)
            If BudStatsYearsStr <> "" Then NumBudStatsYears = BudStatsYearsStr
        Else
            NumBudStatsYears = 0
        End If

        GetBudYTD = NumBudStatsYears

    End Function

    ''' <summary>
    ''' Reads NumBudYears, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetBudYears(ByVal ModelName As String) As Short

        Dim BudStatsYearsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumBudStatsYears As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumBudStatsYears = 0
            BudStatsYearsStr = ReadINIString("ColumnSpecs", "NumBudYears", ControlFilename, ErrorFound)
            If BudStatsYearsStr <> "" Then NumBudStatsYears = BudStatsYearsStr
        Else
            NumBudStatsYears = 0
        End If

        GetBudYears = NumBudStatsYears

    End Function

    ''' <summary>
    ''' Reads TotMatrixCols. Unlike most readers here, an empty model name yields 50, matching the
    ''' no-model fallbacks in GetNumMonths and GetNumYTDMonths, while a named model without the key
    ''' yields 0.
    ''' </summary>
    Function GetTotMatrixCols(ByVal ModelName As String) As Short

        Dim NumMatrixColsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMatrixCols As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumMatrixCols = 0
            NumMatrixColsStr = ReadINIString("ColumnSpecs", "TotMatrixCols", ControlFilename, ErrorFound)
            If NumMatrixColsStr <> "" Then NumMatrixCols = NumMatrixColsStr
        Else
            NumMatrixCols = 50
        End If

        GetTotMatrixCols = NumMatrixCols

    End Function

    ''' <summary>
    ''' Reads NumSpares, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetNumSpares(ByVal ModelName As String) As Short

        Dim NumMatrixColsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMatrixCols As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumMatrixCols = 0
            NumMatrixColsStr = ReadINIString("ColumnSpecs", "NumSpares", ControlFilename, ErrorFound)
            If NumMatrixColsStr <> "" Then NumMatrixCols = NumMatrixColsStr
        Else
            NumMatrixCols = 0
        End If

        GetNumSpares = NumMatrixCols

    End Function

    ''' <summary>
    ''' Reads NumSpecials, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetNumSpecials(ByVal ModelName As String) As Short

        Dim NumMatrixColsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMatrixCols As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumMatrixCols = 0
            NumMatrixColsStr = ReadINIString("ColumnSpecs", "NumSpecials", ControlFilename, ErrorFound)
            If NumMatrixColsStr <> "" Then NumMatrixCols = NumMatrixColsStr
        Else
            NumMatrixCols = 0
        End If

        GetNumSpecials = NumMatrixCols

    End Function

    ''' <summary>
    ''' Builds the key by appending Num in general format with no padding, so Num 3 reads
    ''' SpecialColname3 and Num 10 reads SpecialColname10. With no model the result is "".
    ''' </summary>
    Function GetSpecialColName(ByVal ModelName As String, ByVal Num As Short) As String

        Dim SpecialColName As String
        Dim ControlFilename As String
        Dim ErrorFound As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            SpecialColName = ReadINIString("ColumnSpecs", "SpecialColname" & Format(Num), ControlFilename, ErrorFound)

        Else
            SpecialColName = ""
        End If

        GetSpecialColName = SpecialColName

    End Function

    ''' <summary>
    ''' Finds the month number (1 to 12) of the first column by stepping back OpenBalCols months
    ''' from the month after the fiscal year end. GlobFYEnd 6 with OpenBalCols 2 gives 6 + 1 - 2 =
    ''' 5. GlobFYEnd 3 with OpenBalCols 5 gives -1, which wraps to 11.
    ''' </summary>
    Function GetFirstMonth(ByVal GlobFYEnd As Short, ByVal OpenBalCols As Integer) As Short

        Dim FirstMonth As Short

        FirstMonth = GlobFYEnd + 1 - OpenBalCols
        ' A single wrap of 12 keeps the result in range as long as OpenBalCols is between 0 and
        ' GlobFYEnd + 12.
        If FirstMonth < 1 Then FirstMonth = FirstMonth + 12
        ' A value of 13 arises only when GlobFYEnd is 12 and OpenBalCols is 0.
        If FirstMonth = 13 Then FirstMonth = 1

        GetFirstMonth = FirstMonth

    End Function

    ''' <summary>
    ''' Works out the fiscal year of the first history column. It uses FiscalYear, the history
    ''' length in years, and whether the history opening-balance columns reach back past the year
    ''' end month. With no model name it returns FiscalYear - 2.
    ''' </summary>
    Function GetFirstHistYear(ByVal ModelName As String, ByVal FiscalYear As Short, ByVal GlobFYEnd As Short) As Short

        Dim NumHistMonths As Short
        Dim NumHistYears As Short
        Dim FirstHistYear As Short
        Dim ControlFilename As String

        Dim HistOpenBalStr As String
        Dim HistOpenBalCols As Short
        Dim ErrorFound As Short
        Dim FYEnd As Short
        Dim FirstStatmentFY As Short

        FYEnd = GlobFYEnd
        FirstStatmentFY = FiscalYear

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)

            NumHistMonths = 0
            HistOpenBalStr = ReadINIString("ColumnSpecs", "NumHistMonths", ControlFilename, ErrorFound)
            If HistOpenBalStr <> "" Then NumHistMonths = HistOpenBalStr
            ' Adding eleven before the integer division counts a partial year as a whole one. So
            ' 24 months give 2 years, 18 give 2, 30 give 3 and 6 or 5 give 1.
            NumHistYears = (NumHistMonths + 11) \ 12

            HistOpenBalCols = 0
            HistOpenBalStr = ReadINIString("ColumnSpecs", "HistOpenBalCols", ControlFilename, ErrorFound)
            If HistOpenBalStr <> "" Then HistOpenBalCols = HistOpenBalStr
            ' With NumHistMonths 24, a year end of 12 gives FiscalYear - 2. A year end of 6 with
            ' HistOpenBalCols 2 gives FiscalYear - 3, and with HistOpenBalCols 8, which is above
            ' 6, it gives FiscalYear - 4. When GlobFYEnd is 12 the opening-balance count is
            ' ignored.
            If GlobFYEnd = 12 Then
                FirstHistYear = FirstStatmentFY - NumHistYears
            Else
                If HistOpenBalCols > FYEnd Then
                    FirstHistYear = FirstStatmentFY - NumHistYears - 2
                Else
                    FirstHistYear = FirstStatmentFY - NumHistYears - 1
                End If
            End If
        Else
            FirstHistYear = FirstStatmentFY - 2
        End If

        GetFirstHistYear = FirstHistYear

    End Function

    ''' <summary>
    ''' Applies the GetFirstHistYear rule without the history years. The result is FiscalYear when
    ''' the year end is 12 or there is no model, and one year earlier otherwise. It is two years
    ''' earlier when BudOpenBalCols exceeds the year end month, so year end 6 with BudOpenBalCols 7
    ''' gives FiscalYear - 2.
    ''' </summary>
    Function GetFirstBudYear(ByVal ModelName As String, ByVal FiscalYear As Short, ByVal GlobFYEnd As Short) As Short

        Dim FirstBudYear As Short
        Dim ControlFilename As String

        Dim BudOpenBalStr As String
        Dim BudOpenBalCols As Short
        Dim ErrorFound As Short
        Dim FYEnd As Short
        Dim FirstStatmentFY As Short

        FYEnd = GlobFYEnd
        FirstStatmentFY = FiscalYear

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)

            BudOpenBalCols = 0
            BudOpenBalStr = ReadINIString("ColumnSpecs", "BudOpenBalCols", ControlFilename, ErrorFound)
            If BudOpenBalStr <> "" Then BudOpenBalCols = BudOpenBalStr
            If GlobFYEnd = 12 Then
                FirstBudYear = FirstStatmentFY
            Else
                If BudOpenBalCols > FYEnd Then
                    FirstBudYear = FirstStatmentFY - 2
                Else
                    FirstBudYear = FirstStatmentFY - 1
                End If
            End If
        Else
            FirstBudYear = FirstStatmentFY
        End If

        GetFirstBudYear = FirstBudYear

    End Function

    ''' <summary>
    ''' Drops everything from the last dot onward, so "Sales.v2.csv" gives "Sales.v2" and a name
    ''' with no dot comes back unchanged. The search covers the whole string, so a dot in a folder
    ''' name is the one found when the file part has none.
    ''' </summary>
    Function GetBaseFileName(ByVal FullFileName As String) As String

        Dim DotPos As Short
        Dim BaseFileName As String

        DotPos = InStrRev(FullFileName, ".")
        If DotPos > 0 Then
            BaseFileName = Mid(FullFileName, 1, DotPos - 1)
            GetBaseFileName = BaseFileName
        Else
            GetBaseFileName = FullFileName
        End If

    End Function

    ''' <summary>
    ''' Builds the export file name from the current file's base name. "Projection" gives a fixed
    ''' -Fcst suffix. Any other value is treated as a budget and gets -BUD plus four characters
    ''' taken from the name of a matrix column, counted from the model layout.
    ''' </summary>
    Function GetFcstFileName(ByVal CurrFileName As String, ByVal BudgetOrProjection As String) As String

        Dim StartCol As Short
        Dim EndCol As Short
        Dim OutputFileName As String

        If BudgetOrProjection = "Projection" Then
            OutputFileName = GetBaseFileName(CurrFileName) & "-Fcst.CSV"
        Else
            ' StartCol is the first column after the history opening-balance columns and the
            ' history month columns.
            StartCol = GetHistOpenBalCols(GlobModelName) + GetNumHistMonths(GlobModelName) + 1
            If BudgetOrProjection = "CY Budget" Then
                ' For "CY Budget", EndCol sits the current plus projection months past StartCol,
                ' and the name comes from the column 11 beyond EndCol. For example, 1 opening
                ' column and 24 history months give StartCol 26, and 3 current plus 9 projection
                ' months give EndCol 38, so column 49 is used.
                EndCol = StartCol + GetNumProjMonths(GlobModelName) + GetNumCurrMonths(GlobModelName)
                ' Characters 5 to 8 of the text GetAPIString returns for the column name go into
                ' the file name. A shorter name contributes fewer characters.
                Dim ColName As String = Mid(GetAPIString(GetColName(hMatrixSales, EndCol + 12 - 1)), 5, 4)
                OutputFileName = GetBaseFileName(CurrFileName) & "-BUD" & ColName & ".CSV"
            Else
                ' Every other budget choice shifts EndCol by another 12. With the same layout
                ' EndCol is 50, and column 61 supplies the characters.
                EndCol = StartCol + GetNumProjMonths(GlobModelName) + GetNumCurrMonths(GlobModelName) + 12
                Dim ColName As String = Mid(GetAPIString(GetColName(hMatrixSales, EndCol + 12 - 1)), 5, 4)
                OutputFileName = GetBaseFileName(CurrFileName) & "-BUD" & ColName & ".CSV"
            End If
        End If

        GetFcstFileName = OutputFileName

    End Function

    ''' <summary>
    ''' Returns the BudAbbrev setting, or "BUD" when it is empty. There is no empty-name check here,
    ''' so the control file name is always looked up. The value read is the parameter, not any
    ''' module-level value of the same name.
    ''' </summary>
    Function GetBudAbbrev(GlobModelName As String) As String

        Dim ControlFilename As String
        Dim BudgetAbbrev As String
        Dim ErrorFound As Integer
        Dim BudAbbrevString As String

        ControlFilename = GetControlFileName(GlobModelName)
        BudAbbrevString = ReadINIString("ColumnSpecs", "BudAbbrev", ControlFilename, ErrorFound)
        If BudAbbrevString = "" Then
            BudgetAbbrev = "BUD"
        Else
            BudgetAbbrev = BudAbbrevString
        End If

        GetBudAbbrev = BudgetAbbrev

    End Function

    ''' <summary>
    ''' Reads NumCurrMonths as an Integer. A blank model name leaves the Integer at its default of
    ''' 0.
    ''' </summary>
    Function GetNumCurrMonths(ByVal ModelName As String) As Integer

        Dim NumCurrMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumCurrMonths As Integer

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumCurrMonths = 0
            NumCurrMonthsStr = ReadINIString("ColumnSpecs", "NumCurrMonths", ControlFilename, ErrorFound)
            If NumCurrMonthsStr <> "" Then NumCurrMonths = NumCurrMonthsStr
        End If

        GetNumCurrMonths = NumCurrMonths

    End Function

    ''' <summary>
    ''' Reads NumProjMonths, giving 0 when the key is absent or there is no model. GetFcstFileName
    ''' uses it for its column offsets.
    ''' </summary>
    Function GetNumProjMonths(ByVal ModelName As String) As Short

        Dim NumProjMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumProjMonths As Short

        NumProjMonths = 0
        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumProjMonths = 0
            NumProjMonthsStr = ReadINIString("ColumnSpecs", "NumProjMonths", ControlFilename, ErrorFound)
            If NumProjMonthsStr <> "" Then NumProjMonths = NumProjMonthsStr
        End If

        GetNumProjMonths = NumProjMonths

    End Function

    ''' <summary>
    ''' Reads NumQtrs, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetNumQtrs(ByVal ModelName As String) As Short

        Dim NumQtrsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumQtrs As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumQtrs = 0
            NumQtrsStr = ReadINIString("ColumnSpecs", "NumQtrs", ControlFilename, ErrorFound)
            If NumQtrsStr <> "" Then NumQtrs = NumQtrsStr
        Else
            NumQtrs = 0
        End If

        GetNumQtrs = NumQtrs

    End Function

    ''' <summary>
    ''' Reads NumBudQtrs, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetBudQtrs(ByVal ModelName As String) As Short

        Dim NumQtrsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumQtrs As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumQtrs = 0
            NumQtrsStr = ReadINIString("ColumnSpecs", "NumBudQtrs", ControlFilename, ErrorFound)
            If NumQtrsStr <> "" Then NumQtrs = NumQtrsStr
        Else
            NumQtrs = 0
        End If

        GetBudQtrs = NumQtrs

    End Function

    ''' <summary>
    ''' Reads the NumYTDYears key, giving 0 when it is absent or there is no model.
    ''' </summary>
    Function GetNumYtd(ByVal ModelName As String) As Short

        Dim NumYtdStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumYtd As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumYtd = 0
            NumYtdStr = ReadINIString("ColumnSpecs", "NumYTDYears", ControlFilename, ErrorFound)
            If NumYtdStr <> "" Then NumYtd = NumYtdStr
        Else
            NumYtd = 0
        End If

        GetNumYtd = NumYtd

    End Function

    ''' <summary>
    ''' Returns the budget month count including the budget opening-balance columns, that is
    ''' NumBudMonths plus BudOpenBalCols; for example 12 + 1 = 13.
    ''' </summary>
    Function GetBudMonths(ByVal ModelName As String) As Short

        Dim NumBudgetDataMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumBudgetDataMonths As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumBudgetDataMonths = 0
            NumBudgetDataMonthsStr = ReadINIString("ColumnSpecs", "NumBudMonths", ControlFilename, ErrorFound)
            If NumBudgetDataMonthsStr <> "" Then NumBudgetDataMonths = NumBudgetDataMonthsStr
            NumBudgetDataMonthsStr = ReadINIString("ColumnSpecs", "BudOpenBalCols", ControlFilename, ErrorFound)
            If NumBudgetDataMonthsStr <> "" Then NumBudgetDataMonths = NumBudgetDataMonths + CShort(NumBudgetDataMonthsStr)
        Else
            NumBudgetDataMonths = 0
        End If

        GetBudMonths = NumBudgetDataMonths

    End Function

    ''' <summary>
    ''' Reads BudOpenBalCols alone. This is the same key that GetBudMonths adds and that
    ''' GetFirstBudYear compares with the year end.
    ''' </summary>
    Function GetBudOpenBalCols(ByVal ModelName As String) As Short

        Dim PYOpenBalColsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim PrevYearOpenBalCols As Short

        PrevYearOpenBalCols = 0
        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            PrevYearOpenBalCols = 0
            PYOpenBalColsStr = ReadINIString("ColumnSpecs", "BudOpenBalCols", ControlFilename, ErrorFound)
            If PYOpenBalColsStr <> "" Then PrevYearOpenBalCols = PYOpenBalColsStr
        End If

        GetBudOpenBalCols = PrevYearOpenBalCols

    End Function

    ''' <summary>
    ''' Reads NumBudYTD, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetBudYTDMonths(ByVal ModelName As String) As Short

        Dim NumBudgetYTDMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumBudgetYTDMonths As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumBudgetYTDMonths = 0
            NumBudgetYTDMonthsStr = ReadINIString("ColumnSpecs", "NumBudYTD", ControlFilename, ErrorFound)
            If NumBudgetYTDMonthsStr <> "" Then NumBudgetYTDMonths = NumBudgetYTDMonthsStr
        Else
            NumBudgetYTDMonths = 0
        End If

        GetBudYTDMonths = NumBudgetYTDMonths

    End Function

    ''' <summary>
    ''' Reads NumBudAVG, giving 0 when the key is absent or there is no model.
    ''' </summary>
    Function GetBudAvgMonths(ByVal ModelName As String) As Short

        Dim NumBudAVGMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumBudAVGMonths As Short

        If ModelName <> "" Then
            ControlFilename = GetControlFileName(ModelName)
            NumBudAVGMonths = 0
            NumBudAVGMonthsStr = ReadINIString("ColumnSpecs", "NumBudAVG", ControlFilename, ErrorFound)
            If NumBudAVGMonthsStr <> "" Then NumBudAVGMonths = NumBudAVGMonthsStr
        Else
            NumBudAVGMonths = 0
        End If

        GetBudAvgMonths = NumBudAVGMonths

    End Function

    ''' <summary>
    ''' Builds the full path of a model's user profile ini file. The folder comes from the model's
    ''' SubDir entry in models.ini under the application path. The file stem comes from
    ''' UserProfileFile in the Overall section of the control file, and a non-empty UserName is
    ''' added after a dash. An empty model name returns "" unless the special profile flag is set.
    ''' </summary>
    Function GetUserProfileFile(ByVal ModelName As String, ByVal UserName As String) As String

        Dim SubDir As String
        Dim ControlFileName As String
        Dim UserProfileFile As String
        Dim UserProfileFilePath As String
        Dim ErrorFound As Short

        If GlobDoingSpecialProfileFile Then
            GetUserProfileFile = GlobSpecialProfileFileName
            Exit Function
        End If

        GetUserProfileFile = ""
        If ModelName <> "" Then
            ControlFileName = AppPath & "\models.ini"
            ' The models.ini section is named after the model, and a missing SubDir falls back to
            ' the model name itself.
            SubDir = ReadINIString(ModelName, "SubDir", ControlFileName, ErrorFound)
            If SubDir = "" Then SubDir = ModelName
            ControlFileName = GetControlFileName(ModelName)
            UserProfileFile = ReadINIString("Overall", "UserProfileFile", ControlFileName, ErrorFound)
            ' A stem of Prof gives Prof-U.ini for user U, and Prof.ini with no user. If the key is
            ' missing, the name is just ".ini" or "-U.ini".
            If UserName <> "" Then
                UserProfileFile = UserProfileFile & "-" & UserName & ".ini"
            Else
                UserProfileFile = UserProfileFile & ".ini"
            End If
            ' The folder of GlobIniFileName_AllModels is the base for relative subfolders. It is
            ' joined to the subfolder with no separator added here.
            UserProfileFilePath = GetPathOnly(GlobIniFileName_AllModels)

            If SubDir = "" Then
                GetUserProfileFile = UserProfileFilePath & ModelName & "\" & UserProfileFile
            ElseIf InStr(SubDir, ":") > 0 Or InStr(SubDir, "\\") > 0 Then
                GetUserProfileFile = SubDir & "\" & UserProfileFile
            Else
                GetUserProfileFile = UserProfileFilePath & SubDir & "\" & UserProfileFile
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds the NumHistYTD, NumCurrYTD and NumProjYTD settings, for example 2 + 1 + 1 = 4. Missing
    ''' keys add 0, and a blank model name gives 0.
    ''' </summary>
    Function GetYTDMonths(ByVal ModelName As String) As Short

        Dim NumMonthsStr As String
        Dim ControlFilename As String
        Dim ErrorFound As Short
        Dim NumMonths As Short

        If ModelName <> "" Then

            ControlFilename = GetControlFileName(ModelName)
            NumMonths = 0
            NumMonthsStr = ReadINIString("ColumnSpecs", "NumHistYTD", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonthsStr
            NumMonthsStr = ReadINIString("ColumnSpecs", "NumCurrYTD", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
            NumMonthsStr = ReadINIString("ColumnSpecs", "NumProjYTD", ControlFilename, ErrorFound)
            If NumMonthsStr <> "" Then NumMonths = NumMonths + CShort(NumMonthsStr)
            GetYTDMonths = NumMonths

        Else

            GetYTDMonths = 0

        End If

    End Function

    ''' <summary>
    ''' Reads a named variable from a matrix and returns it as a number. GetMatrixVar returns an
    ''' Integer, which GetAPIString turns into text; empty or non-numeric text gives 0.
    ''' </summary>
    Function GetIntMatrixVar(ByVal hMatrix As Long, ByVal VarName As String) As Short

        Dim StringExpression As Integer
        Dim StringExpression2 As String

        GetIntMatrixVar = 0

        StringExpression = GetMatrixVar(hMatrix, VarName, "")
        StringExpression2 = GetAPIString(StringExpression)
        ' IsNumeric accepts decimals, which CInt rounds halves to even, so "2.5" gives 2 and "3.5"
        ' gives 4. A number outside the Short range throws when it is stored in the result.
        If StringExpression2 <> "" Then If IsNumeric(StringExpression2) Then GetIntMatrixVar = CInt(StringExpression2)
    End Function

    ''' <summary>
    ''' The hMatrixSales parameter hides the module-level handle of the same name, so the search
    ''' runs on whatever matrix is passed in. Each bound may be a row number in text or a row name.
    ''' A bound that is empty or resolves to 0 becomes the first row, or the last row given by the
    ''' matrix metric with selector 1.
    ''' </summary>
    Function FindFlexName(ByVal hMatrixSales As Long, ByVal FlexName As String, ByVal FirstRowName As String, ByVal LastRowName As String) As Short

        'This function does a linear search to return the flex row number associated with a flex name

        Dim FirstRowNum As Short
        Dim LastRowNum As Short
        Dim CurrRow As Short
        Dim CurrFlexName As String
        Dim TempInt As Integer

        FirstRowNum = 0
        LastRowNum = 0
        If FirstRowName <> "" Then
            If IsNumeric(FirstRowName) Then
                FirstRowNum = FirstRowName
            Else
                FirstRowNum = GetRowNum(hMatrixSales, FirstRowName)
            End If
        End If
        If LastRowName <> "" Then
            If IsNumeric(LastRowName) Then
                LastRowNum = LastRowName
            Else
                LastRowNum = GetRowNum(hMatrixSales, LastRowName)
            End If
        End If
        If FirstRowNum = 0 Then FirstRowNum = 1
        If LastRowNum = 0 Then LastRowNum = GetMatrixMetrics(hMatrixSales, 1)

        ' The lowest matching row wins. Under Option Compare Text the name match ignores case. A
        ' first bound above the last bound skips the loop, and the function returns 0.
        For CurrRow = FirstRowNum To LastRowNum
            TempInt = GetFlexName(hMatrixSales, CurrRow)
            CurrFlexName = GetAPIString(TempInt)
            If FlexName = CurrFlexName Then
                FindFlexName = CurrRow
                Exit Function
            End If
        Next CurrRow

        ' A result of 0 means no row in the range matched.
        FindFlexName = 0

    End Function

    ''' <summary>
    ''' Returns the first column holding a nonzero value in the named row of the sales matrix. A
    ''' nonzero DoingYears scans the year columns between the matrix variables FirstHistYear and
    ''' LastHistYear. A zero DoingYears scans month columns 1 through CYActMon.
    ''' </summary>
    Function FindFirstNonZeroColNum(ByVal RowName As String, ByVal DoingYears As Short) As Short

        Dim CurrColNum As Short
        Dim LastColNum As Short
        Dim LastMonNum As Short
        Dim FirstColNum As Short
        Dim CurrCell As Double
        Dim CurrRow As Integer

        FindFirstNonZeroColNum = 0
        ' Missing matrix variables come back as 0 through GetIntMatrixVar. A year scan then covers
        ' only column 0, and a month scan covers nothing.
        FirstColNum = GetIntMatrixVar(hMatrixSales, "FirstHistYear")
        LastMonNum = GetIntMatrixVar(hMatrixSales, "CYActMon")
        LastColNum = GetIntMatrixVar(hMatrixSales, "LastHistYear")

        CurrRow = GetRowNum(hMatrixSales, RowName)
        If CurrRow > 0 Then
            ' DoingYears is a Short tested as a condition, so any nonzero value picks the year
            ' scan. If every scanned cell is zero, the result stays at the start of the range
            ' rather than 0, matching a row whose first cell is nonzero.
            If DoingYears Then
                FindFirstNonZeroColNum = FirstColNum
                For CurrColNum = FirstColNum To LastColNum
                    ' CurrCell is handed to GetCell for each cell and then compared with zero.
                    GetCell(hMatrixSales, CurrCell, CurrRow, CurrColNum)
                    If CurrCell <> 0 Then
                        FindFirstNonZeroColNum = CurrColNum
                        Exit For
                    End If
                Next CurrColNum
            Else
                FindFirstNonZeroColNum = 1
                For CurrColNum = 1 To LastMonNum
                    GetCell(hMatrixSales, CurrCell, CurrRow, CurrColNum)
                    If CurrCell <> 0 Then
                        FindFirstNonZeroColNum = CurrColNum
                        Exit For
                    End If
                Next CurrColNum
            End If
        Else
            ' A row name that does not resolve to a positive row number gets the same
            ' start-of-range result as an all-zero row.
            If DoingYears Then
                FindFirstNonZeroColNum = FirstColNum
            Else
                FindFirstNonZeroColNum = 1
            End If
        End If

    End Function

End Module
