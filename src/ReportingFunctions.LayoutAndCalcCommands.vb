Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Math
Imports System.Drawing.Printing
Imports System.IO
Imports System.Linq
Partial Module ReportingFunctions
#Region "Package all Printing functions"
    Public Sub PrintScale(ByVal RepSpecArg As String)
        '... set the scaling factor for displaying values for a range of columns
        '......... Useage: Scale for columns 1-12 = 1000   which sets the scaling for columns 1 through 12 to be in thousands
        '......... Useage: Scale = 100000    which sets the scaling for all columns to be in hundred thousands

        Dim Startcol As Short
        Dim EndCol As Short
        Dim R As Short
        Dim NumScaleFact As Double
        Dim TempStr As String
        Dim C As Short
        Dim DashTypeSpan As Boolean
        Dim ScaleSpec As String
        Dim ScaleForLoc As Short

        ' With Option Compare Text this match ignores case. When FOR is present, the scale text
        ' comes from before it and the column list from after it.
        ScaleForLoc = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)   'see if the modifier FOR COLUMN is used
        If ScaleForLoc = 0 Then
            'Scale applies to all columns

            If InStr(1, RepSpecArg, "UNITS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1
            ElseIf InStr(1, RepSpecArg, "THOUSANDS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1000
            ElseIf InStr(1, RepSpecArg, "MILLIONS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1000000
            Else
                NumScaleFact = Val(RepSpecArg)
                ' A bare number is a power of ten, e.g. "3" gives 10^3 = 1000 and "-2" gives 0.01;
                ' exponents outside -16..16 fall back to a factor of 1.
                If NumScaleFact >= -16 And NumScaleFact <= 16 Then
                    NumScaleFact = 10 ^ NumScaleFact
                Else
                    NumScaleFact = 1
                End If
            End If

            ' The scale is applied to every column up to VLastCol, while the column list form
            ' below checks each number against TotCols.
            For C = 1 To VLastCol
                ScaleFactor(C) = NumScaleFact
            Next
        Else
            'scale applies to a specific column or a range of columns
            ScaleSpec = Mid(RepSpecArg, 1, ScaleForLoc - 1)
            If InStr(1, ScaleSpec, "UNITS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1
            ElseIf InStr(1, ScaleSpec, "THOUSANDS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1000
            ElseIf InStr(1, ScaleSpec, "MILLIONS", CompareMethod.Text) <> 0 Then
                NumScaleFact = 1000000
            Else
                NumScaleFact = Val(ScaleSpec)
                If NumScaleFact >= -16 And NumScaleFact <= 16 Then
                    NumScaleFact = 10 ^ NumScaleFact
                Else
                    NumScaleFact = 1
                End If
            End If

            ' R gathers the digits of the current column number; letters and spaces such as
            ' "COLUMNS" are skipped, and only digits, commas and dashes change the state.
            R = 0
            DashTypeSpan = False

            '... go through the column spec: column numbers with commas in between them.
            For C = ScaleForLoc + 1 To Len(RepSpecArg)
                TempStr = Mid(RepSpecArg, C, 1)
                ' Digits are added before the end-of-text check below, so a number that ends the
                ' text is still applied. For example, "3 FOR 1-4,7" gives factor 1000 for columns
                ' 1 through 4 and for column 7.
                If TempStr >= "0" And TempStr <= "9" Then R = CShort(R * 10 + Asc(TempStr) - 48)
                If TempStr = "," Or C = Len(RepSpecArg) Then
                    'handle the digits that have been parsed, either a column or a range start or end
                    If R > 0 Then
                        If DashTypeSpan Then
                            ' A range is applied only when its start is within 1..TotCols and its
                            ' end is not below its start. The end itself is not checked against
                            ' TotCols.
                            If Startcol > 0 And Startcol <= TotCols And R >= Startcol Then
                                For EndCol = Startcol To R
                                    ScaleFactor(EndCol) = NumScaleFact
                                Next
                            End If
                        Else
                            If R > 0 And R <= TotCols Then
                                ScaleFactor(R) = NumScaleFact
                            End If
                        End If
                        R = 0
                        DashTypeSpan = False
                    End If
                ElseIf TempStr = "-" Then
                    'the column number is the start of a range
                    Startcol = R
                    DashTypeSpan = True
                    R = 0
                End If
            Next
        End If


    End Sub
    Public Sub PrintSet(ByVal RepSpecArg As String)
        '... RepSpecArg is the symbol names, an equal sign, and then one or more values
        Dim SetName As String
        Dim SetValue As String
        ' The first token is the variable name. Angle brackets around it are removed, but only
        ' when the name is longer than two characters.
        SetName = Trim(GetNextToken(RepSpecArg, -1))
        If Len(SetName) > 2 Then
            If Mid(SetName, 1, 1) = "<" Then SetName = Mid(SetName, 2)
            If Mid(SetName, Len(SetName), 1) = ">" Then SetName = Mid(SetName, 1, Len(SetName) - 1)
        End If
        Dim SetNameCopy As String = SetName

        ' Nothing is set unless the second token is "="; the value is whatever remains of
        ' RepSpecArg after the name and the equal sign, so a quoted value keeps its spaces.
        SetName = Trim(GetNextToken(RepSpecArg, -1))
        If SetName = "=" Then
            '... the value of the command may be a quoted string. Pick up the entire value of the option
            '... whether it is quoted or not
            SetValue = Trim(RepSpecArg)
            If Len(SetValue) > 2 Then
                ' Each surrounding quote is stripped on its own, and only when the value is longer
                ' than two characters.
                If Mid(SetValue, 1, 1) = """" Then SetValue = Mid(SetValue, 2)
                If Mid(SetValue, Len(SetValue), 1) = """" Then SetValue = Mid(SetValue, 1, Len(SetValue) - 1)
            End If
            '... if the current font size percentage is not equal to zero or 100 then adjust
            '... SetValue to account for different font sizes
            Dim SetValueCopy As String = SetValue
            Dim DoConversion As Short = 0
            ' Option Compare Text makes these name matches case-insensitive. Only the three
            ' font-size variables are scaled.
            Select Case SetNameCopy
                Case "SmallFont" : DoConversion = True
                Case "MediumFont" : DoConversion = True
                Case "LargeFont" : DoConversion = True
            End Select
            If DoConversion <> 0 Then
                ' Numeric font values are scaled by the current font size percentage, e.g. a value
                ' of 10 at 125 percent is stored as "12.5". A percentage of 0 or 100 leaves the
                ' value unchanged.
                If GlobCurrFontSizePct <> 100 And GlobCurrFontSizePct > 0 AndAlso IsNumeric(SetValue) Then
                    SetValueCopy = Format(CDbl(SetValue) * GlobCurrFontSizePct / 100, "#.##")
                End If
            End If
            SetExecVariable(SetNameCopy, SetValueCopy)
        End If
    End Sub
    Public Sub PrintNameWidth(ByVal RepSpecArg As String)
        '... set the width of the names column on the print-out
        NameWidth = RepSpecArg
        ' When printing to Excel, the same width is also applied to sheet column A, which holds
        ' the names.
        If DoingPrintToExcel Then XLSRepFile.ActiveSheet.Columns("A").columnWidth = NameWidth
    End Sub
    Public Sub PrintNoSkip()
        '... make sure the next printed text goes at the top of the next print area

        If DoingPrintToExcel = True Then
            GlobExcelPrintCol = 1
            Exit Sub
        End If
        globprinterpos.X = 0
    End Sub
    Public Sub PrintMoveX(ByVal RepSpecArg)
        '... Move print position horizontally ... RepSpecArg >0 move to the right
        '... RepSpecArg <0 move to the left

        globprinterpos.X = globprinterpos.X + (Val(RepSpecArg) * 100)
    End Sub
    Public Sub PrintMoveY(ByVal RepSpecArg)
        '... Move print position vertically ... RepSpecArg > 0 move down
        '... RepSpecArg < 0 to move up

        globprinterpos.Y = globprinterpos.Y + (Val(RepSpecArg) * 100)
    End Sub
    Public Sub PrintLeftMargin(ByVal RepSpecArg As String)
        '... set the left margin for the current printing
        If RepSpecArg <> "" Then
            ' The margin is given in characters and stored in the units of TwipsPerChar. An empty
            ' argument resets it to 0.
            LM = Val(RepSpecArg) * TwipsPerChar
        Else
            LM = 0
        End If
    End Sub
    Public Sub PrintGraphSizePct(ByVal RepSpecArg As String)
        '... Change the default graph size
        GlobGraphSizePct = Val(RepSpecArg)
        GlobGraphOnPage = 0
    End Sub
    Public Sub PrintLineSpacing(ByVal RepSpecArg)
        '... Set line spacing distance in inches
        GlobLineSpacing = Val(RepSpecArg)
    End Sub
    Public Sub PrintMarkColumn(ByVal RepSpecArg)
        '... Set the MARK column
        MarkColumn = Val(RepSpecArg)
    End Sub
    Public Sub PrintReportLineNumbers(ByVal RepSpecArg As String)
        '... Prints a line number in print column one, for PRINT and for PRINTSUMMARY statements
        '... value of lineno can be "ON", "OFF", "TRUE", "FALSE", an integer or "INC" 
        '... meaning the next number is one more than the last number printed
        '... the line number is set from the variable RepLineNum. To put the line number in
        '... some other field use the PRINT NAMEFIELD N=%Variable% construct

        Dim TempLinenoVal As Short

        ' Starts from the current on/off state, so a numeric or INC argument changes the
        ' counter but leaves numbering on or off as it was.
        TempLinenoVal = DoingRepLineNum

        ' These are substring tests, and ON/TRUE is checked before OFF/FALSE.
        If InStr(1, RepSpecArg, "ON", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "TRUE", CompareMethod.Text) <> 0 Then
            TempLinenoVal = True
        ElseIf InStr(1, RepSpecArg, "OFF", CompareMethod.Text) <> 0 Or InStr(1, RepSpecArg, "FALSE", CompareMethod.Text) <> 0 Then
            TempLinenoVal = False
        ElseIf IsNumeric(RepSpecArg) Then
            ' A numeric argument sets the next printed number, e.g. "5" stores 4, so the next
            ' blank row prints " 05".
            GlobRepLineNum = CInt(RepSpecArg) - 1
        End If

        ' INC is checked separately, so it can add one in the same call that switches
        ' numbering on or off.
        If InStr(1, RepSpecArg, "INC", CompareMethod.Text) <> 0 Then
            GlobRepLineNum = GlobRepLineNum + 1
        End If

        DoingRepLineNum = TempLinenoVal
    End Sub
    Public Sub DoCalcRankNum(ByVal ResultsCol As Short, ByVal BasedOnCol As Short, ByVal FirstRowName As String, ByVal LastRowName As String)
        '... Based on the column BasedOnCol, results put into ResultsCol list the rank
        '... of the rows between FirstRowName and LastRowName. Rank order can be specified
        '... as Ascending, Descending, AbsValAscending, or AbsValDescending based on 
        '... the setting of the GlobRankType global variable
        Dim FirstRow As Short
        Dim LastRow As Short
        Dim NumElems As Short

        Dim RowNum(0) As Short
        Dim HoldHoldNum(0) As Double
        Dim BasedOn(0) As Double
        Dim HoldBasedOn(0) As Double
        Dim RankNum(0) As Short
        Dim CTR As Short
        Dim CTR2 As Short
        Dim TempNum As Double
        Dim AscendingOrder As Boolean

        CTR = 0
        AscendingOrder = False

        ' Row names are looked up in hMatrixSales, while the values to rank are read from hMatrix
        ' at those same row numbers.
        FirstRow = GetRowNum(hMatrixSales, FirstRowName)   'the first row of interest
        LastRow = GetRowNum(hMatrixSales, LastRowName)     'the last row of interest

        NumElems = CShort(LastRow - FirstRow + 1)         'the total number of rows to be ordered
        ' Nothing is written when either row number is not positive or the last row comes before
        ' the first.
        If NumElems > 0 And FirstRow > 0 And LastRow > 0 Then

            ' All arrays are used from index 1; element 0 is left unused.
            ReDim RowNum(NumElems)     'row numbers of the rows to be re-ordered
            ReDim HoldHoldNum(NumElems)
            ReDim HoldBasedOn(NumElems)
            ReDim BasedOn(NumElems)    'values on which the re-order will be performed
            ReDim RankNum(NumElems)    'ranks of the rows in FirstRowName to LastRowName based on BasedOnCol

            CTR = 0
            For CTR2 = FirstRow To LastRow
                CTR = CTR + 1
                RowNum(CTR) = CTR2

                Call GetCell(hMatrix, TempNum, CTR2, BasedOnCol)
                BasedOn(CTR) = TempNum
                ' A second, absolute-value copy is kept so that the AbsVal rank types can sort by
                ' magnitude.
                HoldBasedOn(CTR) = Abs(TempNum)

                ' RankNum starts as 1..N and goes through the sort with the values. The result
                ' loops read it as list positions in value order.
                RankNum(CTR) = CTR
            Next

            'reorder based on BasedOn()
            Select Case GlobRankType
                Case "Ascending"
                    Call ShellSortSimple(BasedOn, RankNum)
                    AscendingOrder = True
                Case "AbsValAscending"
                    Call ShellSortSimple(HoldBasedOn, RankNum)
                    AscendingOrder = True
                Case "Descending"
                    Call ShellSortSimple(BasedOn, RankNum)
                    AscendingOrder = False
                Case "AbsValDescending"
                    Call ShellSortSimple(HoldBasedOn, RankNum)
                    AscendingOrder = False
            End Select

            ' Rank k goes into ResultsCol at row RowNum(RankNum(k)), or RankNum(N-k+1) for
            ' descending. For example, with N = 3 and RankNum ending as 2,3,1, ascending writes
            ' ranks 1,2,3 to the second, third and first rows.
            If AscendingOrder = False Then
                For CTR = 1 To NumElems
                    Call PutCell(hMatrixSales, CTR, RowNum(RankNum(NumElems - CTR + 1)), ResultsCol)
                Next
            Else
                For CTR = 1 To NumElems
                    Call PutCell(hMatrixSales, CTR, RowNum(RankNum(CTR)), ResultsCol)
                Next
            End If

        End If

    End Sub
    Public Sub PrintCalc(ByVal RepSpecArg As String)
        '... RepSpecArg is of the form  "ColNum = OP1 CalcOperator OP2"
        Dim TempStr As String
        Dim CalcOperator As String  'a mathematical sign , "+", "-", "*", or "/" depending on the calculation to perform
        Dim OpResults As Short      'the column where the result will be stored
        Dim op1 As Short            'the first operand column
        Dim Op2 As Short            'the second operand. This can be either a row or a column depending on the setting of Op2IsColumn
        Dim strOp2 As String = ""   'if Op2 is a literal enclosed in quotes, the string constant is stored in this variable
        Dim Op2IsColumn As Short
        Dim POp2IsColumn As Short
        Dim op2Iscol As Short
        Dim FromFileName As String
        Dim RankNumCol As String
        Dim BasedOnCol As String

        FromFileName = ""
        RankNumCol = ""
        BasedOnCol = ""

        OpResults = 0
        ' The first token is the result target. With Option Compare Text the prefix tests ignore
        ' case, so "r" marks a row calculation, "c" or no prefix a column calculation, and "P" a
        ' calculation saved for later.
        TempStr = Trim(GetNextToken(RepSpecArg, -1))     'picks up everything up to the next space
        If TempStr <> "" Then
            Op2IsColumn = -1
            If Mid(TempStr, 1, 1) = "r" Then
                Op2IsColumn = 0
                TempStr = Mid(TempStr, 2)
            ElseIf Mid(TempStr, 1, 1) = "c" Then
                Op2IsColumn = -1
                TempStr = Mid(TempStr, 2)
            ElseIf Mid(TempStr, 1, 1) = "P" Then
                POp2IsColumn = -1
                TempStr = Mid(TempStr, 2)
            End If
            If TempStr <> "" Then
                If IsNumeric(TempStr) Then
                    OpResults = CShort(TempStr)
                End If
            End If
        End If

        TempStr = Trim(GetNextToken(RepSpecArg, -1))     'picks up everything up to the next space
        ' Nothing happens unless the second token is "=". For example, "c5 = c3 / c4" gives result
        ' 5, op1 3, operator "/" and Op2 4, and then calls DoShortHandCol on hMatrix.
        If TempStr = "=" Then
            op1 = 0
            TempStr = Trim(GetNextToken(RepSpecArg, -1))
            If TempStr <> "" Then
                If Mid(TempStr, 1, 1) = "r" Then
                    TempStr = Mid(TempStr, 2)
                ElseIf Mid(TempStr, 1, 1) = "c" Then
                    TempStr = Mid(TempStr, 2)
                ElseIf Mid(TempStr, 1, 1) = "p" Then
                    TempStr = Mid(TempStr, 2)
                End If
                If TempStr <> "" Then
                    If IsNumeric(TempStr) Then
                        op1 = CShort(TempStr)
                    End If
                End If
            End If

            CalcOperator = Trim(GetNextToken(RepSpecArg, -1))
            ' The remaining text is either a file name, a pair of row names for RankNum, or the
            ' second operand.
            TempStr = Trim(RepSpecArg)
            If CalcOperator = "FromFile" Then
                FromFileName = TempStr
            ElseIf CalcOperator = "RankNum" Then
                ' ParseRename splits the text into the first and last row names, which
                ' DoCalcRankNum receives, with op1 as the column to rank by.
                Call ParseRename(TempStr, RankNumCol, BasedOnCol)
            Else
                Op2 = 0
                If TempStr <> "" Then
                    If POp2IsColumn = 0 Then
                        op2Iscol = 0
                        ' An r prefix or a quoted row name sets op2Iscol to -1, and DoShortHandCol
                        ' receives that flag. A c prefix or a bare number leaves it at 0.
                        If Mid(TempStr, 1, 1) = "r" Then
                            op2Iscol = -1
                            TempStr = Mid(TempStr, 2)
                        ElseIf Mid(TempStr, 1, 1) = "c" Then
                            TempStr = Mid(TempStr, 2)
                        ElseIf Mid(TempStr, 1, 1) = "'" Or Mid(TempStr, 1, 1) = """" Then
                            op2Iscol = -1
                            TempStr = StripQuotes(TempStr)
                            ' A quoted operand is looked up as a row name in hMatrix.
                            Op2 = GetRowNum(hMatrix, TempStr)
                        End If

                        If TempStr <> "" Then
                            If IsNumeric(TempStr) Then
                                Op2 = CShort(TempStr)
                            End If
                        End If

                    ElseIf Mid(TempStr, 1, 1) = "c" Or Mid(TempStr, 1, 1) = "p" Then
                        '.... allows "CalcColumn = Col1 Operator Col 2"
                        TempStr = Mid(TempStr, 2)
                        If TempStr <> "" Then
                            If IsNumeric(TempStr) Then
                                Op2 = CShort(TempStr)
                            End If
                        End If

                    ElseIf Mid(TempStr, 1, 1) = "'" Or Mid(TempStr, 1, 1) = """" Then
                        strOp2 = StripQuotes(TempStr)
                    End If

                End If
            End If

            If CalcOperator = "FromFile" Then
                Call DoFromFile(FromFileName, OpResults, op1)
            ElseIf CalcOperator = "RankNum" Then
                Call DoCalcRankNum(OpResults, op1, RankNumCol, BasedOnCol)
            Else
                ' P calculations are not computed here. Each one is appended to the parallel PCalc
                ' arrays, which grow by one element per call, with GlobNumPCalcs as the index.
                If POp2IsColumn <> 0 Then
                    GlobNumPCalcs = GlobNumPCalcs + 1
                    ReDim Preserve PCalcOperator(GlobNumPCalcs)
                    ReDim Preserve PCalcOp1(GlobNumPCalcs)
                    ReDim Preserve PCalcOp2(GlobNumPCalcs)
                    ReDim Preserve PcalcOperStr2(GlobNumPCalcs)
                    PCalcOperator(GlobNumPCalcs) = CalcOperator
                    PCalcOp1(GlobNumPCalcs) = op1
                    PCalcOp2(GlobNumPCalcs) = Op2
                    PcalcOperStr2(GlobNumPCalcs) = strOp2
                Else
                    ' An immediate calculation needs all three numbers to be positive, so an
                    ' operand that did not parse leaves the matrix unchanged.
                    If OpResults > 0 And op1 > 0 And Op2 > 0 Then
                        If Op2IsColumn Then
                            Call DoShortHandCol(hMatrix, OpResults, op1, CalcOperator, Op2, op2Iscol, "")
                        Else
                            ' A row calculation covers columns 1 through VLastCol.
                            Call DoShortHandRow(OpResults, op1, CalcOperator, Op2, 1, VLastCol)
                        End If
                    End If
                End If
            End If

        End If
    End Sub
    Public Sub DoFromFile(ByVal FromFileName As String, ByVal OpResults As Short, ByVal op1 As Short)
        '... get the values for the given column from the file
        '... the extract is of the form:
        '    *Extract File=%2 Matrix=Saleshistory Col=3 <For RowsWith Column=1 matching criteria>

        Dim fe As lpExtract

        ' A missing file leaves the matrix unchanged, and no error is raised.
        FromFileName = StripQuotes(FromFileName)
        If FileExists(FromFileName) = True Then
            ' Copies one column, from file column op1 into matrix column OpResults, starting at
            ' row 1 in both. The row count is taken from GetMatrixMetrics(hMatrix, 1).
            fe.FileFirstRow = 1
            fe.MtxFirstRow = 1
            fe.NumRows = GetMatrixMetrics(hMatrix, 1)
            fe.MtxFirstCol = OpResults
            fe.NumCols = 1
            fe.FileFirstCol = op1

            Call ExtractMatrixFile(hMatrix, 1, FromFileName, fe, 0)
        End If
    End Sub
    Public Sub PrintBefore(ByVal RepSpecArg As String)
        '... PrintBefore FOR Column Char   or  PrintBefore Char
        '... RepSpecArg is of the form 
        '...                                   for the first form: FOR Column Char
        '...                                   for the second form: Char
        '... where Char is a before string enclosed in either quotes or apostrophes
        Dim TempBeforeStr As String
        Dim TempStr As String
        Dim ColLoc As Short
        Dim TempCol As Short
        Dim DashTypeSpan As Boolean
        Dim StartCol As Short
        TempStr = ""

        Dim SignChar As String
        Dim SignLoc As Short

        ' SignChar is the first character Format produces for this pattern, and it replaces the
        ' first "$" found in the before string.
        SignChar = Left(Format(100, "$##.##"), 1)
        ColLoc = InStr(1, RepSpecArg, "FOR", CompareMethod.Text)

        If ColLoc = 0 Then
            '.... the simple case of Before <sign>
            SignLoc = InStr(1, RepSpecArg, "'", CompareMethod.Text)
            If SignLoc = 0 Then SignLoc = InStr(1, RepSpecArg, """", CompareMethod.Text)
            ' The simple form assumes the closing quote is the last character. For example, "'$'"
            ' gives a before string of "$", which is then set for every column from 1 to TotCols.
            TempBeforeStr = Mid(RepSpecArg, SignLoc + 1, Len(RepSpecArg) - SignLoc - 1)
            If TempBeforeStr <> "" Then
                Dim SignVal As Short = InStr(TempBeforeStr, "$", CompareMethod.Text)
                If SignVal > 0 Then Mid(TempBeforeStr, SignVal, 1) = SignChar
            End If
            For TempCol = 1 To TotCols
                BeforeChar(TempCol) = TempBeforeStr
            Next
        Else
            '.... the Before Column <sign of the day>
            Dim strType As Object = "'"
            ' The quote type is the first one found, preferring the apostrophe, and the closing
            ' quote is searched from just after the opening one.
            SignLoc = InStr(1, RepSpecArg, strType, CompareMethod.Text)
            If SignLoc = 0 Then
                strType = """"
                SignLoc = InStr(1, RepSpecArg, strType, CompareMethod.Text)
            End If
            Dim CloseSignLoc As Short = InStr(SignLoc + 1, RepSpecArg, strType, CompareMethod.Text)
            TempBeforeStr = Mid(RepSpecArg, SignLoc + 1, CloseSignLoc - SignLoc - 1)
            Dim SignVal As Short = InStr(TempBeforeStr, "$", CompareMethod.Text)
            If SignVal > 0 Then Mid(TempBeforeStr, SignVal, 1) = SignChar
            TempCol = 0
            DashTypeSpan = False
            Dim C As Integer
            '... go through the column spec: column numbers with commas in between them.

            For C = ColLoc + 1 To Len(RepSpecArg)
                TempStr = Mid(RepSpecArg, C, 1)
                If TempStr >= "0" And TempStr <= "9" Then TempCol = CShort(TempCol * 10 + Asc(TempStr) - 48)

                If TempStr = "," Or C = Len(RepSpecArg) Then
                    'handle the digits that have been parsed, either a column or a range start or end
                    If TempCol > 0 Then
                        If DashTypeSpan Then
                            If StartCol > 0 And StartCol <= TotCols And TempCol >= StartCol Then
                                ' ColLoc is reused here as the range loop variable; its FOR
                                ' position is not needed after the parse loop starts.
                                For ColLoc = StartCol To TempCol
                                    BeforeChar(ColLoc) = TempBeforeStr
                                Next
                            End If

                        Else
                            If TempCol > 0 And TempCol <= TotCols Then
                                BeforeChar(TempCol) = TempBeforeStr

                            End If
                        End If
                        TempCol = 0
                        DashTypeSpan = False
                    End If
                ElseIf TempStr = "-" Then
                    'the column number is the start of a range
                    StartCol = TempCol
                    DashTypeSpan = True
                    TempCol = 0
                End If
            Next

        End If
    End Sub
    Public Sub PrintBlankRow(ByVal ev As PrintPageEventArgs, ByVal RepSpecArg As String)
        '... print N rows of blanks ... no arguments defaults to 1
        Dim NumRows As Short
        Dim Temp As String
        Dim i As Short

        If RepSpecArg <> "" Then
            ' Val of the argument becomes the row count, and a count of zero or less prints
            ' nothing.
            NumRows = CShort(Val(RepSpecArg))
        Else
            NumRows = 1
        End If

        If DoingPrintToExcel = True Then
            '... print the value
            For i = 1 To NumRows
                If DoingRepLineNum Then
                    GlobRepLineNum = GlobRepLineNum + 1
                    ' Line numbers are padded to at least two digits with a leading space, e.g.
                    ' the 7th line gives " 07".
                    Temp = " " & Format(GlobRepLineNum, "00")
                    Call SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = Temp
                    ' In Excel mode every blank row moves down one sheet row, whether or not a
                    ' line number is written.
                    GlobExcelPrintRow = CShort(GlobExcelPrintRow + 1)
                Else
                    GlobExcelPrintRow = CShort(GlobExcelPrintRow + 1)
                End If
            Next
            Exit Sub
        End If

        For i = 1 To NumRows
            If DoingRepLineNum Then
                '... print the sequence number
                GlobRepLineNum = GlobRepLineNum + 1
                Temp = " " & Format(GlobRepLineNum, "00")
                ' Right-aligns the number so it ends half a character before LM plus NameWidth +
                ' 2.2 characters, by subtracting its measured width.
                globprinterpos.X = CSng(LM + ((NameWidth + 2.2) * TwipsPerChar) - ComputeTextWidth(Temp) - (0.5 * TwipsPerChar))
                PrintPrint(ev, Temp)
            Else
                ' Without line numbers a single space is printed, so each blank row still goes
                ' through PrintPrint like any other printed line.
                PrintPrint(ev, " ")
            End If
        Next

    End Sub


#End Region
End Module
