Option Compare Text

Imports WindowsApplication1.EncoreFunctions

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Chooses columns for the sales matrix identified by hMatrixSales and hands them back through
    ''' SelectColArray. SelectColArray is a 1-based array: its upper bound equals the number of
    ''' chosen columns, and index 0 is never filled. Branches are tried in this order: the by-column
    ''' state, daily models, ActProjBud "Act", ActProjBud "Proj", BudType "CY", and finally any
    ''' other budget type. Each branch writes a selection string into the matrix settings, usually
    ''' writes a ProtectedCols count or range, and often sets GlobMarkCol. A path that never
    ''' reassigns SelectColArray returns the caller's array unchanged.
    ''' </summary>
    Public Sub SetViewVariables(ByVal hMatrixSales As Integer, ByVal GlobHistView As Short, ByVal PeriodType As String,
                                ByVal ActProjBud As String, ByVal BudType As String, ByVal FirstColName As String, ByVal LastColName As String, ByRef SelectColArray() As Short)
        Dim TPMonth, TPActMonth, TPQtr, TPActQtr As String
        Dim TPYTD As String = ""
        Dim TPHistYear, TPActYear As String
        Dim LastHistYear, MarkCol, FirstProjCol, LastProjCol, iter2 As Short
        Dim HistMonths As String
        Dim iter1, FirstHistYear, icol As Short
        Dim iter As Short = 0
        ' LastActCol and LastActQtr start at 1, not 0. Every branch that reads them first loads
        ' the real value from the matrix settings, so the starting value only matters if a new
        ' branch forgets that load.
        Dim LastActCol As Integer = 1
        Dim LastActQtr As Short = 1
        Dim TPActYTD As String = ""
        Dim TPBud As String
        ' Short locals declared without a value start at 0 in VB. MarkCol and ProtectedCols
        ' therefore read as 0 in any branch that does not assign them, and settings strings
        ' formatted from them will then carry 0.
        Dim LastActYTD, NewFirstProjCol, NewLastProjCol, NxtIteration, LastIteration, CompCol, FirstActCol, BudYearCol, FirstBudCol, LastBudCol, LastActYear, FirstProjBudCol, LastProjBudCol, NumAddlYears, NumMonths, NumBudMonths, LastActMonth, RowNum As Short
        Dim CellValue As Double
        Dim LastHistMon, LastHistWeek, LastHistDay, LastHistCol, FirstHistMonthCol, LastHistDayCol, LastHistMonthCol, LastHistWeekCol As Short
        Dim FirstMonCol, LastMonCol, SecondLastMonCol As Integer
        Dim ColSelection As String = ""
        Dim ProtectedCols, NumHistYears, LastHistYTD, StartYTDCol, MaxProjCol, NumProjYears, LastProjYear As Short
        Dim ExpFirstColName, ExpLastColName As String

        Dim NumProjYearsAsMonths, FirstOldProjCol, LastOldProjCol As Short
        ' The setting is read once, with 0 passed as the default. The projection Quarters and YTD
        ' branches use it. The projection Years branch reads the same setting again into
        ' NumProjYears.
        NumProjYearsAsMonths = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 0)
        ' VLastRow is shared state, not a local. The value from metric index 1 is written back as
        ' the VlastRow setting before any branch runs, so it is stored even when the by-column
        ' state exits early.
        VLastRow = GetMatrixMetrics(hMatrixSales, 1)
        ' There is code in SurvivalWare that adds a new row to a matrix for a within class projection. Prior to that code
        ' being triggered, the states of VLastRow is different. If it isn't adjusted, then the projected areas in the
        ' matrix sheet don't draw correctly. The code below is added to address that issue.
        SetMatrixVar(hMatrixSales, "VlastRow", Format(VLastRow))

        ' Option Compare Text is in force, so this test and every PeriodType, ActProjBud and
        ' BudType comparison below ignore case: "days" and "Days" pick the same branch. In the
        ' by-column state, SetByColViewVariables makes the whole choice with the same array and
        ' column names, and nothing below runs.
        If GlobViewState = "ByColView" Then
            SetByColViewVariables(hMatrixSales, GlobHistView, FirstColName, LastColName, SelectColArray)
            Exit Sub
        End If

        ' The arithmetic below assumes a fixed column layout for daily models. Week columns follow
        ' the GetNumDays day columns, and month columns follow days plus weeks. ActProjBud and
        ' BudType play no part in this branch.
        If GlobModelType = ModType.Daily Then
            ' Each marker comes from column 1 of the row whose label GetRowNum finds. When no row
            ' matches, RowNum is 0 and the marker keeps 0. CShort rounds the Double half to even
            ' on a .5 tie and raises an exception above 32767.
            RowNum = GetRowNum(hMatrixSales, "Last Hist Month")
            If RowNum > 0 Then
                GetCell(hMatrixSales, CellValue, RowNum, 1)
                LastHistMon = CShort(CellValue)
            End If
            RowNum = GetRowNum(hMatrixSales, "Last Hist Week")
            If RowNum > 0 Then
                GetCell(hMatrixSales, CellValue, RowNum, 1)
                LastHistWeek = CShort(CellValue)
            End If
            RowNum = GetRowNum(hMatrixSales, "Last Hist Day")
            If RowNum > 0 Then
                GetCell(hMatrixSales, CellValue, RowNum, 1)
                LastHistDay = CShort(CellValue)
            End If
            RowNum = GetRowNum(hMatrixSales, "Last Hist Col")
            If RowNum > 0 Then
                GetCell(hMatrixSales, CellValue, RowNum, 1)
                LastHistCol = CShort(CellValue)
            End If
            ' A missing or zero "Last Hist Col" falls back to 31, so the Days windows below always
            ' have a right edge.
            If LastHistCol = 0 Then
                LastHistCol = 31
            End If
            ' In Days, views 1, 2 and 3 select the last 7, 30 and 90 columns ending at
            ' LastHistCol. Worked example with LastHistCol 31: view 1 gives 25-31, view 2 gives
            ' 2-31, and view 3 gives 31 - 89 = -58, which the clamp raises to 1, giving 1-31. Any
            ' other view value takes both ends from the column names and replaces LastHistCol too.
            If PeriodType = "Days" Then
                ' Days, MTD and Weeks all store 999 in GlobMarkCol. Only the Months branch below
                ' replaces it.
                GlobMarkCol = 999
                If GlobHistView = 1 Then
                    FirstProjCol = LastHistCol - 6
                ElseIf GlobHistView = 2 Then
                    FirstProjCol = LastHistCol - 29
                ElseIf GlobHistView = 3 Then
                    FirstProjCol = LastHistCol - 89
                Else
                    ' The names go to LookupColName exactly as passed. Unlike the non-daily
                    ' branches, there is no ExpandArgument step here.
                    FirstProjCol = LookupColName(hMatrixSales, FirstColName)
                    LastHistCol = LookupColName(hMatrixSales, LastColName)
                End If
                If FirstProjCol <= 0 Then
                    FirstProjCol = 1
                End If
                LastProjCol = LastHistCol
                ' ColSelection becomes GlobColSelection after the period branches, and the same
                ' text is stored as HistDays. SelectColArray is not filled here: the shared loop
                ' after the period branches fills it from FirstProjCol to LastProjCol.
                ColSelection = Format(FirstProjCol) & "-" & Format(LastHistCol)
                SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(LastHistCol))
            ElseIf PeriodType = "MTD" Then
                GlobMarkCol = 999
                ' MTD month columns start after all day, week and month columns. Example: if
                ' GetNumDays, GetNumWeeks and GetNumMonths return 31, 5 and 12, then
                ' FirstHistMonthCol is 49. With LastHistMon 4, LastHistDayCol is 49 + 4 - 1 = 52.
                FirstHistMonthCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + GetNumMonths(GlobModelName) + 1
                LastHistDayCol = FirstHistMonthCol + LastHistMon - 1
                ' View 1 pairs the last history day column with the column GetMonthEndCol returns,
                ' and stores the pair with a comma between them.
                If GlobHistView = 1 Then
                    LastHistMonthCol = GetMonthEndCol(GlobModelName)
                    FirstProjCol = LastHistDayCol
                    LastProjCol = LastHistMonthCol
                    ColSelection = Format(LastHistDayCol) & "," & Format(LastHistMonthCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(LastHistDayCol) & "," & Format(LastHistMonthCol))
                ElseIf GlobHistView = 2 Then
                    ' View 2 reaches back two columns but stays inside the block that starts at
                    ' FirstHistMonthCol. With LastHistDayCol 52 the range is 50-52. With
                    ' LastHistDayCol 50 the start would be 48, which is raised to 49.
                    FirstProjCol = LastHistDayCol - 2
                    If FirstProjCol < FirstHistMonthCol Then
                        FirstProjCol = FirstHistMonthCol
                    End If
                    LastProjCol = LastHistDayCol
                    ColSelection = Format(FirstProjCol) & "-" & Format(LastHistDayCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(LastHistDayCol))
                ElseIf GlobHistView = 3 Then
                    ' View 3 covers the month block up to LastHistDayCol. The stored text begins
                    ' at FirstHistMonthCol.
                    FirstProjCol = FirstHistMonthCol
                    LastProjCol = LastHistDayCol
                    ColSelection = Format(FirstHistMonthCol) & "-" & Format(LastHistDayCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstHistMonthCol) & "-" & Format(LastHistDayCol))
                Else
                    ' Custom MTD range: both ends come from the passed column names, and the text
                    ' uses a dash.
                    FirstProjCol = LookupColName(hMatrixSales, FirstColName)
                    LastProjCol = LookupColName(hMatrixSales, LastColName)
                    ColSelection = Format(FirstProjCol) & "-" & Format(LastProjCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(LastProjCol))
                End If
            ElseIf PeriodType = "Weeks" Then
                GlobMarkCol = 999
                ' In Weeks, the last history week sits at GetNumDays plus LastHistWeek, because
                ' week columns follow the day columns. With 31 day columns and LastHistWeek 10
                ' that is column 41. Views 1, 2 and 3 then start at 38, 28 and 15.
                LastHistWeekCol = GetNumDays(GlobModelName) + LastHistWeek
                LastProjCol = LastHistWeekCol
                If GlobHistView = 1 Then
                    FirstProjCol = LastHistWeekCol - 3
                ElseIf GlobHistView = 2 Then
                    FirstProjCol = LastHistWeekCol - 13
                ElseIf GlobHistView = 3 Then
                    FirstProjCol = LastHistWeekCol - 26
                Else
                    FirstProjCol = LookupColName(hMatrixSales, FirstColName)
                    LastProjCol = LookupColName(hMatrixSales, LastColName)
                End If
                ' The start is held at or after the first week column, so the window never reaches
                ' into day columns. In the example, view 3's 15 becomes 32. This clamp also
                ' applies to a custom range.
                If FirstProjCol <= GetNumDays(GlobModelName) + 1 Then
                    FirstProjCol = GetNumDays(GlobModelName) + 1
                End If
                ColSelection = Format(FirstProjCol) & "-" & Format(LastProjCol)
                SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(LastProjCol))
            ElseIf PeriodType = "Months" Then
                ' Months draws on two blocks. Month columns FirstMonCol..LastMonCol come after
                ' days and weeks. LastHistDayCol lies in the later block after days, weeks and
                ' months. Example with counts 31, 5 and 12 and LastHistMon 4: FirstMonCol 37,
                ' LastMonCol 40, SecondLastMonCol 39, LastHistDayCol 52.
                FirstMonCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + 1
                LastMonCol = FirstMonCol + LastHistMon - 1
                SecondLastMonCol = LastMonCol - 1
                ' With LastHistMon 1 or 2, the second-last column would land at or before the
                ' first month column, so it is held at FirstMonCol.
                If SecondLastMonCol <= FirstMonCol Then
                    SecondLastMonCol = FirstMonCol
                End If
                FirstHistMonthCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + GetNumMonths(GlobModelName) + 1
                LastHistDayCol = FirstHistMonthCol + LastHistMon - 1
                ' View 1 shows a single month column, SecondLastMonCol, so both ends of the range
                ' are that column and MarkCol is 1.
                If GlobHistView = 1 Then
                    LastHistMonthCol = GetMonthEndCol(GlobModelName)
                    FirstProjCol = SecondLastMonCol
                    LastProjCol = FirstProjCol
                    ColSelection = Format(SecondLastMonCol) & "," & Format(LastHistMonthCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(SecondLastMonCol) & "," & Format(LastHistMonthCol))
                    MarkCol = 1
                ElseIf GlobHistView = 2 Then
                    LastHistMonthCol = GetMonthEndCol(GlobModelName)
                    ' View 2 takes up to three month columns, ends the range at SecondLastMonCol,
                    ' and clamps the start at FirstMonCol. With LastMonCol 40: FirstProjCol 38,
                    ' LastProjCol 39, MarkCol 39 - 38 + 2 = 3.
                    FirstProjCol = LastMonCol - 2
                    If FirstProjCol < FirstMonCol Then
                        FirstProjCol = FirstMonCol
                    End If
                    MarkCol = SecondLastMonCol - FirstProjCol + 2
                    LastProjCol = SecondLastMonCol
                    ColSelection = Format(FirstProjCol) & "-" & Format(SecondLastMonCol) & "," & Format(LastHistDayCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(SecondLastMonCol) & "," & Format(LastHistDayCol))
                ElseIf GlobHistView = 3 Then
                    LastHistMonthCol = GetMonthEndCol(GlobModelName)
                    ' View 3 lists every month column from FirstMonCol to SecondLastMonCol, and
                    ' MarkCol equals that count. Columns 37 to 39 give MarkCol 3.
                    FirstProjCol = FirstMonCol
                    LastProjCol = SecondLastMonCol
                    MarkCol = SecondLastMonCol - FirstProjCol + 1
                    ColSelection = Format(FirstProjCol) & "-" & Format(SecondLastMonCol) & "," & Format(LastHistDayCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(SecondLastMonCol) & "," & Format(LastHistDayCol))
                Else
                    ' In this custom case MarkCol is never assigned, so the ProtectedCols written
                    ' below stores whatever MarkCol holds.
                    FirstProjCol = LookupColName(hMatrixSales, FirstColName)
                    LastProjCol = LookupColName(hMatrixSales, LastColName)
                    ColSelection = Format(FirstProjCol) & "-" & Format(LastProjCol)
                    SetMatrixVar(hMatrixSales, "HistDays", Format(FirstProjCol) & "-" & Format(LastProjCol))
                End If
                ' The Months array is built here, and the shared loop after the period branches
                ' skips Months. For view values 1 and above, one extra slot holds LastHistDayCol.
                ' In the view 2 example the bound is 39 - 38 + 2 = 3, giving 38, 39, 52.
                ' GlobMarkCol is stored one above MarkCol, and ProtectedCols gets MarkCol itself.
                If LastProjCol >= FirstProjCol Then
                    ' Custom view values above 3 also take this path. MarkCol is 0 there, so
                    ' GlobMarkCol becomes 1.
                    If GlobHistView >= 1 Then
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = LastHistDayCol
                        GlobMarkCol = MarkCol + 1
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format(MarkCol))
                    Else
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        GlobMarkCol = 999
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format(MarkCol))
                    End If
                End If
            End If
            ' GlobColSelection is refreshed only for daily models. The non-daily branches leave
            ' its earlier value in place.
            GlobColSelection = ColSelection
            ' For Days, MTD and Weeks the array holds every column from FirstProjCol to
            ' LastProjCol at indexes 1..n. If the range is reversed, or PeriodType matches none of
            ' the four daily periods, SelectColArray is not reassigned.
            If PeriodType <> "Months" Then
                If LastProjCol >= FirstProjCol Then
                    ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                    For iter = FirstProjCol To LastProjCol
                        SelectColArray((iter - FirstProjCol) + 1) = iter
                    Next
                End If
            End If
        Else
            ' Actuals view. GlobMarkCol starts at 999 here, and only some of the branches below
            ' replace it.
            If ActProjBud = "Act" Then
                GlobMarkCol = 999
                If PeriodType = "Months" Then
                    If GlobHistView = 0 Then
                        ' For view 0 the passed names go through ExpandArgument with
                        ' GlobLastActMonth and GlobCurrFiscalYear before lookup. The found ends
                        ' are also kept in GlobFirstCol and GlobLastCol.
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        ' CYActMon is parsed with CShort, which raises an exception if the setting
                        ' text is not a number. MarkCol counts the selected columns up to and
                        ' including the last actual month. Example: range 13-24 with CYActMon 20
                        ' gives MarkCol 8 and GlobMarkCol 9. This path writes no ProtectedCols
                        ' setting.
                        LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", "")))
                        MarkCol = LastActCol - FirstProjCol + 1
                        GlobMarkCol = MarkCol + 1
                        SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    ElseIf GlobHistView = 1 Then
                        ' Month view 1 compares the last actual month (LastActCol) with the column
                        ' to its left (CompCol). The Spare1 and Spare2 settings name two columns,
                        ' which are renamed and given DoShortHandCol formulas. The first combines
                        ' LastActCol and CompCol with "-". The second combines the first spare
                        ' column and CompCol with "%".
                        LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", "")))
                        CompCol = LastActCol - 1
                        NewFirstProjCol = GetMatrixVarInt(hMatrixSales, "Spare1", 0)
                        NewLastProjCol = GetMatrixVarInt(hMatrixSales, "Spare2", 0)
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        ' The four columns are listed in a fixed order. ProtectedCols "3-4"
                        ' therefore matches positions 3 and 4 of SelectColArray, which are the two
                        ' spare columns.
                        SetMatrixVar(hMatrixSales, "HistMonths", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol))
                        ReDim SelectColArray(4)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4")
                        ' LastProjCol 0 sits below any positive CompCol, so the generic range fill
                        ' after this If chain is skipped and the four-column array survives.
                        FirstProjCol = CompCol
                        LastProjCol = 0
                    ElseIf GlobHistView = 2 Then
                        ' View 2 spans thirteen columns, CYActMon - 12 through CYActMon. Example:
                        ' CYActMon 30 gives 18-30.
                        TPMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstMon", ""))
                        TPActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", ""))
                        TPMonth = Format(CShort(TPActMonth) - 12)
                        SetMatrixVar(hMatrixSales, "HistMonths", TPMonth & "-" & TPActMonth)
                        FirstProjCol = CShort(TPMonth)
                        LastProjCol = CShort(TPActMonth)
                    ElseIf GlobHistView = 3 Then
                        ' View 3 runs from the FirstHistMon setting through CYActMon. Both ends
                        ' are parsed with CShort.
                        TPMonth = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistMon", ""))
                        TPActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", ""))
                        SetMatrixVar(hMatrixSales, "HistMonths", TPMonth & "-" & TPActMonth)
                        FirstProjCol = CShort(TPMonth)
                        LastProjCol = CShort(TPActMonth)
                    End If
                    ' Generic fill for the month views: positions 1..n hold consecutive columns
                    ' starting at FirstProjCol.
                    If LastProjCol >= FirstProjCol Then
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    End If
                ElseIf PeriodType = "Quarters" Then
                    ' Quarters view 0 stores HistMonths only when the found ends are in order.
                    ' GlobFirstCol and GlobLastCol are set either way.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        If LastProjCol >= FirstProjCol Then
                            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        End If
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 starts three quarters before CYActLastQtr and ends at CYActQtr.
                        ' If the end falls below the start, it is raised to the start. Example:
                        ' CYActLastQtr 12 and CYActQtr 10 give 9-10, and CYActQtr 8 gives 9-9.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0) - 3
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0)
                        If LastProjCol < FirstProjCol Then
                            LastProjCol = FirstProjCol
                        End If
                        SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    ElseIf GlobHistView = 2 Then
                        ' View 2 starts seven quarters back, so CYActLastQtr 12 gives 5, and the
                        ' end is not clamped. View values above 2 fall into the final Else, which
                        ' uses FirstHistQtr and CYActQtr.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0) - 7
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0)
                        SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    Else
                        TPQtr = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistQtr", ""))
                        TPActQtr = GetAPIString(GetMatrixVar(hMatrixSales, "CYActQtr", ""))
                        SetMatrixVar(hMatrixSales, "HistMonths", TPQtr & "-" & TPActQtr)
                        FirstProjCol = CShort(TPQtr)
                        LastProjCol = CShort(TPActQtr)
                    End If
                    If LastProjCol >= FirstProjCol Then
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    End If
                    ' CYActQtr is read again and parsed with CShort. GlobMarkCol is set to the
                    ' quarter's position in the selection plus one. With the view 1 start of 9 and
                    ' CYActQtr 10, that is 10 - 9 + 2 = 3. If the actual quarter lies left of the
                    ' selection, GlobMarkCol keeps 999.
                    LastActQtr = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActQtr", "")))
                    If LastActQtr >= FirstProjCol Then
                        GlobMarkCol = LastActQtr - FirstProjCol + 2
                    End If
                ElseIf PeriodType = "YTD" Then
                    ' YTD view 0 writes HistMonths even when the found ends are reversed, but
                    ' builds the array only when they are in order.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        If LastProjCol >= FirstProjCol Then
                            ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                            For iter = FirstProjCol To LastProjCol
                                SelectColArray((iter - FirstProjCol) + 1) = iter
                            Next
                        End If
                    ElseIf GlobHistView = 1 Then
                        ' YTD views 1-3 pick yearly YTD columns spaced 12 apart and ending at
                        ' LastHistYTD. CShort is applied to FirstHistYear, CYActYear and
                        ' LastHistYTD, so each must parse as a number. In each of these views
                        ' GetHistOpenBalCols runs before LastHistYTD is read.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        LastHistYTD = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYTD", "")))
                        ' View 1 always shows two columns. With LastHistYTD 60, icol starts at 60
                        ' - 12 = 48, the array is 48, 60, and HistMonths is "48,60".
                        iter1 = 2
                        ReDim SelectColArray(iter1)
                        icol = LastHistYTD - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "HistMonths", HistMonths)
                    ElseIf GlobHistView = 2 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        LastHistYTD = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYTD", "")))
                        ' View 2 uses about half the history years plus one. The division is
                        ' floating point, and assigning the result to a Short rounds half to even.
                        ' Years 1 to 4 give (3 + 1 + 2) / 2 = 3. Years 1 to 5 give 3.5, stored as
                        ' 4. Years 1 to 3 give 2.5, stored as 2.
                        iter1 = ((LastHistYear - FirstHistYear) + 1 + 2) / 2
                        ReDim SelectColArray(iter1)
                        ' The first column is (iter1 - 1) * 12 before LastHistYTD, and each later
                        ' one steps 12 forward. With iter1 3 and LastHistYTD 60 the columns are
                        ' 36, 48, 60.
                        icol = LastHistYTD - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "HistMonths", HistMonths)
                    ElseIf GlobHistView = 3 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        LastHistYTD = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYTD", "")))
                        ' View 3 takes one YTD column per history year. Years 1 to 5 with
                        ' LastHistYTD 60 give 12, 24, 36, 48, 60.
                        iter1 = (LastHistYear - FirstHistYear) + 1
                        ReDim SelectColArray(iter1)
                        icol = LastHistYTD - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "HistMonths", HistMonths)
                    End If
                ElseIf PeriodType = "Years" Then
                    ' Years view 0 sets GlobMarkCol to the LastHistYear column's position in the
                    ' range. A range starting at 3 with LastHistYear 7 gives 5. This view reads
                    ' the LastHistYear setting, while the other views read CYActYear.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        If LastProjCol >= FirstProjCol Then
                            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        End If
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        LastActYear = CShort(TPActYear)
                        GlobMarkCol = LastActYear - FirstProjCol + 1
                    Else
                        ' The other year views start at FirstHistYear. The last year is CYActYear,
                        ' stepped back by one when GlobLastActMonth is not 12, so the CYActYear
                        ' column counts only when GlobLastActMonth is 12. Example: CYActYear 6
                        ' with GlobLastActMonth 9 gives 5.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        FirstProjCol = CShort(TPHistYear)
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        If GlobLastActMonth <> 12 Then
                            LastHistYear = LastHistYear - 1
                        End If
                        ' View 3 adds the year back, so it always ends at CYActYear, and marks
                        ' that column. FirstHistYear 2 and CYActYear 6 give GlobMarkCol 6 - 2 + 1
                        ' = 5.
                        If GlobHistView = 3 Then
                            LastHistYear = LastHistYear + 1
                            GlobMarkCol = LastHistYear - FirstProjCol + 1
                        End If
                        TPYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", ""))
                        ' View 2 appends the CYActYTD column after the full years, and GlobMarkCol
                        ' points one past the last full year: range 2-5 gives 5 - 2 + 2 = 5. View
                        ' 1 stores only the year range and keeps GlobMarkCol 999.
                        If GlobHistView = 2 Then
                            SetMatrixVar(hMatrixSales, "HistMonths", TPHistYear & "-" & Format(LastHistYear) & "," & TPYTD)
                            GlobMarkCol = LastHistYear - FirstProjCol + 2
                        Else
                            SetMatrixVar(hMatrixSales, "HistMonths", TPHistYear & "-" & Format(LastHistYear))
                        End If
                        LastProjCol = LastHistYear
                    End If
                    If LastProjCol >= FirstProjCol Then
                        ' For view 2 the loop runs one column past LastProjCol to fill the extra
                        ' slot. That slot is then overwritten with the CYActYTD column, so 2-5
                        ' plus YTD column 70 becomes 2, 3, 4, 5, 70.
                        If GlobHistView = 2 Then
                            ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                            For iter = FirstProjCol To LastProjCol + 1
                                SelectColArray((iter - FirstProjCol) + 1) = iter
                            Next
                            SelectColArray((LastProjCol - FirstProjCol) + 2) = CShort(TPYTD)
                        Else
                            ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                            For iter = FirstProjCol To LastProjCol
                                SelectColArray((iter - FirstProjCol) + 1) = iter
                            Next
                        End If
                    End If
                End If
            ElseIf ActProjBud = "Proj" Then
                ' Projection view. For Months, CYActMon is read up front as LastActCol and used
                ' for the protected count once the range is chosen.
                If PeriodType = "Months" Then
                    LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", "")))
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 spans 24 columns: the twelve before CYActFirstMon and the twelve
                        ' from it. CYActFirstMon 25 gives 13-36. Views 1-3 store the range with
                        ' spaces around the dash, while view 0 stores it without.
                        TPActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstMon", ""))
                        LastProjCol = CShort(TPActMonth) + 12 - 1
                        FirstProjCol = CShort(TPActMonth) - 12
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & " - " & Format(LastProjCol))
                    ElseIf GlobHistView = 2 Then
                        TPMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", ""))
                        ' View 2 starts 23 columns before CYActMon, so 30 gives 7, and runs to the
                        ' LastProjMon setting.
                        FirstProjCol = CShort(TPMonth) - 24 + 1
                        TPActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", ""))
                        LastProjCol = CShort(TPActMonth)
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & " - " & Format(LastProjCol))
                    ElseIf GlobHistView = 3 Then
                        TPMonth = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistMon", ""))
                        TPActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", ""))
                        FirstProjCol = CShort(TPMonth)
                        LastProjCol = CShort(TPActMonth)
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & " - " & Format(LastProjCol))
                    End If
                    If LastProjCol >= FirstProjCol Then
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    End If
                    ' ProtectedCols is the count of selected columns up to the last actual month,
                    ' and GlobMarkCol is one more. Example: 13-36 with CYActMon 30 gives
                    ' ProtectedCols "18" and GlobMarkCol 19. If the selection starts after the
                    ' last actual month, neither is written here and GlobMarkCol keeps the value
                    ' it had before the call.
                    If FirstProjCol <= LastActCol Then
                        MarkCol = LastActCol - FirstProjCol + 1
                        GlobMarkCol = MarkCol + 1
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format(MarkCol))
                    End If
                ElseIf PeriodType = "Quarters" Then
                    ' Quarters reads CYActQtr first. Views 1 and 2 then read CYActLastQtr, and the
                    ' last view reads LastProjQtr.
                    LastActQtr = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActQtr", "")))
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        If LastProjCol >= FirstProjCol Then
                            SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        End If
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 is the eight quarters ending at CYActLastQtr, so 12 gives 5-12.
                        TPActQtr = GetAPIString(GetMatrixVar(hMatrixSales, "CYActLastQtr", ""))
                        LastProjCol = CShort(TPActQtr)
                        FirstProjCol = LastProjCol - 7
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    ElseIf GlobHistView = 2 Then
                        ' View 2 starts seven quarters before CYActQtr and asks for twelve
                        ' columns, capped at CYActLastQtr plus NumProjYearsAsMonths * 4. Example:
                        ' CYActQtr 10 gives 3-14. With CYActLastQtr 12 and NumProjYearsAsMonths 0
                        ' the cap is 12, giving 3-12.
                        TPQtr = GetAPIString(GetMatrixVar(hMatrixSales, "CYActQtr", ""))
                        FirstProjCol = CShort(TPQtr) - 7
                        TPActQtr = GetAPIString(GetMatrixVar(hMatrixSales, "CYActLastQtr", ""))
                        MaxProjCol = CShort(TPActQtr) + NumProjYearsAsMonths * 4
                        LastProjCol = FirstProjCol + 11
                        If LastProjCol > MaxProjCol Then
                            LastProjCol = MaxProjCol
                        End If
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    Else
                        TPQtr = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistQtr", ""))
                        TPActQtr = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjQtr", ""))
                        FirstProjCol = CShort(TPQtr)
                        LastProjCol = CShort(TPActQtr)
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                    End If
                    If LastProjCol >= FirstProjCol Then
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    End If
                    ' Unlike Months, this branch sets GlobMarkCol to 999 when the actual quarter
                    ' lies left of the selection. With 3-12 and CYActQtr 10, GlobMarkCol is 9.
                    ' ProtectedCols is the full selection width (10 for 3-12) and is not written
                    ' when the ends are reversed.
                    If LastActQtr >= FirstProjCol Then
                        GlobMarkCol = LastActQtr - FirstProjCol + 2
                    Else
                        GlobMarkCol = 999
                    End If
                    ProtectedCols = LastProjCol - FirstProjCol + 1
                    If ProtectedCols > 0 Then
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format(ProtectedCols))
                    End If
                ElseIf PeriodType = "YTD" Then
                    ' For YTD, CYActYTD is parsed into LastActYTD for the view 0 mark, and
                    ' CYActYear into LastActYear for the view 2 count. Both go through CShort, so
                    ' both settings must hold numbers.
                    TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", ""))
                    LastActYTD = CShort(TPBud)
                    NumHistYears = GetNumHistMonths(GlobModelName) / 12
                    TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                    LastActYear = CShort(TPActYear)
                    ' View 0 builds its array without checking that the found ends are in order.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    ElseIf GlobHistView = 1 Then
                        ' Views 1-3 walk back from StartYTDCol in steps of 12. StartYTDCol is
                        ' LastProjYTD - 12, plus the offset of CYActYTD from CYActFirstYTD, plus
                        ' 1. Example: LastProjYTD 72, CYActYTD 55 and CYActFirstYTD 49 give 72 -
                        ' 12 + 6 + 1 = 67.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        TPYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", ""))
                        TPActYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstYTD", ""))
                        StartYTDCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYTD", ""))) - 12 + (CShort(TPYTD) - CShort(TPActYTD)) + 1
                        ' View 1 takes three columns ending at StartYTDCol. With 67 they are 43,
                        ' 55, 67, stored as ProjectedCols "43,55,67".
                        iter1 = 3
                        ReDim SelectColArray(iter1)
                        icol = StartYTDCol - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "ProjectedCols", HistMonths)
                    ElseIf GlobHistView = 2 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        TPYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", ""))
                        TPActYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstYTD", ""))
                        StartYTDCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYTD", ""))) - 12 + (CShort(TPYTD) - CShort(TPActYTD)) + 1
                        ' View 2 takes half of the count of years from FirstHistYear through
                        ' CYActYear plus NumProjYearsAsMonths, then adds one. Assigning to the
                        ' Short rounds half to even. Years 1 to 4 with NumProjYearsAsMonths 1 give
                        ' 5 / 2 + 1 = 3.5, stored as 4.
                        iter1 = ((LastActYear - FirstHistYear) + 1 + NumProjYearsAsMonths) / 2 + 1
                        ReDim SelectColArray(iter1)
                        icol = StartYTDCol - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "ProjectedCols", HistMonths)
                    ElseIf GlobHistView = 3 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        TPYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", ""))
                        TPActYTD = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstYTD", ""))
                        StartYTDCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYTD", ""))) - 12 + (CShort(TPYTD) - CShort(TPActYTD)) + 1
                        ' View 3 takes one column per year from FirstHistYear through CYActYear,
                        ' plus NumProjYearsAsMonths more. Years 1 to 4 with NumProjYearsAsMonths 1
                        ' give five columns.
                        iter1 = (LastActYear - FirstHistYear) + 1 + NumProjYearsAsMonths
                        ReDim SelectColArray(iter1)
                        icol = StartYTDCol - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        SetMatrixVar(hMatrixSales, "ProjectedCols", HistMonths)
                    End If
                    ' View 0 protects the whole selected range and marks one past the last actual
                    ' YTD column, or 999 when that column lies left of the range. Views 1-3
                    ' protect all iter1 columns and set GlobMarkCol to iter1 -
                    ' NumProjYearsAsMonths + 1. The view 1 example with NumProjYearsAsMonths 1
                    ' gives 3.
                    If GlobHistView = 0 Then
                        ProtectedCols = LastProjCol - FirstProjCol + 1
                        If LastActYTD >= FirstProjCol Then
                            GlobMarkCol = LastActYTD - FirstProjCol + 2
                        Else
                            GlobMarkCol = 999
                        End If
                    Else
                        ProtectedCols = iter1
                        GlobMarkCol = iter1 - NumProjYearsAsMonths + 1
                    End If
                    SetMatrixVar(hMatrixSales, "ProtectedCols", Format(ProtectedCols))
                ElseIf PeriodType = "Years" Then
                    ' NumProjYears is the NumProjYearsAsMonths setting read again. ProtectedCols
                    ' adds it to the number of history years inside the selection.
                    NumProjYears = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 0)
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastProjYear = CShort(TPActYear)
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        LastActYear = CShort(TPActYear)
                        ' View 0 marks the LastHistYear column's position. A range starting at 3
                        ' with LastHistYear 7 gives GlobMarkCol 5, and with NumProjYears 1,
                        ' ProtectedCols 6. The shared block after the view branch recomputes both
                        ' the same way and adds one to GlobMarkCol when the LastActMonth setting
                        ' is 12.
                        GlobMarkCol = LastActYear - FirstProjCol + 1
                        ProtectedCols = LastActYear - FirstProjCol + 1 + NumProjYears
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        If LastProjCol >= FirstProjCol Then
                            ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                            For iter = FirstProjCol To LastProjCol
                                SelectColArray((iter - FirstProjCol) + 1) = iter
                            Next
                        End If
                    ElseIf GlobHistView = 1 Then
                        ' View 1 is three year columns starting one before LastHistYear, so 8
                        ' gives 7-9. The GlobMarkCol of 3 set here is replaced after the view
                        ' branch by 8 - 7 + 1 = 2, or by 3 when LastActMonth is 12.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        FirstProjCol = CShort(TPHistYear) - 1
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        LastActYear = CShort(TPActYear)
                        LastHistYear = FirstProjCol + 2
                        ProtectedCols = LastActYear - FirstProjCol + 1 + NumProjYears
                        GlobMarkCol = 3
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastHistYear))
                        LastProjCol = LastHistYear
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    ElseIf GlobHistView = 2 Then
                        ' View 2 runs from FirstHistYear to LastHistYear + 1 + NumProjYears.
                        ' FirstHistYear 2, LastHistYear 8 and NumProjYears 1 give 2-10, with
                        ' ProtectedCols 8 and GlobMarkCol 7. This view is excluded from the shared
                        ' recomputation below, so these values stand.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        FirstProjCol = CShort(TPHistYear)
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        LastHistYear = CShort(TPActYear)
                        ProtectedCols = LastHistYear - FirstProjCol + 1 + NumProjYears
                        GlobMarkCol = LastHistYear - FirstProjCol + 1
                        LastProjCol = LastHistYear + 1 + NumProjYears
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        If LastActMonth = 12 Then
                            GlobMarkCol = GlobMarkCol + 1
                        End If
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                    Else
                        ' The last view runs from FirstHistYear to LastProjYear. When
                        ' GetNumAddlYears is positive, it appends that many further columns
                        ' starting at FirstProjBudCol, a position summed from GetNumMonths and
                        ' GetBudMonths.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstProjCol = CShort(TPHistYear)
                        LastProjCol = LastHistYear
                        NumAddlYears = GetNumAddlYears(GlobModelName)
                        If NumAddlYears > 0 Then
                            NumMonths = GetNumMonths(GlobModelName)
                            NumBudMonths = GetBudMonths(GlobModelName)
                            ' The divisions are floating point, and the total is rounded half to
                            ' even into the Short. Example: NumMonths 61 and NumBudMonths 12 give
                            ' 61 + 12 + 72 + 60 + 20 + 4 + 5 + 1 = 235. With two additional years
                            ' the extra columns are 235-236.
                            FirstProjBudCol = NumMonths + NumBudMonths + (NumMonths - 1 + NumBudMonths) + (NumMonths - 1) + (NumMonths - 1) / 3 + NumBudMonths / 3 + (NumMonths - 1) / 12 + 1
                            LastProjBudCol = FirstProjBudCol + NumAddlYears - 1
                            SetMatrixVar(hMatrixSales, "ProjectedCols", TPHistYear & "-" & TPActYear & "," & Format(FirstProjBudCol) & " - " & Format(LastProjBudCol))
                        Else
                            FirstProjBudCol = 0
                            LastProjBudCol = 0
                            SetMatrixVar(hMatrixSales, "ProjectedCols", TPHistYear & "-" & TPActYear)
                        End If
                        ' The bound includes NumAddlYears, so the extra columns land right after
                        ' the year range. FirstHistYear 2 to LastProjYear 10 fills positions 1-9,
                        ' and 235 and 236 go to positions 10 and 11.
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + NumAddlYears + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        If NumAddlYears > 0 Then
                            For iter = FirstProjBudCol To LastProjBudCol
                                SelectColArray(((iter - FirstProjBudCol) + 1) + ((LastProjCol - FirstProjCol) + 1)) = iter
                            Next
                        End If
                    End If
                    ' For every view except 2, GlobMarkCol and ProtectedCols are recomputed here
                    ' from the LastHistYear setting, whatever the view branch set. ProtectedCols
                    ' is then written for all views.
                    If GlobHistView <> 2 Then
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjYear", ""))
                        LastProjYear = CShort(TPActYear)
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYear", ""))
                        LastActYear = CShort(TPActYear)
                        GlobMarkCol = LastActYear - FirstProjCol + 1
                        ProtectedCols = LastActYear - FirstProjCol + 1 + NumProjYears
                        LastActMonth = GetMatrixVarInt(hMatrixSales, "LastActMonth", 0)
                        If LastActMonth = 12 Then
                            GlobMarkCol = GlobMarkCol + 1
                        End If
                    End If
                    SetMatrixVar(hMatrixSales, "ProtectedCols", Format(ProtectedCols))
                End If
                ' Old-forecast mode overrides the projection choices for every period.
                ' ProtectedCols becomes "1", and the array is rebuilt from GlobNumOldForecastCols
                ' columns plus the GlobByColName column. The old columns start GetNumSpares before
                ' the value of metric index 2. Example: metric 100, 4 spares and 3 old columns
                ' give 97-99.
                If GlobDoingOldForecast = True Then
                    SetMatrixVar(hMatrixSales, "ProtectedCols", "1")
                    FirstOldProjCol = CShort(GetMatrixMetrics(hMatrixSales, 2)) - GetNumSpares(GlobModelName) + 1
                    LastOldProjCol = FirstOldProjCol + GlobNumOldForecastCols - 1
                    ReDim SelectColArray(GlobNumOldForecastCols + 1)
                    ' With the target first, position 1 holds the GlobByColName column, 97, 98 and
                    ' 99 follow, and GlobMarkCol is 2. Otherwise the old columns come in reverse
                    ' order (99, 98, 97), the named column is last, GlobMarkCol is 4, and
                    ' ProjectedCols records that same order.
                    If GlobOldForecastTargetFirst = True Then
                        GlobMarkCol = 2
                        SelectColArray(1) = LookupColName(hMatrixSales, GlobByColName)
                        For iter = 1 To GlobNumOldForecastCols
                            SelectColArray(iter + 1) = FirstOldProjCol + iter - 1
                        Next
                        SetMatrixVar(hMatrixSales, "ProjectedCols", Format(SelectColArray(1)) & "," & Format(FirstOldProjCol) & "-" & Format(LastOldProjCol))
                    Else
                        GlobMarkCol = GlobNumOldForecastCols + 1
                        SelectColArray(GlobNumOldForecastCols + 1) = LookupColName(hMatrixSales, GlobByColName)
                        ColSelection = ""
                        For iter = 1 To GlobNumOldForecastCols
                            SelectColArray(iter) = LastOldProjCol - iter + 1
                            ColSelection = ColSelection & Format(SelectColArray(iter)) & ","
                        Next
                        SetMatrixVar(hMatrixSales, "ProjectedCols", ColSelection & Format(SelectColArray(GlobNumOldForecastCols + 1)))
                    End If
                End If
            ElseIf BudType = "CY" Then
                ' Current-year budget. Each period reads four things. LastActCol is the last
                ' actual column. CompCol is the comparison budget column. FirstActCol is the
                ' column a year earlier: 12 back for months and YTD, 4 back for quarters. The four
                ' Spare settings give the columns used by views 1 and 2. GlobMarkCol is never
                ' assigned in this branch.
                If PeriodType = "Months" Then
                    LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", "")))
                    TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "CYBudMon", ""))
                    CompCol = CShort(TPBud)
                    FirstActCol = LastActCol - 12
                    NewFirstProjCol = GetMatrixVarInt(hMatrixSales, "Spare1", 0)
                    NewLastProjCol = GetMatrixVarInt(hMatrixSales, "Spare2", 0)
                    NxtIteration = GetMatrixVarInt(hMatrixSales, "Spare3", 0)
                    LastIteration = GetMatrixVarInt(hMatrixSales, "Spare4", 0)
                    ' View 0 protects one more than the range width, so 13-24 gives ProtectedCols
                    ' "13".
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 uses the same four-column variance layout as actuals month view
                        ' 1, stored as BudColSelection. The spare columns sit at positions 3-4.
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol))
                        ReDim SelectColArray(4)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4")
                    ElseIf GlobHistView = 2 Then
                        ' View 2 adds a second pair, Spare3 and Spare4, which compare LastActCol
                        ' with FirstActCol using "-" and then "%". The seven columns come in a
                        ' fixed order, so "3-4,6-7" protects exactly the four spare columns, with
                        ' FirstActCol at position 5 between them.
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        SetColName(hMatrixSales, NxtIteration, "Var to LY")
                        SetColName(hMatrixSales, LastIteration, "% Var to LY")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NxtIteration, CShort(LastActCol), "-", FirstActCol, 0, "")
                        DoShortHandCol(hMatrixSales, LastIteration, NxtIteration, "%", FirstActCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol) & "," & Format(FirstActCol) & "," & Format(NxtIteration) & "," & Format(LastIteration))
                        ReDim SelectColArray(7)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SelectColArray(5) = FirstActCol
                        SelectColArray(6) = NxtIteration
                        SelectColArray(7) = LastIteration
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4,6-7")
                    ElseIf GlobHistView = 3 Then
                        ' View 3 lists CYFirstBudMon through CYLastBudMon, then CYBudYear as a
                        ' final slot. ProtectedCols is the fixed "13", not derived from the range.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "CYFirstBudMon", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYLastBudMon", 0)
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "CYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(BudYearCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = BudYearCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "13")
                    End If
                ElseIf PeriodType = "Quarters" Then
                    ' Quarters mirrors the Months layout with quarter settings, and FirstActCol is
                    ' four columns back. Views 1 and 2 protect the same positions as the month
                    ' views.
                    LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActQtr", "")))
                    TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "CYBudQtr", ""))
                    CompCol = CShort(TPBud)
                    FirstActCol = LastActCol - 4
                    NewFirstProjCol = GetMatrixVarInt(hMatrixSales, "Spare1", 0)
                    NewLastProjCol = GetMatrixVarInt(hMatrixSales, "Spare2", 0)
                    NxtIteration = GetMatrixVarInt(hMatrixSales, "Spare3", 0)
                    LastIteration = GetMatrixVarInt(hMatrixSales, "Spare4", 0)
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol))
                        ReDim SelectColArray(4)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4")
                    ElseIf GlobHistView = 2 Then
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        SetColName(hMatrixSales, NxtIteration, "Var to LY")
                        SetColName(hMatrixSales, LastIteration, "% Var to LY")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NxtIteration, CShort(LastActCol), "-", FirstActCol, 0, "")
                        DoShortHandCol(hMatrixSales, LastIteration, NxtIteration, "%", FirstActCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol) & "," & Format(FirstActCol) & "," & Format(NxtIteration) & "," & Format(LastIteration))
                        ReDim SelectColArray(7)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SelectColArray(5) = FirstActCol
                        SelectColArray(6) = NxtIteration
                        SelectColArray(7) = LastIteration
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4,6-7")
                    ElseIf GlobHistView = 3 Then
                        ' View 3 ends four quarters before LastBudQtr, appends CYBudYear, and
                        ' protects the fixed "5".
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "FirstBudQtr", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "LastBudQtr", 0) - 4
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "CYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(BudYearCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = BudYearCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "5")
                    End If
                ElseIf PeriodType = "YTD" Then
                    ' YTD mirrors the Months layout with YTD settings, and FirstActCol is twelve
                    ' columns back.
                    LastActCol = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "CYActYTD", "")))
                    TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "CYBudYTD", ""))
                    CompCol = CShort(TPBud)
                    FirstActCol = LastActCol - 12
                    NewFirstProjCol = GetMatrixVarInt(hMatrixSales, "Spare1", 0)
                    NewLastProjCol = GetMatrixVarInt(hMatrixSales, "Spare2", 0)
                    NxtIteration = GetMatrixVarInt(hMatrixSales, "Spare3", 0)
                    LastIteration = GetMatrixVarInt(hMatrixSales, "Spare4", 0)
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol))
                        ReDim SelectColArray(4)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4")
                    ElseIf GlobHistView = 2 Then
                        SetColName(hMatrixSales, NewFirstProjCol, "Variance")
                        SetColName(hMatrixSales, NewLastProjCol, "% Variance")
                        SetColName(hMatrixSales, NxtIteration, "Var to LY")
                        SetColName(hMatrixSales, LastIteration, "% Var to LY")
                        DoShortHandCol(hMatrixSales, NewFirstProjCol, CShort(LastActCol), "-", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NewLastProjCol, NewFirstProjCol, "%", CompCol, 0, "")
                        DoShortHandCol(hMatrixSales, NxtIteration, CShort(LastActCol), "-", FirstActCol, 0, "")
                        DoShortHandCol(hMatrixSales, LastIteration, NxtIteration, "%", FirstActCol, 0, "")
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastActCol) & "," & Format(CompCol) & "," & Format(NewFirstProjCol) & "," & Format(NewLastProjCol) & "," & Format(FirstActCol) & "," & Format(NxtIteration) & "," & Format(LastIteration))
                        ReDim SelectColArray(7)
                        SelectColArray(1) = LastActCol
                        SelectColArray(2) = CompCol
                        SelectColArray(3) = NewFirstProjCol
                        SelectColArray(4) = NewLastProjCol
                        SelectColArray(5) = FirstActCol
                        SelectColArray(6) = NxtIteration
                        SelectColArray(7) = LastIteration
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "3-4,6-7")
                    ElseIf GlobHistView = 3 Then
                        ' View 3 ends twelve columns before LastBudYTD, adds no year column, and
                        ' protects the fixed "13".
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "FirstBudYTD", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "LastBudYTD", 0) - 12
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "13")
                    End If
                ElseIf PeriodType = "Years" Then
                    ' Years view 0 protects one more than the range width, like the other custom
                    ' budget views.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                    ElseIf GlobHistView = 1 Then
                        ' View 1 is the single FirstBudYear column, protected as "1". View 2 pairs
                        ' CYActYear with FirstBudYear and protects "1-2".
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        LastProjCol = CShort(TPActYear)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastProjCol))
                        ReDim SelectColArray(1)
                        SelectColArray(1) = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1")
                    ElseIf GlobHistView = 2 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        FirstProjCol = CShort(TPHistYear)
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        LastProjCol = CShort(TPActYear)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "," & Format(LastProjCol))
                        ReDim SelectColArray(2)
                        SelectColArray(1) = FirstProjCol
                        SelectColArray(2) = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-2")
                    ElseIf GlobHistView = 3 Then
                        ' View 3 lists the history years through CYActYear, minus one when
                        ' GlobLastActMonth is not 12, then FirstBudYear, and protects every
                        ' selected column. Years 2 to 5 plus the budget year give five slots and
                        ' "1-5". CInt is narrowed to Short on assignment.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CInt(TPActYear)
                        If GlobLastActMonth <> 12 Then
                            LastHistYear = LastHistYear - 1
                        End If
                        FirstProjCol = CShort(TPHistYear)
                        LastProjCol = LastHistYear
                        TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = CShort(TPBud)
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-" & Format((LastProjCol - FirstProjCol) + 2))
                    End If
                End If
            Else
                ' Any other BudType reaches here. The budget settings read in this branch carry
                ' the NY prefix, and unlike the current-year branch, every view except 0 sets
                ' GlobMarkCol.
                If PeriodType = "Months" Then
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 lists NYFirstBudMon..NYLastBudMon followed by NYBudYear, protects
                        ' the fixed "13", and sets GlobMarkCol to 1.
                        GlobMarkCol = 1
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "NYFirstBudMon", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "NYLastBudMon", 0)
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "NYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(BudYearCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = BudYearCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "13")
                    ElseIf GlobHistView = 2 Then
                        ' View 2 takes twelve columns from CYActFirstMon, then budget months from
                        ' position 13. The fixed bound of 24 allows at most twelve budget months.
                        ' Example: CYActFirstMon 25 and CYActMon 30 give ProtectedCols "1-6" and
                        ' GlobMarkCol 7.
                        TPMonth = GetAPIString(GetMatrixVar(hMatrixSales, "CYActFirstMon", ""))
                        FirstProjCol = CShort(TPMonth)
                        LastProjCol = FirstProjCol + 12 - 1
                        FirstBudCol = GetMatrixVarInt(hMatrixSales, "NYFirstBudMon", 0)
                        LastBudCol = GetMatrixVarInt(hMatrixSales, "NYLastBudMon", 0)
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "NYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(FirstBudCol) & " - " & Format(LastBudCol))
                        ReDim SelectColArray(24)
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        For iter = FirstBudCol To LastBudCol
                            SelectColArray(((iter - FirstBudCol) + 12) + 1) = iter
                        Next
                        LastActCol = GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-" & Format(LastActCol - FirstProjCol + 1))
                        GlobMarkCol = LastActCol - FirstProjCol + 2
                    ElseIf GlobHistView = 3 Then
                        ' View 3 starts at column 2 and runs to CYActFirstMon + 11, with budget
                        ' months after it. The bound adds 12, so the budget range fits at most
                        ' twelve columns. CYActMon 30 sits at position 30 - 2 + 1 = 29, giving
                        ' ProtectedCols "1-29" and GlobMarkCol 30.
                        FirstProjCol = 2
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYActFirstMon", 0) + 12 - 1
                        FirstBudCol = GetMatrixVarInt(hMatrixSales, "NYFirstBudMon", 0)
                        LastBudCol = GetMatrixVarInt(hMatrixSales, "NYLastBudMon", 0)
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "NYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", "2 - " & Format(LastProjCol) & "," & Format(FirstBudCol) & " - " & Format(LastBudCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1) + 12)
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        For iter = FirstBudCol To LastBudCol
                            SelectColArray(((iter - FirstBudCol) + ((LastProjCol - FirstProjCol) + 1)) + 1) = iter
                        Next
                        LastActCol = GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-" & Format(LastActCol - 2 + 1))
                        GlobMarkCol = LastActCol
                    End If
                ElseIf PeriodType = "Quarters" Then
                    ' Quarters view 0 follows the usual custom pattern and protects the width plus
                    ' one.
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' View 1 starts four quarters after FirstBudQtr, runs to LastBudQtr,
                        ' appends NYBudYear, protects the fixed "5", and sets GlobMarkCol to 1.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "FirstBudQtr", 0) + 4
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "LastBudQtr", 0)
                        BudYearCol = GetMatrixVarInt(hMatrixSales, "NYBudYear", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(BudYearCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = BudYearCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "5")
                        GlobMarkCol = 1
                    ElseIf GlobHistView = 2 Then
                        ' View 2 takes the four quarters ending at CYActLastQtr, then budget
                        ' quarters from FirstBudQtr + 4 at positions 5 onward; the bound allows
                        ' four of them. ProtectedCols is the fixed "1-8". Example: CYActLastQtr 12
                        ' gives 9-12, and CYActQtr 10 gives GlobMarkCol 10 - 9 + 2 = 3.
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0)
                        FirstProjCol = LastProjCol - 3
                        LastActCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0)
                        FirstBudCol = GetMatrixVarInt(hMatrixSales, "FirstBudQtr", 0) + 4
                        LastBudCol = GetMatrixVarInt(hMatrixSales, "LastBudQtr", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(FirstBudCol) & " - " & Format(LastBudCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1) + 4)
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        For iter = FirstBudCol To LastBudCol
                            SelectColArray(((iter - FirstBudCol) + 4) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-8")
                        GlobMarkCol = LastActCol - FirstProjCol + 2
                    ElseIf GlobHistView = 3 Then
                        ' View 3 runs from FirstHistQtr to CYActLastQtr, followed by up to four
                        ' budget quarters. ProtectedCols is the history width plus 4 plus 1, so
                        ' history 1-12 gives "17". GlobMarkCol is one past the CYActQtr position.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "FirstHistQtr", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0)
                        LastActCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0)
                        FirstBudCol = GetMatrixVarInt(hMatrixSales, "FirstBudQtr", 0) + 4
                        LastBudCol = GetMatrixVarInt(hMatrixSales, "LastBudQtr", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol) & "," & Format(FirstBudCol) & " - " & Format(LastBudCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1) + 4)
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        For iter = FirstBudCol To LastBudCol
                            SelectColArray(((iter - FirstBudCol) + ((LastProjCol - FirstProjCol) + 1)) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 1 + 4 + 1))
                        GlobMarkCol = LastActCol - FirstProjCol + 2
                    End If
                ElseIf PeriodType = "YTD" Then
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                    ElseIf GlobHistView = 1 Then
                        ' YTD view 1 pairs the CYActYTD column with CYBudYTD + 12, protects "1-2",
                        ' and sets GlobMarkCol to 2.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "CYActYTD", 0)
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYBudYTD", 0) + 12
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "," & Format(LastProjCol))
                        ReDim SelectColArray(2)
                        SelectColArray(1) = FirstProjCol
                        SelectColArray(2) = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-2")
                        GlobMarkCol = 2
                    ElseIf GlobHistView = 2 Then
                        ' View 2 lists one YTD column per history year ending at LastHistYTD, then
                        ' appends CYBudYTD + 12. All columns are protected, and GlobMarkCol points
                        ' at the budget slot. Years 1-5 with LastHistYTD 60 give 12, 24, 36, 48,
                        ' 60 plus the budget column, "1-6" and GlobMarkCol 6.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstHistYear = CShort(TPHistYear)
                        GetHistOpenBalCols(GlobModelName)
                        LastHistYTD = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastHistYTD", "")))
                        iter1 = (LastHistYear - FirstHistYear) + 1
                        ReDim SelectColArray(iter1 + 1)
                        icol = LastHistYTD - ((iter1 - 1) * 12)
                        HistMonths = Format(icol)
                        SelectColArray(1) = icol
                        For iter2 = 2 To iter1
                            icol = icol + 12
                            SelectColArray(iter2) = icol
                            HistMonths = HistMonths & "," & Format(icol)
                        Next
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "CYBudYTD", 0) + 12
                        SelectColArray(iter1 + 1) = LastProjCol
                        SetMatrixVar(hMatrixSales, "BudColSelection", HistMonths & "," & Format(LastProjCol))
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-" & Format(iter1 + 1))
                        GlobMarkCol = iter1 + 1
                    ElseIf GlobHistView = 3 Then
                        ' View 3 runs from FirstBudYTD + 12 to LastBudYTD, protects the fixed
                        ' "1-12", and sets GlobMarkCol to 1.
                        FirstProjCol = GetMatrixVarInt(hMatrixSales, "FirstBudYTD", 0) + 12
                        LastProjCol = GetMatrixVarInt(hMatrixSales, "LastBudYTD", 0)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & " - " & Format(LastProjCol))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-12")
                        GlobMarkCol = 1
                    End If
                ElseIf PeriodType = "Years" Then
                    If GlobHistView = 0 Then
                        ExpFirstColName = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                        ExpLastColName = ExpandArgument(LastColName, GlobLastActMonth, GlobCurrFiscalYear)
                        FirstProjCol = LookupColName(hMatrixSales, ExpFirstColName)
                        LastProjCol = LookupColName(hMatrixSales, ExpLastColName)
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "-" & Format(LastProjCol))
                        GlobFirstCol = FirstProjCol
                        GlobLastCol = LastProjCol
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 1))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SetMatrixVar(hMatrixSales, "ProtectedCols", Format((LastProjCol - FirstProjCol) + 2))
                    ElseIf GlobHistView = 1 Then
                        ' Years views 1 and 2 use the column after FirstBudYear. View 2 also takes
                        ' the column after LYActYear. Both views set a fixed GlobMarkCol.
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        LastProjCol = CShort(TPActYear) + 1
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(LastProjCol))
                        ReDim SelectColArray(1)
                        SelectColArray(1) = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1")
                        GlobMarkCol = 1
                    ElseIf GlobHistView = 2 Then
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "LYActYear", ""))
                        FirstProjCol = CShort(TPHistYear) + 1
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        LastProjCol = CShort(TPActYear) + 1
                        SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstProjCol) & "," & Format(LastProjCol))
                        ReDim SelectColArray(2)
                        SelectColArray(1) = FirstProjCol
                        SelectColArray(2) = LastProjCol
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-2")
                        GlobMarkCol = 2
                    ElseIf GlobHistView = 3 Then
                        ' View 3 runs from FirstHistYear to CYActYear without the partial-year
                        ' step back used in the current-year branch, then appends the column after
                        ' FirstBudYear. Example: years 2-6 give ProtectedCols "1-6" and
                        ' GlobMarkCol 5, or 6 when GlobLastActMonth is 12.
                        TPHistYear = GetAPIString(GetMatrixVar(hMatrixSales, "FirstHistYear", ""))
                        TPActYear = GetAPIString(GetMatrixVar(hMatrixSales, "CYActYear", ""))
                        LastHistYear = CShort(TPActYear)
                        FirstProjCol = CShort(TPHistYear)
                        LastProjCol = LastHistYear
                        TPBud = GetAPIString(GetMatrixVar(hMatrixSales, "FirstBudYear", ""))
                        ReDim SelectColArray(((LastProjCol - FirstProjCol) + 2))
                        For iter = FirstProjCol To LastProjCol
                            SelectColArray((iter - FirstProjCol) + 1) = iter
                        Next
                        SelectColArray((LastProjCol - FirstProjCol) + 2) = CShort(TPBud) + 1
                        SetMatrixVar(hMatrixSales, "ProtectedCols", "1-" & Format((LastProjCol - FirstProjCol) + 2))
                        GlobMarkCol = (LastProjCol - FirstProjCol) + 1
                        If GlobLastActMonth = 12 Then
                            GlobMarkCol = GlobMarkCol + 1
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Module
