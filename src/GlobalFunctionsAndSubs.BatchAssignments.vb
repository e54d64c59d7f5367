Option Compare Text

Imports Microsoft.Office.Interop
Imports System.Drawing.Printing

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Handles one script line of the form &lt;Name&gt; = value, writing its result into the shared
    ''' batch variable arrays under the slot GetBatchVarNum returns for Name. The text after "="
    ''' picks one of three routes by its first character: a quoted literal is expanded and typed
    ''' here, a leading "&lt;" or digit goes to DoBatchParseExpressionOnly, and a leading letter is
    ''' split by BatchParse into a command and up to ten arguments for the Select Case below. Every
    ''' branch keeps BatchTxtVal in step with BatchCellVal or BatchDateVal and sets
    ''' BatchDominantType to "N", "D" or "T" so later lines know which array holds the value. The
    ''' result is -1 normally and 0 only when the user chooses to stop at a prompt. Option Compare
    ''' Text makes every string comparison here, including command names, ignore case.
    ''' </summary>
    Function DoBatchParseAssignment(Linestr As String, CurrMonth As Short, CurrYear As Short,
                                XLSFile As Object, FileNum As Short, LogFile As String, txtDisplay As Control,
                                ts As Object, ByVal pd As PrintDocument) As Short
        ' Slot in the shared batch arrays that every branch writes to; it stays 0 only when the
        ' line has no usable "<name>" prefix, and in that case asgnStr is also empty, so nothing
        ' is written.
        Dim VarNum As Short
        Dim equalpos As Short
        ' Ten empty slots that BatchParse fills; because each starts as "", commands test Arg(n)
        ' <> "" to tell an omitted argument from a supplied one.
        Dim Arg() As String = {"", "", "", "", "", "", "", "", "", ""}
        Dim Command As String = ""
        ' Scratch integers reused by many commands for rows, columns, counts and flags; being
        ' Short, any value above 32767 assigned to them raises an overflow error.
        Dim v1 As Short, v2 As Short, v3 As Short, v4 As Short, v5 As Short
        Dim answer As Short
        Dim LastRow As Integer
        Dim delimpos As Short
        ' One-element array passed as the amounts array to the loan routines
        ' (ComputeMonthlyPayment, SetupAmountsArray, ComputeLoanAmount, MonthlyAPR).
        Dim DummyArray(0) As Double
        Dim tmpRange As Excel.Range
        Dim tmpDate As Date
        Dim tmpMonth As Short = 1
        Dim VariableName As String = ""
        Dim xlColNum As Integer
        Dim indx As Integer = 0
        Dim asgnStr As String
        Dim tgtStr As String
        Dim c As Short
        Dim TextStr As String = ""
        Dim val1 As Double
        Dim val2 As Double
        Dim val3 As Double
        Dim xlRow As Integer
        Dim xlCol As Integer

        asgnStr = ""
        ' -1 is the normal result; only the reserved-name prompt and the unknown-command prompt
        ' set 0, which is how this function asks its caller to stop the script.
        DoBatchParseAssignment = -1

        ' Only lines that start with "<" are assignments; any other line leaves asgnStr empty, so
        ' the function returns -1 without touching any variable or the log.
        If Mid(Linestr, 1, 1) = "<" Then
            ' Finds the first ">" to close the variable name; a line with no ">" gets 0 here and
            ' is skipped by the test below.
            delimpos = InStr(Linestr, ">", CompareMethod.Text)
            If delimpos > 1 Then
                ' Worked example: for "<Total> = Len(abc)" the ">" is at position 7, so
                ' Mid(Linestr, 2, 5) gives "Total"; the name is taken exactly as written, with no
                ' trimming.
                VariableName = Mid(Linestr, 2, delimpos - 2)

                ' Assigning to a reserved name only warns: answering Yes stops the script with
                ' result 0, while answering No lets the assignment go ahead into the reserved
                ' variable.
                If IsReservedVarname(VariableName) Then
                    answer = MsgBox("Warning: attempt to assign a value to a RESERVED variable name: <" & VariableName & ">.. Do you want to TERMINATE Applet?", MsgBoxStyle.YesNo)
                    If answer = MsgBoxResult.Yes Then
                        DoBatchParseAssignment = 0
                        Exit Function
                    End If
                End If

                ' Every branch below indexes the batch arrays with this slot, so the name lookup
                ' must happen before any command runs.
                VarNum = GetBatchVarNum(VariableName)
                ' The search for "=" starts at the ">" so that only an equals sign after the name
                ' counts as the assignment operator.
                equalpos = InStr(delimpos, Linestr, "=", CompareMethod.Text)
                ' If "=" is the last character there is nothing to assign, so asgnStr stays empty
                ' and the whole line, log entry included, is skipped; in the example above "=" is
                ' at 9 of 18 characters and asgnStr becomes "Len(abc)".
                If (equalpos < Len(Linestr)) Then
                    asgnStr = Trim(Mid(Linestr, equalpos + 1))
                End If
            End If
        End If
        If asgnStr <> "" Then
            ' The first character of the right-hand side picks the route: a double quote, "<", a
            ' digit or a letter.
            tgtStr = Mid(asgnStr, 1, 1)

            ' A quoted literal is expanded with the current month and year before its quotes are
            ' removed, then typed by testing numeric first and date second, so "12" becomes a
            ' number while text passing neither test stays "T".
            If tgtStr = DQUOTE Then
                ''TEXT VALUE
                TextStr = ExpandArgument(asgnStr, CurrMonth, CurrYear)
                BatchTxtVal(VarNum) = StripQuotes(TextStr)
                If IsNumeric(BatchTxtVal(VarNum)) Then
                    ' The numeric text is also kept in BatchTxtVal, so both the number and its
                    ' original spelling stay available to later lines.
                    BatchCellVal(VarNum) = BatchTxtVal(VarNum)
                    BatchDominantType(VarNum) = "N"
                ElseIf IsDate(BatchTxtVal(VarNum)) Then
                    BatchDateVal(VarNum) = BatchTxtVal(VarNum)
                    BatchDominantType(VarNum) = "D"
                Else
                    BatchDominantType(VarNum) = "T"
                End If

            ElseIf tgtStr = "<" Then
                ' A leading "<" means the value is an expression over other variables;
                ' DoBatchParseExpressionOnly evaluates it and writes straight into the target
                ' slot.
                DoBatchParseExpressionOnly(asgnStr, VarNum, CurrMonth, CurrYear)
            ElseIf (tgtStr >= "0" And tgtStr <= "9") Then 'leading value is a number
                ' Under Option Compare Text this range takes letters of either case, so "len(x)"
                ' and "Len(x)" both reach BatchParse as function calls.
                DoBatchParseExpressionOnly(asgnStr, VarNum, CurrMonth, CurrYear)
            ElseIf (tgtStr >= "a" And tgtStr <= "Z") Then 'leading value is a letter
                ''call BatchParse to break apart command
                BatchParse(asgnStr, Command, Arg(0), Arg(1), Arg(2), Arg(3), Arg(4), Arg(5), Arg(6), Arg(7), Arg(8), Arg(9), CurrMonth, CurrYear)

                ' Commands count on v1 and v2 being 0 when an argument is missing; for example
                ' GetMonthName leaves v1 at 0 for non-numeric input and then writes nothing.
                v1 = 0
                v2 = 0
                ' Command names are matched without regard to case; a name with no Case here falls
                ' to Case Else, which asks whether to go on.
                Select Case Command
                    Case "Asc"
                        ' Only the first character counts, so Asc("Hello") gives the code of "H";
                        ' an empty argument leaves the variable's earlier value in place.
                        If Arg(0) <> "" Then
                            TextStr = Mid(Arg(0), 1, 1)
                            v1 = Asc(TextStr)
                            BatchDominantType(VarNum) = "N"
                            BatchCellVal(VarNum) = v1
                            BatchTxtVal(VarNum) = Format(v1, "")
                        End If

                    Case "Ask"
                        ' InputBox takes prompt, title, default, so Arg(0) is the prompt, Arg(1)
                        ' the pre-filled answer and Arg(2) an optional title; pressing Cancel
                        ' returns an empty string, which is stored as text.
                        If Arg(2) <> "" Then
                            TextStr = InputBox(Arg(0), Arg(2), Arg(1))
                        Else
                            TextStr = InputBox(Arg(0), "", Arg(1))
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        ' Replies are tested for a date before a number, the reverse of the
                        ' quoted-literal route, so a reply that passes both tests is stored here
                        ' as a date.
                        If IsDate(TextStr) Then
                            BatchDominantType(VarNum) = "D"
                            BatchDateVal(VarNum) = TextStr
                        ElseIf IsNumeric(TextStr) Then
                            BatchDominantType(VarNum) = "N"
                            BatchCellVal(VarNum) = TextStr
                        Else
                            BatchDominantType(VarNum) = "T"
                        End If

                    Case "AskPrinter"
                        GlobReportMtxNum = 0 'try with Excel
                        v1 = ReportingFunctions.AskPrinter(pd)
                        ' AskPrinter returns -1 when the dialog is confirmed; every other value is
                        ' reported as "Cancel", and the result is kept only as text.
                        If v1 = -1 Then
                            TextStr = "OK"
                        Else
                            TextStr = "Cancel"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "AskYesNo"
                        ' The reply comes back from DoAskYesNo as text and is stored without any
                        ' type detection.
                        BatchTxtVal(VarNum) = DoAskYesNo(Arg(0), Arg(1))
                        BatchDominantType(VarNum) = "T"

                    Case "AskYesNoCancel"
                        BatchTxtVal(VarNum) = DoAskYesNoCancel(Arg(0), Arg(1))
                        BatchDominantType(VarNum) = "T"

                    ' Both the plain and the "Get" spellings reach this one handler; Command
                    ' itself is handed on so DoBatchFileParsing can choose which part of the path
                    ' in Arg(0) to return.
                    Case "BaseFileOnly", "FileOnly", "ExtensionOnly", "PathOnly",
                     "GetBaseFileOnly", "GetFileOnly", "GetExtensionOnly", "GetPathOnly"
                        'put path, drive, filename, extension from fullfilepath into appropriate field.
                        TextStr = DoBatchFileParsing(Command, Arg(0))

                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "BeginningofMonth"
                        If Arg(0) <> "" Then
                            ' Text that is not a date leaves the variable unchanged rather than
                            ' clearing it.
                            If (IsDate(Arg(0))) Then
                                tmpDate = CDate(Arg(0))
                                tmpMonth = Month(tmpDate)
                                ' DateSerial with day 1 gives the first of the same month and
                                ' year, so any day in March yields March 1 of that year.
                                tmpDate = DateSerial(CShort(Year(tmpDate)), tmpMonth, 1)
                                BatchDateVal(VarNum) = tmpDate
                                BatchTxtVal(VarNum) = Format(tmpDate, "")
                                BatchDominantType(VarNum) = "D"
                            End If
                        End If
                    Case "BuildFileList"
                        ''Arg(0) wildcard filter (like *.SDT)
                        ''Arg(1) optional directory path
                        ''Arg(2) number of period of time (0 for all periods)
                        ''  use CalendarDate for calminmon, calmaxmon, calminyr and calmaxyr

                        v1 = DoBuildFileList(Arg(0), Arg(1), Arg(2)) 'returns FileCount
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "BuildDirectoryList", "BuildFolderList"
                        'counts subfolders in folder argument1 and returns folder count.

                        v1 = 0


                        ' ReDim without Preserve throws away the list from any earlier call, so
                        ' GetDirectoryName only ever sees the names found here; slot 0 is never
                        ' filled and names start at 1.
                        ReDim GlobDirectoryList(1)

                        ' Dir with vbDirectory starts the search; each later Dir() with no
                        ' arguments returns the next match of that same search, and "" ends the
                        ' loop, so no other Dir call may run inside the loop.
                        TextStr = Dir(Arg(0), vbDirectory)
                        Dim dirBase As String = Arg(0)
                        If Arg(0) <> "" Then dirBase = System.IO.Path.GetDirectoryName(Arg(0))
                        If dirBase Is Nothing Then dirBase = Arg(0)
                        If TextStr <> "" Then
                            Do While TextStr <> ""
                                If TextStr <> "." And TextStr <> ".." AndAlso System.IO.Directory.Exists(System.IO.Path.Combine(dirBase, TextStr)) Then
                                    v1 = v1 + 1
                                    ' The array grows by one per folder name, keeping UBound equal to the
                                    ' count; three names fill slots 1 to 3. When nothing matches, the
                                    ' two-slot array from the ReDim above stays as it is.
                                    ReDim Preserve GlobDirectoryList(v1)
                                    GlobDirectoryList(v1) = TextStr
                                End If
                                TextStr = Dir()
                            Loop
                        End If
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "ByColComparison"
                        ''Arg(0) col number
                        ''Arg(1) included array
                        v1 = DoByColComparison(Arg(0), Arg(1))
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "CalcAllFilesInFolder"

                        ' An empty folder argument falls back to GlobDataPath; LogFile is passed
                        ' on so the recalculation writes to the same log as the script.
                        If Arg(0) <> "" Then
                            TextStr = Arg(0)
                        Else
                            TextStr = GlobDataPath
                        End If
                        v1 = CalculateAllFilesInFolder(TextStr, LogFile)

                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "CalcPercentile"
                        ''Arg(0)  ''varName of percentile
                        ''Arg(1)  ''mtx var to save percentile
                        ''Arg(2)  ''col name or number
                        ''Arg(3)  ''percentile rank
                        v2 = 0 ''col num
                        val1 = 0  ''mult for percentile
                        ' A numeric column argument is used directly, while a name is turned into
                        ' a column number by LookupColName on the sales matrix; an omitted column
                        ' stays 0.
                        If Arg(2) <> "" Then
                            If IsNumeric(Arg(2)) Then
                                v2 = CShort(Arg(2))
                            Else
                                v2 = EncoreFunctions.LookupColName(hMatrixSales, Arg(2))
                            End If
                        End If
                        ' The rank is only read from numeric text; anything else leaves 0.
                        If Arg(3) <> "" Then
                            If IsNumeric(Arg(3)) Then
                                val1 = CDbl(Arg(3))
                            End If
                        End If
                        ' The percentile name and the matrix variable name go through as given,
                        ' with column and rank as parsed above; val1 is reused to hold the result.
                        val1 = calcpercentile(hMatrixSales, Arg(0), Arg(1), v2, val1, 0)
                        ' Numeric results are formatted with FmtString(GlobBatchDecimals), so the
                        ' text copy follows the script's decimal setting while BatchCellVal keeps
                        ' full precision.
                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "CDate"
                        ''Arg(0) is text data
                        BatchDateVal(VarNum) = CDate(Arg(0))
                        BatchTxtVal(VarNum) = Format(BatchDateVal(VarNum), "")
                        BatchDominantType(VarNum) = "D"

                    Case "Chr"
                        ''Arg(0) is numberic value
                        If Arg(0) <> "" Then
                            If IsNumeric(Arg(0)) Then
                                ' The number is narrowed to Short before Chr turns it into a
                                ' character, so Chr("65") stores the single character with that
                                ' code as text.
                                v1 = CShort(Arg(0))
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = Chr(v1)
                            End If
                        End If

                    Case "CNumber"
                        ''Arg(0) is text
                        BatchCellVal(VarNum) = CDbl(Arg(0))
                        BatchTxtVal(VarNum) = Format(BatchCellVal(VarNum), FmtString(GlobBatchDecimals))
                        BatchDominantType(VarNum) = "N"

                    Case "ComparisonGroup", "CalculatePercentiles"
                        '' generate a comparison group and save a file for later percentiles
                        ''Syntax: <varnum> = ComparisonGroup <DEF><#999>
                        ''Argument 1 = Criteria name
                        ''Results are saved in Rnnn.TMP
                        v1 = DoCreateComparisonGroup(Arg(0))

                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "CompileLogic"
                        '' generate a logic file from user logic
                        ''Syntax: <varnum> = CompileLogic(<Criteria>,<logicfilename>)
                        ''Argument 1 = Criteria name
                        ''Argument 2 = logic filename
                        v1 = DoCompileLogic(Arg(0), Arg(1))

                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "CText"
                        ''Arg(0) is text; used for conversion from calculated variable from website
                        BatchTxtVal(VarNum) = Arg(0)
                        BatchDominantType(VarNum) = "T"

                    Case "ComputeGoalSeek"
                        ''Arg(0)  ''varName of formula
                        ''Arg(1)  ''number of months to seek  <PER10>
                        ''Arg(2)  ''initial percentage
                        ''Arg(3)  ''annual interest rate    <RATE>
                        ''Arg(4)  ''goal start month
                        ''Arg(5)  ''starting col for goal seek  <COL4>
                        ''Arg(6)  ''Starting percentage search range  <PCT5>
                        ''Arg(7)  ''Positive only

                        v1 = 0 ''num months
                        val1 = 0 ''initial percentage
                        v2 = 0 '' goal start month
                        v3 = 0 '' goal start col 
                        v4 = 0 '' goal start pct
                        v5 = 0  '' positive only flag

                        ' Each numeric argument is read only when it is present and numeric;
                        ' otherwise the zero set above stays, so a missing month count later skips
                        ' the goal seek.
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            val1 = CDbl(Arg(2))
                        End If
                        If Arg(4) <> "" And IsNumeric(Arg(4)) Then
                            v2 = CInt(Arg(4))
                        End If
                        If Arg(5) <> "" And IsNumeric(Arg(5)) Then
                            v3 = CInt(Arg(5))
                        End If
                        If Arg(6) <> "" And IsNumeric(Arg(6)) Then
                            v4 = CInt(Arg(6))
                        End If
                        ' The flag becomes -1 only for "PositiveOnly" or "PosOnly" in any letter
                        ' case; an empty or different Arg(7) gives 0.
                        If Arg(7) <> "PositiveOnly" And Arg(7) <> "PosOnly" Then
                            v5 = 0
                        Else
                            v5 = -1
                        End If

                        ' The seek runs only with a formula name and at least one month; Arg(3),
                        ' the rate, is passed as text unchanged, and the result is kept as text
                        ' only.
                        If Arg(0) <> "" And v1 > 0 Then
                            TextStr = ComputeGoalSeek(Arg(0),
                                                                            v1, val1, Arg(3),
                                                                            v2, v3, v4,
                                                                            v5, FmtString(GlobBatchDecimals))
                        Else
                            TextStr = ""
                        End If

                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ComputeNPV"
                        ''Arg(0)  ''varName of formula
                        ''Arg(1)  ''first col to include in calculation <COL1>
                        ''Arg(2)  ''last col string to include in calculation  <PER1>
                        ''Arg(3)  ''discount rate (alpha or numeric)
                        ''Arg(4)  ''start col num to use for Actual and Project columns


                        val1 = 0  ''discount rate
                        v1 = 0    ''first col 
                        v2 = 0    ''last col

                        ' The first and last columns are read only from numeric text; a missing
                        ' last column stays 0 and is passed on as 0.
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            v2 = CInt(Arg(2))
                        End If

                        ' Only numeric text sets the discount rate; any other text leaves 0.
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            val1 = CDbl(Arg(3))
                        End If

                        ' NPV needs a formula name and a first column above 0; otherwise the
                        ' result is 0. Arg(4), the start column for actual and projected values,
                        ' is passed as text unchanged.
                        If Arg(0) <> "" And v1 > 0 Then
                            val2 = ComputeNPV(hMatrixSales, val1, Arg(0), v1, v2, Arg(4))
                        Else
                            val2 = 0
                        End If

                        TextStr = Format(val2, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val2
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"


                    Case "ComputeIRR"
                        ''Arg(0)  ''varName of formula
                        ''Arg(1)  ''first col to include in calculation <COL1>
                        ''Arg(2)  ''last col string to include in calculation  <PER1>
                        ''Arg(3)  ''start col num to use for Actual and Project columns

                        v1 = 0    ''first col
                        v2 = 0    ''last col

                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            v2 = CInt(Arg(2))
                        End If

                        ' IRR uses the same guard as NPV, a formula name and a first column above
                        ' 0, and gives 0 when that fails.
                        If Arg(0) <> "" And v1 > 0 Then
                            val1 = ComputeIRR(hMatrixSales, Arg(0), v1, v2, Arg(3))
                        Else
                            val1 = 0
                        End If

                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"


                    Case "ComputePayment"
                        ''Arg(0)  ''loan amount
                        ''Arg(1)  ''number of payments  (months)
                        ''Arg(2)  ''interest rate (APR) for loan
                        ''Arg(3)  ''number of periods per year  (leave blank for 30, or 360 days per year)

                        val1 = 0 'loan amount
                        v1 = 0  '' number of months

                        val2 = 0  ''interest rate
                        ' Thirty periods per year is the default whenever Arg(3) is missing or not
                        ' numeric.
                        v2 = 30 '' number of periods per year


                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            val2 = CDbl(Arg(2))
                        End If
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v2 = CInt(Arg(3))
                        End If


                        ' A payment is computed only for a non-zero amount and a positive payment
                        ' count; the annual rate goes in unchanged, unlike ComputeLoanAmount
                        ' below, which is given the rate divided by 12.
                        If val1 <> 0 And v1 > 0 Then
                            val3 = ComputeMonthlyPayment(val1, v1, val2, DummyArray, v2)
                        Else
                            val3 = 0
                        End If

                        TextStr = Format(val3, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val3
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"


                    Case "ComputeLoanAmount"
                        ''Arg(0)  ''loan payment amount
                        ''Arg(1)  ''number of payments  (months)
                        ''Arg(2)  ''interest rate (APR) for loan
                        ''Arg(3)  ''number of periods per year  (leave blank for 30, or 360 days per year)

                        val1 = 0 'loan payment amount
                        v1 = 0  '' number of months
                        val2 = 0  ''interest rate
                        v2 = 30 '' number of periods per year

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            val2 = CDbl(Arg(2))
                        End If
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v2 = CInt(Arg(3))
                        End If


                        If val1 <> 0 And v1 > 0 Then
                            ' SetupAmountsArray fills DummyArray from the payment and month count,
                            ' then the loan amount is solved with v1 + 1 entries and a monthly
                            ' rate; 36 payments at an annual 0.06 pass 37 and 0.005.
                            SetupAmountsArray(DummyArray, 0, val1, v1, 0)
                            val3 = ComputeLoanAmount(DummyArray, CShort(v1 + 1), val2 / 12, v2)
                        Else
                            val3 = 0
                        End If

                        TextStr = Format(val3, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val3
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"


                    Case "ComputeAnnualIntRate"
                        ''Arg(0)  ''loan amount
                        ''Arg(1)  ''number of payments  (months)
                        ''Arg(2)  ''loan payment amount
                        ''Arg(3)  ''number of periods per year  (leave blank for 30, or 360 days per year)
                        val1 = 0 'loan amount
                        v1 = 0  '' number of months

                        val2 = 0  ''loan payment amount
                        v2 = 30 '' number of periods per year


                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            val2 = CDbl(Arg(2))
                        End If
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v2 = CInt(Arg(3))
                        End If


                        If val1 <> 0 And v1 > 0 Then
                            ' Here SetupAmountsArray receives both the loan amount and the
                            ' payment; MonthlyAPR returns a per-month rate that is multiplied by
                            ' 12, so 0.005 a month is reported as 0.06.
                            SetupAmountsArray(DummyArray, val1, val2, v1, 0)
                            val3 = MonthlyAPR(DummyArray, CShort(v1 + 1), v2) * 12
                        Else
                            val3 = 0
                        End If

                        TextStr = Format(val3, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val3
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "ComputeLoanLength"
                        ''Arg(0)  ''loan amount
                        ''Arg(1)  ''annual interest rate (APR)  
                        ''Arg(2)  ''loan payment amount per month
                        ''Arg(3)  ''number of periods per year  (leave blank for 30, or 360 days per year)

                        val1 = 0 'loan amount
                        val2 = 0 '' interest rate
                        v1 = 0  ''number of payments
                        val3 = 0  ''payment amount
                        v2 = 30 '' number of periods per year


                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            val2 = CDbl(Arg(1))
                        End If
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            val3 = CDbl(Arg(2))
                        End If
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v2 = CInt(Arg(3))
                        End If


                        ' Only the amount and rate are checked for zero; the payment count from
                        ' ComputeNumPayments is then copied into val2 so the shared formatting and
                        ' storing lines can use it.
                        If val1 <> 0 And val2 <> 0 Then
                            v1 = ComputeNumPayments(val1, val2, val3, v2)
                            val2 = v1
                        Else
                            val2 = 0
                        End If

                        TextStr = Format(val2, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val2
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "ConvertFormulaToSurvWareLogic"
                        ''Arg(0)  ''first row to convert <ROW1>
                        ''Arg(1)  ''last row to convert <ROW4>
                        ''Arg(2)  ''chi key
                        ''Arg(3)  ''project col

                        v1 = 0    ''first row 
                        v2 = 0    ''last row

                        ' Both row numbers must be above 0 or the result stays empty text.
                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CShort(Arg(0))
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v2 = CShort(Arg(1))
                        End If

                        TextStr = ""
                        If v1 > 0 And v2 > 0 Then

                            TextStr = DoConvertFormulaToSurvWareLogic(v1, v2, Arg(2), Arg(3))

                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ConvertFormulaColRef"
                        '<ROW2> = ConvertFormulaColRef(expression<ROW1>,11, 2)
                        ' would convert "{OCB / OCOH}" to "{R2CX/RxC11}"
                        ''Arg(0)  ''expression <CFORMULA>
                        ''Arg(1)  ''row/col to insert in column blocks; ROW11
                        ''Arg(2)  ''sysvar number
                        v2 = 2    ''sysvar number

                        TextStr = ""
                        ' Conversion needs a non-empty expression and a numeric row or column in
                        ' Arg(1); otherwise the result is empty text.
                        If Arg(0) <> "" And Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CShort(Arg(1))
                            If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                                v2 = CShort(Arg(2))
                            End If
                            TextStr = ConvertFormulaColRef(Arg(0), v1, v2)
                        End If
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr


                    Case "CreateSCLFile"
                        ''Arg(0)  ''Blockname
                        ''Arg(1)  ''SCL file name to write
                        ''Arg(2)  ''SCL file name to save as    <SCLFILE>
                        ''Arg(3)  ''Last month displayed
                        ''Arg(4)  ''Comment side one
                        ''Arg(5)  ''Comment side two
                        ''Arg(6)  ''comment side one  (use Benchmark in Arg(6) to use benchmark dir for dropdowns
                        ''Arg(7)  ''printer type   (use Benchmark in Arg(7) to use benchmark dir for dropdowns
                        ''Arg(8)  ''exportname
                        v1 = 0
                        ' The last displayed month is read only from numeric text and is 0
                        ' otherwise.
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v1 = CShort(Arg(3))
                        End If
                        ' The arguments are passed in a different order than in the script: the
                        ' two file names first, then the month, then both comments, and only then
                        ' the block name from Arg(0).
                        TextStr = CreateSCLFile(Arg(1), Arg(2), v1, Arg(4), Arg(5), Arg(0), Arg(6), Arg(7), Arg(8))
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr

                    Case "Dir"
                        ' Returns the first name matching the pattern in Arg(0), or "" when none
                        ' match; this call starts a new Dir search.
                        TextStr = Dir(Arg(0), FileAttribute.Normal)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ElapsedTime"
                        ''elapsed = elapsed time
                        ''Arg(0) is starttime returned from Now

                        If Arg(0) <> "" Then
                            ' The start time must be date text, such as an earlier variable set by
                            ' the Now command; the difference from the current time is formatted
                            ' in seconds by FormatSeconds.
                            If IsDate(Arg(0)) Then
                                Dim elapsed As TimeSpan = Now.Subtract(CDate(Arg(0)))
                                BatchTxtVal(VarNum) = FormatSeconds(elapsed.TotalSeconds)
                                BatchDominantType(VarNum) = "T"

                            End If
                        End If

                    Case "EndofMonth"
                        '' eomonth = EndOfMonth
                        ''Arg(0) is date to find end of month of.

                        If Arg(0) <> "" Then
                            If IsDate(Arg(0)) Then
                                tmpDate = CDate(Arg(0))
                                tmpMonth = Month(tmpDate)
                                ' Month-end is found by going to the first of the month, adding
                                ' one month and stepping back one day; a February date in a leap
                                ' year ends on the 29th and any 31-day month ends on the 31st.
                                tmpDate = DateSerial(CShort(Year(tmpDate)), tmpMonth, 1)
                                tmpDate = DateAdd("m", 1, tmpDate)
                                tmpDate = DateAdd("d", -1, tmpDate)
                                BatchDateVal(VarNum) = tmpDate
                                BatchTxtVal(VarNum) = Format(tmpDate, "")
                                BatchDominantType(VarNum) = "D"
                            End If
                        End If

                    Case "EOFTextFile"
                        'iseof = eof(varname)
                        'IF FN > -1, returns iseof = true if atend of file.  If FN = -1, returns true
                        If GlobReadingTextFile = -1 Then
                            If ts.AtEndOfStream = True Then
                                TextStr = "True"
                            Else
                                TextStr = "False"
                            End If
                        Else
                            TextStr = "True"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ExportToCSVTransposed"
                        'converts the current values of model to csv file with first row labels

                        If Arg(7) = "Record" Then
                            v1 = DoBatchExporttoCSVTransposed(txtDisplay, Arg(0), Arg(1), Arg(2), Arg(3), Arg(4), Arg(5), Arg(6), True)
                        Else
                            v1 = DoBatchExporttoCSVTransposed(txtDisplay, Arg(0), Arg(1), Arg(2), Arg(3), Arg(4), Arg(5), Arg(6), False)
                        End If

                        BatchCellVal(VarNum) = v1
                        BatchTxtVal(VarNum) = Format(v1, "")
                        BatchDominantType(VarNum) = "N"

                    Case "FileExists"
                        ''FileExists
                        ''Argument 1 = String variable
                        TextStr = "False"

                        If Arg(0) <> "" Then
                            If FileExists(Arg(0)) = False Then
                                TextStr = "False"
                            Else
                                TextStr = "True"
                            End If
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "FileMenu"
                        ''FileMenu <Directory> <PromptFile> PromptFile (text) filename
                        ''Argument 1 = Directory Prefix inculdes the wildcard directory
                        ''Argument 2 = filter
                        ''Argument 3 = Action (returns filename by default)
                        ''Argument 4 = first prompt
                        ''Argument 5 = second prompt

                        DoFileMenu(Arg(0), Arg(1), Arg(2), Arg(3), Arg(4))
                        BatchTxtVal(VarNum) = GlobFileMenu
                        BatchDominantType(VarNum) = "T"

                    Case "FileMenuMultiSelect"
                        ''FileMenu <Directory> <PromptFile> PromptFile (text) filename
                        ''Argument 1 = Directory Prefix inculdes the wildcard directory
                        ''Argument 2 = filter
                        ''Argument 3 = Action (returns filename by default)
                        ''Argument 4 = first prompt
                        ''Argument 5 = second prompt

                        v1 = DoFileMenuMultiSelect(Arg(0), Arg(1), Arg(2), Arg(3), Arg(4))

                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"
                    Case "FindFlexName"
                        ''FindFlexName
                        ''Argument 1 = Name of Flex Item
                        ''Argument 2 = number of row to start searching
                        ''Argument 3 = operator

                        If Arg(0) <> "" Then
                            v1 = FindFlexName(hMatrixSales, Arg(0), Arg(1), Arg(2))

                            TextStr = Format(v1, "")
                            BatchTxtVal(VarNum) = TextStr
                            BatchCellVal(VarNum) = v1
                            BatchDominantType(VarNum) = "N"

                        End If

                    Case "GetPercentileVal"
                        ''Arg(0)  ''percentilename
                        ''Arg(1)  ''row name
                        ''Arg(2)  ''col name
                        ''Arg(3)  ''col num of starting months's value  <COL2>
                        v2 = 0
                        val1 = 0
                        v1 = 0  ''row number 
                        v3 = 0  ''col num

                        If Arg(1) <> "" Then
                            ' The row is always found by name; there is no numeric-row shortcut
                            ' here, unlike GetCell.
                            v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(1))
                        End If

                        If Arg(2) <> "" Then
                            ' The column may be a number or a column name looked up in the sales
                            ' matrix.
                            If IsNumeric(Arg(2)) Then
                                v2 = CInt(Arg(2))
                            Else
                                v2 = EncoreFunctions.LookupColName(hMatrixSales, Arg(2))
                            End If
                        End If

                        If Arg(3) <> "" Then
                            If IsNumeric(Arg(3)) Then
                                v3 = CInt(Arg(3))
                            End If
                        End If

                        ' The starting-month column from Arg(3) is passed along with the
                        ' percentile name, row and column to read the stored percentile value.
                        val1 = GetValFromPercentileFile(hMatrixSales, v3, Arg(0), v1, v2)

                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "GetBenchLogic"
                        ' GetBenchLogic and GetProjLogic call the same GetLogicFileName for the
                        ' current model and differ only in the second argument, -1 here and 0 in
                        ' GetProjLogic.
                        TextStr = GetLogicFileName(GlobModelName, -1)
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetLocalPath"
                        ' Gives the directory portion of GlobIniFileName_AllModels.
                        TextStr = GetPathOnly(GlobIniFileName_AllModels)
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetNewDetailedRowNum"
                        ''variable = GetNewDetailedRowNum(Row MILL-LineItem,1)
                        ''variable = row number of new detailed item in .MTX file
                        ''Argument 1 = parent row text
                        ''Argument 2 = child number, unique number for parent item (change to a uniquenumber =getuniquenum())

                        v1 = GetNewDetailedRowNum(hMatrixSales, Arg(0), Arg(1))

                        TextStr = Format(v1, "")
                        BatchCellVal(VarNum) = v1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "GetProjLogic"
                        TextStr = GetLogicFileName(GlobModelName, 0)
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr


                    Case "GetPromptFile", "GetPromptFileName"
                        ''Argument 1 = <blank>

                        TextStr = GetPromptFileName(GlobCurrBatchFileName)
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr


                    Case "GetConsolLogic"
                        TextStr = GetConsolLogicFileName(GlobModelName)
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetCSVItem"
                        ''funcReturnData = GetCSVItem(strCSVRecord, delim, pos)
                        ''' Argument 1 Text file record with items seperated by comma delimiters
                        ''' Argument 2 Integer number specifying position of text element
                        Dim temp_sep_StringArray As String = ""
                        Dim temp_holder_String As String = ""

                        If Arg(0) <> "" And Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v1 = CInt(Arg(1))
                            If Arg(2) <> "" Then
                                ' The separator must be swapped before GetCSVItem runs, because
                                ' GetCSVItem takes no delimiter argument.
                                temp_sep_StringArray = CSVSeparator
                                CSVSeparator = Arg(2)
                            Else
                                temp_sep_StringArray = ""
                            End If
                            ' Worked example: with record "a,42,b" and position 2 the item "42"
                            ' comes back and is stored as the number 42; a non-numeric date item
                            ' is stored as a date, anything else as text.
                            temp_holder_String = GetCSVItem(Arg(0), v1)
                            If IsNumeric(temp_holder_String) Then
                                val1 = CDbl(temp_holder_String)
                                TextStr = temp_holder_String
                                BatchCellVal(VarNum) = val1
                                BatchDominantType(VarNum) = "N"
                            ElseIf IsDate(temp_holder_String) Then
                                TextStr = temp_holder_String
                                BatchDateVal(VarNum) = CDate(temp_holder_String)
                                BatchDominantType(VarNum) = "D"
                            Else
                                TextStr = temp_holder_String
                                BatchDominantType(VarNum) = "T"
                            End If
                            BatchTxtVal(VarNum) = TextStr
                            ' The saved separator is put back after the read so later lines keep
                            ' splitting on the old delimiter.
                            If temp_sep_StringArray <> "" Then
                                CSVSeparator = temp_sep_StringArray
                            End If
                        End If

                    Case "GetClassName"
                        ''Arg(0)  ''Row name
                        ''Arg(1)  ''col name

                        Dim RowClassNumInt As Integer
                        Dim ClassNameStr As String = ""
                        If Arg(0) <> "" Then
                            ' The row may be a number or a row name; the column must be numeric.
                            If IsNumeric(Arg(0)) Then
                                v1 = CInt(Arg(0))
                            Else
                                v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(0))
                            End If
                        End If
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            v2 = CInt(Arg(1))
                        End If

                        TextStr = ""
                        ' Clearing the text first means a failed lookup leaves an empty string
                        ' rather than the earlier value.
                        BatchTxtVal(VarNum) = TextStr
                        If v1 > 0 And v2 > 0 Then
                            ' You are expected to note the following when using any of these in your applications. The variable must be a String of the correct length, 
                            ' not Empty (which gives an error when passing it ByRef) and is not readonly. The array must be dimensioned to the fixed number of elements 
                            'required by the function you are calling. It must be filled with String variables of the correct size, and must be readonly. You must return a 
                            'valid number from the function that is the number of elements actually used to return the data.

                            ClassNameStr = ClassNameStr.PadLeft(20, Chr(0))
                            ' A class number of 0 or less means the cell has no class, and the
                            ' name is not requested.
                            RowClassNumInt = EncoreFunctions.RCGetRowClass(hMatrixSales, v1, v2)
                            If RowClassNumInt > 0 Then


                                EncoreFunctions.RCGetClassName(hMatrixSales, v2, CShort(RowClassNumInt), ClassNameStr, 20)
                                ' GetWord keeps the text before the first Chr(0), dropping the
                                ' unused padding at the end of the buffer.
                                TextStr = GetWord(ClassNameStr, 1, Chr(0))
                                BatchTxtVal(VarNum) = TextStr
                                BatchDominantType(VarNum) = "T"
                            End If
                        End If

                    Case "GetUSerProfileFile"
                        ' The profile file name is built from GlobModelName and GlobUserName.
                        TextStr = GetUserProfileFile(GlobModelName, GlobUserName)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetUserPreferences"
                        ''GetUserPreferences varname
                        ''Argument 1 = varname

                        ReadUserPreferences(Arg(0))
                    Case "GetTimeDateStamp", "GetFileDate"
                        ''<varName> = GetTimeDateStamp(<filename, fullpath, extension>)
                        ''Argument 1 = filename

                        If Arg(0) <> "" Then
                            ''filename on command line, get info for that file
                            TextStr = GetFileDateTime(Arg(0), Arg(1))
                            BatchTxtVal(VarNum) = TextStr
                            BatchDominantType(VarNum) = "T"

                        End If

                    Case "GetTempFileName"
                        ' Path.GetTempFileName creates an empty uniquely named file in the temp
                        ' folder and returns its full path, so the file exists as soon as this
                        ' returns.
                        TextStr = System.IO.Path.GetTempFileName
                        BatchDominantType(VarNum) = "T"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetSCLChild"
                        ''LayoutFileType = GetSCLChild(layfile, blockname, PM-TR)
                        '' Arg(0)  ''Scl Filename     <layfile>
                        '' Arg(1)  ''block name     blockname
                        '' Arg(2)  ''optional: PM-TR or main (default is main)

                        TextStr = GetSCLChild(Arg(0), Arg(1), Arg(2))
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetSCLItem"
                        ''String = GetSCLItem(SCL File, Block name, ITEM WANTED, PM-TR)
                        '' Arg(0)  ''Scl Filename     <layfile>
                        '' Arg(1)  ''block name     blockname
                        '' Arg(2)  ''req item     <expr>
                        '' Arg(3)  ''optional: PM-TR or main (default is main)

                        TextStr = GetSCLItem(Arg(0), Arg(1), Arg(2), Arg(3))
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetCell"
                        ''Arg(0)  ''flex name
                        ''Arg(1)  ''col name
                        ''v2 = row number
                        ''v1 = col number
                        If Arg(0) <> "" Then
                            ' The row may be a number or a row name; the column is read only when
                            ' Arg(1) is given, otherwise the variable is left unchanged.
                            If IsNumeric(Arg(0)) Then
                                v2 = CInt(Arg(0))
                            Else
                                v2 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(0))
                            End If
                            If Arg(1) <> "" Then
                                If IsNumeric(Arg(1)) Then
                                    v1 = CInt(Arg(1))
                                Else
                                    v1 = EncoreFunctions.LookupColName(hMatrixSales, Arg(1))
                                End If

                                ' GetCell fills val1 with the value at that row and column of the
                                ' sales matrix.
                                EncoreFunctions.GetCell(hMatrixSales, val1, v2, v1)
                                ' A cell holding the NAConst value is shown as "NA" in the text
                                ' copy, while BatchCellVal still receives that sentinel number.
                                If val1 = EncoreFunctions.NAConst() Then
                                    TextStr = "NA"
                                Else
                                    TextStr = Format(val1, FmtString(GlobBatchDecimals))
                                End If

                                BatchCellVal(VarNum) = val1
                                BatchTxtVal(VarNum) = TextStr
                                BatchDominantType(VarNum) = "N"


                            End If


                        End If

                    Case "GetColName"
                        If Arg(0) <> "" Then
                            ' Arg(0) goes through CInt with no numeric check, so non-numeric text
                            ' raises a conversion error; the Integer the library returns is turned
                            ' into text by GetAPIString.
                            v1 = CInt(Arg(0))
                            Dim CharPtr As Integer = EncoreFunctions.GetColName(hMatrixSales, v1)
                            TextStr = EncoreFunctions.GetAPIString(CharPtr)
                            BatchTxtVal(VarNum) = TextStr
                            BatchDominantType(VarNum) = "T"

                        End If
                    Case "GetColNum"
                        If Arg(0) <> "" Then
                            ' Gives the column number for a column name in the sales matrix.
                            v1 = EncoreFunctions.LookupColName(hMatrixSales, Arg(0))
                            TextStr = Format(v1, "")
                            BatchTxtVal(VarNum) = TextStr
                            BatchCellVal(VarNum) = v1
                            BatchDominantType(VarNum) = "N"

                        End If
                    Case "GetCurrRCLFileName"
                        BatchTxtVal(VarNum) = GlobCurrBatchFileName
                        BatchDominantType(VarNum) = "T"

                    Case "GetExcelFieldColNum"
                        ''FieldNum<fieldno> =  GetExcelFieldColNum(XLLines, f,10)
                        ''look for header string on row n, return column num 

                        v1 = 0
                        ' Column 1 is used when Arg(1) is missing or not numeric.
                        xlColNum = 1
                        If Arg(0) <> "" Then


                            If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                                xlColNum = CLng(Arg(1))
                            End If

                            ' Searches the workbook in XLSFile for the header in Arg(0), starting
                            ' at xlColNum, with Arg(2) passed unchanged; 0 is stored when Arg(0)
                            ' is empty.
                            v1 = GetExcelFieldColNum(XLSFile, Arg(0), xlColNum, Arg(2))

                        End If
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetExcelColNum"
                        ''ColNum <colnum> =  GetExcelColNum(<ColLetter>)
                        ''Returns var Colnum with COL number for Column Letter ARG(0)
                        ''GetExcelColNum(D) would return 5

                        If Arg(0) <> "" Then
                            ' Letters are turned into a column number by GetSourceColNum; empty
                            ' input leaves the variable unchanged.
                            v1 = GetSourceColNum(Arg(0))

                            TextStr = Format(v1, "")
                            BatchTxtVal(VarNum) = TextStr
                            BatchCellVal(VarNum) = v1
                            BatchDominantType(VarNum) = "N"

                        End If

                    Case "GetExcelColLetter"
                        ''BTR = GetExcelColLetter(BTRColNum)
                        ''Argument 1 = col num to define letter for
                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CInt(Arg(0))

                            ' Turns the column number into letters with GetExcelColLetter;
                            ' non-numeric input leaves the variable unchanged.
                            TextStr = GetExcelColLetter(v1)


                            BatchTxtVal(VarNum) = TextStr
                            BatchDominantType(VarNum) = "T"

                        End If
                    Case "GetDirectoryName", "GetFolderName"
                        ''BuildFileList *.SDT <path> list
                        ''$FileName = GetDirectoryName(1)
                        ''Argument 1 = element number
                        TextStr = ""

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CShort(Arg(0))

                            ' Both ends of the list are checked, so an index of 0 or past the last
                            ' entry gives "" rather than an error.
                            If v1 >= 1 And v1 <= UBound(GlobDirectoryList) Then
                                TextStr = GlobDirectoryList(v1)
                            End If

                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"


                    Case "GetFileName"
                        ''BuildFileList *.SDT <path> list
                        ''$FileName = GetFileName(1)
                        ''Argument 1 = element number
                        TextStr = ""

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CShort(Arg(0))

                            ' Works like GetDirectoryName but reads GlobFileList, again 1-based
                            ' with both ends checked.
                            If v1 >= 1 And v1 <= UBound(GlobFileList) Then
                                TextStr = GlobFileList(v1)
                            End If

                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetFiscalMonth"
                        ''returns fiscal month based on End of Fiscal Year and calendar month
                        ''FiscalMonth<varname> = GETFISCALMONTH(monthnum)
                        ''MonthNum = calendar month
                        ''returns fiscal month which is number of months since fiscal year end month.

                        Dim mon As Short = 0
                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CShort(Arg(0))

                            ' A fiscal year ending in month 12 is the calendar year, so the month
                            ' number is kept as it is.
                            If GlobFYEnd = 12 Then
                                mon = v1
                            Else
                                ' Months up to the year-end are moved forward and later months
                                ' back; with year-end 6, calendar month 3 gives 3 + 6 = 9 and
                                ' month 8 gives 8 - 6 = 2. Missing or non-numeric input stores 0.
                                If v1 <= GlobFYEnd Then
                                    mon = v1 + (12 - GlobFYEnd)
                                Else
                                    mon = v1 - GlobFYEnd
                                End If
                            End If
                        End If
                        TextStr = Format(mon, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = mon
                        BatchDominantType(VarNum) = "N"

                    Case "GetFiscalYear"
                        ''returns fiscal year based on End of Fiscal Year and calendar month,year
                        ''FiscalYear<varname> = GETFISCALYEAR(calmonth, calyear)
                        ''calmonth = calendar month
                        ''calyear = calendar year
                        Dim calmonth As Short
                        ''returns calendar month
                        Dim calyear As Short = 0
                        ''returns calendar year
                        If Arg(0) <> "" And Arg(1) <> "" Then
                            If IsNumeric(Arg(0)) Then
                                calmonth = CShort(Arg(0))
                            End If
                            If IsNumeric(Arg(1)) Then
                                calyear = CShort(Arg(1))
                            End If
                            ' When the fiscal year does not end in December, months after the
                            ' year-end belong to the next fiscal year; with year-end 6, month 8 of
                            ' year Y gives Y + 1 and month 4 gives Y.
                            If Not GlobFYEnd = 12 Then
                                If calmonth > CShort(GlobFYEnd) Then
                                    calyear = calyear + 1
                                End If
                            End If

                        End If
                        TextStr = Format(calyear, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = calyear
                        BatchDominantType(VarNum) = "N"


                    Case "GetFlexName"
                        ''Get the value of the variable for the specified col num/row num
                        ''Arg(0) = XXX row num/row name
                        ''returns the value of the currrent select variable for Col and Row specified

                        If Arg(0) <> "" Then
                            ' The row may be a number or a row name; an empty argument leaves v1
                            ' at 0 and that 0 is passed to GetFlexName.
                            If IsNumeric(Arg(0)) Then
                                v1 = CShort(Arg(0))
                            Else
                                v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(0))
                            End If

                        End If
                        Dim flexcharptr As Integer = EncoreFunctions.GetFlexName(hMatrixSales, v1)
                        TextStr = EncoreFunctions.GetAPIString(flexcharptr)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"
                    Case "GetFlexNum"
                        Dim FlexFound As Short = 0
                        ' The search runs from row 1 unless Arg(1) names or numbers another start
                        ' row.
                        If Arg(1) <> "" Then
                            If IsNumeric(Arg(1)) Then
                                v1 = CShort(Arg(1))
                            Else
                                v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(1))
                            End If
                        Else
                            v1 = 1
                        End If
                        If Arg(2) <> "" Then
                            If IsNumeric(Arg(2)) Then
                                v2 = CShort(Arg(2))
                            Else
                                v2 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(2))
                            End If
                        Else
                            ' The search ends at EncoreFunctions.VLastRow unless Arg(2) gives
                            ' another end row.
                            v2 = EncoreFunctions.VLastRow
                        End If

                        If v1 > 0 And v2 >= v1 Then
                            ' Rows are scanned in order and the first name equal to Arg(0),
                            ' ignoring case, wins; v3 then holds its row number.
                            For v3 = v1 To v2
                                Dim FlexNameKey As Integer = EncoreFunctions.GetFlexName(hMatrixSales, v3)
                                TextStr = EncoreFunctions.GetAPIString(FlexNameKey)
                                If TextStr = Arg(0) Then
                                    FlexFound = -1
                                    Exit For
                                End If
                            Next v3
                        End If
                        ' When no row matched, the loop leaves v3 one past the end, so it is reset
                        ' to 0 to mean not found.
                        If FlexFound = 0 Then
                            v3 = 0
                        End If
                        ' The row number is stored only as text with type "T".
                        TextStr = Format(v3, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetNextFlexRow"
                        ''Get the number (in the rows in specified range) of the row whose value in column COLNAME matches TEXTSTR
                        ''At the first BLANK encountered (in the specified row range in column COLNAME), will automatically
                        ''       insert TEXTSTR in that blank cell, and return that new new row number.
                        ''When MUSTEXIST is "MustExist", this command will search to end of rows, but will stop at FIRST BLANK,
                        ''       and you will not be able to match on a blank.
                        ''Arg(0) = item text
                        ''Arg(1)  '' first row
                        ''Arg(2)  '' last row
                        ''Arg(3)  '' MustExist (must find item) or MayExist (if not found, adds new row)
                        ''Arg(4)  '' Fuzzy or Exact match
                        Dim found As Short = 0
                        ' The first and last rows may be numbers or row names; if either is
                        ' missing or the range is reversed nothing is scanned and 0 is returned.
                        If Arg(1) <> "" Then
                            If IsNumeric(Arg(1)) Then
                                v1 = CShort(Arg(1))
                            Else
                                v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(1))
                            End If
                        End If
                        If Arg(2) <> "" Then
                            If IsNumeric(Arg(2)) Then
                                v2 = CShort(Arg(2))
                            Else
                                v2 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(2))
                            End If
                        End If

                        If v1 > 0 And v2 >= v1 Then
                            For v3 = v1 To v2
                                Dim FlexNameKey As Integer = EncoreFunctions.GetFlexName(hMatrixSales, v3)
                                TextStr = EncoreFunctions.GetAPIString(FlexNameKey)

                                ' A fuzzy match only needs the row name to start with Arg(0); an
                                ' exact match needs the whole name equal, ignoring case.
                                If Arg(4) = "Fuzzy" Then
                                    If InStr(TextStr, Arg(0), CompareMethod.Text) <> 1 Then
                                        GoTo nextloop     ''fuzzy, but not =''  get next loop
                                    End If
                                    found = -1
                                    Exit For
                                Else
                                    If TextStr = Arg(0) Then
                                        found = -1
                                        Exit For
                                    End If
                                End If
nextloop:
                                ' The first blank name ends the search: with "MustExist" the
                                ' result is 0, otherwise Arg(0) is written into that blank row and
                                ' its number returned. Example: rows 5 to 9 named "Rent",
                                ' "Rent-Office", "" and a search for "Fuel" names row 7 "Fuel" and
                                ' returns 7.
                                If TextStr = "" Then  ''first blank
                                    If Arg(3) = "MustExist" Then
                                        v3 = 0
                                        Exit For
                                    Else
                                        found = -1
                                        EncoreFunctions.SetFlexName(hMatrixSales, v3, Arg(0))
                                        Exit For
                                    End If
                                End If

                            Next v3
                        End If
                        ' A search that ran past the last row without a match or a blank also
                        ' gives 0.
                        If found = 0 Then
                            v3 = 0
                        End If
                        TextStr = Format(v3, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetFocusCellVal"
                        ''Arg(0)  ''row number
                        val1 = 0 ''cell value
                        TextStr = ""
                        If Arg(0) <> "" Then
                            If Not IsNumeric(Arg(0)) Then
                                ' "Total" and "Other" stand for the two rows just after the top
                                ' rows; with GlobCFFocusTopRows at 10 they become rows 11 and 12.
                                If Arg(0) = "Total" Then
                                    Arg(0) = Format(GlobCFFocusTopRows + 1, "")
                                ElseIf Arg(0) = "Other" Then
                                    Arg(0) = Format(GlobCFFocusTopRows + 2, "")
                                End If
                            End If

                            If IsNumeric(Arg(0)) Then
                                v2 = CShort(Arg(0))

                                ' Rows above GlobCFFocusTopRows + 2 are ignored, leaving the value
                                ' 0 and empty text.
                                If v2 <= GlobCFFocusTopRows + 2 Then
                                    val1 = GlobCFFocusCellVal(v2)
                                    TextStr = Format(val1, FmtString(GlobBatchDecimals))
                                End If
                            End If
                        End If
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "GetFocusRowName"
                        ''Arg(0)  ''row number
                        TextStr = ""
                        If Arg(0) <> "" Then
                            If Not IsNumeric(Arg(0)) Then
                                If Arg(0) = "Total" Then
                                    Arg(0) = Format(GlobCFFocusTopRows + 1, "")
                                ElseIf Arg(0) = "Other" Then
                                    Arg(0) = Format(GlobCFFocusTopRows + 2, "")
                                End If
                            End If

                            If IsNumeric(Arg(0)) Then
                                v2 = CInt(Arg(0))

                                ' Uses the same row numbering as GetFocusCellVal but returns the
                                ' name from GlobCFFocusRowname.
                                If v2 <= GlobCFFocusTopRows + 2 Then
                                    TextStr = GlobCFFocusRowname(v2)
                                End If
                            End If
                        End If

                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetFromRCLFileName"
                        ' Gives GlobFromBatchFileName, the counterpart of GetCurrRCLFileName.
                        BatchTxtVal(VarNum) = GlobFromBatchFileName
                        BatchDominantType(VarNum) = "T"

                    Case "GetFuzzyRowNum"
                        ''GetRowNum
                        ''Get the number of the Matrix in memory

                        If Arg(0) <> "" Then
                            ' Unlike GetRowNum, this goes through FindRowName starting at row 1;
                            ' an empty argument leaves the variable unchanged.
                            v1 = EncoreFunctions.FindRowName(hMatrixSales, 1, Arg(0), 1)
                            TextStr = Format(v1, "")
                            BatchTxtVal(VarNum) = TextStr
                            BatchCellVal(VarNum) = v1
                            BatchDominantType(VarNum) = "N"
                        End If

                    Case "GetLogicLine"
                        ''Line<linenum> = GetLogicLine ivvartype, ivnum
                        ''ARG(1) = ivvartype
                        ''Arg(2) = ivnum
                        ''searches .MTX file for line of logic matching vartype and num
                        ''if found, returns linenum, if not, returns 0
                        TextStr = GetLineOfLogic(Arg(0), Arg(1))

                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetMonthName"
                        ''<varname> = GETMONTHNAME(monthnum)
                        ''converts calendar month number to month Name

                        If Arg(0) <> "" Then
                            If IsNumeric(Arg(0)) Then
                                v1 = CShort(Arg(0))
                            End If
                        End If
                        ' Only months 1 to 12 are named; anything else, including non-numeric
                        ' input that left v1 at 0, leaves the variable unchanged.
                        If v1 > 0 And v1 <= 12 Then
                            TextStr = LongMonthNames(v1)
                            BatchTxtVal(VarNum) = TextStr
                            BatchDominantType(VarNum) = "T"

                        End If

                    Case "GetMonthNum"
                        ''<varname> = GetMonthNum(Month)
                        ''converts month name to calendar month number
                        ''Argument(1) = month name to find number for
                        If Len(Arg(0)) < 3 Then
                            v1 = 0
                        Else
                            TextStr = Mid(Arg(0), 1, 3)

                            v1 = GetCalMonthFromString(TextStr)
                        End If
                        BatchTxtVal(VarNum) = Format(v1, "")
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetNote"
                        ''note = GetNote(varName, prefix, suffix, onerow)
                        ''variable notevarname contains note
                        ''arg(1) = note field name
                        ''arg(2) = note field occurrence number
                        TextStr = GetNote(Arg(0), Arg(1))
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetNumMatrixVars"
                        ' Gives the number of variables stored in the sales matrix.
                        v1 = EncoreFunctions.GetMatrixVarCount(hMatrixSales)
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetRowName"
                        If Arg(0) <> "" Then
                            ' Arg(0) goes through CShort with no numeric check; the row name comes
                            ' back as an Integer that GetAPIString turns into text.
                            v1 = CShort(Arg(0))
                            Dim rownamecharptr As Integer = EncoreFunctions.GetRowName(hMatrixSales, v1, 0)
                            TextStr = EncoreFunctions.GetAPIString(rownamecharptr)
                            BatchTxtVal(VarNum) = TextStr
                            BatchDominantType(VarNum) = "T"

                        End If

                    Case "GetShortModelName"
                        TextStr = GlobModelName
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"
                    Case "GetLastCol"
                        ' GetLastCol and GetLastRow read the same GetMatrixMetrics call with
                        ' different selectors, 2 here and 1 for GetLastRow.
                        v1 = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 2)
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetLastColXLS", "GetLastColXLSX"
                        ''Argument 1 = row number (default to Specified row)
                        ''Argument 2 = sheet name (default to activesheet)
                        ''  GetLastColXLS(Arg(0), Arg(1))
                        ''Column = GetLastColXLS($r1)
                        ''returns last column with a value  on specified row

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            xlRow = CLng(Arg(0))
                        End If

                        If Arg(1) = "" Then
                            ' Starts at column 256 of the row and moves left to the last filled
                            ' cell, so a row with values in columns 1 to 6 gives 6; an empty
                            ' Arg(1) uses the active sheet, otherwise the sheet with that name.
                            val1 = XLSFile.ActiveSheet.Cells(xlRow, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
                        Else
                            val1 = XLSFile.Worksheets(Arg(1)).Cells(xlRow, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
                        End If
                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchDominantType(VarNum) = "N"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetLastActFiscalMonth"
                        ' The stored "LastActMonth" matrix variable is read as text and kept
                        ' unconverted; CShort raises an error if that text is not numeric.
                        TextStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "LastActMonth", ""))
                        v1 = CShort(TextStr)
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetLastActMonth"
                        ''month<varname> = GETLASTACTMONTH
                        '' returns Calendar Month (1/2015) as integer
                        TextStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "LastActMonth", ""))
                        v1 = CShort(TextStr)
                        ' The stored month is passed through GetCalMonthFromFiscalMonth, so this
                        ' command reports a calendar month while GetLastActFiscalMonth reports the
                        ' stored value.
                        v1 = GetCalMonthFromFiscalMonth(v1)
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"
                    Case "GetLastActDate"
                        ''date<varname> = GetLastActDate
                        TextStr = Format(CDate(GlobLastActDate), "M/d/yyyy")
                        BatchTxtVal(VarNum) = TextStr
                        BatchDateVal(VarNum) = CDate(GlobLastActDate)
                        BatchDominantType(VarNum) = "N"
                        BatchDominantType(VarNum) = "D"

                    Case "GetLastRow"
                        v1 = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "GetLastRowXLS", "GetLastRowXLSX"
                        ''Argument 1 = col number (default to Specified col)
                        ''Argument 2 = sheet name (default to activesheet)
                        ''  GetLastRowXLS(Arg(0), Arg(1))
                        ''Row = GetLastRowXLS($c1)
                        ''returns last row with a value  in specified column

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            v1 = CShort(Arg(0))
                        End If

                        If Arg(1) = "" Then
                            ' Starts at the last row of the sheet in column v1 and moves up to the
                            ' last filled cell; values in rows 1 to 40 give 40. XLSFile is
                            ' late-bound, so wrong members fail only at run time.
                            LastRow = XLSFile.ActiveSheet.Cells(XLSFile.Rows.Count, v1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

                        Else
                            LastRow = XLSFile.Worksheets(Arg(1)).Cells(XLSFile.Rows.Count, v1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

                        End If
                        val1 = LastRow
                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchDominantType(VarNum) = "N"
                        BatchTxtVal(VarNum) = TextStr

                    Case "GetLogicFileName"
                        ' The same metrics call, with selector 6, is read as text through
                        ' GetAPIString to give the logic file name.
                        Dim charptr As Integer = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 6)
                        TextStr = EncoreFunctions.GetAPIString(charptr)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"


                    Case "GetKeyLinesFileName"
                        ' Returns the global GlobKeyLinesFileName as text.
                        BatchTxtVal(VarNum) = GlobKeyLinesFileName
                        BatchDominantType(VarNum) = "T"

                    Case "GetMappedToRow"
                        ''Display number of rows in the "Mapped From" Actions table in the Q-Logic instructions
                        TextStr = DoBatchGetMappedToRow(Arg(0), Arg(1), Arg(2), Arg(3), Arg(4))
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetMappedToRowFast"
                        TextStr = GetMappedToRow(Arg(0), Arg(1))
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetMatrixVarName"
                        ''Gets Matrix Var Name using row num
                        If Arg(0) <> "" Then
                            ' The index is narrowed with CShort; an empty argument leaves v1 at 0
                            ' and that 0 is passed on.
                            v1 = CShort(Arg(0))
                        End If
                        Dim varnamecharptr As Integer = EncoreFunctions.GetMatrixVarName(hMatrixSales, v1)
                        TextStr = EncoreFunctions.GetAPIString(varnamecharptr)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetMatrixVarValue"
                        ''Gets Matrix Var Value using varname text
                        Dim varnamecharptr As Integer = EncoreFunctions.GetMatrixVar(hMatrixSales, Arg(0), "")
                        TextStr = EncoreFunctions.GetAPIString(varnamecharptr)
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetRowNum"
                        ''GetRowNum
                        ''Get the number of the Matrix in memory

                        If Arg(0) <> "" Then
                            ' An empty name leaves the variable unchanged; an unknown name gives
                            ' whatever GetRowNum returns.
                            v1 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(0))
                            TextStr = Format(v1, "")
                            BatchTxtVal(VarNum) = TextStr
                            BatchCellVal(VarNum) = v1
                            BatchDominantType(VarNum) = "N"
                        End If

                    Case "GetRSquared"
                        ''<rvarname> = GetRSquared(<row1>, <row2>, <col1>, <col 2>)
                        ''computes the R Square value given rows in the data


                        v4 = 0   ''first row 
                        v5 = 0   ''last row

                        If Arg(0) <> "" Then
                            ' The two rows are always given as names, while the columns in Arg(2)
                            ' and Arg(3) must be numeric.
                            v4 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(0))
                        End If
                        If Arg(1) <> "" Then
                            v5 = EncoreFunctions.GetRowNum(hMatrixSales, Arg(1))
                        End If

                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then
                            v1 = CShort(Arg(2))
                        End If
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v2 = CShort(Arg(3))
                        End If

                        ' Fills GlobSelectColArray from slot 1 with the column numbers; columns 3
                        ' to 6 fill slots 1 to 4 with 3, 4, 5 and 6.
                        For c = v1 To v2
                            GlobSelectColArray(c - v1 + 1) = c
                        Next

                        If Arg(6) <> "" And IsNumeric(Arg(6)) Then
                            v3 = CShort(Arg(6))
                        End If

                        val1 = 0

                        ' The fit is computed only with both rows found and a valid column range;
                        ' otherwise 0 is stored.
                        If v4 > 0 And v5 > 0 And v1 > 0 And v2 >= v1 Then
                            val1 = CalcRSquared(hMatrixSales, Arg(4), Arg(5), v3, v4, v5, GlobSelectColArray, v1, v2)

                        End If
                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"


                    Case "GetVarType"
                        ' A slot above 0 means the variable exists, and its type letter "N", "D"
                        ' or "T" is returned as text; an unknown name gives "".
                        v1 = GetBatchVarNum(Arg(0))
                        If v1 > 0 Then
                            TextStr = BatchDominantType(v1)
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetVersionNumber"
                        BatchTxtVal(VarNum) = "2023.1.21"
                        BatchCellVal(VarNum) = Val(BatchTxtVal(VarNum))
                        BatchDominantType(VarNum) = "T"

                    Case "Mid"
                        If Arg(2) <> "" Then
                            ' Arg(1) is the 1-based start and Arg(2) an optional length;
                            ' Mid("abcdef", 2, 3) gives "bcd", and without a length the rest of
                            ' the string is returned.
                            TextStr = Mid(Arg(0), CInt(Arg(1)), CInt(Arg(2)))
                        Else
                            TextStr = Mid(Arg(0), CInt(Arg(1)))
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "IsCalculated"

                        ''Arg(0) REQ Rownumber
                        ''Arg(1) Col number

                        v1 = IsCalculated(hMatrixSales, Arg(0), Arg(1))

                        ' IsCalculated returns -1 for true, which becomes "Yes"; every other value
                        ' gives "No".
                        If v1 = -1 Then
                            TextStr = "Yes"
                        Else
                            TextStr = "No"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "GetDayOfWeek"   ''Monday=1
                        ''<varname> = GetDayOfWeek(<date>)
                        TextStr = "0"
                        If IsDate(Arg(0)) = True Then
                            tmpDate = CDate(Arg(0))
                            ' Counting from Monday makes Monday 1 and Sunday 7; "Alpha" in Arg(1)
                            ' returns the day name as text, otherwise the number. Input that is
                            ' not a date stores empty text.
                            v1 = Weekday(tmpDate, FirstDayOfWeek.Monday)
                            If Arg(1) = "Alpha" Then
                                Select Case v1
                                    Case 1 : TextStr = "Monday"
                                    Case 2 : TextStr = "Tuesday"
                                    Case 3 : TextStr = "Wednesday"
                                    Case 4 : TextStr = "Thursday"
                                    Case 5 : TextStr = "Friday"
                                    Case 6 : TextStr = "Saturday"
                                    Case 7 : TextStr = "Sunday"
                                End Select

                                BatchTxtVal(VarNum) = TextStr
                                BatchDominantType(VarNum) = "T"
                            Else
                                TextStr = Format(v1, "")
                                BatchTxtVal(VarNum) = TextStr
                                BatchCellVal(VarNum) = v1
                                BatchDominantType(VarNum) = "N"
                            End If
                        Else
                            BatchTxtVal(VarNum) = ""
                            BatchDominantType(VarNum) = "T"
                        End If

                    Case "IsWeekDay"
                        ''<varname> = IsWeekDay(<date>)
                        ''if date is mon-fri, returns Yes
                        ''if date is sat-sun, returns No
                        TextStr = "No"
                        If IsDate(Arg(0)) = True Then
                            tmpDate = CDate(Arg(0))
                            v1 = Weekday(tmpDate, FirstDayOfWeek.Monday)
                            ' Days 1 to 5, Monday to Friday, give "Yes"; weekends and text that is
                            ' not a date give "No".
                            If v1 <= 5 Then
                                TextStr = "Yes"
                            End If
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ISNumeric"
                        TextStr = "No"
                        ' Returns "Yes" or "No" as text, not a number.
                        If IsNumeric(Arg(0)) = True Then
                            TextStr = "Yes"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "Len"
                        ''charWeGot = Len(<ThisVar>)
                        ''Arg(0) is text data

                        If Arg(0) <> "" Then
                            ' Gives the character count; empty text gives 0.
                            v1 = Len(Arg(0))
                        Else
                            v1 = 0
                        End If
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "Left"
                        ''TextPiece = LEFT(<CurrVar>,pos)
                        ''strbeg = Mid(<ThisVar>,1,pos)
                        ''Arg(0) is text data
                        ''Arg(1) is num chars to copy

                        If Arg(0) <> "" Then
                            If Arg(1) <> "" Then
                                ' Arg(1) is the number of leading characters; with no count the
                                ' empty TextStr from the start of the function is stored.
                                TextStr = Left(Arg(0), CShort(Arg(1)))
                            End If
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "Right"
                        ''TextPiece = RIGHT(<CurrVar>,pos)
                        ''position = first char
                        ''Arg(0) is text data
                        ''Arg(1) is num chars to copy

                        If Arg(0) <> "" Then
                            If Arg(1) <> "" Then
                                ' Arg(1) is the number of trailing characters; with no count the
                                ' empty TextStr from the start of the function is stored.
                                TextStr = Right(Arg(0), CShort(Arg(1)))
                            End If
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "Now"
                        ' The same moment is kept as display text and as a date, so ElapsedTime
                        ' can later accept the text.
                        BatchTxtVal(VarNum) = Format(Now, "")

                        BatchDateVal(VarNum) = Now
                        BatchDominantType(VarNum) = "D"


                    Case "Pos"
                        ''Pos <varname> = POS(<poss searchstr> <searchtext>..)
                        ''Returns 0 if notfound, or position if not found
                        If Arg(2) <> "" Then
                            ' An optional start position in Arg(2) begins the search there;
                            ' Pos("abcabc", "c") gives 3, and with a start of 4 gives 6. No match
                            ' gives 0.
                            v1 = InStr(CInt(Arg(2)), Arg(0), Arg(1), CompareMethod.Text)
                        Else
                            v1 = InStr(Arg(0), Arg(1), CompareMethod.Text)
                        End If
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "PosInFile"
                        ''Pos <varname> = POSINFILE(<poss searchstr> <searchtext>..)
                        ''Returns 0 if notfound, or position if not found
                        If Len(GlobBigMofoString) > 0 Then

                            If Arg(1) <> "" Then
                                indx = InStr(CInt(Arg(1)), GlobBigMofoString, Arg(0), CompareMethod.Text)
                            Else
                                indx = InStr(GlobBigMofoString, Arg(0), CompareMethod.Text)
                            End If
                        Else
                            indx = 0
                        End If

                        TextStr = Format(indx, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = indx
                        BatchDominantType(VarNum) = "N"

                    Case "PosRev"
                        ''Pos <varname> = POSREVERSE(<poss searchstr> <searchtext>..)
                        ''Returns 0 if notfound, or position if not found
                        If Arg(2) <> "" Then
                            v1 = InStrRev(Arg(0), Arg(1), CInt(Arg(2)), CompareMethod.Text)
                        Else
                            ' A start of -1 searches backward from the end, so PosRev("abcabc",
                            ' "c") gives 6; Arg(2) sets a different starting point.
                            v1 = InStrRev(Arg(0), Arg(1), -1, CompareMethod.Text)
                        End If
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "ReadLine", "ReadLn"
                        ''strVal = readline(file#)
                        If ts.AtEndOfStream = False Then
                            TextStr = ts.ReadLine
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "ReadLineUntil"
                        ''strVal = readlineuntil(file#,untilstring, #lines)
                        Dim FoundFlag As Short = 0
                        Dim cnt As Short = 1
                        TextStr = ""
                        If Arg(0) <> "" Then
                            ' Reads forward until a line contains Arg(0), ignoring case; blank
                            ' lines are read but never tested.
                            Do While ts.AtEndOfStream = False And FoundFlag = 0
                                TextStr = ts.ReadLine
                                If TextStr <> "" Then
                                    If InStr(TextStr, Arg(0), CompareMethod.Text) > 0 Then
                                        FoundFlag = -1
                                    End If
                                End If
                            Loop
                            ' After a match, a positive count in Arg(1) reads that many more lines
                            ' and keeps only the last; with 2 the second line after the match is
                            ' returned, or an earlier one if the file ends first.
                            If FoundFlag <> 0 Then    ''found a matchting line.. if loadline>0, read forward that many lines
                                If Arg(1) <> "" Then    ''if loadline>0, read forward that many lines.
                                    If IsNumeric(Arg(1)) Then
                                        v1 = CInt(Arg(1))
                                        If v1 > 0 Then
                                            cnt = 1
                                            Do While ts.AtEndOfStream = False And cnt <= v1
                                                TextStr = ts.ReadLine
                                                cnt = cnt + 1
                                            Loop
                                        End If
                                    End If
                                End If
                            Else
                                ' When the file ends with no match the result is empty text, not
                                ' the last line read.
                                TextStr = ""
                            End If
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"



                    Case "RunImport"
                        ''Argument 1 = Importfilename

                        v1 = ImportDataGeneralized(hMatrixSales, Arg(0), Arg(1), Arg(2), Arg(3), Arg(4), txtDisplay, 0)

                        BatchTxtVal(VarNum) = Format(v1, "")
                        BatchCellVal(VarNum) = v1

                        BatchDominantType(VarNum) = "N"
                    Case "RunIDF", "RunADL"
                        ' Arg(6) and Arg(7) are read as numbers only when numeric, otherwise they
                        ' stay 0.
                        If Arg(6) <> "" And IsNumeric(Arg(6)) Then
                            v1 = CShort(Arg(6))
                        End If
                        If Arg(7) <> "" And IsNumeric(Arg(7)) Then
                            v2 = CShort(Arg(7))
                        End If
                        BatchTxtVal(VarNum) = BatchRunIDF(Arg(0), Arg(1), Arg(2), Arg(3), Arg(4), Arg(5), txtDisplay, v1, v2)

                        BatchDominantType(VarNum) = "T"

                    Case "ImportDailyStats"
                        ' The count defaults to 1 when Arg(3) is missing or not numeric.
                        v1 = 1
                        If Arg(3) <> "" And IsNumeric(Arg(3)) Then
                            v1 = CShort(Arg(3))
                        End If
                        ' The arguments reach LoadDailyStats in the order Arg(1), Arg(2), Arg(0),
                        ' followed by the count.
                        v1 = LoadDailyStats(Arg(1), Arg(2), Arg(0), v1, txtDisplay, hMatrixSales)

                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "RunQBImport"
                        ''<import importname>
                        GlobDefineImport = "QB"
                        v1 = DoBatchRunQBImport(hMatrixSales, Arg(0), Arg(1), Arg(2), Arg(3), txtDisplay, Arg(4), Arg(5), Arg(6))
                        TextStr = Format(v1, "")
                        BatchTxtVal(VarNum) = TextStr
                        BatchCellVal(VarNum) = v1
                        BatchDominantType(VarNum) = "N"

                    Case "Random"
                        ''varName = Random(<low>,<high>)
                        ''Argument 1 = low value to use for random
                        ''Argument 2 = high value to use for random

                        val1 = 0
                        val2 = 0
                        v1 = 0
                        'RETURNS UNIFORMLY DISTRIBUTED RANDOM VALUE

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If

                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            val2 = CDbl(Arg(1))
                        End If

                        ' Decimals come from Arg(2) when numeric and otherwise from
                        ' GlobBatchDecimals; only the text copy is rounded.
                        v1 = GlobBatchDecimals
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then

                            v1 = CInt(Arg(2))
                        End If

                        ' Draws between the low and high values; Random(1, 10, 0) stores full
                        ' precision in BatchCellVal and whole-number text.
                        val3 = RVUniform(val1, val2)
                        BatchCellVal(VarNum) = val3
                        BatchDominantType(VarNum) = "N"

                        TextStr = Format(val3, FmtString(v1))
                        BatchTxtVal(VarNum) = TextStr

                    Case "RVNormal"
                        ''varName = RVNormal(<parm1>,<parm2>)

                        val1 = 0
                        val2 = 0
                        v1 = 0

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If

                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            val2 = CDbl(Arg(1))
                        End If

                        v1 = GlobBatchDecimals
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then

                            v1 = CInt(Arg(2))
                        End If

                        ' The two parameters go to RVNormal, and decimals are chosen as for
                        ' Random.
                        val3 = RVNormal(val1, val2)
                        BatchCellVal(VarNum) = val3
                        BatchDominantType(VarNum) = "N"

                        TextStr = Format(val3, FmtString(v1))
                        BatchTxtVal(VarNum) = TextStr

                    Case "RVPosNormal"
                        ''varName = RVPosNormal(<parm1>,<parm2>)

                        val1 = 0
                        val2 = 0
                        v1 = 0

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If

                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then
                            val2 = CDbl(Arg(1))
                        End If

                        v1 = GlobBatchDecimals
                        If Arg(2) <> "" And IsNumeric(Arg(2)) Then

                            v1 = CInt(Arg(2))
                        End If

                        ' The two parameters go to RVPosNormal, and decimals are chosen as for
                        ' Random.
                        val3 = RVPosNormal(val1, val2)
                        BatchCellVal(VarNum) = val3
                        BatchDominantType(VarNum) = "N"

                        TextStr = Format(val3, FmtString(v1))
                        BatchTxtVal(VarNum) = TextStr


                    Case "RVExp"
                        ''varName = RVExp(<low>)
                        ''Argument 1 = low value to use for random
                        ''Argument 2 = number of decimals

                        val1 = 0
                        v1 = 0


                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            val1 = CDbl(Arg(0))
                        End If


                        ' This command takes decimals from Arg(1), not Arg(2), because it has only
                        ' one parameter.
                        v1 = GlobBatchDecimals
                        If Arg(1) <> "" And IsNumeric(Arg(1)) Then

                            v1 = CInt(Arg(1))
                        End If

                        val3 = RvExp(val1)
                        BatchCellVal(VarNum) = val3
                        BatchDominantType(VarNum) = "N"

                        TextStr = Format(val3, FmtString(v1))
                        BatchTxtVal(VarNum) = TextStr


                    Case "BuildRowNamesListXLS", "BuildRowNamesListXLSX"
                        ''loads a global array of text with names of rows on XLS template or spreadsheet

                        ''Argument 1 = Column number to load row names
                        ''Argument 2 = sheet name (default to activesheet)

                        If Arg(0) <> "" And IsNumeric(Arg(0)) Then
                            ' The column is read only from numeric text; the last filled row of
                            ' that column is found the same way as in GetLastRowXLS.
                            v1 = CShort(Arg(0))
                        End If

                        If Arg(1) = "" Then
                            LastRow = XLSFile.ActiveSheet.Cells(XLSFile.Rows.Count, v1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

                        Else
                            LastRow = XLSFile.Worksheets(Arg(1)).Cells(XLSFile.Rows.Count, v1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

                        End If

                        ' GlobXLSRowNames is rebuilt to hold rows 1 to LastRow, dropping any
                        ' earlier list; slot 0 is not used.
                        ReDim GlobXLSRowNames(LastRow)

                        For xlRow = 1 To LastRow
                            If Arg(1) = "" Then
                                tmpRange = XLSFile.ActiveSheet.Cells(xlRow, v1)
                            Else
                                tmpRange = XLSFile.Worksheets(Arg(1)).Cells(xlRow, v1)
                            End If

                            ' A cell whose range reads as an error is stored as "", otherwise its
                            ' value.
                            If XLSFile.WorksheetFunction.IsError(tmpRange) Then
                                GlobXLSRowNames(xlRow) = ""
                            Else

                                GlobXLSRowNames(xlRow) = tmpRange.Value

                            End If
                        Next xlRow

                        ' The number of rows loaded is returned so the script can loop over
                        ' GlobXLSRowNames.
                        val1 = LastRow
                        TextStr = Format(val1, FmtString(GlobBatchDecimals))
                        BatchCellVal(VarNum) = val1
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "N"

                    Case "ReadCellXLS", "ReadCellXLSX"
                        tmpRange = Nothing

                        ''Set Threevarname = ReadCell(heading)
                        ''Argument 1 = row number
                        ''Argument 2 = col number
                        ''Argument 3 = sheet: #<number> for sheet number, or sheet name (default to activesheet)

                        If Arg(0) <> "" And GLobXLSFileIsOpen = True Then

                            xlRow = CInt(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CInt(Arg(1))

                                If Arg(2) = "" Then
                                    tmpRange = XLSFile.ActiveSheet.Cells(xlRow, xlCol)
                                Else
                                    ''run readcellxls from excel applet
                                    TextStr = Mid(Arg(2), 1, 1)
                                    ' A sheet reference starting with "#" selects by position, so
                                    ' "#2" means the second worksheet; any other text is taken as
                                    ' a sheet name.
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)

                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            tmpRange = XLSFile.Worksheets(v1).Cells(xlRow, xlCol)
                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        tmpRange = XLSFile.Worksheets(Arg(2)).Cells(xlRow, xlCol)

                                    End If

                                End If
                                If XLSFile.WorksheetFunction.IsError(tmpRange) Then       ''function evaluates to #ref
                                    tmpRange = Nothing
                                End If
                                ' The cell is typed by testing numeric first, then date, then
                                ' text; a number's text copy follows the batch decimal setting.
                                If tmpRange Is Nothing Then
                                    TextStr = ""
                                    BatchDominantType(VarNum) = "T"
                                ElseIf IsNumeric(tmpRange.Value) Then   ''fix to define we are trying to read a number

                                    val1 = tmpRange.Value

                                    TextStr = Format(val1, FmtString(GlobBatchDecimals))
                                    BatchCellVal(VarNum) = val1
                                    BatchDominantType(VarNum) = "N"
                                ElseIf IsDate(tmpRange.Value) Then
                                    TextStr = tmpRange.Value
                                    BatchDateVal(VarNum) = CDate(tmpRange.Value)
                                    BatchDominantType(VarNum) = "D"
                                Else
                                    TextStr = tmpRange.Value
                                    BatchDominantType(VarNum) = "T"
                                End If
                                BatchTxtVal(VarNum) = TextStr

                            End If
                        End If

                    Case "ReadCellXLSText", "ReadCellXLSXText"
                        tmpRange = Nothing

                        ''Set ThreeTextvarname = ReadCell(heading)
                        ''Argument 1 = row number
                        ''Argument 2 = col number
                        ''Argument 3 = sheet: #<number> for sheet number, or sheet name (default to activesheet)

                        If Arg(0) <> "" Then

                            xlRow = CInt(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CInt(Arg(1))

                                If Arg(2) = "" Then
                                    tmpRange = XLSFile.ActiveSheet.Cells(xlRow, xlCol)
                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            tmpRange = XLSFile.Worksheets(v1).Cells(xlRow, xlCol)

                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1
                                        tmpRange = XLSFile.Worksheets(Arg(2)).Cells(xlRow, xlCol)
                                    End If
                                End If
                                If XLSFile.WorksheetFunction.IsError(tmpRange) Then
                                    tmpRange = Nothing
                                End If
                                ' The cell value is stored as text with no type detection, so a
                                ' cell holding 12 gives text "12" of type "T".
                                If tmpRange Is Nothing Then
                                    TextStr = ""
                                Else
                                    TextStr = tmpRange.Value  ''will have replaced CRLFs aleady.
                                End If

                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadCellFontNameXLS", "ReadCellFontNameXLSX"
                        'read font name in cell
                        ''Set XLFontName<fontname> = ReadCell(Margins, D,r4)
                        ''Set <fontname> = ReadCell(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' The cell is addressed as column letters from
                                    ' GetExcelColLetter plus the row number, and its font name is
                                    ' read.
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Name

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)


                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Name


                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Name

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If


                    Case "ReadCellFontSizeXLS", "ReadCellFontSizeXLSX"
                        'read font size in cell
                        ''Set XLfontSize<fontsize> = ReadCellFontSize(Margins, D,r4)
                        ''Set <fontsize> = ReadCellFontSize(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' The font size is stored as text of type "T", not as a
                                    ' number.
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Size

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)


                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Size


                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Size

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadCellFontBoldXLS", "ReadCellFontBoldXLSX"
                        'read font bold in cell
                        ''Set XLFontBold<fontbold> = ReadCellFontBold(Margins, D,r4)
                        ''Set <fontBold> = ReadCellFontBold(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' The Boolean bold setting is converted to the text "True" or
                                    ' "False".
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Bold

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Bold

                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Font.Bold

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadCellFormulaXLS", "ReadCellFormulaXLSX"
                        'read formula in cell
                        ''Set XLFontFormula<formula> = ReadCellFormula(Margins, D,r4)
                        ''Set <formula> = ReadCellFormula(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' Returns the cell's formula text, or its constant value when
                                    ' the cell holds no formula.
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Formula

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Formula

                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Formula

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadCellColorXLS", "ReadCellColorXLSX"
                        'read Color in cell
                        ''Set ColorIndex<ColorIndex> = ReadCellColor(Margins, D,r4)
                        ''Set <ColorIndex> = ReadCellColor(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        ''See MSO "Excel color constants" webpages 
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' The fill ColorIndex number is stored as text.
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Interior.ColorIndex

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Interior.ColorIndex

                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).Interior.ColorIndex

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadCellFormatXLS", "ReadCellFormatXLSX"
                        'read Format in cell
                        ''Set Format<NumberFormat> = ReadCellFormat(Margins, D,r4)
                        ''Set <NumberFormat> = ReadCellFormat(Margins, !mysheet,D,r4)
                        ''Argument 1 = row number
                        ''Argument 2 = col number  or  !<sheet name> if text, read sheet with that name.
                        ''if !<sheet name> begins with #, then is number of sheet
                        TextStr = ""
                        If Arg(0) <> "" Then

                            xlRow = CShort(Arg(0))


                            If Arg(1) <> "" Then

                                xlCol = CShort(Arg(1))
                                If Arg(2) = "" Then
                                    ' Returns the cell's NumberFormat code as text.
                                    TextStr = XLSFile.ActiveSheet.Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).NumberFormat

                                Else
                                    TextStr = Mid(Arg(2), 1, 1)
                                    If TextStr = "#" Then   ''sheet number
                                        TextStr = Mid(Arg(2), 2)
                                        If IsNumeric(TextStr) Then
                                            v1 = CShort(TextStr)

                                            TextStr = XLSFile.Worksheets(v1).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).NumberFormat

                                        End If
                                    Else    '' run readcell xlsxxxxx  "Summary", r1, c1

                                        TextStr = XLSFile.Worksheets(Arg(2)).Range(GetExcelColLetter(xlCol) & Format(xlRow, "")).NumberFormat

                                    End If
                                End If
                                BatchDominantType(VarNum) = "T"
                                BatchTxtVal(VarNum) = TextStr
                            End If
                        End If

                    Case "ReadIni"
                        ''$SWSelfFlag = readini(section,variable, SWMenuPath)
                        ''Argument 1 = ini file section
                        ''Argument 2 = ini file variable
                        ''Argument 3 = filename to read

                        TextStr = ReadINIString(Arg(1), Arg(2), Arg(0), v1)

                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "SelectRowName"
                        ''<adjname> = SelectRowName
                        ''Argument 1 = varname to contain the rowname

                        GlobFileMenu = "Select"
                        GlobInsertStr = Arg(0)

                        Dim tmpfrm As New frmAskRowName
                        tmpfrm.ShowDialog()
                        tmpfrm.Dispose()
                        BatchTxtVal(VarNum) = GlobInsertStr
                        BatchDominantType(VarNum) = "T"

                    Case "ShowPrompts"
                        ''<varName> = ShowPrompts(<Initial LabelText>,<Earlier Month>
                        ''replace and display PROMPT, REF and EXPR values
                        ''Argument 1 = first line message

                        GlobInsertStr = Arg(0)
                        GlobAddNewStr = Arg(1)
                        Dim temp8FORM As New frmShowPrompts
                        temp8FORM.ShowDialog()
                        temp8FORM.Dispose()
                        If GlobDidOK <> 0 Then
                            TextStr = "OK"
                        Else
                            TextStr = "Cancel"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "Trim"
                        ''charWeGot = TRIM(<parm1>)
                        ''Argument 1 = data to Trim spaces from

                        If Arg(0) <> "" Then
                            ' Chr(160) characters are turned into ordinary spaces first, because
                            ' Trim removes only ordinary spaces.
                            TextStr = Trim(Arg(0).Replace(Chr(160), Chr(32)))
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "StripQuotes"
                        ''<varname> = STRIPQUOTES(parm)
                        If Arg(0) <> "" Then
                            ' Removes surrounding quotes from Arg(0); empty input gives empty
                            ' text.
                            TextStr = StripQuotes(Arg(0))
                        Else
                            TextStr = ""
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case "UpdateDrillDownTable"
                        ''v1 = UpdateDrillDownTable(TableName,LastDataRow,DetailedFile,FilterRow,Threshold,order)

                        If IsNumeric(Arg(2)) AndAlso Arg(2) <> 0 Then
                            ' The last data row comes from Arg(2); the threshold in Arg(3) is read
                            ' only when numeric, and an empty file name in Arg(4) uses FMFileName.
                            v1 = CShort(Arg(2))

                            If Arg(3) <> "" Then
                                val1 = 0
                                If IsNumeric(Arg(3)) Then
                                    val1 = CDbl(Arg(3))
                                End If
                            End If
                            If Arg(4) = "" Then
                                Arg(4) = FMFileName
                            End If

                            If Arg(5) <> "" Then
                                If IsNumeric(Arg(5)) Then
                                    v3 = CShort(Arg(5))
                                End If
                            End If
                            ' The update runs only when Arg(2) is numeric and not 0.
                            v2 = DoBatchUpdateDDTable(Arg(4), Arg(0), Arg(1), v1, val1, v3)
                        End If
                        ' Only -1 from DoBatchUpdateDDTable gives "One too many"; any other value,
                        ' including v2 left at 0 when the update did not run, gives "Success".
                        If v2 = -1 Then
                            TextStr = "One too many"
                        Else
                            TextStr = "Success"
                        End If
                        BatchTxtVal(VarNum) = TextStr
                        BatchDominantType(VarNum) = "T"

                    Case Else
                        ' Answering Yes skips the line and the script goes on; No returns 0 so the
                        ' script stops.
                        answer = MsgBox("Command not recognized: " & Command & " Line: " & Linestr & ". OK to skip and continue?", MsgBoxStyle.YesNo)
                        If answer = MsgBoxResult.No Then
                            DoBatchParseAssignment = 0
                        End If
                End Select
            End If
            ' Every assignment that reached the command stage is logged, including skipped unknown
            ' commands; when a branch wrote nothing, the log shows the variable's earlier text.
            AppendToLogFile(LogFile, "     Value of <" & VariableName & ">: " & BatchTxtVal(VarNum))
        End If
    End Function


End Module
