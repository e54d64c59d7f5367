Option Compare Text

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Simulates the loan one period at a time: interest is charged on the remaining balance, the
    ''' payment's principal part is taken off, and each pass counts one payment. The loop ends when
    ''' the balance reaches zero or below, so the final payment that overshoots is counted too.
    ''' IntRate is an annual percent.
    ''' </summary>
    Function ComputeNumPayments(ByVal TotalAmount As Double, ByVal Payment As Double,
                                ByVal IntRate As Double, ByVal DaysUntilFirstPayment As Short) As Integer
        Dim Num As Short
        Dim Amount As Double
        Dim Interest As Double
        Dim EstA242 As Double
        Dim EndBal As Double

        Num = 0
        Amount = TotalAmount
        ' If Payment never exceeds the interest, the balance never falls, and only the 30000 cap
        ' stops the loop. A TotalAmount of zero or less skips the loop and returns 0.
        While Amount > 0 And Num < 30000
            'Compute first interest payment, then the remaining payments.
            If Num = 0 Then
                ' The first period's interest is prorated on a 360-day year. With Amount 1000,
                ' IntRate 12 and 45 days, the divisor is 360/45*100 = 800, giving 15. A normal
                ' month gives 1000*12/1200 = 10. A day count of zero makes the divisor infinite,
                ' so the first interest is zero.
                Interest = Amount * IntRate / (360 / DaysUntilFirstPayment * 100)
            Else
                Interest = Amount * IntRate / (12 * 100)
            End If

            'Compute the principal part of the loan payment.
            EstA242 = Payment - Interest

            'Compute ending loan balance and store it.
            EndBal = Amount - EstA242

            ' The principal part is subtracted, so the new balance is the old balance plus
            ' interest minus Payment.
            Amount = EndBal
            Num = Num + 1
        End While

        ComputeNumPayments = Num
    End Function

    ''' <summary>
    ''' Discounts a payment schedule back to a present loan amount at a per-period rate given in
    ''' percent. Payment i is discounted by i-1 periods. For example, with Rate 1, Amounts(2) = 101
    ''' contributes 101/1.01 = 100.
    ''' </summary>
    Function ComputeLoanAmount(ByVal Amounts() As Double, ByVal NumAmounts As Short, ByVal Rate As Double,
                        ByVal DaysBeforeFirstPayment As Short) As Double
        Dim i As Short
        Dim MoRate As Double
        Dim LoanAmount As Double
        Dim PartialAmt As Double

        ' Rate is taken as the rate per payment period already; it is not divided by 12 here.
        MoRate = Rate / 100

        'Compute Loan amount Borrowed by working back from last payment.
        LoanAmount = 0

        ' The loop starts at index 2, so Amounts(0) and Amounts(1) never contribute. A NumAmounts
        ' below 2 returns 0 unless the stub adjustment changes it.
        For i = 2 To NumAmounts Step 1
            PartialAmt = Amounts(i) / ((1 + MoRate) ^ (i - 1))
            LoanAmount = LoanAmount + PartialAmt
        Next i

        'If Interest accrues before first scheduled payment the Present Value
        'is computed with a stub period for this time.
        If DaysBeforeFirstPayment <> 30 Then
            ' The stub uses a daily rate of MoRate/30, raised to the number of days beyond 30.
            ' With MoRate 0.01 and 45 days, the amount is divided by (1.000333)^15, about 1.005.
            ' Fewer than 30 days gives a negative exponent and raises the amount.
            LoanAmount = LoanAmount / ((1 + MoRate / 30) ^ (DaysBeforeFirstPayment - 30))
        End If

        ComputeLoanAmount = LoanAmount
    End Function

    ''' <summary>
    ''' Sums the present values of one named matrix row across a span of columns. The column number
    ''' itself is the discount exponent, so column 0 is undiscounted. The rate is monthly unless
    ''' TimePeriod is "Years", compared without case under Option Compare Text.
    ''' </summary>
    Function ComputeNPV(ByVal hMatrixSales As Integer, ByVal AnnualIntrate As Double, ByVal RowName As String,
                        ByVal FirstCol As Short, ByVal LastCol As Short, ByVal TimePeriod As String) As Double
        Dim Pwr As Short
        Dim Rate As Double
        Dim NPV As Double
        Dim PV As Double
        Dim RowNum As Short
        Dim CellVal As Double

        ' AnnualIntrate is a percent, so 12 becomes a monthly fraction of 0.01.
        Rate = AnnualIntrate / 1200

        If TimePeriod = "Years" Then
            Rate = AnnualIntrate / 100
            'The first column (or Month 0) = NOW
        End If

        ' A RowNum of 0 means the row was not found; the loop is skipped and 0 is returned.
        RowNum = GetRowNum(hMatrixSales, RowName)

        NPV = 0

        If RowNum > 0 Then
            For Pwr = FirstCol To LastCol
                Call GetCell(hMatrixSales, CellVal, RowNum, Pwr)
                ' The exponent is the absolute column index, not an offset from FirstCol. With a
                ' rate of 0.01, a value of 100 in column 3 gives 100/1.01^3, about 97.06.
                PV = CellVal / (1 + Rate) ^ Pwr
                NPV = NPV + PV
            Next
        End If

        ComputeNPV = NPV

    End Function

    ''' <summary>
    ''' Finds the rate at which ComputeNPV of the row comes within 0.001 of zero, using a secant
    ''' search over at most 100 steps. The result is in the same units ComputeNPV takes as
    ''' AnnualIntrate. A row with every cell zero, or a search that does not converge, returns
    ''' -999999.99.
    ''' </summary>
    Function ComputeIRR(ByVal hMatrixSales As Integer, ByVal RowName As String, ByVal FirstCol As Integer,
                         ByVal LastCol As Integer, ByVal TimePeriod As String) As Double
        ' MaxNumTries holds the number of columns in the span and is used only to size and fill
        ' RowValue.
        Dim MaxNumTries As Short
        Dim i As Short
        Dim RowNum As Short
        Dim RowValue() As Double
        Dim AllCellsAreZero As Short
        Dim Count As Short
        Dim Rate1 As Double, Rate2 As Double
        Dim PV1 As Double, PV2 As Double
        Dim Slope As Double

        'Initialize some local variables.
        MaxNumTries = LastCol - FirstCol + 1

        RowNum = GetRowNum(hMatrixSales, RowName)

        ' The array gets indexes 0 to MaxNumTries, and index 0 stays unused. The cell values are
        ' read here only to test for an all-zero row; each ComputeNPV call reads the cells again.
        ReDim RowValue(MaxNumTries)
        AllCellsAreZero = 0

        For i = 1 To MaxNumTries Step 1
            Call GetCell(hMatrixSales, RowValue(i), RowNum, FirstCol + i - 1)

            'Check to see if not all of the cells being analyzed are zero.
            If RowValue(i) <> 0 Then
                ' A value of -1 records that at least one cell in the span is nonzero.
                AllCellsAreZero = -1
            End If
        Next i

        If AllCellsAreZero = -1 Then
            'Loop while not all payments are equal.
            'Use loop to compute the IRR (with no negative values).
            Rate1 = 10 '10% interest rate guess.
            Rate2 = 20 '20% interest rate guess.
            If TimePeriod <> "Years" Then
                ' These values are 10/12 and 20/12. ComputeNPV then divides whatever it is given
                ' by 1200 when the period is not "Years".
                Rate1 = 0.8333333333333334 '10% Rate guess
                Rate2 = 1.6666666666666667 '20% Rate guess
            End If
            PV1 = ComputeNPV(hMatrixSales, Rate1, RowName, FirstCol, LastCol, TimePeriod)

            'Loop until at break even stream.  NPV = 0.
            PV2 = ComputeNPV(hMatrixSales, Rate2, RowName, FirstCol, LastCol, TimePeriod)
            ' Count is the number of secant steps taken. If PV2 is already within 0.001, the loop
            ' never runs and the second guess is returned.
            Count = 0
            While ((Math.Abs(PV2) > 0.001) And (Count < 100))
                Count = Count + 1

                'Use difference quotient to estimate rate.
                If Rate2 = Rate1 Then
                    ' Equal rates would make the difference quotient divide by zero, so a fixed
                    ' slope is used instead.
                    Slope = 99999
                Else
                    Slope = (PV2 - PV1) / (Rate2 - Rate1) 'Slope of secant line going through points 1 and 2.
                End If

                ' The slope is clamped so the step PV2/Slope stays bounded. A zero or small
                ' negative slope becomes -0.001, and a very steep one is capped at -1e9. Positive
                ' slopes are left unchanged.
                If Slope = 0 Then Slope = -0.001
                If ((Slope > -0.001) And (Slope < 0)) Then Slope = -0.001
                If Slope < -1.0E+09 Then Slope = -1.0E+09

                'Find new rate.
                Rate1 = Rate2
                PV1 = PV2

                ' This is the secant step. With Rate1 10, PV1 50, Rate2 20 and PV2 -30, the slope
                ' is -8, so the new rate is 20 - (-30)/(-8) = 16.25.
                Rate2 = Rate2 - PV2 / Slope

                'Compute the current Present Value based upon this new latest Discount Rate estimate.
                PV2 = ComputeNPV(hMatrixSales, Rate2, RowName, FirstCol, LastCol, TimePeriod)
            End While
        End If

        ' A Count of 100 means the loop ran out without reaching the tolerance, so the sentinel is
        ' returned.
        If ((Count < 100) And (AllCellsAreZero = -1)) Then
            ComputeIRR = Rate2
        Else
            ComputeIRR = -999999.99
        End If
    End Function

    ''' <summary>
    ''' Copies a formula character by character, shifting each column reference's letters by Offset.
    ''' A reference is one or two letters followed directly by a digit; every other character is
    ''' copied unchanged. If any shifted column would fall below MinColNum, the whole result becomes
    ''' an empty string.
    ''' </summary>
    Function ConvertFormulaColRef(ByVal FormulaStr As String, ByVal Offset As Short, ByVal MinColNum As Short) As String
        Dim Numeric As Short
        Dim TempChar1 As String
        Dim TempChar2 As String
        Dim TempChar3 As String
        Dim SrcColRef As String
        Dim ValidChars As String
        Dim TempColLetter As String
        Dim Length As Short
        Dim i As Short
        Dim SrcColNum As Short

        Numeric = 0
        i = 1
        ValidChars = ""
        Length = Len(FormulaStr)

        While i <= Length
            TempChar1 = Mid(FormulaStr, i, 1)
            ' The range from Asc("A") to Asc("z") also includes the six ASCII characters between
            ' "Z" and "a", so these are handled like letters.
            If Asc(TempChar1) >= Asc("A") And Asc(TempChar1) <= Asc("z") Then
                'If the next two characters are letters it is a two byte column reference.
                If i < Length Then
                    TempChar2 = Mid(FormulaStr, i + 1, 1)
                    If Asc(TempChar2) >= Asc("A") And Asc(TempChar2) <= Asc("z") Then
                        'If Third character is a number then it is a column ref.
                        If i + 1 < Length Then
                            TempChar3 = Mid(FormulaStr, i + 2, 1)
                            If Asc(TempChar3) >= Asc("0") And Asc(TempChar3) <= Asc("9") Then
                                'This must be a column reference to be renamed and offset.
                                SrcColRef = TempChar1 + TempChar2
                                ' The column number n from GetExcelColNum becomes n+Offset, and
                                ' the letters that GetExcelColLetter returns for that number
                                ' replace the reference.
                                SrcColNum = GetExcelColNum(SrcColRef)
                                If SrcColNum + Offset >= MinColNum Then
                                    TempColLetter = GetExcelColLetter(SrcColNum + Offset)
                                Else
                                    TempColLetter = SrcColRef
                                    ' The reference is kept unshifted here, but the flag causes
                                    ' the whole result to be discarded at the end.
                                    Numeric = -1
                                End If
                                ValidChars = ValidChars + TempColLetter
                                'Skip the letter characters.  Start checking at number.
                                i = i + 2
                            Else
                                'Not a column ref.
                                ValidChars = ValidChars + TempChar1 + TempChar2
                                ' Both letters are consumed together, so the second is never
                                ' examined as the start of a reference. For example, "SUM(" copies
                                ' "SU" and then checks "M(".
                                i = i + 2
                            End If
                        Else
                            'Not a column ref.
                            ValidChars = ValidChars + TempChar1 + TempChar2
                            i = i + 2
                        End If
                    ElseIf Asc(TempChar2) >= Asc("0") And Asc(TempChar2) <= Asc("9") Then
                        'Second character is a number.  Check for column reference.
                        SrcColRef = TempChar1
                        SrcColNum = GetExcelColNum(SrcColRef)
                        If SrcColNum + Offset >= MinColNum Then
                            ' Only the letter is consumed for a single-letter reference; the row
                            ' digits that follow are copied one at a time by the final else
                            ' branch.
                            TempColLetter = GetExcelColLetter(SrcColNum + Offset)
                        Else
                            TempColLetter = SrcColRef
                            Numeric = -1
                        End If
                        ValidChars = ValidChars + TempColLetter
                        'Skip the letter characters.  Start checking at number.
                        i = i + 1
                    Else
                        'Not any kind of column reference.
                        ValidChars = ValidChars + TempChar1
                        i = i + 1
                    End If
                Else
                    'Not any kind of column reference.
                    ValidChars = ValidChars + TempChar1
                    i = i + 1
                End If
            Else
                'Not any kind of column reference.
                ValidChars = ValidChars + TempChar1
                i = i + 1
            End If
        End While

        ' Any nonzero flag counts as True, and the empty result tells the caller the shift cannot
        ' be applied.
        If Numeric Then
            ValidChars = ""
        End If

        ConvertFormulaColRef = ValidChars

    End Function

    ''' <summary>
    ''' Tokenizes a spreadsheet formula into the tool's logic text. A cell reference becomes the
    ''' quoted row name from GlobXLSRowNames plus RepeatingGroupStr. A column distance from
    ''' DestColNum becomes Lead or Lag n. Operators get a leading space, ":" becomes SUM, and
    ''' numbers get a ".0". The result is "&lt;dest row name&gt; = expression", or empty if nothing
    ''' was produced.
    ''' </summary>
    Function DoConvertFormulaToSurvWareLogic(ByVal DestRowNum As Short, ByVal DestColNum As Short,
                            ByVal FormulaStr As String, ByVal RepeatingGroupStr As String) As String
        Dim DestRowName As String
        Dim SumFlag As Short
        Dim DestRowStr As String
        Dim WorkString As String
        Dim Numeric As Short
        Dim TempChar0 As String
        Dim TempChar1 As String
        Dim GlobSourceRowNum As String
        Dim SrcColRef As String
        Dim SrcColNum As Short
        Dim SrcRowNum As Short

        'Now loop through the column ref change each destination column.
        DoConvertFormulaToSurvWareLogic = ""
        DestRowStr = ""
        WorkString = FormulaStr
        SumFlag = 0
        While Len(WorkString) > 0
            ' "SUM(" is stripped only at the front of the remaining text, in either case. Its
            ' opening parenthesis is dropped, but the closing one is handled later.
            If InStr(WorkString, "SUM(") = 1 Then WorkString = Mid(WorkString, 5)
            TempChar0 = Mid(WorkString, 1, 1)
            Select Case TempChar0
                Case "="
                    WorkString = Mid(WorkString, 2)
                Case "(", ")", "+", "-", "/", "*"
                    ' A closing parenthesis is appended with no leading space; the other operators
                    ' are appended with one.
                    If TempChar0 = ")" Then
                        DestRowStr = DestRowStr + TempChar0
                    Else
                        DestRowStr = DestRowStr + " " + TempChar0
                    End If
                    WorkString = Mid(WorkString, 2)
                Case ":"
                    ' For a range such as A1:A5, the output is the first row's name, then " SUM ",
                    ' then the second row's name. SumFlag marks that one further character is
                    ' dropped after the second reference.
                    DestRowStr = DestRowStr + " SUM "
                    WorkString = Mid(WorkString, 2)
                    SumFlag = -1
                ' Under Option Compare Text this range covers letters of both cases.
                Case "a" To "Z"
                    'If there is another letter or number then need to combine.
                    If Len(WorkString) > 1 Then
                        TempChar1 = Mid(WorkString, 2, 1)
                        If TempChar1 >= "a" And TempChar1 <= "Z" Then
                            SrcColRef = TempChar0 & TempChar1
                            If Len(WorkString) > 2 Then
                                WorkString = Mid(WorkString, 3)
                            Else
                                WorkString = ""
                            End If
                        Else
                            SrcColRef = TempChar0
                            If Len(WorkString) > 1 Then
                                WorkString = Mid(WorkString, 2)
                            Else
                                WorkString = ""
                            End If
                        End If
                        ' The column number comes from the one or two letters, and the digits that
                        ' follow are read next as the GL line number.
                        SrcColNum = GetSourceColNum(SrcColRef)
                        'WorkString should contain the GLLine #.
                        If Len(WorkString) > 0 Then
                            Numeric = -1
                            GlobSourceRowNum = ""
                            While Numeric = -1
                                TempChar0 = Mid(WorkString, 1, 1)
                                If TempChar0 >= "0" And TempChar0 <= "9" Then
                                    GlobSourceRowNum = GlobSourceRowNum + TempChar0
                                    If Len(WorkString) > 1 Then
                                        WorkString = Mid(WorkString, 2)
                                    Else
                                        WorkString = ""
                                        Numeric = 0
                                    End If
                                Else
                                    Numeric = 0
                                End If
                            End While

                            If Len(GlobSourceRowNum) > 0 Then
                                SrcRowNum = CInt(GlobSourceRowNum)
                                ' A row number beyond the bounds of GlobXLSRowNames adds nothing
                                ' to the output.
                                If SrcRowNum <= UBound(GlobXLSRowNames) Then
                                    DestRowName = GlobXLSRowNames(SrcRowNum)
                                    ' With DestColNum 5, a reference in column 7 on a row named
                                    ' Sales (and an empty RepeatingGroupStr) becomes ("Sales"
                                    ' Lead 2). A reference in column 3 gives Lag 2.
                                    If SrcColNum = DestColNum Then
                                        DestRowStr = DestRowStr & " """ & DestRowName & RepeatingGroupStr + """"
                                    Else
                                        If SrcColNum > DestColNum Then
                                            DestRowStr = DestRowStr & " (""" & DestRowName & RepeatingGroupStr + """  Lead " & Format(SrcColNum - DestColNum, "") & ")"
                                        ElseIf SrcColNum < DestColNum Then
                                            DestRowStr = DestRowStr & " (""" & DestRowName & RepeatingGroupStr + """  Lag " & Format(DestColNum - SrcColNum, "") & ")"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' A lone letter at the end of the formula is appended as it is, and
                        ' scanning stops.
                        DestRowStr = DestRowStr + TempChar0
                        WorkString = ""
                    End If

                    ' Tracing "=SUM(A1:A5)": the "=" and "SUM(" are stripped, the text becomes row
                    ' 1's name SUM row 5's name, and the ")" after A5 is the character this step
                    ' drops.
                    If SumFlag Then
                        If Len(WorkString) > 1 Then
                            WorkString = Mid(WorkString, 2)
                        Else
                            WorkString = ""
                        End If
                        SumFlag = 0
                    End If
                ' Digits and dots are collected into one literal, which is appended with no
                ' leading space. For example, "12" becomes "12.0", while "1.5" is left unchanged.
                Case "0" To "9"
                    Numeric = -1
                    TempChar1 = ""
                    While Numeric = -1
                        TempChar0 = Mid(WorkString, 1, 1)
                        If (TempChar0 >= "0" And TempChar0 <= "9") Or TempChar0 = "." Then
                            TempChar1 = TempChar1 + TempChar0
                            If Len(WorkString) > 1 Then
                                WorkString = Mid(WorkString, 2)
                            Else
                                WorkString = ""
                                Numeric = 0
                            End If
                        Else
                            'This loop will repeat until a non-number is encountered.
                            Numeric = 0
                        End If
                    End While
                    If InStr(TempChar1, ".") = 0 Then
                        TempChar1 = TempChar1 + ".0"
                    End If
                    DestRowStr = DestRowStr + TempChar1
                Case Else
                    'Skip any other character.
                    WorkString = Mid(WorkString, 2)
            End Select
        End While

        If DestRowStr <> "" Then
            ' The left-hand side names the destination row from GlobXLSRowNames(DestRowNum), with
            ' the same RepeatingGroupStr appended.
            DoConvertFormulaToSurvWareLogic = """" & GlobXLSRowNames(DestRowNum) & RepeatingGroupStr & """ = " & DestRowStr
        End If

    End Function

    ''' <summary>
    ''' For the "Avg" item type, replaces the last ".Con.MTX" (matched in any case) and everything
    ''' after it with ".AVG.MTX". For example, "Plan.Con.MTX" becomes "Plan.AVG.MTX". A match at
    ''' position 1, no match, or any other type returns the name unchanged.
    ''' </summary>
    Function ConvertToAvgFile(ByVal FileName As String, ByVal ItemType As String) As String
        Dim FilePos As Short

        If ItemType = "Avg" Then
            FilePos = InStrRev(FileName, ".Con.MTX")
            If FilePos > 1 Then
                ConvertToAvgFile = Mid(FileName, 1, FilePos - 1) + ".AVG.MTX"
            Else
                ConvertToAvgFile = FileName
            End If
        Else
            ConvertToAvgFile = FileName
        End If
    End Function

    ''' <summary>
    ''' Runs the drilldown logic for one row and returns -1 when it reports at least one drilldown,
    ''' otherwise 0. A period-specific logic file is attached to the matrix for the run, and the
    ''' matrix's own logic is reattached afterward.
    ''' </summary>
    Function IsCalculated(ByVal hMatrixSales As Integer, ByVal RowName As String, ByVal TimePeriodType As String) As Integer
        Dim TempString As String
        Dim StateRowDD As CalcStruct
        Dim DDLogicFileName As String
        Dim VarArr() As Short

        Dim RowNum As Short = GetRowNum(hMatrixSales, RowName)

        IsCalculated = False
        If RowNum = 0 Then Exit Function 'RowNotFound.

        Dim TempPtr As Integer
        ' The matrix's current logic name is read before any swap, so it can be restored once the
        ' run is done.
        TempPtr = GetMatrixMetrics(hMatrixSales, 6) 'ROGROUPNA.
        TempString = GetAPIString(TempPtr)

        'Associate Drilldown Logic with this matrix.
        If TimePeriodType = "Hist" Then
            ' The suffix follows TimePeriodType: "Hist" and "Bud" each get their own suffix, and
            ' any other value uses the Proj file.
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-HistDD", ".XL")
        ElseIf TimePeriodType = "Bud" Then
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-BudDD", ".XL")
        Else ' Proj
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-ProjDD", ".XL")
        End If

        Dim LogicFileExists As Boolean = FileExists(DDLogicFileName)
        If LogicFileExists Then
            AssociateLogicWithMatrix(hMatrixSales, DDLogicFileName)
        End If

        ' VarArr gets indexes 0 to 200, and its first element is what is passed to VBRunLogic.
        ReDim VarArr(200)
        With StateRowDD
            .TaxTablePath = 0
            .CalcFlags = 4
            .TraceUntilRow = 0
            .DefTaxYear = DefTaxYear
            .DefAcrsYear = DefAcrsYear 'need to have something in the event it is needed in logic.
            .hMatrix = hMatrixSales
            .DrillDownRow = RowNum
        End With

        ' DrillDownCount is checked only when VBRunLogic returns 0; any other return leaves the
        ' result as 0.
        If VBRunLogic(StateRowDD, TaxTablePath, VarArr(0)) = 0 Then
            If StateRowDD.DrillDownCount > 0 Then
                IsCalculated = -1
            End If
        End If

        ' The original logic is restored only if a drilldown file was attached above.
        If LogicFileExists Then
            AssociateLogicWithMatrix(hMatrixSales, TempString)
        End If
    End Function

    ''' <summary>
    ''' Searches the GLRowMapping section of the SRM file for the first GLLineN entry equal to
    ''' LookingFor. It returns that line's MappedToN value (or the KeyStrN value), or OmittedStr
    ''' when OmittedN is "Yes". If nothing matches, it returns an empty string. String comparisons
    ''' ignore case under Option Compare Text.
    ''' </summary>
    Function DoBatchGetMappedToRow(ByVal LookingFor As String, ByVal SRMFileName As String, ByVal OmittedStr As String, ByVal AcctType As String, ByVal KeyStr As String) As String
        Dim TempStr As String
        Dim RowNum As Short
        Dim NumSRMRows As Short
        Dim LastPLItem As Short
        Dim StartRange As Short
        Dim EndRange As Short
        Dim TempBuf As Short

        DoBatchGetMappedToRow = ""
        'Read the NumItems of the GLRowMapping section for total number of rows.
        NumSRMRows = 0
        TempStr = ReadINIString("GLRowMapping", "NumItems", SRMFileName, TempBuf)
        If TempStr <> "" Then
            ' A value that is not numeric makes CInt raise an exception; a missing key leaves the
            ' count at 0.
            NumSRMRows = CInt(TempStr)
        End If

        'Read the LastPLItem to determine when to switch from PL to BS.
        LastPLItem = 0
        TempStr = ReadINIString("GLRowMapping", "LastPLItem", SRMFileName, TempBuf)
        If TempStr <> "" Then
            LastPLItem = CInt(TempStr)
        End If

        'AcctType indicates how matches should be done, for PL or BS Accounts.
        'If no PL or BS Accounts are requested then just try to match from top.
        If AcctType = "PL" Then
            StartRange = 1
            ' PL lines are indexes 1 to LastPLItem and BS lines follow them. A LastPLItem of 0
            ' makes the PL range empty and the BS range the whole list.
            EndRange = LastPLItem
        ElseIf AcctType = "BS" Then
            'Start in the beginning of the BS section.
            StartRange = LastPLItem + 1
            EndRange = NumSRMRows
        Else
            'Just try to match from the top of the list.
            StartRange = 1
            EndRange = NumSRMRows
        End If

        Dim TempUsage As String
        If KeyStr = "" Then
            TempUsage = "MappedTo"
        Else
            TempUsage = KeyStr
        End If

        For RowNum = StartRange To EndRange Step 1 'Index for GLLineXXX.DAT.
            ' The first match ends the search, so a later duplicate GL line is never reached.
            If ReadINIString("GLRowMapping", "GLLine" & Format(RowNum, ""), SRMFileName, TempBuf) = LookingFor Then
                DoBatchGetMappedToRow = ReadINIString("GLRowMapping", TempUsage & Format(RowNum, ""), SRMFileName, TempBuf)
                TempStr = ReadINIString("GLRowMapping", "Omitted" & Format(RowNum, ""), SRMFileName, TempBuf)
                If TempStr = "Yes" Then DoBatchGetMappedToRow = OmittedStr
                Exit For
            End If
        Next RowNum

    End Function

    ''' <summary>
    ''' Builds the report number formats for 0 to 16 decimal places. Each FmtString adds thousands
    ''' separators and shows negatives in parentheses. For example, FmtString(2) is
    ''' "#,##0.00;(#,##0.00)", so -1234.5 prints as (1,234.50).
    ''' </summary>
    Sub DoBatchInit()
        Dim i As Integer
        'Added code as above for allowing Report to do various numbers of decimal places as requested in
        'in SurvWareREPORTS.txt PrintOptions section.
        ReDim BaseFmtString(16)
        ReDim FmtString(16)
        'Added code to implement print buffer in conjunction with PrintSurvWareMTX for Special
        'Report usage.  This code intializes the printing requirements which stored in GlobPrint variables
        'in Other.vb
        GlobDoingEndDoc = 0
        BaseFmtString(0) = "##0"
        BaseFmtString(1) = "##0.0"
        BaseFmtString(2) = "##0.00"
        BaseFmtString(3) = "##0.000"
        BaseFmtString(4) = "##0.0000"
        BaseFmtString(5) = "##0.00000"
        BaseFmtString(6) = "##0.000000"
        BaseFmtString(7) = "##0.0000000"
        BaseFmtString(8) = "##0.00000000"
        BaseFmtString(9) = "##0.000000000"
        BaseFmtString(10) = "##0.0000000000"
        BaseFmtString(11) = "##0.00000000000"
        BaseFmtString(12) = "##0.000000000000"
        BaseFmtString(13) = "##0.0000000000000"
        BaseFmtString(14) = "##0.00000000000000"
        BaseFmtString(15) = "##0.000000000000000"
        BaseFmtString(16) = "##0.0000000000000000"
        For i = 0 To 16 Step 1
            FmtString(i) = "#," & BaseFmtString(i) & ";(#," & BaseFmtString(i) & ")"
        Next i

    End Sub

    ''' <summary>
    ''' Strips a trailing "-n" or "+n" offset, then finds the name in BatchVarName (indexes from 1,
    ''' case-insensitive) or appends it. GlobNumBatchVars is the shared count of names. For example,
    ''' "Sales-1" and "Sales+2" both resolve to the same number as "Sales".
    ''' </summary>
    Function GetBatchVarNum(ByVal VarName As String) As Short
        'This routine sees if a variable already exists based upon its name, no matter
        'what year or period (historical or budget).
        '-----------------------------------------------------------------------------
        Dim i As Short
        Dim TempName As String
        Dim MinusPos As Short
        Dim PlusPos As Short
        Dim TempChar As String
        Dim OffsetVal As Double
        Dim TempVarName As String

        TempName = VarName
        TempVarName = ""

        ' The minus sign is checked first, so a plus sign is looked for only when there is no
        ' minus anywhere in the name.
        MinusPos = InStr(TempName, "-")
        PlusPos = InStr(TempName, "+")

        If MinusPos > 0 Then
            'Need to strip off offset and use var name for success.
            TempChar = Mid(TempName, MinusPos + 1)
            ' If the text after the sign is not numeric, TempVarName stays empty. Every such name
            ' then resolves to the same shared entry.
            If IsNumeric(TempChar) Then
                OffsetVal = CDbl(TempChar)
                TempVarName = Mid(TempName, 1, MinusPos - 1)
            End If
        ElseIf PlusPos > 0 Then
            'Need to strip off offset and use var name for success.
            TempChar = Mid(TempName, PlusPos + 1)
            If IsNumeric(TempChar) Then
                OffsetVal = CDbl(TempChar)
                TempVarName = Mid(TempName, 1, PlusPos - 1)
            End If
        Else
            TempVarName = TempName
        End If

        ' With no variables yet, the name goes into slot 1 and 1 is returned.
        If GlobNumBatchVars = 0 Then
            GlobNumBatchVars = 1
            BatchVarName(1) = TempVarName
            GetBatchVarNum = 1
        Else
            For i = 1 To GlobNumBatchVars Step 1
                If TempVarName = BatchVarName(i) Then
                    'We have found the variable, so just return it var num.
                    GetBatchVarNum = i
                    Exit Function
                End If
            Next i

            'If we reach this point then we are here to add the variable and return the new
            'variable num.
            GlobNumBatchVars = GlobNumBatchVars + 1
            ' BatchVarName must already be sized beyond the current count, because it is not
            ' resized here.
            BatchVarName(GlobNumBatchVars) = TempVarName
            GetBatchVarNum = GlobNumBatchVars
        End If

    End Function

End Module
