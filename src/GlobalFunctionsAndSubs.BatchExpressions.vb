Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports ToolStripButton = System.Windows.Forms.ToolStripButton


Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Replaces every &lt;name&gt; in ArgStr with its value, working left to right and returning
    ''' the rebuilt string. CurrMonth and CurrYear feed only the month and year placeholders, and
    ''' fiscal year, paths and user come from globals. A name may end in -n or +n to shift a numeric
    ''' value, so with batch variable Count holding "10", "&lt;Count+2&gt;" becomes "12". Scanning
    ''' stops at the first "&lt;" that has no "&gt;" after it, and that text is left as it stands.
    ''' </summary>
    Function ExpandArgument(ArgStr As String, CurrMonth As Short, CurrYear As Short) As String
        Dim CopyArgStr As String
        Dim StartLoc As Short
        Dim EndLoc As Short
        Dim LeftStr, RightStr, MidStr As String
        Dim TempStr As String
        Dim VarNum As Short
        Dim SaveStr As String
        Dim MinusLoc, PlusLoc As Short
        Dim OffsetStr As String
        Dim OffsetInteger As Double
        'performs operations for < >'s
        'this code replaces < > content
        'with the text of the named variable

        CopyArgStr = ArgStr
        StartLoc = InStr(CopyArgStr, "<", CompareMethod.Text)
        Do While StartLoc > 0
            ' A "<" in the last character cannot have a closing ">" after it, so EndLoc is set to
            ' 0, which ends the loop on the next test.
            If Len(CopyArgStr) > StartLoc Then
                EndLoc = InStr(StartLoc + 1, CopyArgStr, ">")
            Else
                EndLoc = 0
            End If

            ' InStr returns 0 when no ">" follows, so this test also catches an unclosed "<".
            If EndLoc > StartLoc Then
                'ok, these are valid formating
                If StartLoc > 1 Then
                    LeftStr = Mid(CopyArgStr, 1, StartLoc - 1)
                Else
                    LeftStr = ""
                End If
                If EndLoc - StartLoc > 1 Then
                    MidStr = Mid(CopyArgStr, StartLoc + 1, EndLoc - StartLoc - 1)
                Else
                    MidStr = ""
                End If

                'check for an offset
                SaveStr = MidStr
                ' The minus sign is checked first, and the offset is taken from everything after
                ' the first sign. If that text is not numeric, MidStr keeps the whole text, sign
                ' included, as the name to look up.
                MinusLoc = InStr(SaveStr, "-")
                PlusLoc = InStr(SaveStr, "+")
                OffsetInteger = 0
                If MinusLoc > 0 Then
                    ' For "<Count-3>", OffsetStr is "3", the offset becomes -3 and the name is cut
                    ' back to "Count". A name such as "A-B" stays whole because "B" is not
                    ' numeric.
                    OffsetStr = Mid(SaveStr, MinusLoc + 1)
                    If IsNumeric(OffsetStr) Then
                        OffsetInteger = -CDbl(OffsetStr)
                        MidStr = Mid(SaveStr, 1, MinusLoc - 1)
                    End If
                ElseIf PlusLoc > 0 Then
                    OffsetStr = Mid(SaveStr, PlusLoc + 1)
                    If IsNumeric(OffsetStr) Then
                        OffsetInteger = CDbl(OffsetStr)
                        MidStr = Mid(SaveStr, 1, PlusLoc - 1)
                    End If
                End If

                'MidStr is checked for special variables <Mon> <Month>
                'otherwise assume it is name of a batch variable.
                If MidStr = "Mon" Or MidStr = "MMM" Then
                    ' LongMONTHNAMES is indexed by the month number, and the first three
                    ' characters give the short name.
                    TempStr = Mid(LongMONTHNAMES(CurrMonth), 1, 3)
                ElseIf MidStr = "Month" Or MidStr = "MMMM" Then
                    TempStr = LongMONTHNAMES(CurrMonth)
                ElseIf MidStr = "MM" Then
                    ' The "00" pattern pads to two digits, so month 3 gives "03", while "M" below
                    ' gives "3".
                    TempStr = Format(CurrMonth, "00")
                ElseIf MidStr = "M" Then
                    TempStr = Format(CurrMonth, "")
                ElseIf MidStr = "YYYY" Then
                    TempStr = Format(CurrYear, "")
                ElseIf MidStr = "YY" Then
                    ' Characters 3 and 4 of the four-digit year give the two-digit form.
                    TempStr = Mid(Format(CurrYear, ""), 3, 2)
                ElseIf MidStr = "FiscalYear" Then
                    TempStr = Format(GlobCurrFiscalYear, "")
                ElseIf MidStr = "FY" Then
                    TempStr = Mid(Format(GlobCurrFiscalYear, ""), 3, 2)
                ElseIf MidStr = "CompID" Then
                    TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "CompID", "")) 'read licensee matrix
                ElseIf MidStr = "CurrentFile" Then
                    TempStr = FMFileName   'name of the current open file
                ElseIf MidStr = "CurrentUser" Then
                    TempStr = GlobUserName
                ElseIf MidStr = "ModelName" Then
                    TempStr = GlobModelName
                ElseIf MidStr = "CrLf" Or MidStr = "Cr" Then
                    ' "Cr" and "CrLf" both insert a full carriage return and line feed pair.
                    TempStr = vbCrLf
                ElseIf MidStr = "MasterTable" Then
                    TempStr = GlobMasterStoreTable
                ElseIf MidStr = "RCLCurrentFile" Then
                    TempStr = GlobCurrBatchFileName
                ElseIf MidStr = "RCLParentFile" Then
                    TempStr = GlobFromBatchFileName
                ElseIf MidStr = "DataPath" Then
                    TempStr = GlobDataPath
                ElseIf MidStr = "ImportPath" Then
                    TempStr = GlobImportPath
                ElseIf MidStr = "CustIconPath" Then
                    TempStr = GlobCustIconPath
                ElseIf MidStr = "ArchivePath" Then
                    TempStr = GlobArchivePath
                ElseIf MidStr = "UserPath" Then
                    TempStr = GlobUserPath
                ElseIf MidStr = "LogoPath" Then
                    TempStr = GlobLogoPath
                ElseIf MidStr = "ComparisonGroupPath" Then
                    TempStr = GlobComparisonGroupPath
                ElseIf MidStr = "ComparisonGroupName" Then
                    TempStr = CheckForRMALongName(GlobComparisonGroup)
                ElseIf MidStr = "ModelPath" Then
                    TempStr = GetModelPath(GlobModelName)
                ElseIf MidStr = "ModelName" Then
                    TempStr = GlobModelName
                ElseIf MidStr = "SurvWareImagesPath" Then
                    TempStr = AppPath & "\images\"
                ElseIf MidStr = "SystemAppletsPath" Then
                    TempStr = AppPath & "\SystemApplets\"
                ElseIf MidStr = "AppPath" Then
                    TempStr = AppPath & "\"
                ElseIf MidStr = "" Then
                    TempStr = ""
                Else
                    ' A "MV:" prefix reads the rest of the name from the hMatrixSales matrix
                    ' instead of the batch variables.
                    If InStr(MidStr, "MV:") = 1 Then
                        MidStr = Mid(MidStr, 4)
                        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, MidStr, ""))
                        If OffsetInteger <> 0 Then
                            SaveStr = TempStr
                            ' The offset is added only to a non-empty numeric value, and other
                            ' values pass through unchanged.
                            If SaveStr <> "" Then
                                If IsNumeric(SaveStr) Then
                                    ' Format with no pattern gives the plain number, so "7" with
                                    ' offset -2 becomes "5".
                                    TempStr = Format(CDbl(SaveStr) + OffsetInteger)
                                End If
                            End If
                        End If
                    Else
                        VarNum = GetBatchVarNum(MidStr)
                        ' Without an offset the stored text is used exactly as it is, with no
                        ' numeric reformatting.
                        If OffsetInteger = 0 Then
                            TempStr = BatchTxtVal(VarNum)
                        Else
                            SaveStr = BatchTxtVal(VarNum)
                            TempStr = SaveStr
                            If SaveStr <> "" Then
                                If IsNumeric(SaveStr) Then
                                    TempStr = Format(CDbl(SaveStr) + OffsetInteger)
                                End If
                            End If
                        End If
                    End If
                End If

                'replace offset <field> with value
                If Len(CopyArgStr) > EndLoc Then
                    RightStr = Mid(CopyArgStr, EndLoc + 1)
                Else
                    RightStr = ""
                End If
                ' The placeholder, including both brackets, is replaced by TempStr, which may be
                ' empty.
                CopyArgStr = LeftStr & TempStr & RightStr
                ' The next search starts just after the inserted value, so a "<" inside a
                ' substituted value is never expanded again. With nothing to the right there is no
                ' more to do.
                If Len(RightStr) > 0 Then
                    'there is more to convert
                    StartLoc = InStr(Len(LeftStr) + Len(TempStr) + 1, CopyArgStr, "<")
                Else
                    StartLoc = 0
                End If

                If GlobDoingDebug = True Then
                    GlobRCLOutputStr = GlobRCLOutputStr & "   ** <" & MidStr & "> contains " & TempStr & vbCrLf
                End If
            Else
                ' An unmatched "<" ends all further expansion, so later well-formed placeholders
                ' in the same string stay unexpanded.
                StartLoc = 0 'signals exit on bad formatting
            End If
        Loop

        ExpandArgument = CopyArgStr
    End Function

    ''' <summary>
    ''' Clamps negatives to 0 and returns zero and positive values unchanged.
    ''' </summary>
    Function EnsurePositive(Value As Double) As Double
        If Value < 0 Then
            EnsurePositive = 0
        Else
            EnsurePositive = Value
        End If
    End Function

    ''' <summary>
    ''' Value is untyped and is compared late-bound. Only values above 0 are converted, and CLng
    ''' rounds half to even, so 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Function EnsurePositiveLong(Value) As Long
        If Value > 0 Then
            EnsurePositiveLong = CLng(Value)
        Else
            EnsurePositiveLong = 0
        End If
    End Function

    ''' <summary>
    ''' Computes Num1 OperatorStr Num2 and stores the result in batch variable AssignVarNum as a
    ''' number ("N"), a date ("D") or text ("T"). A VarNum above 0 replaces the matching Num
    ''' argument with that variable's value. Arithmetic gives numbers, date shifts give dates, and
    ''' comparisons and Format give text.
    ''' </summary>
    Sub EvaluateExpression(AssignVarNum As Short, Num1 As Double, VarNum1 As Short, OperatorStr As String, Num2 As Double, VarNum2 As Short)
        Dim Answer As Double
        Dim AnswerLogic As String
        Dim DoLogic As Short, DateCalc As Short
        Dim IsText As Short
        Dim IsDate As Short
        Dim Date1 As Date
        Dim Date2 As Date
        Dim AnswerDate As Date
        IsText = 0
        IsDate = 0
        AnswerLogic = ""
        ' Numeric variables use their cell value and date variables their date. Text that reads as
        ' a number is converted, and empty or non-numeric text sets IsText so comparisons fall
        ' back to the text values.
        If VarNum1 > 0 Then 'pick up value for VarNum1
            If BatchDominantType(VarNum1) = "N" Then
                Num1 = BatchCellVal(VarNum1)
            ElseIf BatchDominantType(VarNum1) = "D" Then
                Date1 = BatchDateVal(VarNum1)
                ' Only the first operand can set IsDate, so date handling for "-" and the
                ' comparisons depends on VarNum1 being a date.
                IsDate = -1
            Else
                Num1 = 0
                If BatchTxtVal(VarNum1) <> "" Then
                    If IsNumeric(BatchTxtVal(VarNum1)) Then
                        Num1 = CDbl(BatchTxtVal(VarNum1))
                    Else
                        IsText = -1
                    End If
                Else
                    IsText = -1
                End If
            End If
        End If
        If VarNum2 > 0 Then 'pick up value for VarNum2
            If BatchDominantType(VarNum2) = "N" Then
                Num2 = BatchCellVal(VarNum2)
            ElseIf BatchDominantType(VarNum2) = "D" Then
                ' Date2 is loaded, but IsDate is left alone, so a date in the second operand alone
                ' does not switch to date handling.
                Date2 = BatchDateVal(VarNum2)
            Else
                Num2 = 0
                If BatchTxtVal(VarNum2) <> "" Then
                    If IsNumeric(BatchTxtVal(VarNum2)) Then
                        Num2 = CDbl(BatchTxtVal(VarNum2))
                    Else
                        IsText = -1
                    End If
                Else
                    IsText = -1
                End If
            End If
        End If

        ' With no operator the first value is copied, a plain assignment.
        If OperatorStr = "" Then
            Answer = Num1
            DoLogic = 0
        Else
            Select Case OperatorStr
                Case "+"
                    Answer = Num1 + Num2
                    DoLogic = 0
                Case "-"
                    If IsDate Then
                        ' DateDiff counts from Date1 to Date2, so the sign is the reverse of Num1
                        ' - Num2. If Date1 is 10 days before Date2 the answer is 10, not -10.
                        Answer = DateDiff("d", Date1, Date2) 'DateDiff returns difference in date1 to date2 ie  1/1/2002 to 1/1/2003 = 365 days or 12 months, etc
                    Else
                        Answer = Num1 - Num2
                    End If
                    DoLogic = 0
                Case "*"
                    Answer = Num1 * Num2
                    DoLogic = 0
                Case "^"
                    Answer = Num1 ^ Num2
                    DoLogic = 0
                Case "/"
                    ' A zero divisor gives the NAConst() value, which is later stored as the text
                    ' "N/A".
                    If Num2 = 0 Then
                        Answer = NAConst()
                    Else
                        Answer = Num1 / Num2
                    End If
                    DoLogic = 0
                Case "%"
                    If Num2 = 0 Then
                        Answer = NAConst()
                    Else
                        ' The ratio as a percentage, so 25 and 200 give 12.5.
                        Answer = (Num1 / Num2) * 100
                    End If
                    DoLogic = 0
                Case "BW"
                    If Num2 = 0 Then
                        Answer = NAConst()
                    Else
                        ' Percentage change from Num2 to Num1, so 110 against 100 gives 10.
                        Answer = ((Num1 - Num2) / Num2) * 100
                    End If
                    DoLogic = 0
                Case "AddMonths"
                    ' DateCalc makes the store step keep AnswerDate as a date result instead of
                    ' Answer.
                    DateCalc = -1
                    AnswerDate = DateAdd("m", Num2, Date1)
                    DoLogic = 0

                Case "AddDays"
                    DateCalc = -1
                    AnswerDate = DateAdd("d", Num2, Date1)
                    DoLogic = 0

                Case "AddYears"
                    DateCalc = -1
                    AnswerDate = DateAdd("yyyy", Num2, Date1)
                    DoLogic = 0

                Case "ElapsedDays"
                    Answer = DateDiff("d", Date1, Date2)
                    DoLogic = 0
                Case "ElapsedMonths"
                    Answer = DateDiff("m", Date1, Date2)
                    DoLogic = 0
                Case "ElapsedYears"
                    ' Whole years are the month count divided by 12 with the fraction dropped, so
                    ' a count of 30 months gives 2.
                    Answer = DateDiff("m", Date1, Date2)
                    Answer = VB.Fix(Answer / 12)
                    DoLogic = 0
                Case "=", "EQ"
                    ' Option Compare Text makes these string comparisons ignore case, so "abc"
                    ' equals "ABC". The same holds for the ordering comparisons below.
                    If IsText Then
                        If BatchTxtVal(VarNum1) = BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 = Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 = Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                Case "Format"
                    DoLogic = -1
                    ' VarNum2's text is the format pattern. A text VarNum1 is not formatted at
                    ' all, and its own text becomes the result.
                    If BatchDominantType(VarNum1) = "N" Then
                        AnswerLogic = Format(BatchCellVal(VarNum1), BatchTxtVal(VarNum2))
                    ElseIf BatchDominantType(VarNum1) = "D" Then
                        AnswerLogic = Format(BatchDateVal(VarNum1), BatchTxtVal(VarNum2))
                    Else
                        AnswerLogic = BatchTxtVal(VarNum1)
                    End If
                Case "<=", "LE"
                    'compare using the text values anytime there is merit to it
                    If IsText Then
                        If BatchTxtVal(VarNum1) <= BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 <= Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 <= Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                Case "<", "LT"
                    If IsText Then
                        If BatchTxtVal(VarNum1) < BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 < Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 < Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                Case ">=", "GE"
                    If IsText Then
                        If BatchTxtVal(VarNum1) >= BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 >= Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 >= Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                Case ">", "GT"
                    If IsText Then
                        If BatchTxtVal(VarNum1) > BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 > Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 > Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                Case "<>", "NE"
                    If IsText Then
                        If BatchTxtVal(VarNum1) <> BatchTxtVal(VarNum2) Then AnswerLogic = "True" Else AnswerLogic = "False"
                    ElseIf IsDate Then
                        If Date1 <> Date2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    Else
                        If Num1 <> Num2 Then AnswerLogic = "True" Else AnswerLogic = "False"
                    End If
                    DoLogic = -1
                ' An unknown operator leaves DoLogic at 0 and Answer at 0, so the target becomes
                ' the number 0.
                Case Else
                    'oh well
            End Select
        End If

        ' The result kind picks which store arrays are written, and BatchTxtVal is always filled
        ' so the value can be expanded as text.
        If DoLogic = 0 Then
            If DateCalc Then
                BatchDateVal(AssignVarNum) = AnswerDate
                ' Format with an empty pattern gives the general date text.
                BatchTxtVal(AssignVarNum) = Format(AnswerDate, "")
                BatchDominantType(AssignVarNum) = "D"
            Else
                BatchCellVal(AssignVarNum) = Answer
                ' The NAConst() value is stored as a number but shown as "N/A" in its text form.
                If Answer = NAConst() Then
                    BatchTxtVal(AssignVarNum) = "N/A"
                Else
                    ' Other numbers are shown using the pattern FmtString returns for
                    ' GlobBatchDecimals.
                    BatchTxtVal(AssignVarNum) = Format(Answer, FmtString(GlobBatchDecimals))
                End If
                BatchDominantType(AssignVarNum) = "N"
            End If
        Else
            ' Comparison and Format results are stored only as text, so the target's number and
            ' date values are left as they were.
            BatchTxtVal(AssignVarNum) = AnswerLogic
            BatchDominantType(AssignVarNum) = "T"
        End If
    End Sub

    ''' <summary>
    ''' Returns the answer as the text "Yes", "No" or "Cancel" for callers to compare. Closing the
    ''' dialog counts as "Cancel", because no other button is Yes or No.
    ''' </summary>
    Function DoAskYesNoCancel(PromptStr As String, TitleStr As String) As String
        Dim ans As String
        Dim ResultID As DialogResult

        ResultID = MessageBox.Show(PromptStr, TitleStr, MessageBoxButtons.YesNoCancel)
        If ResultID = DialogResult.Yes Then
            ans = "Yes"
        ElseIf ResultID = DialogResult.No Then
            ans = "No"
        Else
            ans = "Cancel"
        End If
        DoAskYesNoCancel = ans
    End Function
    ''' <summary>
    ''' Returns "Yes" only for the Yes button, and any other result, including closing the dialog,
    ''' gives "No".
    ''' </summary>
    Function DoAskYesNo(PromptStr As String, TitleStr As String) As String
        Dim ans As String
        Dim ResultID As DialogResult

        ResultID = MessageBox.Show(PromptStr, TitleStr, MessageBoxButtons.YesNo)
        If ResultID = DialogResult.Yes Then ans = "Yes" Else ans = "No"
        DoAskYesNo = ans
    End Function


End Module
