Option Compare Text

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Writes one derived value per row into ResultsCol, chosen by OperatorStr; an unrecognised
    ''' operator writes nothing. Binary operators read Col1 and Col2 of the same row. With
    ''' DoingCellCalc nonzero, each row's Col1 is paired with the single cell at row Col2, column
    ''' Col1. SUM and the averages instead span columns Col1 through Col2 of each row. Every result
    ''' passes the CalcSpecial filter: PositiveOnly stores values above zero and 0 otherwise,
    ''' NegativeOnly stores values below zero and 0 otherwise, and anything else stores the value as
    ''' is.
    ''' </summary>
    Sub DoShortHandCol(hMatrix As Long, ResultsCol As Short, Col1 As Short, OperatorStr As String, Col2 As Short, DoingCellCalc As Short, CalcSpecial As String)
        Dim HoldValue As Double
        Dim HoldValue2 As Double
        Dim Val1 As Double
        Dim index As Short
        Dim index2 As Short
        Dim Sum As Double
        Dim Count As Double
        Dim VarNeg As Short
        Dim PctChar As Short
        Dim BWClassNum As Short
        Dim ClassNum As Short
        Dim ClassName As String
        Dim RowNum As Short

        ' Gives the buffer eight characters, the same length passed to RCGetClassName below.
        ClassName = Space(8)

        ' A zero in any column argument means no calculation, and the result column is left as it
        ' was.
        If ResultsCol = 0 Or Col1 = 0 Or Col2 = 0 Then
            Exit Sub
        End If

        ' VLastRow is not declared in this sub, so the row count is shared state. It is read from
        ' hMatrixSales, and rows 1 through that count of hMatrix are processed.
        VLastRow = GetMatrixMetrics(hMatrixSales, 1)


        ' Option Compare Text makes these operator and CalcSpecial comparisons case-insensitive,
        ' so "sum", "avg" or "positiveonly" match as well.
        If OperatorStr = "+" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                ' With DoingCellCalc set, Col2 is used as a row number: Col1 = 3, Col2 = 5 adds
                ' cell (5, 3) to column 3 of every row.
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                Val1 = HoldValue + HoldValue2

                ' PositiveOnly and NegativeOnly clip the result to one side of zero; the same
                ' filter follows every operator below.
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "SUM" Then
            ' Adds columns Col1 through Col2 of each row, so 10, 20 and -5 give 25.
            For index = 1 To VLastRow
                Sum = 0
                ' The column range is inclusive; if Col1 is greater than Col2 the loop never runs
                ' and the row gets 0.
                For index2 = Col1 To Col2
                    GetCell(hMatrix, HoldValue, index, index2)
                    Sum = Sum + HoldValue
                Next
                Val1 = Sum
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "AVERAGE" Or OperatorStr = "AVG" Then
            ' The divisor is the column count, so zeros and any NAConst() values in the range
            ' count toward the average: Col1 = 2, Col2 = 4 with values 10, 20, 0 gives 30 / 3 =
            ' 10.
            Count = (Col2 - Col1) + 1
            ' Count is zero only when Col2 is exactly Col1 - 1, and this exits before any row is
            ' written.
            If Count = 0 Then Exit Sub
            For index = 1 To VLastRow
                Sum = 0
                For index2 = Col1 To Col2
                    GetCell(hMatrix, HoldValue, index, index2)
                    Sum = Sum + HoldValue
                Next
                Val1 = Sum / Count
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "AVERAGE_NOZEROS" Or OperatorStr = "AVG_NOZEROS" Or OperatorStr = "AVERAGE_NOZEROES" Or OperatorStr = "AVG_NOZEROES" Then
            ' Unlike AVERAGE, the divisor here is counted per row from the cells actually used.
            For index = 1 To VLastRow
                Count = 0
                Sum = 0
                For index2 = Col1 To Col2
                    GetCell(hMatrix, HoldValue, index, index2)
                    ' Skips zeros and NAConst() values, so 10, 0, 20 averages to 15, not 10.
                    If HoldValue <> 0 And HoldValue <> NAConst() Then
                        Sum = Sum + HoldValue
                        Count = Count + 1
                    End If
                Next
                ' A row with no usable cells keeps whatever ResultsCol already held rather than
                ' receiving 0 or NAConst().
                If Count = 0 Then
                    'Don't touch it.
                Else
                    Val1 = Sum / Count
                    If CalcSpecial = "PositiveOnly" Then
                        If Val1 > 0 Then
                            PutCell(hMatrix, Val1, index, ResultsCol)
                        Else
                            PutCell(hMatrix, 0, index, ResultsCol)
                        End If
                    ElseIf CalcSpecial = "NegativeOnly" Then
                        If Val1 < 0 Then
                            PutCell(hMatrix, Val1, index, ResultsCol)
                        Else
                            PutCell(hMatrix, 0, index, ResultsCol)
                        End If
                    Else
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    End If
                End If
            Next

        ElseIf OperatorStr = "-" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                Val1 = HoldValue - HoldValue2
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "NE" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' Exact comparison of doubles: the flag is 1 when they differ and 0 when equal.
                ' Since the flag is never negative, NegativeOnly always writes 0.
                If HoldValue <> HoldValue2 Then
                    Val1 = 1
                Else
                    Val1 = 0
                End If
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "EQ" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' The mirror of NE: 1 only when the two doubles are exactly equal, so values that
                ' differ by any rounding give 0.
                If HoldValue = HoldValue2 Then
                    Val1 = 1
                Else
                    Val1 = 0
                End If
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "*" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                Val1 = HoldValue * HoldValue2
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "Apply%" Or OperatorStr = "Apply %" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' Treats the second operand as a percentage of the first: 200 with 15 gives 30.
                Val1 = (HoldValue * HoldValue2) / 100
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "/" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)

                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' A zero divisor stores NAConst() instead of dividing. That value still goes
                ' through the CalcSpecial filter, so PositiveOnly or NegativeOnly may replace it
                ' with 0.
                If HoldValue2 <> 0 Then
                    ' While this handler is active, a runtime error in the division jumps to
                    ' Error_Label, which writes NAConst() for the current row. On Error GoTo 0
                    ' turns the handler off again straight after.
                    On Error GoTo Error_Label
                    Val1 = HoldValue / HoldValue2
                    On Error GoTo 0
                Else
                    Val1 = NAConst()
                End If
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next
        ElseIf OperatorStr = "%" Then
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                If HoldValue2 <> 0 Then
                    On Error GoTo Error_Label
                    ' Gives the ratio in percent: 25 over 200 gives 12.5.
                    Val1 = (HoldValue / HoldValue2) * 100
                    On Error GoTo 0
                Else
                    Val1 = NAConst()
                End If
                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "%Total" Then
            ' Looks up the row named Total once, and every row is divided by that row's Col2 cell.
            ' The Total row itself therefore gives 100 when Col1 equals Col2, and DoingCellCalc
            ' plays no part here.
            RowNum = GetRowNum(hMatrix, "Total")
            For index = 1 To VLastRow
                GetCell(hMatrix, HoldValue, index, Col1)
                If RowNum > 0 Then
                    GetCell(hMatrix, HoldValue2, RowNum, Col2)
                Else
                    ' Without a Total row the divisor is 0, so every row receives NAConst().
                    HoldValue2 = 0
                End If
                If HoldValue2 <> 0 Then
                    On Error GoTo Error_Label
                    Val1 = (HoldValue / HoldValue2) * 100
                    On Error GoTo 0
                Else
                    Val1 = NAConst()
                End If

                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "BW%" Or OperatorStr = "Var%" Then
            ' The class scheme from GetBWClassNum decides per row whether the variance is
            ' reversed. A result of 0 or less means no scheme, and every row uses the default
            ' direction.
            BWClassNum = GetBWClassNum(GlobModelName)
            For index = 1 To VLastRow
                ' Reset for each row: VarNeg -1 is True (actual minus base), and PctChar 0 is
                ' False.
                VarNeg = -1
                PctChar = 0
                If BWClassNum > 0 Then
                    ' A class of 0 or less means the row is unclassified and keeps the defaults.
                    ClassNum = RCGetRowClass(hMatrix, index, BWClassNum)
                    If ClassNum > 0 Then
                        RCGetClassName(hMatrix, BWClassNum, ClassNum, ClassName, 8)
                        ' A class name starting with Neg reverses the variance to base minus
                        ' actual. Characters 4 to 6 reading Pct mark rows whose variance
                        ' percentage is forced to 0. The text compare makes both checks
                        ' case-insensitive.
                        If Mid(ClassName, 1, 3) = "Neg" Then VarNeg = False
                        If Mid(ClassName, 4, 3) = "Pct" Then PctChar = -1
                    End If
                End If
                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' Both values zero, or a Pct row, gives 0. Otherwise the base HoldValue2 must be
                ' more than 0.0001 away from zero, and a base closer to zero gives NAConst().
                If (HoldValue = 0 And HoldValue2 = 0) Or PctChar Then
                    Val1 = 0
                ElseIf HoldValue2 > 0.0001 Then
                    On Error GoTo Error_Label
                    If VarNeg Then
                        Val1 = ((HoldValue - HoldValue2) / HoldValue2) * 100
                    Else
                        Val1 = ((HoldValue2 - HoldValue) / HoldValue2) * 100
                    End If
                    On Error GoTo 0
                ElseIf HoldValue2 < -0.0001 Then
                    On Error GoTo Error_Label
                    If VarNeg Then
                        Val1 = -(((HoldValue - HoldValue2) / HoldValue2) * 100)
                    Else
                        Val1 = -(((HoldValue2 - HoldValue) / HoldValue2) * 100)
                    End If
                    On Error GoTo 0
                Else
                    Val1 = NAConst()
                End If

                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next

        ElseIf OperatorStr = "BW" Or OperatorStr = "Var" Then
            BWClassNum = GetBWClassNum(GlobModelName)
            ' Writes the row count, class scheme and columns to the log once, before the loop.
            AppendToLogFile("", "DoShortHandCol.  VlastRow = " & VLastRow & " BWClassNum = " & BWClassNum & " Col1: " & Col1 & " Col2: " & Col2 & " ResultsCol: " & ResultsCol)
            For index = 1 To VLastRow
                VarNeg = -1
                If BWClassNum > 0 Then
                    ClassNum = RCGetRowClass(hMatrix, index, BWClassNum)
                    If ClassNum > 0 Then
                        RCGetClassName(hMatrix, BWClassNum, ClassNum, ClassName, 8)
                        If Mid(ClassName, 1, 3) = "Neg" Then VarNeg = False
                    End If
                End If

                GetCell(hMatrix, HoldValue, index, Col1)
                If DoingCellCalc Then
                    GetCell(hMatrix, HoldValue2, Col2, Col1)
                Else
                    GetCell(hMatrix, HoldValue2, index, Col2)
                End If
                ' The both-zero case gives 0, as the subtraction would anyway. Neg rows store base
                ' minus actual, so 80 against 100 gives 20 instead of -20.
                If HoldValue = 0 And HoldValue2 = 0 Then
                    Val1 = 0
                ElseIf VarNeg Then
                    Val1 = (HoldValue - HoldValue2)
                Else
                    Val1 = (HoldValue2 - HoldValue)
                End If

                If CalcSpecial = "PositiveOnly" Then
                    If Val1 > 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                ElseIf CalcSpecial = "NegativeOnly" Then
                    If Val1 < 0 Then
                        PutCell(hMatrix, Val1, index, ResultsCol)
                    Else
                        PutCell(hMatrix, 0, index, ResultsCol)
                    End If
                Else
                    PutCell(hMatrix, Val1, index, ResultsCol)
                End If
            Next
        End If

        ' Keeps normal completion from falling into the error handler.
        Exit Sub
' Reached only while a division's handler is active. It stores NAConst() in the row being
' processed and resumes at the statement after the one that failed.
Error_Label:
        PutCell(hMatrix, NAConst(), index, ResultsCol)
        Resume Next


    End Sub

    ''' <summary>
    ''' Replaces each &lt;name&gt; in InputStr with the text GetExecVariable returns for that name,
    ''' scanning left to right, and returns the result. Text without a matching bracket pair comes
    ''' back unchanged, and empty input returns empty.
    ''' </summary>
    Function ExpandExecVariable(InputStr As String) As String
        Dim Pos1 As Short
        Dim Pos2 As Short
        Dim Pos As Short
        Dim StrPart1 As String
        Dim StrPart2 As String
        Dim ReturnStr As String
        Dim Value As String

        'icNumerator30, ic0 to set a default,
        Value = ""
        ' Works on a copy, and Pos marks where the next search for < begins.
        ReturnStr = InputStr
        Pos = 1
        ' Repeats until no < is found from Pos or the brackets are out of order. A < with no >
        ' after it also ends the loop, leaving that text as is.
        Do
            'Get start position (1 or greater if success)
            Pos1 = InStr(Pos, ReturnStr, "<", CompareMethod.Text)
            If Pos1 > 0 Then
                'Get end delimiter;
                Pos2 = InStr(Pos1 + 1, ReturnStr, ">", CompareMethod.Text)
                If Pos2 > Pos1 Then
                    If Pos1 > 1 Then
                        StrPart1 = Mid(ReturnStr, 1, Pos1 - 1)
                    Else
                        StrPart1 = ""
                    End If
                    ' Passes the text between the brackets, without the brackets; "<>" passes an
                    ' empty name. Value receives the replacement.
                    GetExecVariable(Mid(ReturnStr, Pos1 + 1, (Pos2 - Pos1) - 1), Value)
                    If Len(ReturnStr) > Pos2 Then
                        StrPart2 = Mid(ReturnStr, Pos2 + 1)
                    Else
                        StrPart2 = ""
                    End If
                    ReturnStr = StrPart1 & Value & StrPart2
                    ' Resumes just past the inserted text, so the value itself is not rescanned.
                    ' For example, "Hi <name>!" with Bob gives "Hi Bob!"; Pos1 is 4, the next
                    ' search starts at 7, finds no <, and the loop ends.
                    Pos = Pos1 + Len(Value)
                End If
            End If
        Loop Until Pos1 = 0 Or Pos2 <= Pos1
        ExpandExecVariable = ReturnStr
    End Function

End Module
