Option Compare Text

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Picks "nice" chart scale limits and a tick step, or returns the locked scale kept in the
    ''' GlobLockScale globals when LockScale is nonzero. The largest magnitude is rounded up to
    ''' IntMult * 10 ^ ExpMult, and the other end is extended outward in whole steps. Example: Max
    ''' 345, Min -50 gives ExpMult 2, Ratio 3.45, IntMult 4, top 400, step 100, then one step down
    ''' to -100, so the scale is 5 intervals from -100 to 400.
    ''' </summary>
    Public Sub CalcMinMaxAndTics(ByRef CalculatedInterval As Double, ByRef MinValue As Double, ByRef MaxValue As Double, ByRef NumIntervals As Short, ByVal LockScale As Short)
        'LockScale - 0=no 1=yes
        'MinValue - scale minimum
        'MaxValue - scale maximum
        'NumIntervals - number of hatch marks in the middle of the scale
        'CalculatedInterval - size of each interval: DifferenceBetweenMaxValueAndMinValue / NumIntervals
        Dim MaxAbsVal, Ratio, IntMult, NewMult, NewInterval As Double
        Dim ExpMult As Integer, NewNumInters As Short
        ' A locked scale ignores all incoming values and returns exactly what the last unlocked
        ' call stored.
        If LockScale <> 0 Then
            'the user has locked the scale
            'we can get this info from Globals
            MinValue = GlobLockScaleMin
            MaxValue = GlobLockScaleMax
            CalculatedInterval = GlobLockScaleCalculatedInterval
            NumIntervals = GlobLockScaleNumIntervals
        Else
            'lets compute min max and intervals automatically
            If Math.Abs(MaxValue) > Math.Abs(MinValue) Then
                MaxAbsVal = Math.Abs(MaxValue)
            Else
                MaxAbsVal = Math.Abs(MinValue)
            End If
            ' Both inputs being zero reaches here; the default is a 0 to 100 range in 10 steps so
            ' the step is never zero.
            If MaxAbsVal <= 0 Then
                'this we have a scale from zero to 100
                MaxAbsVal = 100
                NewNumInters = 10
            Else
                'we are trying to find max tick value near max
                'and then interval between the tick marks will be IntMult * 10 ^ ExpMult
                ExpMult = CInt(Int((Math.Log10(MaxAbsVal)) / (Math.Log10(10))))
                ' Ratio always lands in [1, 10). The bands below round it up to 1.2, 1.4, 1.6,
                ' 1.8, 2 or 2.5, each paired with a count that gives a round step. Example: 110
                ' gives Ratio 1.1, top 120 and 6 steps of 20.
                Ratio = MaxAbsVal / (10 ^ ExpMult)
                If Ratio < 1.2 Then
                    IntMult = 1.2
                    NewNumInters = 6
                ElseIf Ratio >= 1.2 And Ratio < 1.4 Then
                    IntMult = 1.4
                    NewNumInters = 7
                ElseIf Ratio >= 1.4 And Ratio < 1.6 Then
                    IntMult = 1.6
                    NewNumInters = 8
                ElseIf Ratio >= 1.6 And Ratio < 1.8 Then
                    IntMult = 1.8
                    NewNumInters = 9
                ElseIf Ratio >= 1.8 And Ratio < 2.0 Then
                    IntMult = 2.0
                    NewNumInters = 5
                ElseIf Ratio >= 2.0 And Ratio < 2.5 Then
                    IntMult = 2.5
                    NewNumInters = 5
                ElseIf Ratio >= 2.5 Then
                    ' From 2.5 upward the multiplier is the next whole number, with one interval
                    ' per unit. Example: Ratio 3.45 gives 4 intervals.
                    IntMult = Int(Ratio + 1)
                    NewNumInters = IntMult
                End If
                MaxAbsVal = IntMult * 10 ^ ExpMult
            End If
            ' The step is fixed from the dominant side and reused to build the other side, so both
            ' ends fall on tick marks and zero is always a tick.
            NewInterval = MaxAbsVal / NewNumInters
            ' Here the positive side dominates, so MaxValue becomes the rounded top and MinValue
            ' steps down from zero until it covers the old minimum. A nonnegative minimum leaves
            ' MinValue at 0.
            If Math.Abs(MaxValue) >= Math.Abs(MinValue) Then
                MaxValue = MaxAbsVal
                MaxAbsVal = 0
                NewMult = 0
                While MaxAbsVal < Math.Abs(MinValue)
                    NewNumInters = NewNumInters + 1
                    MaxAbsVal = MaxAbsVal + NewInterval
                    NewMult = NewMult - NewInterval
                End While
                MinValue = NewMult
            Else
                MinValue = -MaxAbsVal
                MaxAbsVal = 0
                NewMult = 0
                While MaxAbsVal < MaxValue
                    NewNumInters = NewNumInters + 1
                    MaxAbsVal = MaxAbsVal + NewInterval
                    NewMult = NewMult + NewInterval
                End While
                MaxValue = NewMult
            End If
            ' A caller-requested interval count wins: the step is stretched to fit that count over
            ' the computed range. Otherwise the step and count are the ones derived above.
            If NumIntervals > 0 Then
                CalculatedInterval = (MaxValue - MinValue) / NumIntervals
            Else
                CalculatedInterval = NewInterval
                NumIntervals = NewNumInters
            End If
            ' The computed scale is saved so a later call with LockScale nonzero reproduces it
            ' unchanged.
            If LockScale = 0 Then
                'put the min max and interval in Globals otherwise we have to play sloppy games
                GlobLockScaleMin = MinValue
                GlobLockScaleMax = MaxValue
                GlobLockScaleCalculatedInterval = CalculatedInterval
                GlobLockScaleNumIntervals = NumIntervals
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the square of the Pearson correlation between an independent row and a dependent
    ''' row, over the columns listed in SelectColArray(FirstCol) through SelectColArray(LastCol).
    ''' The independent value is lagged when DoingLag returns nonzero. The result is 0 when there
    ''' are no columns, a row number is 0, or either row has no variation.
    ''' </summary>
    Public Function CalcRSquared(ByVal hMatrixSales As Integer, _
                        ByVal ActProjBud As String, _
                        ByVal PeriodType As String, _
                        ByVal LAgNum As Short, _
                        ByVal IndepRowNum As Short, _
                        ByVal DependRowNum As Short, _
                        ByVal SelectColArray() As Short, _
                        ByVal FirstCol As Short, _
                        ByVal LastCol As Short) As Double
        'do not call this if you have lag, and SelectColArray() contains really lagged column numbers
        Dim NumCols, I, LagMult As Short, Independ, Denend, SumXY, SumXSq, SumYSq, SumX, SumY, CalcVal, SqrtPart As Double

        NumCols = LastCol - FirstCol + 1
        I = 0
        Independ = 0
        Denend = 0
        SumX = 0
        SumXSq = 0
        SumY = 0
        SumYSq = 0
        SumXY = 0
        SqrtPart = 0
        ' A nonzero LagMult switches independent reads to GetLaggedColVal. Dependent reads are
        ' never lagged.
        LagMult = DoingLag(ActProjBud, PeriodType, LAgNum)
        CalcRSquared = 0
        ' The three passes build the sums n, Sum X, Sum X^2, Sum Y, Sum Y^2 and Sum XY for the
        ' computational form of r. Example: X = 1,2,3 and Y = 2,4,6 give numerator 84 - 72 = 12
        ' and denominator sqrt(6) * sqrt(24) = 12, so r = 1 and the result is 1.
        If NumCols >= 1 And IndepRowNum <> 0 And DependRowNum <> 0 Then
            For I = FirstCol To LastCol
                If LagMult <> 0 Then
                    Independ = GetLaggedColVal(hMatrixSales, IndepRowNum, PeriodType, SelectColArray(I), LAgNum)
                Else
                    GetCell(hMatrixSales, Independ, IndepRowNum, SelectColArray(I))
                End If
                SumX = SumX + Independ
                SumXSq = SumXSq + Independ * Independ
            Next
            For I = FirstCol To LastCol
                GetCell(hMatrixSales, Denend, DependRowNum, SelectColArray(I))
                SumY = SumY + Denend
                SumYSq = SumYSq + Denend * Denend
            Next
            For I = FirstCol To LastCol
                If LagMult <> 0 Then
                    Independ = GetLaggedColVal(hMatrixSales, IndepRowNum, PeriodType, SelectColArray(I), LAgNum)
                Else
                    GetCell(hMatrixSales, Independ, IndepRowNum, SelectColArray(I))
                End If
                GetCell(hMatrixSales, Denend, DependRowNum, SelectColArray(I))
                SumXY = SumXY + (Independ * Denend)
            Next

            ' Each square root holds n times the variance sum of one row. A constant row makes its
            ' factor zero, which the next test turns into a result of 0 instead of a division by
            ' zero.
            SqrtPart = Math.Sqrt((NumCols * SumXSq) - (SumX * SumX)) * _
                        Math.Sqrt((NumCols * SumYSq) - (SumY * SumY))
            If SqrtPart <> 0 Then
                CalcVal = (NumCols * SumXY - SumX * SumY) / SqrtPart
                CalcRSquared = CalcVal * CalcVal
            End If
        End If
    End Function

    ''' <summary>
    ''' Recalculates the whole matrix through VBRunLogic with the module's default tax and ACRS
    ''' years and no drill-down or trace row. The goal-seek routines call this after every PutCell
    ''' so that the following GetCell sees recomputed dependent cells.
    ''' </summary>
    Sub CalcMatrix(ByVal hMatrix As Long)
        Dim CalcStruct As CalcStruct
        CalcStruct.hMatrix = hMatrix
        CalcStruct.TaxTablePath = 0
        CalcStruct.DrillDownRow = 0
        CalcStruct.CalcFlags = 16
        CalcStruct.TraceUntilRow = 0
        CalcStruct.DefTaxYear = DefTaxYear
        CalcStruct.DefAcrsYear = DefAcrsYear
        Call VBRunLogic(CalcStruct, TaxTablePath, 0)
    End Sub

    ''' <summary>
    ''' Looks up the comparison group's .COG settings file under GlobComparisonGroupPath and returns
    ''' its FullName entry from section Overall when COGType is RMA. Otherwise the group name comes
    ''' back unchanged. Option Compare Text makes the RMA test case-insensitive.
    ''' </summary>
    Public Function CheckForRMALongName(ByVal ComparisonGroup As String) As String
        Dim COGPath As String, Section As String, COGType As String, KeyEntry As Short
        CheckForRMALongName = ComparisonGroup
        COGPath = GlobComparisonGroupPath & ComparisonGroup & ".COG"
        Section = "Overall"
        COGType = ReadINIString(Section, "COGType", COGPath, KeyEntry)
        If COGType = "RMA" Then
            CheckForRMALongName = ReadINIString(Section, "FullName", COGPath, KeyEntry)
        End If
    End Function

    ''' <summary>
    ''' Maps a slope to a replacement used for division. Zero becomes -0.01, magnitudes below 1e-9
    ''' are pushed out to plus or minus 1e-9, and magnitudes above 1e9 are capped at plus or minus
    ''' 1e9. Any slope outside these bands, such as 5, comes back unchanged.
    ''' </summary>
    Public Function FindSlopeDefault(ByVal Slope As Double) As Double
        FindSlopeDefault = Slope
        If Slope = 0 Then
            FindSlopeDefault = -0.01
        ElseIf Slope > -0.000000001 And Slope < 0 Then
            'but we have to be careful about Slope = 0 - it kills all division
            FindSlopeDefault = -0.000000001
        ElseIf Slope < 0.000000001 And Slope > 0 Then
            FindSlopeDefault = 0.000000001
        ElseIf Slope > 1000000000 Then
            FindSlopeDefault = 1000000000
        ElseIf Slope < -1000000000 Then
            FindSlopeDefault = -1000000000
        End If
    End Function

    ''' <summary>
    ''' Secant-method search on one cell: changes the source row's cell in SourceCol until the
    ''' target row's cell in TargetCol matches TargetVal, recalculating the matrix after each
    ''' change. Results are written into SourceVal(ArrayIndex) and SourceValOld(ArrayIndex). Arrays
    ''' are reference types, so these element writes reach the caller even though the arrays are
    ''' passed ByVal.
    ''' </summary>
    Public Sub FindTarget(ByVal hMatrixSales As Long, _
                        ByVal SourceVal() As Double, _
                        ByVal SourceValOld() As Double, _
                        ByVal TargetVal As Double, _
                        ByVal ToleranceZero As Double, _
                        ByVal ToleranceNonZero As Double, _
                        ByVal SourceRowName As String, _
                        ByVal TargetRowName As String, _
                        ByVal SourceCol As Short, _
                        ByVal TargetCol As Short, _
                        ByVal ArrayIndex As Short, _
                        ByVal OrigTargRow As Short, _
                        ByVal DiffTargRow As Short, _
                        ByVal OrigSourceRow As Short, _
                        ByVal DiffSourceRow As Short, _
                        ByVal PosOnly As Short, _
                        ByVal MaxAttempts As Short)

        'This code is substantially copied from GoalSeek.
        'This is pretty generic.
        'It sets the hMatrixSales SourceCol rows to SourceValues that will give TargetVal in the TargetCol rows.
        'We return both arrays because this guy does not know what the caller wants to do with the values.
        'The CalcMatrix code is done here because it is to some extent specific to our program.
        'There are differences between Goal Seek and this Find Target.
        'The decision on when the values in the target row are close enough to the desired value is different here than in the original.
        'Also, we had to put in the extra call to CalcMatrix before computing DiffTargRow and DiffSourceRow
        'or those guys were off by a lot.

        Dim SourceRowNum, TargetRowNum, Iteration As Short
        Dim TargVal, SourceTargVal, RelDiffRatio, Slope, Tolerance As Double
        SourceRowNum = GetRowNum(hMatrixSales, SourceRowName)
        TargetRowNum = GetRowNum(hMatrixSales, TargetRowName)

        'get the original source value - source is what we hold constant outside here
        'this should probably come in as a parameter - not fetched here
        GetCell(hMatrixSales, SourceValOld(ArrayIndex), SourceRowNum, SourceCol)
        PutCell(hMatrixSales, SourceValOld(ArrayIndex), OrigSourceRow, SourceCol)
        ' Iteration counts every trial, including the first probe, against MaxAttempts.
        Iteration = 1

        ' With PosOnly -1 a negative starting value is treated as 0, so the search starts from a
        ' nonnegative point.
        If PosOnly = -1 And SourceValOld(ArrayIndex) < 0 Then
            SourceValOld(ArrayIndex) = 0
        End If

        ' The first probe moves the source by +1 from zero, or by 10% otherwise, to get a second
        ' point for the slope. Example: 100 is probed at 110.
        If SourceValOld(ArrayIndex) = 0 Then
            SourceVal(ArrayIndex) = SourceValOld(ArrayIndex) + 1
        Else
            SourceVal(ArrayIndex) = SourceValOld(ArrayIndex) * 1.1
        End If

        ' A zero target can't use a relative test, so it gets the absolute tolerance
        ' (ComputeGoalSeek passes 0.1). Nonzero targets get the relative one (0.001, that is
        ' within 0.1%).
        If TargetVal = 0 Then
            Tolerance = ToleranceZero
        Else
            Tolerance = ToleranceNonZero
        End If

        'run the calc here because we need to see the difference between TargVal and SourceTargVal
        CalcMatrix(hMatrixSales)

        'get the target value before the change
        GetCell(hMatrixSales, TargVal, TargetRowNum, TargetCol)
        PutCell(hMatrixSales, TargVal, OrigTargRow, TargetCol)

        'set new source value into matrix
        PutCell(hMatrixSales, SourceVal(ArrayIndex), SourceRowNum, SourceCol)

        'run the calc
        CalcMatrix(hMatrixSales)

        'get the new target value
        GetCell(hMatrixSales, SourceTargVal, TargetRowNum, TargetCol)

        'decide if we are done

        Dim DoneYet As Short
        ' CShort of a Boolean gives -1 for True and 0 for False. If the probe left the target
        ' unchanged, the target doesn't depend on the source and the sub ends without iterating.
        DoneYet = CShort(TargVal <> SourceTargVal)
        If DoneYet = -1 Then
            If TargetVal = 0 Then
                DoneYet = CShort(Math.Abs(SourceTargVal) <= Tolerance)
            Else
                DoneYet = CShort(Math.Abs(1 - SourceTargVal / TargetVal) <= Tolerance)
            End If

            ' DoneYet is -1 or 0 and Not is bitwise on Short, so Not DoneYet is -1 only while
            ' unfinished. The loop also stops once MaxAttempts trials have been made.
            While ((Not DoneYet) And (Iteration < MaxAttempts))
                Iteration = Iteration + 1

                RelDiffRatio = Math.Abs(1 - (SourceTargVal - TargetVal))
                If SourceVal(ArrayIndex) - SourceValOld(ArrayIndex) <> 0 Then
                    ' Slope is the change in target over the change in source between the last two
                    ' trials. Example: source 100 to 110 moving the target 50 to 55 gives 0.5.
                    Slope = (SourceTargVal - TargVal) / _
                        (SourceVal(ArrayIndex) - SourceValOld(ArrayIndex))
                Else
                    Slope = 9999.9 'we are assuming the function blows up where no slope
                End If

                ' The current value becomes the previous point before the new one is computed,
                ' keeping the secant pair in step with TargVal and SourceTargVal.
                SourceValOld(ArrayIndex) = SourceVal(ArrayIndex)
                Slope = FindSlopeDefault(Slope)

                'Vary the SourceValue
                SourceVal(ArrayIndex) = SourceVal(ArrayIndex) - (SourceTargVal - TargetVal) / Slope

                ' With PosOnly -1 a negative step is replaced by a random value in [0, previous)
                ' from Rnd, keeping the source nonnegative.
                If PosOnly = -1 And SourceVal(ArrayIndex) < 0 Then
                    SourceVal(ArrayIndex) = Rnd() * SourceValOld(ArrayIndex)
                End If

                PutCell(hMatrixSales, SourceVal(ArrayIndex), SourceRowNum, SourceCol)

                'run the calc
                CalcMatrix(hMatrixSales)

                ' The old target reading is shifted before the new read so the next slope uses the
                ' last two target values.
                TargVal = SourceTargVal
                GetCell(hMatrixSales, SourceTargVal, TargetRowNum, TargetCol)

                ' For a zero target the test is absolute, for a nonzero target it is relative.
                ' Example: 59.95 against 60 gives 0.00083, which is within 0.001.
                If TargetVal = 0 Then
                    DoneYet = CShort(Math.Abs(SourceTargVal - TargetVal) <= Tolerance)
                Else
                    DoneYet = CShort(Math.Abs(1 - SourceTargVal / TargetVal) <= Tolerance)
                End If

                'for the target row and the SourceCol compute difference
                'SourceRowDiff and TargetRowDiff will then contain the difference
                'between original table values
                'and those generated by goal seek
                Dim Col As Short
                Dim CurrentValue, OldValue As Double

                ' Rewrites the difference rows after each trial as percent change from the
                ' original rows, or as a plain difference when the original is zero. Example: 120
                ' against 100 stores 20.
                Col = SourceCol
                GetCell(hMatrixSales, CurrentValue, SourceRowNum, Col)
                GetCell(hMatrixSales, OldValue, OrigSourceRow, Col)
                If OldValue <> 0 Then
                    PutCell(hMatrixSales, ((CurrentValue - OldValue) / OldValue) * 100, DiffSourceRow, Col)
                Else
                    PutCell(hMatrixSales, CurrentValue - OldValue, DiffSourceRow, Col)
                End If
                Col = TargetCol
                GetCell(hMatrixSales, CurrentValue, TargetRowNum, Col)
                GetCell(hMatrixSales, OldValue, OrigTargRow, Col)
                If OldValue <> 0 Then
                    PutCell(hMatrixSales, ((CurrentValue - OldValue) / OldValue) * 100, DiffTargRow, Col)
                Else
                    PutCell(hMatrixSales, CurrentValue - OldValue, DiffTargRow, Col)
                End If
            End While
        End If

    End Sub

    ''' <summary>
    ''' Goal-seeks TargetRowName's cell in TargetCol to TargetVal by varying RowNameToVary. A single
    ''' column goes through FindTarget; a range of columns is solved here with one shared secant
    ''' step. It returns SourceVal(1) formatted with FormatStr, or an ERROR string. Five rows are
    ''' always appended to the matrix for original and difference values.
    ''' </summary>
    Public Function ComputeGoalSeek(ByVal TargetRowName As String, _
                            ByVal TargetCol As Short, _
                            ByVal TargetVal As Double, _
                            ByVal RowNameToVary As String, _
                            ByVal FirstColToVary As Short, _
                            ByVal LastColToVary As Short, _
                            ByVal NumTries As Short, _
                            ByVal PosOnly As Short, _
                            ByVal FormatStr As String) As String

        '------------------------------------------------------------------------------
        'This function takes a target row, a column number and a target value.
        'It will then calculate values to put in the row to vary so that the
        'target cell reaches the target value.
        '------------------------------------------------------------------------------

        Dim SourceVal(), SourceValOld(), SourceTargVal, SourceTargValOld, Slope As Double
        Dim Iteration, Col, Count, DoneYet, SourceIsRow As Short
        Dim ToleranceZero, ToleranceNonZero, Tolerance As Double
        Dim SourceVariancePrevious, SourceActualPrevious As Double
        Dim BackUpNumOfSolutionAttempts As Short
        Dim RelDiffRatio As Double
        Dim SourceRowNum, TargetRowNum, NumRows As Short
        Dim CurrentValue, OldValue As Double

        ToleranceZero = 0.1 'this is the tolerance for accuracy matching for zero target values
        ToleranceNonZero = 0.001 'this is the tolerance for accuracy matching for nonzero target values
        BackUpNumOfSolutionAttempts = 20
        ' NumTries of zero or less falls back to 20 attempts.
        If NumTries > 0 Then
            BackUpNumOfSolutionAttempts = NumTries
        End If

        'we need 5 more rows below the matrix to store results
        NumRows = GetMatrixMetrics(hMatrixSales, 1)
        ' The five rows go directly after the current last row, and their numbers are fixed from
        ' NumRows before any other rows change.
        InsertRows(hMatrixSales, NumRows + 1, 5)

        Dim DestOrigTargRow, DestDiffTargRow, DestOrigSourceRow, DestDiffSourceRow, DestSpareRow As Short 'All destinations Rows
        DestOrigTargRow = NumRows + 1
        DestDiffTargRow = NumRows + 2
        DestOrigSourceRow = NumRows + 3
        DestDiffSourceRow = NumRows + 4
        DestSpareRow = NumRows + 5

        Dim RedimUnderScore As Short
        RedimUnderScore = LastColToVary - FirstColToVary + 1

        ' Arrays are sized so Count can run from 1 to the number of columns. Index 0 is unused.
        ReDim SourceVal(RedimUnderScore)
        ReDim SourceValOld(RedimUnderScore)

        ' Equal first and last columns means one cell to solve, so the single-cell FindTarget does
        ' all the work. This path sets SourceIsRow and reports SourceVal(1) without its own
        ' convergence check.
        If FirstColToVary = LastColToVary Then
            'GS column by column
            Col = FirstColToVary
            Count = 1

            FindTarget(hMatrixSales, SourceVal, SourceValOld, TargetVal, ToleranceZero, ToleranceNonZero, RowNameToVary, _
            TargetRowName, Col, TargetCol, Count, DestOrigTargRow, DestDiffTargRow, DestOrigSourceRow, DestDiffSourceRow, _
            PosOnly, BackUpNumOfSolutionAttempts)

            SourceIsRow = -1
        Else
            'GS row by row
            SourceRowNum = FindRowName(hMatrixSales, 0, RowNameToVary, 32)
            TargetRowNum = FindRowName(hMatrixSales, 0, TargetRowName, 32)

            'CalcMatrix here to restore initial state of the program
            CalcMatrix(hMatrixSales)
            ' Every column in the range gets its own first probe (+1 from zero, otherwise +10%)
            ' before one shared recalculation. The slope is then measured for the whole row at
            ' once.
            For Col = FirstColToVary To LastColToVary
                Count = Col - FirstColToVary + 1

                'get the original source value - source is what we hold constant outside here
                'this should probably come in as a parameter - not fetched here
                GetCell(hMatrixSales, SourceValOld(Count), SourceRowNum, Col)
                PutCell(hMatrixSales, SourceValOld(Count), DestOrigSourceRow, Col)

                If PosOnly = -1 And SourceValOld(Count) < 0 Then
                    SourceValOld(Count) = 0
                End If

                If SourceValOld(Count) = 0 Then
                    SourceVal(Count) = SourceValOld(Count) + 1
                Else
                    SourceVal(Count) = SourceValOld(Count) * 1.1
                End If

                'put source value in matrix
                PutCell(hMatrixSales, SourceVal(Count), SourceRowNum, Col)
            Next Col

            If TargetVal = 0 Then
                Tolerance = ToleranceZero
            Else
                Tolerance = ToleranceNonZero
            End If
            Iteration = 1

            'get the target value before the change
            GetCell(hMatrixSales, SourceTargValOld, TargetRowNum, TargetCol)
            PutCell(hMatrixSales, SourceTargValOld, DestOrigTargRow, TargetCol)

            'run the calc
            CalcMatrix(hMatrixSales)

            'get the new target value
            GetCell(hMatrixSales, SourceTargVal, TargetRowNum, TargetCol)

            'Check for difference between target before and after the change
            DoneYet = CShort(SourceTargValOld <> SourceTargVal)
            ' DoneYet is -1 when the target moved, and comparing with True (-1) selects the
            ' iterating branch. An unchanged target means no dependence and returns the error
            ' below.
            If DoneYet = True Then

                If TargetVal = 0 Then
                    DoneYet = CShort(Math.Abs(SourceTargVal) <= Tolerance)
                Else
                    DoneYet = CShort(Math.Abs(1 - SourceTargVal / TargetVal) <= Tolerance)
                End If

                While ((Not DoneYet) And (Iteration < BackUpNumOfSolutionAttempts))
                    Iteration = Iteration + 1

                    RelDiffRatio = Math.Abs(1 - (SourceTargVal - TargetVal))
                    SourceVariancePrevious = 0
                    SourceActualPrevious = 0
                    ' Sums of the current and previous values across the row give the total change
                    ' in the source, which the slope below shares among the columns.
                    For Col = FirstColToVary To LastColToVary
                        Count = Col - FirstColToVary + 1
                        SourceVariancePrevious = SourceVariancePrevious + SourceVal(Count)
                        SourceActualPrevious = SourceActualPrevious + SourceValOld(Count)
                    Next

                    For Col = FirstColToVary To LastColToVary
                        Count = Col - FirstColToVary + 1

                        If SourceVariancePrevious - SourceActualPrevious <> 0 Then
                            ' Each column's slope uses the total source change scaled by that
                            ' column's share of the current row total. Example: values 60 and 40
                            ' (total 100, previous 90) with a target change of 5 give column 1 a
                            ' slope of 5 / (10 * 0.6), about 0.833.
                            Slope = (SourceTargVal - SourceTargValOld) / _
                            ((SourceVariancePrevious - SourceActualPrevious) * (SourceVal(Count) / SourceVariancePrevious))
                        Else
                            Slope = 9999.9 'we are assuming the function blows up where no slope
                        End If

                        ' The current value becomes the previous point, as the target's previous
                        ' value does after the recalculation below.
                        SourceValOld(Count) = SourceVal(Count)
                        Slope = FindSlopeDefault(Slope)

                        'Vary the SourceValue
                        SourceVal(Count) = SourceVal(Count) - (SourceTargVal - TargetVal) / Slope

                        If PosOnly = -1 And SourceVal(Count) < 0 Then
                            SourceVal(Count) = Rnd() * SourceValOld(Count)
                        End If

                        PutCell(hMatrixSales, SourceVal(Count), SourceRowNum, Col)
                    Next Col

                    'run the calc
                    CalcMatrix(hMatrixSales)

                    'Target
                    SourceTargValOld = SourceTargVal
                    GetCell(hMatrixSales, SourceTargVal, TargetRowNum, TargetCol)

                    If TargetVal = 0 Then
                        DoneYet = CShort(Math.Abs(SourceTargVal - TargetVal) <= Tolerance)
                    Else
                        DoneYet = CShort(Math.Abs(1 - SourceTargVal / TargetVal) <= Tolerance)
                    End If

                    'for the source row and the target column compute difference
                    'the difference rows will then contain the difference
                    'between original table values
                    'and those generated by goal seek
                    For Col = FirstColToVary To LastColToVary
                        GetCell(hMatrixSales, CurrentValue, SourceRowNum, Col)
                        GetCell(hMatrixSales, OldValue, DestOrigSourceRow, Col)
                        If OldValue <> 0 Then
                            PutCell(hMatrixSales, ((CurrentValue - OldValue) / OldValue) * 100, DestDiffSourceRow, Col)
                        Else
                            PutCell(hMatrixSales, CurrentValue - OldValue, DestDiffSourceRow, Col)
                        End If
                    Next Col
                    Col = TargetCol
                    GetCell(hMatrixSales, CurrentValue, TargetRowNum, Col)
                    GetCell(hMatrixSales, OldValue, DestOrigTargRow, Col)
                    If OldValue <> 0 Then
                        PutCell(hMatrixSales, ((CurrentValue - OldValue) / OldValue) * 100, DestDiffTargRow, Col)
                    Else
                        PutCell(hMatrixSales, CurrentValue - OldValue, DestDiffTargRow, Col)
                    End If

                End While

                ' Only the row path returns the no-solution error when the attempts run out before
                ' the tolerance is met.
                If (Not DoneYet) And (Iteration >= BackUpNumOfSolutionAttempts) Then
                    ComputeGoalSeek = "ERROR: Could not find a solution for Col " & Format(TargetCol)
                    Exit Function
                End If
                SourceIsRow = -1
            Else 'since no dependence of the target on the source, kill the reported solution.
                ComputeGoalSeek = "ERROR: There is no dependence between " & RowNameToVary & " and " & TargetRowName & " in target column " & Format(TargetCol) & "."
                Exit Function
            End If
        End If

        ' SourceIsRow is -1 on both successful paths, which equals True. A final recalculation
        ' leaves every dependent cell consistent with the last source values before the result is
        ' formatted.
        If SourceIsRow = True Then  'SourceIsRow is NOT = 0.  My thinking is that we can't just pop a value in for the source.  We must compute.
            'so if you are going to compute the source variable then compute it.  Report values are put in as the row is being computed.
            CalcMatrix(hMatrixSales)
            ComputeGoalSeek = Format(SourceVal(1), FormatStr)
        Else
            ComputeGoalSeek = "ERROR: Goal Seeking completed.  No solutions found."
        End If

    End Function

    ''' <summary>
    ''' Present value of a monthly series at Rate percent per month. Amounts(1) is added
    ''' undiscounted, and Amounts(I) is discounted by I - 1 months. Example: -100, 60, 60 at 10
    ''' gives 54.545 + 49.587 - 100 = 4.13.
    ''' </summary>
    Public Function PVMonthly(ByVal Amounts() As Double, ByVal NumAmounts As Short, _
                        ByVal Rate As Double, ByVal DaysBeforeFirstPayment As Short) As Double

        'note that the Rate argument here is in % - i.e. 12 = 12%
        'This function begins the PV of the
        'future value with the next month and not money
        'received or spent at the beginning of the series
        'The first amount is at index 1 and is not discounted, so the loop starts at 2

        Dim myRate, PVAmount, PVTotal As Double
        Dim I As Short
        myRate = Rate / 100

        PVTotal = 0
        ' NumAmounts below 2 skips the loop and the result is just Amounts(1).
        For I = 2 To NumAmounts
            PVAmount = Amounts(I) / ((1 + myRate) ^ (I - 1))
            PVTotal = PVTotal + PVAmount
        Next I
        ' A first payment later or earlier than 30 days rescales the whole discounted stream by a
        ' daily rate of myRate / 30 for the extra days. Example: 45 days divides by (1 + myRate /
        ' 30) ^ 15. Amounts(1) is left out of this adjustment.
        If DaysBeforeFirstPayment <> 30 Then PVTotal = PVTotal / ((1 + myRate / 30) ^ (DaysBeforeFirstPayment - 30))
        PVMonthly = PVTotal + Amounts(1)

    End Function

    ''' <summary>
    ''' Finds by secant steps the monthly rate at which PVMonthly of the series is zero. The value
    ''' returned is in the percent units PVMonthly takes, which is why ComputeMonthlyPayment
    ''' compares it with MonthlyRate * 100. A series of all zeros, or no convergence within 100
    ''' steps, returns -999999.99.
    ''' </summary>
    Public Function MonthlyAPR(ByVal Amounts() As Double, ByVal NumAmounts As Short, _
                        ByVal DaysBeforeFirstPayment As Short) As Double

        'note that the PVMon and Rate arguments to PVMonthly function are in % - i.e. 12 = 12%
        'this function, MonthlyAPR takes the Amounts Array, NumAmounts Elements, and the
        'number of days (not exactly a multiple of 30.436875 - the number of days in a
        'solar year divided by 12 months) before the first payment, and returns the
        'exact monthly APR as a decimal fraction, i.e. 0.75% is returned as 0.0075
        Dim X0, X1, Y0, Y1, NextX, slope, PVValue As Double
        Dim I, StatusPV, ExitCode As Short
        'Check whether all the amounts in the array are zero.  If so, there is no solution.
        StatusPV = 0
        For I = 1 To NumAmounts
            If Amounts(I) <> 0 Then
                StatusPV = -1
                Exit For
            End If
        Next I
        If StatusPV = -1 Then
            'At least one amount in the Amounts array is not zero.
            'MAKE SURE THAT ALL CALLS TO THIS FUNCTION SET THE FIRST
            'ELEMENT OF THE ARRAY TO ITS NEGATIVE VALUE, I.E.
            'AMOUNTFINANCED.  ONE CANNOT ASSUME THAT THIS FUNCTION WILL
            'SET THIS VALUE INTO THE AMOUNTS ARRAY.
            X0 = 0.8333333333333334 'Monthly Interest Rate (or whatever unit is commesurate with the number of periods used in Nper)
            ' The two starting rates, in percent, give the secant its first two points.
            X1 = 1.6666666666666667 'i.e. if monthly (12 payments per year) APR is 1 (monthly payments of $1.6666... for a year on a
            Y0 = PVMonthly(Amounts, NumAmounts, X0, DaysBeforeFirstPayment) 'principal of $10 would mean an APR of 10%), then the monthly ROI would be
            Y1 = PVMonthly(Amounts, NumAmounts, X1, DaysBeforeFirstPayment) '0.8333....
            ' ExitCode starts at 0 by default. The loop ends when the PV is within 0.001 of zero
            ' or after 100 steps, and hitting the step limit is reported as failure below.
            Do While (Math.Abs(Y1) > 0.001) And (ExitCode < 100)
                If X1 = X0 Then
                    slope = 99999
                Else
                    slope = (Y1 - Y0) / (X1 - X0)
                End If
                ' Slopes of zero or slightly negative are pushed to -0.001 and very steep ones are
                ' capped at -1e9, which bounds the step X1 - Y1 / slope. Positive slopes pass
                ' through unchanged.
                If slope = 0 Then slope = -0.001
                'keep the slope away from zero and from huge negative values
                If (slope > -0.001) And (slope < 0) Then slope = -0.001
                If slope < -1000000000 Then slope = -1000000000
                ' The newest point becomes the previous one before the step, so the next slope
                ' uses the last two rates tried.
                X0 = X1
                Y0 = Y1
                X1 = X1 - (Y1 / slope)
                Y1 = PVMonthly(Amounts, NumAmounts, X1, DaysBeforeFirstPayment)
                ExitCode = ExitCode + 1
            Loop
        End If
        If (ExitCode < 100) And (StatusPV = -1) Then
            MonthlyAPR = X1
        Else
            MonthlyAPR = -999999.99
        End If
    End Function

    ''' <summary>
    ''' Returns the monthly payment for TotalAmount over NumPayments at IntRate percent a year. With
    ''' a 30-day first payment the standard annuity formula is used. Otherwise the payment is
    ''' searched by secant steps until MonthlyAPR of the resulting series equals the nominal monthly
    ''' rate. A zero rate gives equal principal payments, and zero payments give 0.
    ''' </summary>
    Public Function ComputeMonthlyPayment(ByVal TotalAmount As Double, ByVal NumPayments As Short, ByVal IntRate As Double, ByVal Amounts() As Double, ByVal DaysUntilFirstPayment As Short) As Double
        'note that the IntRate argument is a % - 14 = 14%
        'this function returns the total monthly payment
        Dim MonthlyRate, MonthlyPayment, PartialPayment, X0, X1, Y0, Y1, NextX, slope, DesiredAPR, APRValue As Double
        Dim I, ExitCode As Short
        ' Dividing by 1200 turns an annual percent into a monthly fraction. Example: 12 gives
        ' 0.01, and 10000 over 12 months gives 100 / (1 - 1.01 ^ -12), about 888.49.
        MonthlyRate = IntRate / 1200
        If MonthlyRate <> 0 Then
            If DaysUntilFirstPayment = 30 Then
                ComputeMonthlyPayment = (TotalAmount * MonthlyRate) / (1 - (1 + MonthlyRate) ^ (-NumPayments))
                SetupAmountsArray(Amounts, TotalAmount, MonthlyPayment, NumPayments, 0)
            Else
                ' The annuity payment is the first point of the search. Each later point rebuilds
                ' Amounts and asks MonthlyAPR for the rate that payment implies.
                MonthlyPayment = (TotalAmount * MonthlyRate) / (1 - (1 + MonthlyRate) ^ (-NumPayments))
                SetupAmountsArray(Amounts, TotalAmount, MonthlyPayment, NumPayments, 0)
                'next line of code is redundant - in the DO LOOP below, it calculates Y0 for the first iteration
                'line is unnecessary, but desire to give understanding at the cost of speed
                Y0 = MonthlyAPR(Amounts, CShort(NumPayments + 2), DaysUntilFirstPayment) 'y-axis value at MonthlyPayment
                X0 = MonthlyPayment
                X1 = MonthlyPayment * 1.1 'prevents X0 = X1 at first iteration, 1.1 does not mean anything
                SetupAmountsArray(Amounts, TotalAmount, X1, NumPayments, 0)
                Y1 = MonthlyAPR(Amounts, CShort(NumPayments + 2), DaysUntilFirstPayment) 'y-axis value at X1 (x-axis value)
                ' MonthlyAPR reports percent, so the target is MonthlyRate * 100. The loop stops
                ' within 0.001 of it or after 100 steps, and whatever X1 holds is returned either
                ' way.
                Do While (Math.Abs(Y1 - (MonthlyRate * 100)) > 0.001) And (ExitCode < 100)
                    'Calculate the current slope
                    'recall that Y = ROI and X = MonthlyPayment
                    'in every iteration, X0 will be the previous X1
                    'therefore, the previous values are stored here
                    If X1 = X0 Then
                        slope = 99999 'cannot divide by 0
                    Else
                        slope = (Y1 - Y0) / (X1 - X0)
                    End If
                    'keep the slope away from zero and from huge negative values
                    If slope = 0 Then slope = -0.001
                    ' The same slope clamps as in MonthlyAPR keep each payment step bounded.
                    If (slope > -0.001) And (slope < 0) Then slope = -0.001
                    If slope < -1000000000 Then slope = -1000000000
                    X0 = X1
                    Y0 = Y1
                    ' The secant step moves the payment so the implied rate heads toward the
                    ' nominal rate.
                    X1 = X1 - ((Y1 - (MonthlyRate * 100)) / slope)
                    SetupAmountsArray(Amounts, TotalAmount, X1, NumPayments, 0)
                    Y1 = MonthlyAPR(Amounts, CShort(NumPayments + 2), DaysUntilFirstPayment)
                    ExitCode = ExitCode + 1
                Loop
                ' The return is the last payment tried, whether or not the loop converged.
                ComputeMonthlyPayment = X1 'total monthly payment
            End If
        Else
            If NumPayments > 0 Then
                'no interest loan option
                ComputeMonthlyPayment = TotalAmount / NumPayments
            Else
                ComputeMonthlyPayment = 0
            End If
        End If
    End Function    'of ComputeMonthlyPayment function


    ''' <summary>
    ''' Builds the cash-flow series MonthlyAPR and PVMonthly expect: index 1 is minus the amount
    ''' financed, indexes 2 through NumPayments + 1 are payments, and index NumPayments + 2 is left
    ''' 0. ReDim on the ByRef parameter hands the caller a fresh array, so old contents never carry
    ''' over.
    ''' </summary>
    Public Sub SetupAmountsArray(ByRef Amounts() As Double, ByVal AmountFinanced As Double, ByVal MonthlyPayment As Double, ByVal NumPayments As Short, ByVal PartialPayment As Double)
        Dim I As Short
        ReDim Amounts(NumPayments + 2)
        Amounts(1) = -AmountFinanced
        For I = 2 To NumPayments + 1
            Amounts(I) = MonthlyPayment
        Next I
        ' A nonzero PartialPayment replaces the final regular payment instead of adding to it.
        If PartialPayment <> 0 Then
            Amounts(NumPayments + 1) = PartialPayment
        End If
    End Sub

End Module
