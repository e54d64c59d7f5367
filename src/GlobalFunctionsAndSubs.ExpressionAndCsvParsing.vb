Option Compare Text
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Management
Imports System.Math
Imports System.Security.Cryptography
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Reads the whole target file into one string, then walks the worksheet rows and applies
    ''' each find/replace pair to that string in row order. A later pair can therefore match
    ''' text produced by an earlier one. The file is rewritten only if the text changed. Finally
    ''' the display is loaded with the batch file when it exists.
    ''' </summary>
    Sub DoReplaceTextFromList(TargetFileName As String, XLSFileName As String, WSName As String, OldCol As Int16, NewCol As Int16, StartRow As Int16, rtxtDisplay As RichTextBox, BatchFileName As String)
        Dim OrigTxt As String = ""
        Dim MyFSOObject, MyFile, XLSAppObj As Object
        Dim RowNum As Int16
        Dim FoundTxt As String
        Dim ReplTxt As String
        Dim UpdatedTxt As String = ""

        ' Zero means "use the default": start at row 1, find text in column 1, replacement
        ' text in column 2.
        If StartRow = 0 Then
            StartRow = 1
        End If
        If OldCol = 0 Then
            OldCol = 1
        End If
        If NewCol = 0 Then
            NewCol = 2
        End If
        ' Nothing is done when both columns are the same or either file is missing; no message
        ' is raised.
        If OldCol <> NewCol Then
            If FileExists(TargetFileName) And FileExists(XLSFileName) Then
                MyFSOObject = CreateObject("Scripting.FileSystemObject")
                MyFile = MyFSOObject.GetFile(TargetFileName)
                MyFile = MyFile.openastextstream(1)
                Dim LineStr As String
                Do Until MyFile.AtEndOfStream = True
                    ' Every line is prefixed with a line break, and the leading one is
                    ' dropped after the loop; lines "a","b" give "a" & vbCrLf & "b".
                    UpdatedTxt = UpdatedTxt & vbCrLf & MyFile.ReadLine
                Loop
                UpdatedTxt = Mid(UpdatedTxt, 3)
                MyFile.close()
                ' Snapshot compared at the end to decide whether the target file must be
                ' rewritten.
                OrigTxt = UpdatedTxt

                ' Late-bound Excel automation; the workbook just opened becomes the active
                ' one, which is what Activesheet relies on when WSName is empty.
                XLSAppObj = CreateObject("Excel.Application")
                Try
                XLSAppObj.Workbooks.Open(XLSFileName)

                Dim LastRowNum As Int64

                If WSName = "" Then
                    ' Starting from the sheet's bottom row, End(xlUp) lands on the last
                    ' non-empty cell in the find column; if column A is filled in rows 1 to 40
                    ' this gives 40. Blank cells above that row are still visited by the loop.
                    LastRowNum = XLSAppObj.Activesheet.Cells(XLSAppObj.Rows.Count, OldCol).End(Excel.XlDirection.xlUp).Row
                Else
                    LastRowNum = XLSAppObj.Worksheets(WSName).Cells(XLSAppObj.Rows.Count, OldCol).End(Excel.XlDirection.xlUp).Row
                End If


                ' RowNum is Int16, so a LastRowNum above 32767 raises an overflow when the
                ' loop reaches it.
                For RowNum = StartRow To LastRowNum
                    If WSName = "" Then
                        ' Cell values are converted to String on assignment; an empty cell
                        ' gives an empty string and a number gives its text form.
                        FoundTxt = XLSAppObj.Activesheet.Cells(RowNum, OldCol).Value
                        ReplTxt = XLSAppObj.Activesheet.Cells(RowNum, NewCol).Value
                    Else
                        FoundTxt = XLSAppObj.Worksheets(WSName).Cells(RowNum, OldCol).Value
                        ReplTxt = XLSAppObj.Worksheets(WSName).Cells(RowNum, NewCol).Value
                    End If
                    ' CompareMethod.Text makes the match case-insensitive; an empty FoundTxt
                    ' leaves the text unchanged, as Replace does with a zero-length find
                    ' string.
                    UpdatedTxt = Replace(UpdatedTxt, FoundTxt, ReplTxt,,, CompareMethod.Text)
                Next

                Finally
                ' Turning alerts off lets the workbook close without a save prompt, so the
                ' workbook is left unchanged; Quit then ends the Excel instance.
                XLSAppObj.DisplayAlerts = False
                XLSAppObj.Workbooks.Close
                XLSAppObj.Application.Quit
                XLSAppObj = Nothing
                End Try

                ' The text box both shows the result and is the source written to disk below.
                rtxtDisplay.Text = UpdatedTxt

                ' Kill removes the old file before SaveFile writes the text box contents as
                ' plain text under the same name.
                If OrigTxt <> UpdatedTxt Then
                    Kill(TargetFileName)
                    rtxtDisplay.SaveFile(TargetFileName, RichTextBoxStreamType.PlainText)

                End If

                LineStr = ""
                ' When the batch file exists its contents replace the replacement result in
                ' the display.
                If FileExists(BatchFileName) Then
                    LineStr = ""
                    MyFSOObject = CreateObject("Scripting.FileSystemObject")
                    MyFile = MyFSOObject.GetFile(BatchFileName)
                    MyFile = MyFile.openastextstream(1)
                    Do Until MyFile.AtEndOfStream = True
                        LineStr = LineStr & vbCrLf & MyFile.ReadLine
                    Loop
                    MyFile.close()
                    rtxtDisplay.Text = Mid(LineStr, 3)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Parses the right-hand side of an assignment whose target is already resolved to
    ''' AssignVarNum. It accepts either a lone &lt;Var&gt;, or a left operand (&lt;Var&gt; or a
    ''' number) followed by an optional operator and a right operand. The operands are reduced
    ''' to field numbers and numeric addends. EvaluateExpression then receives them; field
    ''' number 0 marks a side given as a plain number.
    ''' </summary>
    Sub DoBatchParseExpressionOnly(Linestr As String, AssignVarNum As Int16, CurrMonth As Int16, CurrYear As Int16)
        Dim WrkStr As String
        Dim EndFld1 As Int16
        Dim Fld1Title As String = ""

        Dim Fld2Title As String = ""
        Dim Fld1Num As Int16
        Dim Fld2Num As Int16

        Dim AddendNum As Double


        Dim AddendStr As String
        Dim Addend2Num As Double
        Dim ExprDivider As Int16
        Dim FirstChar As String = ""
        Dim Symbol As String = ""
        Dim Addend2Str As String
        Dim QuoteDivider As Int16
        Dim ExpandedArg As String

        ExpandedArg = ""

        ' The first character chooses the variable branch or the numeric branch.
        FirstChar = Mid(Linestr, 1, 1)
        WrkStr = Linestr

        If FirstChar = "<" Then
            'Looks like <Fld on left side of expression 
            ExprDivider = InStr(WrkStr, ">", CompareMethod.Text)
            ' Requires at least one character between the angle brackets; "<>" or a missing
            ' ">" skips parsing entirely.
            If ExprDivider > 2 Then
                ' For "<Total> + 5", ExprDivider is 7 and Fld1Title becomes "Total".
                Fld1Title = Mid(WrkStr, 2, ExprDivider - 2)
                Fld1Num = GetBatchVarNum(Fld1Title)
                AddendNum = 0.0
                ' When ">" is the last character the expression is a plain copy, so all four
                ' value slots and the dominant type are copied and no evaluation or debug
                ' output happens.
                If ExprDivider = Len(WrkStr) Then
                    'Just an expression to assign Fld1 to AssignVarNum?
                    BatchTxtVal(AssignVarNum) = BatchTxtVal(Fld1Num)
                    BatchCellVal(AssignVarNum) = BatchCellVal(Fld1Num)
                    BatchDateVal(AssignVarNum) = BatchDateVal(Fld1Num)
                    BatchDominantType(AssignVarNum) = BatchDominantType(Fld1Num)
                    Exit Sub
                Else
                    WrkStr = Trim(Mid(WrkStr, ExprDivider + 1))

                    'Looks like <Fld on left side of expression
                    'Could be <Fld1> =<Fld2>
                    'Could be <Fld1> = <Fld2> +<Fld3>
                    'Could be <Fld1> = <Fld2> + Const
                    'Could be <Fld1> = <Fld2> + "String"

                    EndFld1 = InStr(WrkStr, " ", CompareMethod.Text)
                    ' With a space, everything before it is taken as the operator ("+ 5" gives
                    ' "+" and "5"). Without one, only a leading single-character operator is
                    ' split off ("+5"); otherwise Symbol stays empty and the text is left as
                    ' the operand.
                    If EndFld1 > 0 Then
                        Symbol = Mid(WrkStr, 1, EndFld1 - 1)
                        WrkStr = Trim(Mid(WrkStr, EndFld1 + 1))
                    Else
                        FirstChar = Mid(WrkStr, 1, 1)
                        If FirstChar = "+" Or FirstChar = "-" Or FirstChar = "/" Or FirstChar = "*" Or FirstChar = "%" Then
                            Symbol = FirstChar
                            If Len(WrkStr) > 1 Then
                                WrkStr = Trim(Mid(WrkStr, 2))
                            Else
                                ' An operator with nothing after it leaves a blank operand, so
                                ' none of the operand cases below match and Fld2Num and
                                ' Addend2Num stay 0.
                                WrkStr = " "
                            End If
                        End If
                    End If
                    FirstChar = Mid(WrkStr, 1, 1)
                    If FirstChar = "<" Then
                        Addend2Num = 0.0
                        ExprDivider = InStr(WrkStr, ">", CompareMethod.Text)
                        If ExprDivider > 2 Then
                            Fld2Title = Mid(WrkStr, 2, ExprDivider - 2)
                            Fld2Num = GetBatchVarNum(Fld2Title)
                        End If
                    ElseIf FirstChar >= "0" And FirstChar <= "9" Then
                        Fld2Num = 0
                        ' The whole remainder must convert to a number; any trailing text
                        ' makes CDbl throw.
                        Addend2Num = CDbl(WrkStr)
                    ElseIf FirstChar = CStr(Chr(34)) Then
                        ' Searches for the closing quote from position 2. A result above 2
                        ' means at least one character lies between the quotes.
                        QuoteDivider = InStr(2, WrkStr, CStr(Chr(34)), CompareMethod.Text)
                        If QuoteDivider > 2 Then
                            Addend2Str = Mid(WrkStr, 2, QuoteDivider - 2)
                            'Replace any embedded Fld in Addend2str
                            ExpandedArg = ExpandArgument(Addend2Str, CurrMonth, CurrYear)
                            ' Quoted text is stored in a scratch variable so
                            ' EvaluateExpression can treat it like any other field. Its type
                            ' is decided by testing for a date first, then a number, so "3.5"
                            ' becomes "N" with 3.5 in BatchCellVal.
                            Fld2Title = "~TempVar"
                            Fld2Num = GetBatchVarNum(Fld2Title)
                            BatchTxtVal(Fld2Num) = ExpandedArg
                            If IsDate(ExpandedArg) Then
                                BatchDominantType(Fld2Num) = "D"
                                BatchDateVal(Fld2Num) = CDate(ExpandedArg)
                            ElseIf IsNumeric(ExpandedArg) Then
                                BatchDominantType(Fld2Num) = "N"
                                BatchCellVal(Fld2Num) = CDbl(ExpandedArg)
                            Else
                                BatchDominantType(Fld2Num) = "T"
                            End If
                        Else
                            ' An empty or unclosed quoted string clears the scratch variable
                            ' to empty text of type "T".
                            Addend2Str = ""
                            Fld2Title = "~TempVar"
                            Fld2Num = GetBatchVarNum(Fld2Title)
                            BatchTxtVal(Fld2Num) = ExpandedArg
                            BatchDominantType(Fld2Num) = "T"
                        End If
                    End If
                    Call EvaluateExpression(AssignVarNum, AddendNum, Fld1Num, Symbol, Addend2Num, Fld2Num)

                End If
            End If

            ' Reports the text of both operands; Fld2Title is empty when the right side was a
            ' plain number.
            If GlobDoingDebug Then
                GlobRCLOutputStr = GlobRCLOutputStr & "   ** <" & Fld1Title & "> contains " & BatchTxtVal(Fld1Num) & vbCrLf
                GlobRCLOutputStr = GlobRCLOutputStr & "   ** <" & Fld2Title & "> contains " & BatchTxtVal(Fld2Num) & vbCrLf

            End If

        ElseIf FirstChar >= "0" And FirstChar <= "9" Then
            'Is a numeric addend
            Fld1Num = 0
            ' For "2 + <B>" EndFld1 is 2, the addend text is "2" and the rest becomes "+ <B>".
            EndFld1 = InStr(WrkStr, " ", CompareMethod.Text)
            AddendNum = 0.0
            If EndFld1 > 1 Then

                'Then Bob = 2 + Fld2 -> Bob = Fld1 + Fld2
                AddendStr = Trim(Mid(WrkStr, 1, EndFld1 - 1))
                If IsNumeric(AddendStr) Then
                    AddendNum = CDbl(AddendStr)
                End If
                WrkStr = Trim(Mid(WrkStr, EndFld1 + 1))
            Else
                ' With no space the whole string is the value; it is evaluated at once with no
                ' operator, and clearing WrkStr skips the operand parsing below. Non-numeric
                ' text leaves the addend at 0.
                If IsNumeric(WrkStr) Then
                    AddendNum = CDbl(WrkStr)
                End If
                WrkStr = ""
                Call EvaluateExpression(AssignVarNum, AddendNum, Fld1Num, Symbol, Addend2Num, Fld2Num)

            End If

            If WrkStr <> "" Then
                ' Look for an operand+ ,-,/,* % 

                EndFld1 = InStr(WrkStr, " ", CompareMethod.Text)
                ' Operator and operand parsing mirrors the variable branch, but quoted text is
                ' not accepted as an operand here; any other first character leaves Fld2Num
                ' and Addend2Num at 0.
                If EndFld1 > 0 Then
                    Symbol = Mid(WrkStr, 1, EndFld1 - 1)
                    WrkStr = Mid(WrkStr, EndFld1 + 1)
                Else
                    FirstChar = Mid(WrkStr, 1, 1)
                    Symbol = ""
                    If FirstChar = "+" Then
                        Symbol = FirstChar
                    ElseIf FirstChar = "-" Then
                        Symbol = FirstChar
                    ElseIf FirstChar = "/" Then
                        Symbol = FirstChar
                    ElseIf FirstChar = "*" Then
                        Symbol = FirstChar
                    ElseIf FirstChar = "%" Then
                        Symbol = FirstChar
                    End If
                    If Symbol <> "" Then
                        ' See if the operand is followed by a numeric value or some other variable in angle brackets?
                        WrkStr = Mid(WrkStr, 2)
                    End If
                End If

                FirstChar = Mid(WrkStr, 1, 1)
                If FirstChar = "<" Then
                    Addend2Num = 0.0
                    ExprDivider = InStr(WrkStr, ">", CompareMethod.Text)
                    If ExprDivider > 2 Then
                        Fld2Title = Mid(WrkStr, 2, ExprDivider - 2)
                        Fld2Num = GetBatchVarNum(Fld2Title)
                    End If
                ElseIf FirstChar >= "0" And FirstChar <= "9" Then
                    Fld2Num = 0
                    Addend2Num = CDbl(WrkStr)
                End If

                Call EvaluateExpression(AssignVarNum, AddendNum, Fld1Num, Symbol, Addend2Num, Fld2Num)


            End If

            If GlobDoingDebug Then
                ' Only the right-hand variable is reported in this branch, since the left side
                ' was a number.
                GlobRCLOutputStr = GlobRCLOutputStr & "   ** <" & Fld2Title & "> contains " & BatchTxtVal(Fld2Num) & vbCrLf
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the position of the next delimiter at or after StartChar, skipping one that lies
    ''' inside the first double-quoted span, or 0 when none is found; with no As clause the
    ''' result is an Object. For a,"b,c",d searched from 3: quote at 3, comma at 5, closing
    ''' quote at 7 &gt; 5, so the search resumes at 8 and returns 8.
    ''' </summary>
    Function GetNextDelimPos(StartChar As Int16, Linestr As String, DelimChar As String)

        Dim NextDQChar As Int16
        Dim NextDelimChar As Int16
        Dim NextDQ2Char As Int16

        NextDQChar = InStr(StartChar, Linestr, CStr(Chr(34)), CompareMethod.Text)
        NextDelimChar = InStr(StartChar, Linestr, DelimChar, CompareMethod.Text)
        If NextDQChar = 0 Then
            GetNextDelimPos = NextDelimChar
        Else

            ' A delimiter before the first quote wins; this also returns 0 when no delimiter
            ' exists at all.
            If NextDelimChar < NextDQChar Then
                GetNextDelimPos = NextDelimChar
            Else
                ' Is our delimiter inside a Double-Quote embedded string?  If so, ignore it and search again.
                NextDQ2Char = InStr(NextDQChar + 1, Linestr, CStr(Chr(34)), CompareMethod.Text)
                ' When no closing quote exists NextDQ2Char is 0, so the delimiter found is
                ' returned as is.
                If NextDQ2Char > NextDelimChar Then
                    'Our delimiter is within a Double-quote embedded string - find the next one
                    If NextDQ2Char < Len(Linestr) Then
                        NextDelimChar = InStr(NextDQ2Char + 1, Linestr, DelimChar, CompareMethod.Text)
                    Else
                        NextDelimChar = 0
                    End If
                    GetNextDelimPos = NextDelimChar
                Else
                    GetNextDelimPos = NextDelimChar
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Trims the text, then removes at most one trailing and one leading double quote, each
    ''' independently: "abc" and "abc both give abc, a lone quote gives an empty string, and
    ''' inner quotes stay.
    ''' </summary>
    Function StripQuotes(OrigStr As String) As String
        ' Assumes you've already used GetNextDelimPos to find start+end chars to be stripped of double-quotes
        Dim TempStr As String
        TempStr = Trim(OrigStr)
        If Len(TempStr) > 0 Then
            If Mid(TempStr, Len(TempStr), 1) = CStr(Chr(34)) Then
                TempStr = Mid(TempStr, 1, Len(TempStr) - 1)
            End If
            If Len(TempStr) > 0 Then
                If Mid(TempStr, 1, 1) = CStr(Chr(34)) Then
                    TempStr = Mid(TempStr, 2)
                End If
            End If
        End If
        StripQuotes = TempStr
    End Function

    ''' <summary>
    ''' Returns the 1-based Fieldnum-th field of a line split on CSVSeparator, with surrounding
    ''' quotes stripped. Each pass finds the next delimiter after LastEnd and takes the text
    ''' between them. For a,"b,c",d and field 3 the passes yield a, b,c and d. A Fieldnum of 0
    ''' or less, or past the last field, returns an empty string.
    ''' </summary>
    Function GetCSVItem(Linestr As String, Fieldnum As Int16) As String

        Dim ItemCount As Int16
        Dim LastStart As Int16
        Dim LastEnd As Int16


        Dim NextStart As Int16
        Dim FoundItem As String

        ItemCount = 0
        LastEnd = 0
        LastStart = 0
        Do Until LastStart = -1 Or ItemCount >= Fieldnum
            NextStart = GetNextDelimPos(LastEnd + 1, Linestr, CSVSeparator)
            ItemCount = ItemCount + 1

            ' A result of 0 from GetNextDelimPos means no delimiter remains, so the rest of
            ' the line is the final field and the loop ends.
            If NextStart > LastEnd Then
                ' Adjacent delimiters produce an empty field.
                If (NextStart - LastEnd) > 1 Then
                    FoundItem = StripQuotes(Mid(Linestr, LastEnd + 1, (NextStart - LastEnd) - 1))
                Else
                    FoundItem = ""
                End If

            Else
                FoundItem = StripQuotes(Mid(Linestr, LastEnd + 1))
                LastStart = -1
            End If
            If ItemCount = Fieldnum Then
                GetCSVItem = FoundItem
                Exit Function
            Else
                ' The next search starts just after this delimiter.
                LastEnd = NextStart
            End If
        Loop
        GetCSVItem = ""
    End Function

End Module
