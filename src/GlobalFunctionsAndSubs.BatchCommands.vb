Option Compare Text

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Text
Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Office.Interop
Imports System.Security

Partial Module GlobalFunctionsAndSubs
    Function DoBatchRunFile(ByVal pd As System.Drawing.Printing.PrintDocument, ByVal CallingForm As Object, _
                                            ByVal BatchFilename As String, ByVal CurrMonth As Short, ByVal CurrYear As Short, _
                                            ByVal txtDisplay As Control, _
                                            ByVal txtBatchFileDisplay As Control, ByVal txtRCLOutput As Control) As Short

        ' Highest write-file slot opened so far. OpenTextFile opens a slot only when its number is
        ' above J, and CloseTextFile lowers J or resets it to 0, so write slots have to be opened
        ' in increasing order.
        Dim J As Short
        Dim TempStr As String = ""
        Dim VarFileName As String = ""
        Dim VarType As String = ""
        Dim VarDesc As String = ""
        Dim cell As String = ""
        Dim FileName As String = ""
        Dim Value As String = ""
        Dim ColName As String = ""
        Dim VarNameDescription As String = ""
        Dim IsNewTable As String = ""
        Dim ConsolSpecFile As String = ""
        Dim SortKeyField As String = ""
        Dim TempStr2 As String = ""
        Dim TempStr3 As String = ""
        ' Read only in the branch that runs GlobOneLiner in place of a buffered line.
        Dim LineNum As Short
        Dim NumBatchLines As Short
        ' Character offset of the current line: 1 plus the lengths of all earlier buffered lines.
        ' It is recomputed after IF, WHILE and Jump.
        Dim OrigMenuLineNum As Integer
        ' One flag per write slot, -1 when open and 0 when closed, parallel to the WriteInfo
        ' writer array and indexed by the slot number given in the script.
        Dim WriteFileIsOpen() As Short
        Dim TestString As String
        ' The main loop runs only while this is 0. Only GetMatrix and a MenuItem or EndMenu with
        ' no StartMenu before it set it, and either one ends the run.
        Dim AnError As Short
        ' Path of the run log for the script that is running. It is derived from the script name
        ' and switched when Jump loads another script.
        Dim ALogString As String
        ' Error log in the user path. It is passed to the matrix load and save routines.
        Dim LogFileName As String

        Dim ARangeName As Excel.Range

        Dim FileNum As Short
        Dim I As Short
        Dim TempNum As Double
        Dim TempNum2 As Double

        Dim temppath As String
        Dim Pos1 As Short
        Dim Pos2 As Short

        Dim BatchLineNum As Short
        Dim semipos As Short
        Dim charpos As Short

        ' Buffer index of the most recent StartMenu or Menu line. MenuItem and EndMenu send
        ' execution back to it.
        Dim LogicEndCtr As Short
        ' Used as the menu flag: -1 while execution is inside a StartMenu block and 0 otherwise.
        ' MenuItem and EndMenu check it to detect a missing StartMenu.
        Dim WhileLevel As Short
        ' -1 while the loader is inside a { block that was opened on an earlier line and has not
        ' yet closed. It is not reset between the first load and a Jump load.
        Dim DoingBracket As Short

        Dim LineSegment As String
        Dim ALine2 As String

        ' Late-bound Excel application. It stays Nothing until NewXLSFile or OpenXLSFile runs, and
        ' every XLS command calls through it.
        Dim ExcelObjects As Object

        Dim TempRowNum As Short
        Dim TempColNum As Short

        ' Describes the block moved between the matrix and a file: first matrix row and column,
        ' row and column extent, and first file row and column. It is filled in just before each
        ' ExtractMatrixFile call.
        Dim lpextractitem As EncoreFunctions.lpExtract
        ' Operation code passed to ExtractMatrixFile: 1 is a plain extract, 2 add, 3 subtract, 4
        ' multiply, 5 divide and 6 percent. The matrix-arithmetic commands and the Extract family
        ' use the same codes.
        Dim ExtractTarget As Short
        Dim MtxFirstCol As Short
        Dim MtxFirstRow As Short
        Dim MtxLastCol As Short
        Dim MtxLastRow As Short
        Dim FileFirstRow As Short
        Dim FileFirstCol As Short
        Dim StartCol As Short
        Dim EndCol As Short

        Dim tempshort As Short
        Dim tempshort2 As Short
        Dim tempshort3 As Short

        Dim currlinenum As Short

        Dim objtmp As Object
        Dim fs As Object
        ' FileSystemObject text stream. OpenTextFile with Read sets it and CloseTextFile closes it.
        Dim x As Object
        Dim fso As Object
        Dim y As Object
        Dim ReadStream As Object
        ' Keeps the continuation loop joining lines while the joined text still ends in "&".
        Dim DoIT As Boolean
        Dim NumTimes As Short

        Dim ByColStartMonth As Short
        Dim ByColEndMonth As Short

        Dim result As Short
        Dim WriteFileNum As Short
        ' The script's lines, 1-based. Index 0 stays an empty string. Jump rebuilds the buffer
        ' from another file.
        Dim BatchFileBuff() As String


        DoIT = True

        ' The IF, WHILE and ELSE tables have room for 20 nesting levels and are indexed by
        ' GlobIfLevel and GlobWhileLevel, which both start at 0 below.
        ReDim GlobIfStartCode(20)
        ReDim GlobWhileStartCode(20)
        ReDim IfEndCtr(20)
        ReDim ElseStartCtr(20)
        ReDim ElseEndCtr(20)

        ALine2 = ""

        ' Runs before any report command in the script can add to the queue.
        InitQueue()

        ' From here on, any runtime error skips to the next statement. A failing step, such as a
        ' missing worksheet or a non-numeric CShort, leaves its command half done, and the run
        ' goes on with later lines.
        On Error Resume Next

        DoBatchRunFile = 0

        GlobIfLevel = 0
        GlobWhileLevel = 0

        WhileLevel = 0
        J = 0

        ' Twenty write slots start closed. OpenTextFile may resize the array with ReDim Preserve
        ' when a slot number is above J.
        ReDim WriteFileIsOpen(20)

        Call DoBatchInit()

        GlobNumBatchVars = 0
        ' Batch variable tables hold up to 1000 names, with parallel text, cell and date values
        ' and a dominant-type marker. This function stores text values and marks them with "T".
        ReDim BatchVarName(1000)
        ReDim BatchTxtVal(1000)
        ReDim BatchCellVal(1000)
        ReDim BatchDateVal(1000)
        ReDim BatchDominantType(1000)

        GlobBatchDecimals = 0

        GlobBatchJumpBackFileName = ""

        GetLongColorFromString("Black")

        ' The prompt tables have elements 0 to 10, but SetPrompt, ClearPrompts and the prompt INI
        ' commands only use slots 1 to 10.
        ReDim GlobPromptVarName(10)
        ReDim GlobPromptLabel(10)
        ReDim GlobPromptValue(10)
        ReDim GlobPromptType(10)
        ReDim GlobPromptPromptNum(10)
        ReDim GlobCheckMarkRownum(10)
        ReDim GlobCheckMarkColnum(10)

        GlobFromBatchFileName = ""
        GlobDoingIconStyle = -1

        BatchLineNum = 0
        ' Element 0 is kept empty, because loading fills the buffer from index 1.
        ReDim BatchFileBuff(BatchLineNum)
        BatchFileBuff(BatchLineNum) = ""

        ExcelObjects = Nothing
        x = Nothing
        ' A missing script shows a message and returns 0 before any log entry or line is
        ' processed.
        If Not FileExists(BatchFilename) Then
            MsgBox("Automator file not found: " & BatchFilename)
            Exit Function
        End If

        ' A free file number, passed to the assignment parser with every "<" line.
        FileNum = FreeFile()

        LogFileName = GlobUserPath & "ErrorLogFile.txt"
        Pos2 = InStrRev(BatchFilename, ".")

        ' The run log path keeps the script path up to and including its last dot and adds RunLog,
        ' so Models\Close.txt gives Models\Close.RunLog. With no dot, Pos2 is 0, Mid returns an
        ' empty string and the name is just RunLog.
        ALogString = Mid(BatchFilename, 1, Pos2) & "RunLog"

        AppendToLogFile(ALogString, "Automator file: " & BatchFilename)

        NumTimes = 0

        ' The whole script is loaded before any line executes, so the IF, WHILE, menu and ExitMenu
        ' handlers can search forward and backward through BatchFileBuff.
        If NumTimes = 0 Then
            GlobBatchJumpBackFileName = ""
            GlobCurrBatchFileName = BatchFilename
            fso = CreateObject("Scripting.FileSystemObject")
            y = fso.GetFile(BatchFilename)
            ReadStream = y.openastextstream(1)
            BatchLineNum = 1
            ' Blank and whitespace-only lines are never stored, so buffer indexes count only
            ' non-blank lines and do not match the file's own line numbers.
            Do Until ReadStream.AtEndOfStream
                TempStr = ReadStream.ReadLine
                If TempStr = "" Then Continue Do
                TempStr = Trim(TempStr)
                If TempStr = "" Then Continue Do

                ' Inside an open { block, each line becomes a single space until a line containing
                ' } appears. Text after that } is kept, so "old } Display(Hi)" becomes "
                ' Display(Hi)". Blanked lines still use a buffer slot and are skipped at run time
                ' because they trim to empty.
                If DoingBracket <> 0 Then
                    charpos = InStr(TempStr, "}")
                    If charpos > 0 Then
                        If charpos < Len(TempStr) Then
                            TempStr = Mid(TempStr, charpos + 1)
                        Else
                            TempStr = " "
                        End If
                        DoingBracket = 0
                    Else
                        TempStr = " "
                    End If
                Else
                    ' A { closed on the same line leaves the line as it is. Only an unclosed {
                    ' starts block mode, and the line holding that { is stored whole.
                    charpos = InStr(TempStr, "{")
                    If charpos > 0 Then
                        semipos = InStr(charpos + 1, TempStr, "}")
                        If semipos <= 0 Then
                            DoingBracket = -1
                        End If
                    End If
                End If

                ' A trailing "&" joins the next physical line: "Display(Total &" followed by "  is
                ' high)" becomes "Display(Total is high)". The "&" is dropped, but any space
                ' before it stays. A line that is only "&" is replaced by the next line. The
                ' joined-in line skips the blank and bracket checks above.
                DoIT = True
                Do While DoIT
                    If Mid(TempStr, Len(TempStr), 1) = "&" Then
                        ALine2 = ReadStream.ReadLine
                        If Len(TempStr) > 1 Then
                            TempStr = Mid(TempStr, 1, Len(TempStr) - 1) & Trim(ALine2)
                        Else
                            TempStr = Trim(ALine2)
                        End If
                    End If
                    DoIT = False
                    ' The length check stops joining when the result is a lone "&", so the loop
                    ' never continues on a one-character line.
                    If Len(TempStr) > 1 Then
                        If Mid(TempStr, Len(TempStr), 1) = "&" Then DoIT = True
                    End If
                Loop
                ' The buffer grows by one slot for each stored line, so NumBatchLines below is the
                ' last filled index.
                ReDim Preserve BatchFileBuff(BatchLineNum)
                BatchFileBuff(BatchLineNum) = TempStr
                BatchLineNum = BatchLineNum + 1
            Loop
            NumBatchLines = BatchLineNum - 1
            ReadStream.Close()
        End If

        BatchLineNum = 1
        OrigMenuLineNum = 1
        AnError = 0
        ' Execution walks the buffer by index. Commands change flow only by assigning
        ' BatchLineNum, and a value past NumBatchLines ends the run.
        Do While BatchLineNum <= NumBatchLines And AnError = 0
            ' Lets the form repaint and handle input during long scripts, including the stop
            ' command that sets GlobStopAlready.
            My.Application.DoEvents()
            If GlobStopAlready = -1 Then Exit Do  'set by ExitSurvivalWareCommandLocator
            If BatchLineNum > 0 Then
                TempStr = BatchFileBuff(BatchLineNum)
            Else
                TempStr = GlobOneLiner
                BatchLineNum = LineNum - 1
            End If
            ' The counter moves on before dispatch. Inside the handlers, BatchLineNum is the next
            ' line and BatchLineNum - 1 is the current one. Handlers that jump overwrite it with
            ' the line to run next.
            BatchLineNum = BatchLineNum + 1

            If TempStr <> "" Then
                TempStr = Trim(TempStr)
                If TempStr <> "" Then

                    ' In debug mode, every executed line is echoed into the output text, even
                    ' lines that later fail or are ignored.
                    If GlobDoingDebug Then GlobRCLOutputStr = GlobRCLOutputStr & TempStr & vbCrLf

                    ' Lines are classified by their first two characters. Under Option Compare
                    ' Text the IF and WH tests ignore case, so any line starting with those
                    ' letters goes to the condition or loop handler and not to the command table.
                    LineSegment = Mid(TempStr, 1, 1)
                    If Len(TempStr) >= 2 Then
                        TestString = Mid(TempStr, 2, 1)
                    Else
                        TestString = ""
                    End If
                    If LineSegment = "<" Then
                        ' An assignment that returns 0 moves the counter past the last line. The
                        ' loop then ends normally, so the end-of-run print and Excel cleanup still
                        ' happen.
                        result = DoBatchParseAssignment(TempStr, CurrMonth, CurrYear, ExcelObjects, FileNum, ALogString, txtRCLOutput, x, pd)
                        If result = 0 Then
                            BatchLineNum = NumBatchLines + 1
                        End If
                    ElseIf ((LineSegment = "I") And (TestString = "F")) Then
                        ' The IF handler is given the current line's index and the whole buffer,
                        ' and returns the buffer index to continue from.
                        currlinenum = DoBatchParseIF(TempStr, BatchLineNum - 1, CurrMonth, CurrYear, BatchFileBuff, NumBatchLines)
                        BatchLineNum = currlinenum
                        OrigMenuLineNum = 1

                        If BatchLineNum > 1 Then
                            For I = 1 To BatchLineNum - 1
                                OrigMenuLineNum = OrigMenuLineNum + Len(BatchFileBuff(I))
                            Next I
                        End If
                    ElseIf ((LineSegment = "W") And (TestString = "H")) Then

                        ' Same contract as IF: the loop handler gets the current index and the
                        ' buffer, and returns the index to continue from.
                        currlinenum = DoBatchParseWhile(TempStr, BatchLineNum - 1, CurrMonth, CurrYear, BatchFileBuff, NumBatchLines)
                        BatchLineNum = currlinenum
                        OrigMenuLineNum = 1

                        If BatchLineNum > 1 Then
                            For I = 1 To BatchLineNum - 1
                                OrigMenuLineNum = OrigMenuLineNum + Len(BatchFileBuff(I))
                            Next I
                        End If
                    ElseIf ((LineSegment >= "a") And (LineSegment <= "Z")) Then

                        ' BatchParse puts the command name in VarFileName and its arguments in the
                        ' other string variables. Each case below reads only the slots it needs,
                        ' so the same variable means different things in different commands.
                        Call BatchParse(TempStr, VarFileName, VarType, VarDesc, _
                                            cell, FileName, Value, ColName, VarNameDescription, _
                                            IsNewTable, ConsolSpecFile, SortKeyField, _
                                            CurrMonth, _
                                            CurrYear)

                        ' Select Case on a string follows Option Compare Text, so command names
                        ' match in any case. When a name appears in two cases, only the first
                        ' matching case runs.
                        Select Case VarFileName

                            Case "MultiplyByRow"
                                DoRowArithmeticByRow(hMatrixSales, VarType, VarDesc, cell, FileName, Value)

                            Case "MultiplyByValue"
                                DoRowArithmeticByValue(hMatrixSales, VarType, VarDesc, cell, FileName, Value)

                            Case "AddMatrix", "SubtractMatrix", "MultiplyByMatrix", "DivideByMatrix", "PercentMatrix"

                                ' The operand file named by VarType must exist. Numeric VarDesc
                                ' and cell give a column range: 3 and 8 give StartCol 3 and 8 - 3
                                ' + 1 = 6 columns. If either is missing or not positive, the
                                ' operation covers every column from column 1, using the column
                                ' count from GetMatrixMetrics.
                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        StartCol = 0
                                        EndCol = 0
                                        If VarDesc <> "" Then
                                            If IsNumeric(VarDesc) Then StartCol = CInt(VarDesc)
                                        End If
                                        If cell <> "" Then
                                            If IsNumeric(cell) Then EndCol = CInt(cell)
                                        End If
                                        If StartCol > 0 And EndCol > 0 Then
                                            MtxLastCol = EndCol - StartCol + 1
                                        Else
                                            StartCol = 1
                                            MtxLastCol = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 2)
                                        End If

                                        If VarFileName = "AddMatrix" Then
                                            ExtractTarget = 2
                                        ElseIf VarFileName = "SubtractMatrix" Then
                                            ExtractTarget = 3
                                        ElseIf VarFileName = "MultiplyByMatrix" Then
                                            ExtractTarget = 4
                                        ElseIf VarFileName = "DivideByMatrix" Then
                                            ExtractTarget = 5
                                        ElseIf VarFileName = "PercentMatrix" Then
                                            ExtractTarget = 6
                                        End If

                                        ' The block always starts at row 1 and spans all matrix
                                        ' rows, and the file columns line up with the matrix
                                        ' columns because both start at StartCol.
                                        lpextractitem.MtxFirstRow = 1
                                        lpextractitem.MtxFirstCol = StartCol
                                        lpextractitem.NumRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                                        lpextractitem.NumCols = MtxLastCol
                                        lpextractitem.FileFirstRow = 1
                                        lpextractitem.FileFirstCol = StartCol

                                        EncoreFunctions.ExtractMatrixFile(hMatrixSales, ExtractTarget, VarType, lpextractitem, 0)
                                    End If
                                End If


                            Case "Brackets"

                                PrintBrackets(VarType)

                            Case "Calc"

                                CalcMatrix(hMatrixSales)


                            Case "CloseTextFile"


                                ' An empty argument or "All" closes the read stream and every open
                                ' write slot from 1 to J, then sets J to 0 so numbering can start
                                ' again at 1.
                                If (VarType = "") Or (VarType = "All") Then
                                    If GlobReadingTextFile = -1 Then
                                        GlobReadingTextFile = 0
                                        x.Close()
                                    End If
                                    For tempshort = 1 To J
                                        If WriteFileIsOpen(tempshort) = -1 Then
                                            WriteInfo(tempshort).Close()
                                            WriteFileIsOpen(tempshort) = 0
                                        End If
                                    Next tempshort
                                    J = 0
                                ElseIf VarType = "Read" Then
                                    If GlobReadingTextFile = -1 Then
                                        GlobReadingTextFile = 0
                                        x.Close()
                                    End If
                                ElseIf VarType = "Write" Then
                                    ' Write closes one slot, slot 1 by default. Only closing the
                                    ' top slot lowers J, and only by one. With J = 3, closing slot
                                    ' 3 gives J = 2. Closing slot 1 after that leaves J at 2, and
                                    ' a later OpenTextFile for slot 1 is then refused because 1 is
                                    ' not above J.
                                    tempshort = 1
                                    If VarDesc <> "" Then
                                        If IsNumeric(VarDesc) Then
                                            tempshort = CShort(VarDesc)
                                        End If
                                    End If
                                    If tempshort >= 1 And tempshort <= J Then
                                        If WriteFileIsOpen(tempshort) <> 0 Then
                                            WriteInfo(tempshort).Close()
                                            WriteFileIsOpen(tempshort) = 0
                                            If tempshort = J Then J = J - 1
                                        End If
                                    End If
                                End If

                            Case "CloseTextWindow"

                                txtRCLOutput.Visible = False


                            Case "CloseXLSFile", "CloseXLSXFile"

                                ' Alerts are turned off so Excel does not prompt about unsaved
                                ' workbooks. Then all workbooks close, Excel quits and the flag is
                                ' cleared so the end-of-run cleanup does not repeat the close.
                                ExcelObjects.DisplayAlerts = False
                                ExcelObjects.Workbooks.Close()
                                ExcelObjects.Application.Quit()
                                ExcelObjects = Nothing
                                GLobXLSFileIsOpen = False

                            Case "Commas"

                                PrintCommas(VarType)

                            Case "Consolidate"


                                ' Consolidation needs a VarType. FileName and Value are passed
                                ' both as raw strings and as numbers, and the numbers are 0 when
                                ' the text is empty or not numeric.
                                If VarType <> "" Then
                                    tempshort = 0
                                    tempshort2 = 0
                                    If FileName <> "" Then
                                        If IsNumeric(FileName) Then
                                            tempshort = CShort(FileName)

                                        End If
                                    End If
                                    If Value <> "" Then
                                        If IsNumeric(Value) Then
                                            tempshort2 = CShort(Value)

                                        End If
                                    End If
                                    DoBatchConsolidate(VarType, VarDesc, cell, FileName, Value, _
                                                       tempshort, tempshort2, IsNewTable)

                                End If

                            Case "ConsolidateSCL"


                                ' FileName gives a number, 0 when missing. "AutoNodeNames" in
                                ' VarNameDescription and "LongByrowNames" in Value each turn into
                                ' a -1 flag argument, and any other text turns into 0.
                                tempshort = 0
                                If FileName <> "" Then
                                    If IsNumeric(FileName) Then
                                        tempshort = CShort(FileName)

                                    End If
                                End If
                                If VarNameDescription = "AutoNodeNames" Then
                                    tempshort3 = -1
                                Else
                                    tempshort3 = 0
                                End If
                                If Value = "LongByrowNames" Then
                                    tempshort2 = DoConsolidateSCLFile(VarType, VarDesc, cell, tempshort, -1, ColName, tempshort3, IsNewTable, "")
                                Else
                                    tempshort2 = DoConsolidateSCLFile(VarType, VarDesc, cell, tempshort, 0, ColName, tempshort3, IsNewTable, "")
                                End If

                            Case "CalcAutoEliminations"


                                ' Parsed the same way as ConsolidateSCL: a numeric FileName
                                ' defaulting to 0, plus the two -1/0 flags taken from
                                ' VarNameDescription and Value.
                                tempshort = 0
                                If FileName <> "" Then
                                    If IsNumeric(FileName) Then
                                        tempshort = CShort(FileName)

                                    End If
                                End If
                                If VarNameDescription = "AutoNodeNames" Then
                                    tempshort3 = -1
                                Else
                                    tempshort3 = 0
                                End If
                                If Value = "LongByrowNames" Then
                                    tempshort2 = DoCalcEliminations(VarType, VarDesc, cell, tempshort, -1, ColName, tempshort3, IsNewTable)
                                Else
                                    tempshort2 = DoCalcEliminations(VarType, VarDesc, cell, tempshort, 0, ColName, tempshort3, IsNewTable)
                                End If

                            Case "CopyFile"


                                Call CopyFile(VarType, VarDesc)


                            Case "NewXLSFile", "NewXLSXFile"

                                ' Starts a new Excel instance with one blank workbook and stores
                                ' it in ExcelObjects, replacing any reference held before.
                                ExcelObjects = CreateObject("Excel.Application")
                                ExcelObjects.Workbooks.Add()
                            Case "CreateExcelTemplate"

                                Call DoCreateExcelTemplate(VarType, VarDesc, cell, FileName, Value, ColName, VarNameDescription)

                            Case "CreateFocusData"

                                ' Both the VarType and cell numbers have to be positive before
                                ' focus data is created.
                                If IsNumeric(VarType) Then tempshort = CShort(VarType)
                                If IsNumeric(cell) Then tempshort2 = CShort(cell)
                                If tempshort > 0 And tempshort2 > 0 Then
                                    DoCreateFocusData(tempshort, VarDesc, tempshort2)
                                End If
                            Case "ImportFromExcelTemplate"


                                ' Writing "Notes" in FileName is the only way to set the final
                                ' flag to True.
                                If FileName = "Notes" Then
                                    Call DoImportFromExcelTemplate(VarType, VarDesc, cell, True)
                                Else
                                    Call DoImportFromExcelTemplate(VarType, VarDesc, cell, False)
                                End If

                            Case "CreateWorkSheetXLS", "CreateWorkSheetXLSX"

                                If VarType <> "" Then
                                    ' A sheet is added only when no sheet has that name.
                                    ' Worksheets.Add puts the new sheet before the active sheet
                                    ' and makes it active, so later ActiveSheet writes go to it.
                                    If Not SheetExists(ExcelObjects, VarType) Then
                                        ExcelObjects.Worksheets.Add.Name = VarType
                                    End If
                                End If

                            Case "CalculateWorkSheetXLS", "CalculateWorkSheetXLSX"


                                ' Recalculates the named sheet, or the active sheet when no name
                                ' is given.
                                If VarType <> "" Then
                                    ExcelObjects.Worksheets(VarType).Calculate()
                                Else
                                    ExcelObjects.ActiveSheet.Calculate()
                                End If

                            Case "ClearPrompts"

                                ' Empties prompt slots 1 to 10. GlobNumPrompts is left as it was.
                                tempshort = 1
                                Do
                                    GlobPromptVarName(tempshort) = ""
                                    GlobPromptLabel(tempshort) = ""
                                    GlobPromptType(tempshort) = ""
                                    GlobPromptValue(tempshort) = ""
                                    GlobPromptPromptNum(tempshort) = ""
                                    tempshort = tempshort + 1
                                Loop Until tempshort > 10

                            Case "Decimal", "Decimals"

                                ' Sets the decimals used by later batch output. Non-numeric text
                                ' leaves the earlier setting in place.
                                TempStr2 = VarType

                                If TempStr2 <> "" Then
                                    If IsNumeric(TempStr2) Then
                                        GlobBatchDecimals = CInt(TempStr2)
                                    End If
                                End If

                            Case "Delete"

                                TempStr2 = VarType

                                ' A name with a drive colon or a double backslash is used as
                                ' given. Anything else is treated as relative to GlobDataPath, so
                                ' "old.txt" deletes GlobDataPath & "old.txt". A single-backslash
                                ' path such as "sub\old.txt" is also prefixed.
                                Pos1 = InStrRev(TempStr2, ":")

                                If Pos1 = 0 Then
                                    Pos1 = InStrRev(TempStr2, "\\")
                                End If
                                If Pos1 = 0 Then
                                    TempStr2 = GlobDataPath & TempStr2
                                End If

                                If FileExists(TempStr2) Then
                                    Kill(TempStr2)
                                End If

                            Case "DestroyMatrixVars"

                                Call EncoreFunctions.DestroyMatrixVars(hMatrixSales)


                            Case "DisguiseData"

                                ' VarType gives a whole-number mode (0 if missing), and VarDesc
                                ' and cell give two doubles passed on to DisguiseData.
                                tempshort = 0
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                    End If
                                End If
                                If VarDesc <> "" Then
                                    If IsNumeric(VarDesc) Then
                                        TempNum = CDbl(VarDesc)
                                    End If
                                End If
                                If cell <> "" Then
                                    If IsNumeric(cell) Then
                                        TempNum2 = CDbl(cell)
                                    End If
                                End If
                                Dim FirstCol As Short
                                ' Each end of the column range can be a number or a column name
                                ' that is looked up. Missing ends default to column 1 and the last
                                ' column, so FileName "Jan" with an empty Value covers Jan through
                                ' the last column.
                                If FileName <> "" Then
                                    If IsNumeric(FileName) Then
                                        FirstCol = CInt(FileName)
                                    Else
                                        FirstCol = EncoreFunctions.LookupColName(hMatrixSales, FileName)
                                    End If
                                Else
                                    FirstCol = 1
                                End If
                                Dim LastCol As Short
                                If Value <> "" Then
                                    If IsNumeric(Value) Then
                                        LastCol = CInt(Value)
                                    Else
                                        LastCol = EncoreFunctions.LookupColName(hMatrixSales, Value)
                                    End If
                                Else
                                    LastCol = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 2)
                                End If

                                Call DisguiseData(tempshort, TempNum, TempNum2, FirstCol, LastCol)


                            Case "Display", "TWWriteLn"

                                ' The window keeps a rolling view. When the counter passes 50 the
                                ' window is cleared and the counter restarts at 0, so roughly
                                ' fifty lines show at a time, while GlobRCLOutputStr keeps the
                                ' full history.
                                GlobRCLOutputLineNum = GlobRCLOutputLineNum + 1
                                If GlobRCLOutputLineNum > 50 Then
                                    txtRCLOutput.Text = ""
                                    GlobRCLOutputLineNum = 0
                                End If
                                txtRCLOutput.Text = txtRCLOutput.Text & VarType & vbCrLf
                                txtRCLOutput.Refresh()
                                GlobRCLOutputStr = GlobRCLOutputStr & VarType & vbCrLf

                            Case "DisplayEvery"

                                ' Shows VarDesc only on every Nth call, with N taken from VarType.
                                ' With N = 3, calls 1 and 2 are silent, call 3 shows the text and
                                ' resets the count. The counter is global, so every DisplayEvery
                                ' line in the run shares it.
                                If IsNumeric(VarType) Then
                                    tempshort = CInt(VarType)
                                    GlobNumDisplayItems = GlobNumDisplayItems + 1
                                    If GlobNumDisplayItems = tempshort Then

                                        GlobRCLOutputLineNum = GlobRCLOutputLineNum + 1
                                        If GlobRCLOutputLineNum > 50 Then
                                            txtRCLOutput.Text = ""
                                            GlobRCLOutputLineNum = 0
                                        End If
                                        txtRCLOutput.Text = txtRCLOutput.Text & VarDesc & vbCrLf
                                        txtRCLOutput.Refresh()
                                        GlobRCLOutputStr = GlobRCLOutputStr & VarDesc & vbCrLf
                                        GlobNumDisplayItems = 0
                                    End If
                                End If

                            Case "ELSE"

                                ' Execution reaches ELSE after the IF branch has run. When a
                                ' positive end line is stored for this level, execution resumes
                                ' after that line, so the ELSE branch is skipped.
                                GlobIfLevel = GlobIfLevel + 1
                                If ElseEndCtr(GlobIfLevel) > 0 Then
                                    BatchLineNum = ElseEndCtr(GlobIfLevel) + 1
                                    OrigMenuLineNum = 1
                                    If BatchLineNum > 1 Then
                                        For I = 1 To BatchLineNum - 1
                                            OrigMenuLineNum = OrigMenuLineNum + Len(BatchFileBuff(BatchLineNum))
                                        Next I
                                    End If
                                End If

                            Case "End"

                                ' Pops one IF level and never goes below 0.
                                If GlobIfLevel > 0 Then
                                    GlobIfLevel = GlobIfLevel - 1
                                End If

                            Case "EndWhile"

                                ' Returns to the line stored for the innermost WHILE and pops that
                                ' level, so the stored line is the next one executed.
                                If GlobWhileLevel > 0 Then
                                    BatchLineNum = GlobWhileStartCode(GlobWhileLevel)
                                    GlobWhileLevel = GlobWhileLevel - 1
                                End If

                            Case "EndByColComparison"

                                Call DoEndByColComparison()

                            Case "Exit"

                                ' Ends the run by moving past the last line. The loop then
                                ' finishes normally, including the print end-doc and Excel
                                ' cleanup.
                                BatchLineNum = NumBatchLines + 1

                            Case "ExitAutomator"

                                ' Leaves the function at once with -1, so the caller can tell it
                                ' apart from a normal end. The end-of-run print end-doc and Excel
                                ' close after the loop are skipped.
                                BatchLineNum = NumBatchLines + 1
                                DoBatchRunFile = -1
                                Exit Function

                            ' The End statement stops the whole process right away. No later lines
                            ' run, nothing is cleaned up and nothing is returned.
                            Case "ExitSurvivalWare"

                                End

                            Case "Extract", "ExtractAdd", "ExtractSubtract", "ExtractMultiply", "ExtractDivide", "ExtractPercent"

                                ' The source file named by VarType must exist. Each start can be a
                                ' number or a row or column name. The file position defaults to
                                ' the matrix position, and the last row and column default to
                                ' VLastRow and VLastCol. VarDesc "5", an empty cell and FileName
                                ' "20" give matrix row 5, file row 5 and last row 20.
                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        If IsNumeric(VarDesc) Then
                                            MtxFirstRow = CInt(VarDesc)
                                        Else
                                            MtxFirstRow = EncoreFunctions.GetRowNum(hMatrixSales, VarDesc)
                                        End If
                                        If cell <> "" Then
                                            If IsNumeric(cell) Then
                                                FileFirstRow = CInt(cell)
                                            Else
                                                FileFirstRow = EncoreFunctions.GetRowNum(hMatrixSales, cell)
                                            End If
                                        Else
                                            FileFirstRow = MtxFirstRow
                                        End If
                                        MtxLastRow = EncoreFunctions.VLastRow
                                        If FileName <> "" Then
                                            If IsNumeric(FileName) Then
                                                MtxLastRow = CInt(FileName)
                                            End If
                                        End If
                                        If IsNumeric(Value) Then
                                            MtxFirstCol = CInt(Value)
                                        Else
                                            MtxFirstCol = EncoreFunctions.LookupColName(hMatrixSales, Value)
                                        End If
                                        If ColName <> "" Then
                                            If IsNumeric(ColName) Then
                                                FileFirstCol = CInt(ColName)
                                            Else
                                                FileFirstCol = EncoreFunctions.LookupColName(hMatrixSales, ColName)
                                            End If
                                        Else
                                            FileFirstCol = MtxFirstCol
                                        End If
                                        MtxLastCol = EncoreFunctions.VLastCol
                                        If VarNameDescription <> "" Then
                                            If IsNumeric(VarNameDescription) Then
                                                MtxLastCol = CInt(VarNameDescription)
                                            End If
                                        End If
                                        ' NumRows and NumCols count the rows and columns from
                                        ' the first to the last, both included.
                                        lpextractitem.MtxFirstRow = MtxFirstRow
                                        lpextractitem.MtxFirstCol = MtxFirstCol
                                        lpextractitem.NumRows = MtxLastRow - MtxFirstRow + 1
                                        lpextractitem.NumCols = MtxLastCol - MtxFirstCol + 1
                                        lpextractitem.FileFirstRow = FileFirstRow
                                        lpextractitem.FileFirstCol = FileFirstCol
                                        ' A plain Extract uses code 1. The suffixed names choose
                                        ' the arithmetic codes 2 to 6, the same as the matrix
                                        ' commands above.
                                        ExtractTarget = 1
                                        If VarFileName = "ExtractAdd" Then
                                            ExtractTarget = 2
                                        ElseIf VarFileName = "ExtractSubtract" Then
                                            ExtractTarget = 3
                                        ElseIf VarFileName = "ExtractMultiply" Then
                                            ExtractTarget = 4
                                        ElseIf VarFileName = "ExtractDivide" Then
                                            ExtractTarget = 5
                                        ElseIf VarFileName = "ExtractPercent" Then
                                            ExtractTarget = 6
                                        End If

                                        ' "ByRowName" in IsNewTable passes flag &H10. Every other
                                        ' value passes 0.
                                        If IsNewTable = "ByRowName" Then
                                            EncoreFunctions.ExtractMatrixFile(hMatrixSales, ExtractTarget, VarType, lpextractitem, &H10)
                                        Else
                                            EncoreFunctions.ExtractMatrixFile(hMatrixSales, ExtractTarget, VarType, lpextractitem, 0)
                                        End If
                                    End If
                                End If

                            Case "GetMatrix"

                                ' The result of GetMatrix goes into AnError, so a nonzero result
                                ' stops the main loop after this line.
                                AnError = DoGetMatrixBatch(VarType, LogFileName)

                            Case "GetPromptValues"


                                ' Reads the INI file written by SavePromptValues. Names come from
                                ' keys VarName1 to VarName10 in section VarNames, and each name's
                                ' value comes from section Overall and is stored as a text batch
                                ' variable. Slots with no name keep their old prompt name.
                                If VarType <> "" Then
                                    tempshort = 1
                                    Do
                                        TempStr2 = ReadINIString("VarNames", "VarName" & Format(tempshort), VarType, WriteFileNum)
                                        If TempStr2 <> "" Then
                                            GlobPromptVarName(tempshort) = TempStr2
                                            TempStr3 = ReadINIString("Overall", GlobPromptVarName(tempshort), VarType, WriteFileNum)
                                            tempshort2 = GetBatchVarNum(GlobPromptVarName(tempshort))
                                            BatchDominantType(tempshort2) = "T"
                                            BatchTxtVal(tempshort2) = TempStr3
                                        End If
                                        tempshort = tempshort + 1
                                    Loop Until tempshort > 10
                                End If

                            Case "GetRowMap"

                                GetRowMap(VarType)

                            Case "HourGlass"

                                ' An empty argument or "On" shows the wait cursor. Any other text
                                ' restores the default cursor.
                                If VarType = "" Or VarType = "On" Then
                                    CallingForm.Cursor = Cursors.WaitCursor
                                Else
                                    CallingForm.Cursor = Cursors.Default
                                End If


                            Case "InitFlexNames"

                                ' Both ends of the row range can be numbers or row names. Every
                                ' row from start to end inclusive has its flex name cleared, so 10
                                ' to 12 clears three rows. A start of 0 or an end before the start
                                ' clears nothing.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                    Else
                                        tempshort = EncoreFunctions.GetRowNum(hMatrixSales, VarType)
                                    End If
                                End If
                                If VarDesc <> "" Then
                                    If IsNumeric(VarDesc) Then
                                        tempshort2 = CShort(VarDesc)
                                    Else
                                        tempshort2 = EncoreFunctions.GetRowNum(hMatrixSales, VarDesc)
                                    End If
                                End If
                                If tempshort > 0 And tempshort2 >= tempshort Then
                                    For TempRowNum = tempshort To tempshort2
                                        EncoreFunctions.SetFlexName(hMatrixSales, TempRowNum, "")
                                    Next TempRowNum
                                End If

                                ' "ImportOther" in cell also sets the NumImportOthRows matrix
                                ' variable back to "0".
                                If cell = "ImportOther" Then
                                    EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportOthRows", "0")
                                End If


                            Case "InitMatrixVars"

                                ' Runs only when VarType is numeric, and passes that number on to
                                ' SetMatrixVarsInFile.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                        SetMatrixVarsInFile(hMatrixSales, tempshort, "")
                                    End If
                                End If

                            Case "Jump"

                                ' Jump replaces the running script with another file. The calling
                                ' script's name is kept in GlobFromBatchFileName. Batch variables,
                                ' open files, Excel and the IF/WHILE levels carry over unchanged.
                                GlobFromBatchFileName = BatchFilename

                                If VarType <> "" Then
                                    If FileExists(VarType) Then

                                        ' Check-mark positions start empty for the new script,
                                        ' with elements 0 to 10.
                                        ReDim GlobCheckMarkRownum(10)
                                        ReDim GlobCheckMarkColnum(10)


                                        ' The script name, global name and run log all switch to
                                        ' the new file, so later Jumps and MsgBox titles use it.
                                        BatchFilename = VarType

                                        GlobCurrBatchFileName = BatchFilename

                                        Pos2 = InStrRev(BatchFilename, ".")
                                        ALogString = Mid(BatchFilename, 1, Pos2) & "RunLog"

                                        AppendToLogFile(ALogString, "Automator file: " & BatchFilename)


                                        objtmp = CreateObject("Scripting.FileSystemObject")
                                        fs = objtmp.GetFile(BatchFilename)
                                        ReadStream = fs.openastextstream(1)
                                        AnError = 0

                                        ' The new script is read with the same blank-line and
                                        ' bracket rules as the first load, into the same buffer
                                        ' starting at index 1.
                                        BatchLineNum = 1
                                        Do Until ReadStream.AtEndOfStream
                                            TempStr = ReadStream.ReadLine
                                            If TempStr = "" Then Continue Do
                                            TempStr = Trim(TempStr)
                                            If TempStr = "" Then Continue Do

                                            If DoingBracket <> 0 Then
                                                charpos = InStr(TempStr, "}")
                                                If charpos > 0 Then
                                                    If charpos < Len(TempStr) Then
                                                        TempStr = Mid(TempStr, charpos + 1)
                                                    Else
                                                        TempStr = " "
                                                    End If
                                                    DoingBracket = 0
                                                Else
                                                    TempStr = " "
                                                End If
                                            Else
                                                charpos = InStr(TempStr, "{")
                                                If charpos > 0 Then
                                                    semipos = InStr(charpos + 1, TempStr, "}")
                                                    If semipos <= 0 Then
                                                        DoingBracket = -1
                                                    End If
                                                End If
                                            End If

                                            ' A trailing "&" joins the next line, again while the
                                            ' joined text still ends in "&", as in the first load.
                                            Do While Mid(TempStr, Len(TempStr), 1) = "&"
                                                ALine2 = ReadStream.ReadLine
                                                If Len(TempStr) > 1 Then
                                                    TempStr = Mid(TempStr, 1, Len(TempStr) - 1) & Trim(ALine2)
                                                Else
                                                    TempStr = Trim(ALine2)
                                                End If
                                                If Len(TempStr) <= 1 Then Exit Do
                                            Loop
                                            ReDim Preserve BatchFileBuff(BatchLineNum)
                                            BatchFileBuff(BatchLineNum) = TempStr
                                            BatchLineNum = BatchLineNum + 1

                                        Loop
                                        NumBatchLines = BatchLineNum - 1

                                        NumRowNames = NumRowNames + 1


                                        ReadStream.close()
                                        BatchLineNum = 1
                                        OrigMenuLineNum = 1
                                        WhileLevel = 0

                                    End If
                                End If

                            Case "StartMenu", "Menu"


                                ' Records this StartMenu line so that MenuItem and EndMenu can
                                ' come back to it, and raises the menu flag.
                                LogicEndCtr = BatchLineNum - 1
                                WhileLevel = -1

                                ' The menu routine gets the script name, buffer and counter and
                                ' returns the line to continue from.
                                BatchLineNum = DoBatchInLineMenu(VarType, VarDesc, BatchFilename, BatchFileBuff, NumBatchLines, BatchLineNum, txtBatchFileDisplay, CurrMonth, CurrYear)

                            Case "MenuItem", "EndMenu"


                                ' Reaching a MenuItem or EndMenu in normal flow returns execution
                                ' to the StartMenu line. If no StartMenu set the flag, an error
                                ' ends the run.
                                If WhileLevel <> -1 Then
                                    MsgBox("Error: " & VarFileName & " without preceding StartMenu commnad.")
                                    AnError = -1
                                Else
                                    BatchLineNum = LogicEndCtr
                                End If

                                ' EndMenu clears the flag. If execution returned to StartMenu just
                                ' above, that line raises it again.
                                If VarFileName = "EndMenu" Then WhileLevel = 0

                            ' These menu settings do nothing here. They are listed so they are not
                            ' reported as bad function names.
                            Case "SetMenuIcon", "SetShortText", "SetLongText", "MenuPicture", "MenuIconUpperRight", "SetCheckMark", "MenuRightClick"

                            Case "ExitMenu"

                                ' The search starts at the next line and looks for a line that
                                ' trims to exactly "EndMenu" (in any case). Execution resumes
                                ' after it. If none is found, execution simply goes on.
                                For I = BatchLineNum To NumBatchLines
                                    TempStr = BatchFileBuff(I)
                                    If Trim(TempStr) = "EndMenu" Then
                                        BatchLineNum = I + 1
                                        WhileLevel = 0
                                        Exit For
                                    End If
                                Next I

                            Case "MkDir"


                                If VarType <> "" Then
                                    MkDir(VarType)
                                End If

                            Case "MigrateMatrix"

                                Call DoMigrateMatrix(VarType)


                            Case "MigrateModel"


                                Call MigrateModel(VarType, VarDesc)

                            Case "MsgBox"


                                ' The message text and the script's file name reach the custom
                                ' message form through two globals, and the form is shown modally.
                                GlobInsertStr = VarType
                                GlobAddNewStr = GetFileAndExtension(BatchFilename)
                                frmCustomMsgBox.ShowDialog()

                            Case "NewMatrix"


                                Call DoNewMatrix(VarType, VarDesc, cell, FileName, Value, ColName)

                            Case "OpenTextFile"


                                ' The slot number comes from cell and defaults to 1.
                                tempshort = 1
                                If cell <> "" Then
                                    If IsNumeric(cell) Then
                                        tempshort = CShort(cell)
                                    End If
                                End If


                                If VarType <> "" Then
                                    ' An empty mode or "Read" opens the file for reading as text,
                                    ' but only if it exists. Only one read stream is held at a
                                    ' time.
                                    If (VarDesc = "") Or (VarDesc = "Read") Then
                                        If FileExists(VarType) Then
                                            GlobReadingTextFile = -1
                                            objtmp = CreateObject("Scripting.FileSystemObject")
                                            fs = objtmp.GetFile(VarType)
                                            x = fs.openastextstream(1)
                                        End If
                                    ElseIf VarDesc = "Write" Then
                                        ' Write mode deletes any existing file and creates it
                                        ' again with ASCII encoding. The open is skipped when the
                                        ' slot is not above J.
                                        If FileExists(VarType) Then
                                            Kill(VarType)
                                        End If
                                        If tempshort > J Then
                                            ReDim Preserve WriteInfo(tempshort)
                                            ReDim Preserve WriteFileIsOpen(tempshort)
                                            Dim MyASCII As New System.Text.ASCIIEncoding
                                            WriteInfo(tempshort) = My.Computer.FileSystem.OpenTextFileWriter(VarType, False, MyASCII)
                                            WriteFileIsOpen(tempshort) = -1
                                            J = tempshort
                                        End If
                                    ElseIf VarDesc = "Append" Then
                                        ' Append keeps the existing content and uses the writer's
                                        ' default encoding, not ASCII. It has the same rule that
                                        ' the slot must be above J.
                                        If tempshort > J Then
                                            ReDim Preserve WriteInfo(tempshort)
                                            ReDim Preserve WriteFileIsOpen(tempshort)
                                            WriteInfo(tempshort) = My.Computer.FileSystem.OpenTextFileWriter(VarType, True)
                                            WriteFileIsOpen(tempshort) = -1
                                            J = tempshort
                                        End If
                                    End If
                                End If

                            Case "OpenTextWindow", "ClearTextWindow"


                                ' Shows the output window sized like the script display. It is
                                ' cleared unless VarType is "Append", so ClearTextWindow also
                                ' clears by default.
                                txtRCLOutput.Visible = True
                                If VarType <> "Append" Then txtRCLOutput.Text = ""
                                txtRCLOutput.Height = txtBatchFileDisplay.Height
                                txtRCLOutput.Width = txtBatchFileDisplay.Width
                                txtRCLOutput.Refresh()

                            Case "OpenXLSFile", "OpenXLSXFile"

                                ' Opens the workbook in a new Excel instance, read-only when
                                ' VarDesc is "ReadOnly", and sets the flag that the end-of-run
                                ' cleanup checks.
                                If FileExists(VarType) Then


                                    ExcelObjects = CreateObject("Excel.Application")

                                    If VarDesc = "ReadOnly" Then
                                        ExcelObjects.Workbooks.Open(Filename:=VarType, ReadOnly:=True)
                                    Else
                                        ExcelObjects.Workbooks.Open(VarType)
                                    End If
                                    GLobXLSFileIsOpen = True
                                End If

                            Case "PreviewReport"

                                ' The report month is VarNameDescription, or the last actual month
                                ' when that is empty.
                                If VarNameDescription = "" Then
                                    tempshort = GlobLastActMonth
                                Else
                                    tempshort = CShort(VarNameDescription)
                                End If

                                ' Preview is the default here. "Print" in IsNewTable switches this
                                ' report to printing.
                                If IsNewTable = "Print" Then
                                    ReportingFunctions.SetToPrint()
                                Else
                                    ReportingFunctions.SetToPreview()
                                End If
                                ' Marks that a print job is open, so the end of the run calls
                                ' DoPrintEndDoc.
                                GlobNeedPrinterEnddoc = -1

                                ' The reporting side's matrix handle is pointed at the sales
                                ' matrix before the report is queued.
                                EncoreFunctions.hMatrix = hMatrixSales
                                AddReportToQueue(VarType, GlobComparisonGroup, 0, "", 0, "", 0, 0, VarDesc, cell, FileName, Value, tempshort, ColName, -1, GlobPeriodType, 1, "", 0, 0, 0, "", "")

                            Case "PrintEndDoc", "EndPrintJob"

                                Call DoPrintEndDoc(pd)


                            Case "PrintReport"


                                If VarNameDescription = "" Then
                                    tempshort = GlobLastActMonth
                                Else
                                    tempshort = CShort(VarNameDescription)
                                End If

                                ' Printing is the default here. "Preview" in IsNewTable switches
                                ' this report to a preview.
                                If IsNewTable = "Preview" Then
                                    ReportingFunctions.SetToPreview()
                                Else
                                    ReportingFunctions.SetToPrint()
                                End If
                                GlobNeedPrinterEnddoc = -1

                                EncoreFunctions.hMatrix = hMatrixSales
                                ' The current matrix is saved to a new report matrix file, and a
                                ' load of that file is queued ahead of the report.
                                TempStr2 = GetNextRepMtxFileName()
                                Call DoSaveMatrixBatch(TempStr2, LogFileName)
                                AddGetMatrixToQueue(TempStr2)
                                AddReportToQueue(VarType, GlobComparisonGroup, 0, "", 0, "", 0, 0, VarDesc, cell, FileName, Value, tempshort, ColName, -1, GlobPeriodType, 1, "", 0, 0, 0, "", "")

                            Case "PrintByColReport"


                                ' The by-column report is keyed to one column. A name in
                                ' IsNewTable is looked up. Otherwise the CYActMon matrix variable
                                ' gives the column number and its name is read back.
                                If IsNewTable <> "" Then
                                    tempshort = EncoreFunctions.LookupColName(hMatrixSales, IsNewTable)
                                Else
                                    Dim StrHandle As Integer = EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", "")
                                    tempshort = CShort(EncoreFunctions.GetAPIString(StrHandle))
                                    StrHandle = EncoreFunctions.GetColName(hMatrixSales, tempshort)
                                    IsNewTable = EncoreFunctions.GetAPIString(StrHandle)
                                End If

                                ' The column number and name are stored as the text batch
                                ' variables ByColNum and ByColName.
                                TempStr2 = Format(tempshort)
                                tempshort = GetBatchVarNum("ByColNum")
                                BatchTxtVal(tempshort) = TempStr2
                                BatchDominantType(tempshort) = "T"

                                tempshort = GetBatchVarNum("ByColName")
                                BatchTxtVal(tempshort) = IsNewTable
                                BatchDominantType(tempshort) = "T"

                                Call EncoreFunctions.SetMatrixVar(hMatrixSales, "ConsolSpecFile", VarNameDescription)

                                ' The month span defaults to 0 through 5. Numeric ConsolSpecFile
                                ' and SortKeyField replace its start and end, so "2" and "7" give
                                ' months 2 to 7.
                                ByColStartMonth = 0
                                ByColEndMonth = 5

                                If ConsolSpecFile <> "" Then
                                    If IsNumeric(ConsolSpecFile) Then ByColStartMonth = CShort(ConsolSpecFile)
                                End If
                                If SortKeyField <> "" Then
                                    If IsNumeric(SortKeyField) Then ByColEndMonth = CShort(SortKeyField)
                                End If

                                GlobNeedPrinterEnddoc = -1

                                EncoreFunctions.hMatrix = hMatrixSales
                                AddReportToQueue(VarType, GlobComparisonGroup, 0, VarNameDescription, 0, "", 0, 0, VarDesc, cell, FileName, Value, GlobLastActMonth, ColName, -1, GlobPeriodType, 1, GlobByColPref, ByColStartMonth, ByColEndMonth, 0, "", "")

                            Case "PrintRankReport"

                                ' The report month comes from cell, or the last actual month when
                                ' cell is empty.
                                If cell = "" Then
                                    tempshort = GlobLastActMonth
                                Else
                                    tempshort = CInt(cell)
                                End If
                                ' A temporary rank spec is written next to the all-models INI
                                ' file, printed and then deleted, so it does not last beyond this
                                ' command.
                                temppath = GetPathOnly(GlobIniFileName_AllModels)
                                TempStr2 = temppath & "Temp~.SRR"

                                Call CreateTempSrrFile(VarType, TempStr2, FileName, Value, ColName, VarNameDescription, IsNewTable, ConsolSpecFile)
                                GlobNeedPrinterEnddoc = -1

                                Call DoPrintRankReport(pd, TempStr2, VarDesc, tempshort)
                                Kill(TempStr2)

                            Case "PrintReportPackage"


                                ' The package month comes from VarDesc, or the last actual month
                                ' when VarDesc is empty. Report parameters are reset before
                                ' printing.
                                If VarDesc = "" Then
                                    tempshort = GlobLastActMonth
                                Else
                                    tempshort = CInt(VarDesc)
                                End If
                                GlobNeedPrinterEnddoc = -1


                                Call ReportingFunctions.ResetReportParams(-1)


                                Call DoPrintReportPackage(XLSRepFile, pd, VarType, tempshort)

                            Case "PutCell", "PostCell"


                                ' A numeric VarType is used as the value, "NA" is the matrix's NA
                                ' constant, and anything else is 0.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        TempNum = CDbl(VarType)
                                    ElseIf VarType = "NA" Then
                                        TempNum = EncoreFunctions.NAConst()
                                    Else
                                        TempNum = 0
                                    End If
                                Else
                                    TempNum = 0
                                End If
                                ' The row and column can each be a number or a name. Nothing is
                                ' written unless both are given and the row is above 0.
                                If VarDesc <> "" Then
                                    If IsNumeric(VarDesc) Then
                                        TempRowNum = CInt(VarDesc)
                                    Else
                                        TempRowNum = EncoreFunctions.GetRowNum(hMatrixSales, VarDesc)
                                    End If
                                    If cell <> "" Then
                                        If IsNumeric(cell) Then
                                            TempColNum = CInt(cell)
                                        Else
                                            TempColNum = EncoreFunctions.LookupColName(hMatrixSales, cell)
                                        End If
                                        If TempRowNum > 0 Then
                                            ' PostCell adds to the current cell value: 100 in the
                                            ' cell with VarType "25" stores 125.
                                            If VarFileName = "PostCell" Then
                                                Call EncoreFunctions.GetCell(hMatrixSales, TempNum2, TempRowNum, TempColNum)
                                                TempNum = TempNum + TempNum2
                                            End If
                                            Call EncoreFunctions.PutCell(hMatrixSales, TempNum, TempRowNum, TempColNum)
                                        End If
                                    End If


                                End If

                            Case "ZeroNote"

                                FindAndDeleteNote(VarType, VarDesc)


                            Case "ZeroRowNotes"


                                DeleteRowNotes(VarType, VarDesc, cell)

                            Case "ZeroColNotes"

                                DeleteColNotes(VarType, VarDesc, cell)

                            Case "PutNote"

                                ' UpdateNote takes VarDesc and cell first, with VarType as its
                                ' third argument.
                                UpdateNote(VarDesc, cell, VarType)

                            Case "ReadInNotesFile"

                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        Call ReadNotesFile(VarType)
                                    End If
                                End If

                            Case "ReadInTextFile"
                                If VarType <> "" Then
                                    If FileExists(VarType) Then

                                        ' The whole file is read into one global string and
                                        ' replaces its earlier content.
                                        GlobBigMofoString = My.Computer.FileSystem.ReadAllText(VarType)
                                    End If
                                End If

                            Case "RenameFile"
                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        ' VarDesc is used as the new name within the same folder,
                                        ' because RenameFile takes a name rather than a path.
                                        My.Computer.FileSystem.RenameFile(VarType, VarDesc)
                                    End If
                                End If

                            Case "ReplaceTextFromList"
                                ' The three numeric arguments default to 0 when missing or not
                                ' numeric. The script display control and script name are passed
                                ' on as well.
                                tempshort = 0
                                tempshort2 = 0
                                tempshort3 = 0
                                If FileName <> "" Then
                                    If IsNumeric(FileName) Then tempshort = CShort(FileName)
                                End If
                                If Value <> "" Then
                                    If IsNumeric(Value) Then tempshort2 = CShort(Value)
                                End If
                                If ColName <> "" Then
                                    If IsNumeric(ColName) Then tempshort3 = CShort(ColName)
                                End If
                                DoReplaceTextFromList(VarType, VarDesc, cell, tempshort, tempshort2, tempshort3, txtBatchFileDisplay, BatchFilename)

                            Case "ReplicateColumn"

                                DoReplicateColumn(VarType, VarDesc, cell)

                            Case "RollOverMatrixFile"

                                ' Runs only when the matrix file exists. VarDesc gives the count,
                                ' which is 0 when empty.
                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        tempshort = 0
                                        If VarDesc <> "" Then
                                            tempshort = CInt(VarDesc)
                                        End If
                                        Call DoBatchRollOver(VarType, cell, tempshort, FileName)
                                    End If
                                End If

                            Case "RunLog"

                                ' Only "Off" turns run logging off. Any other value, including an
                                ' empty one, turns it on.
                                If VarType = "Off" Then DoingRunLog = 0 Else DoingRunLog = -1


                            Case "RunCommandLocator"


                                ' cell, FileName and Value are turned into numbers that default to
                                ' 0. The output window is passed so the locator can write to it.
                                tempshort = 0
                                tempshort2 = 0
                                tempshort3 = 0
                                If cell <> "" Then
                                    If IsNumeric(cell) Then
                                        tempshort = CShort(cell)
                                    End If
                                End If
                                If FileName <> "" Then
                                    If IsNumeric(FileName) Then
                                        tempshort2 = CShort(FileName)
                                    End If
                                End If
                                If Value <> "" Then
                                    If IsNumeric(Value) Then
                                        tempshort3 = CShort(Value)
                                    End If
                                End If
                                Call DoCommandLocator(VarType, VarDesc, tempshort, tempshort2, tempshort3, ColName, VarNameDescription, txtRCLOutput)


                            Case "SaveForecastLog"

                                SaveProjLoggingFile(FMFileName, "Yes", VarType)

                            Case "SaveNotesFile"


                                WriteNotesFile(VarType)

                            Case "SaveMatrix"

                                ' The matrix is saved first, and then the projection log is
                                ' written for the same file name.
                                Call DoSaveMatrixBatch(VarType, LogFileName)
                                SaveProjLoggingFile(VarType, GLobLoggingProjections, "")

                            Case "SavePromptValues"

                                ' Any old file is deleted first so stale keys do not survive. Each
                                ' named prompt slot writes its current text value under Overall
                                ' and its name under VarNames as VarName1 to VarName10, the layout
                                ' that GetPromptValues reads back.
                                If VarType <> "" Then

                                    If FileExists(VarType) Then
                                        Kill(VarType)
                                    End If
                                    tempshort = 1
                                    Do
                                        If GlobPromptVarName(tempshort) <> "" Then
                                            tempshort2 = GetBatchVarNum(GlobPromptVarName(tempshort))
                                            TempStr2 = BatchTxtVal(tempshort2)
                                            WriteINIString(VarType, "Overall", GlobPromptVarName(tempshort), TempStr2)
                                            WriteINIString(VarType, "VarNames", "VarName" & Format(tempshort), GlobPromptVarName(tempshort))
                                        End If
                                        tempshort = tempshort + 1
                                    Loop Until tempshort > 10
                                End If

                            Case "SaveRowsInList"

                                Call DoSaveRowsInList(VarType, VarDesc, cell, FileName, Value, ColName, VarNameDescription, IsNewTable)


                            Case "SaveUserPreferences"

                                Call WriteUserPreferences(VarType)

                            Case "SetActiveSCLFile"


                                ' Sets the active consolidation list without checking that the
                                ' file exists. SetDefaultSCLFile below requires the file.
                                GlobConsolListFileName = VarType

                                Call SetGlobSCLFileName(GlobModelName)

                            Case "SetKeyLinesFileName"


                                GlobKeyLinesFileName = VarType

                            Case "SetFlexName"

                                ' The row can be a number or a row name. Row 0 is skipped.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                    Else
                                        tempshort = EncoreFunctions.GetRowNum(hMatrixSales, VarType)
                                    End If
                                End If
                                If tempshort <> 0 Then
                                    Call EncoreFunctions.SetFlexName(hMatrixSales, tempshort, VarDesc)
                                End If


                            Case "SetForecastYearsAsMonths"

                                ' Stores the value as a matrix variable and then refreshes the NY
                                ' flag from it.
                                Call EncoreFunctions.SetMatrixVar(hMatrixSales, "NumProjYearsAsMonths", VarType)

                                Call UpdateNYFlag()
                            Case "SetLastActInAllFiles"

                                Call SetLastActInAllFiles(txtDisplay, VarType, VarDesc, cell)

                            Case "SetCurrYear"


                                ' A numeric year sets the fiscal year and then refreshes the
                                ' matrix variables for the last actual month.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        GlobCurrFiscalYear = CShort(VarType)
                                        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
                                    End If
                                End If

                            Case "SetColName"

                                ' Renames one column, only when a numeric column number is given.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                        EncoreFunctions.SetColName(hMatrixSales, tempshort, VarDesc)
                                    End If
                                End If


                            Case "SetAllColNames"


                                tempshort = 0
                                tempshort2 = 0
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                    End If
                                End If
                                If VarDesc <> "" Then
                                    If IsNumeric(VarDesc) Then
                                        tempshort2 = CShort(VarDesc)
                                    End If
                                End If
                                ' Only when both the fiscal year and the year-end are positive
                                ' does it store them and rebuild every column name.
                                If tempshort > 0 And tempshort2 > 0 Then
                                    GlobCurrFiscalYear = tempshort
                                    GlobFYEnd = tempshort2
                                    SetFMColNames(hMatrixSales, tempshort, GlobModelName, tempshort2)
                                End If

                            Case "SetByColWidth"


                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        GlobByColWidth = CShort(VarType)
                                    End If
                                End If

                            Case "SetByColPref"

                                GlobByColPref = VarType

                            Case "SetColumnsPerPage"


                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        GlobColumnsPerPage = CShort(VarType)
                                    End If
                                End If

                            Case "SetColValues"

                                DoSetColValues(VarType, VarDesc, cell, FileName)

                            Case "SetCompanyLogo"

                                ' "Small" in VarDesc sets the small logo. Any other value sets the
                                ' big logo. Each is kept both in a global and as a matrix
                                ' variable.
                                If VarDesc = "Small" Then
                                    GlobSmallLogoFileName = VarType
                                    EncoreFunctions.SetMatrixVar(hMatrixSales, "SmallLogoFileName", VarType)
                                Else
                                    GlobBigLogoFileName = VarType
                                    EncoreFunctions.SetMatrixVar(hMatrixSales, "BigLogoFileName", VarType)
                                End If

                            Case "SetCompanyName"

                                GlobCompName = VarType

                                EncoreFunctions.SetMatrixVar(hMatrixSales, "CompName", VarType)

                            Case "SetComparisonGroup"

                                ' The comparison group keeps only the file part of VarType and is
                                ' also written to the user's profile INI as the default.
                                Dim ProfileFileName As String = GetUserProfileFile(GlobModelName, GlobUserName)

                                GlobComparisonGroup = GetFileOnly(VarType)

                                WriteINIString(ProfileFileName, "Overall", "DefaultComparisonGroup", GlobComparisonGroup)

                            Case "SetCompID"

                                GlobCompID = VarType

                                EncoreFunctions.SetMatrixVar(hMatrixSales, "CompID", VarType)

                            Case "SetSaveDMF"

                                Call SetSaveDMF(GlobModelName, VarType)

                            Case "SetUserPath"


                                GlobUserPath = VarType

                            Case "SetDataPath"


                                GlobDataPath = VarType

                            Case "SetDefaultSCLFile"


                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        GlobConsolListFileName = VarType

                                        Call SetGlobSCLFileName(GlobModelName)

                                    End If
                                End If

                            Case "SaveXLSFile", "SaveXLSXFile"


                                ' With a path the active workbook is saved under that name.
                                ' Without one it is saved in place.
                                If VarType <> "" Then
                                    ExcelObjects.ActiveWorkbook.SaveAs(VarType)
                                Else
                                    ExcelObjects.ActiveWorkbook.Save()
                                End If

                            Case "SaveZip", "SetSaveZip"

                                ' Only "Off" disables zipped saves. Any other value enables them.
                                If VarType = "Off" Then
                                    GlobSaveZip = 0
                                Else
                                    GlobSaveZip = -1
                                End If

                            Case "SetLastActMonth"

                                DoSetLastActMonth(VarType, VarDesc)

                            Case "SetLastActDate"

                                DoSetLastActDate(VarType)

                            Case "SetMatrixVar"


                                ' Needs a variable name in VarType. The value in VarDesc may be
                                ' empty.
                                If VarType <> "" Then
                                    Call EncoreFunctions.SetMatrixVar(hMatrixSales, VarType, VarDesc)
                                End If


                            Case "SetNumColumns"


                                ' Resizes the sales matrix to the given number of columns.
                                If VarType <> "" Then
                                    tempshort = CInt(VarType)
                                    DoColumns(tempshort, hMatrixSales)
                                End If


                            Case "SetPageNum"


                                If VarType <> "" Then
                                    tempshort = CShort(VarType)
                                End If
                                PageNum = tempshort


                            Case "SetPrompt"


                                ' Only slots 1 to 10 are accepted. GlobNumPrompts becomes the slot
                                ' just set, so setting slot 3 and then slot 1 leaves a count of 1.
                                ' Prompts should be set in ascending slot order.
                                If VarType <> "" Then
                                    If IsNumeric(VarType) Then
                                        tempshort = CInt(VarType)
                                        If tempshort >= 1 And tempshort <= 10 Then
                                            GlobNumPrompts = tempshort
                                            GlobPromptVarName(tempshort) = VarDesc
                                            GlobPromptLabel(tempshort) = cell
                                            GlobPromptType(tempshort) = FileName
                                            GlobPromptValue(tempshort) = Value
                                            GlobPromptPromptNum(tempshort) = ColName
                                        End If
                                    End If
                                End If
                            Case "SetRowValues"


                                DoSetRowValues(VarType, VarDesc, cell, FileName)

                            Case "SetRangeValues"


                                DoSetRangeValues(VarType, VarDesc, cell, FileName, Value)
                            Case "SortExcelRows"


                                DoSortExcelRows(ExcelObjects, VarType, VarDesc, cell, FileName)

                            Case "SortTextFile"


                                SortTextFile(VarType, VarDesc)

                            Case "UnZip"

                                ' ExtractToDirectory fails if any file it would extract already
                                ' exists. Under Resume Next that error is passed over.
                                ZipFile.ExtractToDirectory(VarType, VarDesc)

                            Case "UpdateDrilldownTableOnly"


                                DoUpdateDrillDownTableOnly(hMatrixSales, VarType, VarDesc)

                            Case "UseLogic"


                                ' Runs the logic file only when it exists.
                                If VarType <> "" Then
                                    If FileExists(VarType) Then
                                        Call DoUseLogicBatch(VarType)
                                    End If
                                End If

                            Case "UserSetup"

                                ' Shows the user-preference form modally. The script waits until
                                ' it closes.
                                Dim frmUserPrefObj As New frmUserPref
                                frmUserPrefObj.ShowDialog()
                                frmUserPrefObj = Nothing

                            Case "WriteIni"


                                ' Writes only when file, section and key are all given. The value
                                ' in FileName may be empty.
                                If VarType <> "" Then
                                    If VarDesc <> "" Then
                                        If cell <> "" Then
                                            Call WriteINIString(VarType, VarDesc, cell, FileName)
                                        End If
                                    End If
                                End If

                            Case "WriteLine", "WriteLn", "Write"

                                ' The slot comes from VarDesc and defaults to 1. Output goes only
                                ' to a slot within range that is flagged open. "Write" leaves out
                                ' the line break, and the other two names add one.
                                tempshort = 1
                                If VarDesc <> "" Then
                                    If IsNumeric(VarDesc) Then
                                        tempshort = CShort(VarDesc)
                                    End If
                                End If
                                If tempshort >= 0 And tempshort <= J Then
                                    If WriteFileIsOpen(tempshort) = -1 Then
                                        If VarFileName = "Write" Then
                                            WriteInfo(tempshort).Write(VarType)
                                        Else
                                            WriteInfo(tempshort).WriteLine(VarType)
                                        End If
                                    End If
                                End If

                            Case "WriteCellXLS", "PostCellXLS", "WriteCellXLSX", "PostCellXLSX"

                                ' Row comes from VarDesc and column from cell, on the sheet named
                                ' in FileName or on the active sheet. The Write variants store
                                ' VarType as it is.
                                ARangeName = Nothing

                                If VarType <> "" Then
                                    If VarDesc <> "" Then
                                        TempRowNum = CShort(VarDesc)
                                        If cell <> "" Then
                                            TempColNum = CShort(cell)
                                            If FileName = "" Then
                                                If VarFileName = "PostCellXLS" Or VarFileName = "PostCellXLSX" Then
                                                    ARangeName = ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum)
                                                    TempNum = 0
                                                    If Not IsError(ARangeName) Then
                                                        If IsNumeric(ARangeName.Value) Then
                                                            TempNum = CDbl(ARangeName.Value)
                                                        End If
                                                    End If
                                                    ' The Post variants add VarType to the cell's
                                                    ' numeric value, and a non-numeric or error cell
                                                    ' counts as 0. A cell holding 10 with VarType "5"
                                                    ' becomes 15.
                                                    TempNum = TempNum + CDbl(VarType)
                                                    ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Value = TempNum
                                                Else
                                                    ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Value = VarType
                                                End If
                                            ElseIf VarFileName = "PostCellXLS" Or VarFileName = "PostCellXLSX" Then
                                                ARangeName = ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum)
                                                TempNum = 0
                                                If Not IsError(ARangeName) Then
                                                    If IsNumeric(ARangeName.Value) Then
                                                        TempNum = CDbl(ARangeName.Value)
                                                    End If
                                                End If
                                                TempNum = TempNum + CDbl(VarType)
                                                ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Value = TempNum
                                            Else
                                                ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Value = VarType
                                            End If
                                        End If
                                    End If
                                End If

                            Case "WriteCellFormatXLS", "WriteCellFormatXLSX"

                                ' Sets the cell's number format string to VarType.
                                If VarType <> "" Then
                                    If VarDesc <> "" Then
                                        TempRowNum = CShort(VarDesc)
                                        If cell <> "" Then
                                            TempColNum = CShort(cell)
                                            If FileName = "" Then
                                                ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).NumberFormat = VarType
                                            Else
                                                ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).NumberFormat = VarType
                                            End If

                                        End If
                                    End If
                                End If


                            Case "WriteCellColorXLS", "WriteCellColorXLSX"

                                ' A numeric VarType gives the interior color index. Any other text
                                ' gives 0.
                                If VarType <> "" Then
                                    tempshort = 0
                                    If IsNumeric(VarType) Then
                                        tempshort = CShort(VarType)
                                    End If

                                    If VarDesc <> "" Then
                                        TempRowNum = CShort(VarDesc)
                                        If cell <> "" Then
                                            TempColNum = CShort(cell)
                                            If FileName = "" Then
                                                ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Interior.ColorIndex = tempshort
                                            Else
                                                ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Interior.ColorIndex = tempshort
                                            End If
                                        End If
                                    End If
                                End If

                            Case "WriteCellFormulaXLS", "WriteCellFormulaXLSX"


                                ' The formula text in VarType is written even when it is empty.
                                If VarDesc <> "" Then
                                    TempRowNum = CShort(VarDesc)
                                    If cell <> "" Then
                                        TempColNum = CShort(cell)
                                        If FileName = "" Then
                                            ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Formula = VarType
                                        Else
                                            ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Formula = VarType
                                        End If

                                    End If
                                End If

                            Case "WriteCellFontNameXLS", "WriteCellFontNameXLSX"

                                If VarDesc <> "" Then
                                    TempRowNum = CShort(VarDesc)
                                    If cell <> "" Then
                                        TempColNum = CShort(cell)
                                        If FileName = "" Then
                                            ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Font.Name = VarType
                                        Else
                                            ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Font.Name = VarType
                                        End If

                                    End If
                                End If

                            Case "WriteCellFontBoldXLS", "WriteCellFontBoldXLSX"

                                tempshort = 0
                                ' "Bold" or "True" makes the font bold, and anything else makes it
                                ' not bold.
                                If (VarType = "Bold") Or (VarType = "True") Then tempshort = -1
                                If VarDesc <> "" Then
                                    TempRowNum = CShort(VarDesc)
                                    If cell <> "" Then
                                        TempColNum = CShort(cell)
                                        If FileName = "" Then
                                            ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Font.Bold = tempshort
                                        Else
                                            ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Font.Bold = tempshort
                                        End If

                                    End If
                                End If

                            Case "WriteCellFontSizeXLS", "WriteCellFontSizeXLSX"

                                If VarType <> "" Then
                                    ' The font size is 0 when VarType is not numeric.
                                    Dim FontSize As Double = 0
                                    If IsNumeric(VarType) Then
                                        FontSize = CDbl(VarType)
                                    End If
                                    If VarDesc <> "" Then
                                        TempRowNum = CShort(VarDesc)
                                        If cell <> "" Then
                                            TempColNum = CShort(cell)
                                            If FileName = "" Then
                                                ExcelObjects.ActiveSheet.Cells(TempRowNum, TempColNum).Font.Size = FontSize
                                            Else
                                                ExcelObjects.Worksheets(FileName).Cells(TempRowNum, TempColNum).Font.Size = FontSize
                                            End If
                                        End If
                                    End If
                                End If

                            Case "ZeroMatrix"

                                ' After clearing the matrix, the last-actual matrix variables are
                                ' reset for the current last actual month.
                                EncoreFunctions.ZeroMatrix(hMatrixSales)
                                SetLastActMatrixVarsForBatchCommands(hMatrixSales, GlobLastActMonth, 0)

                            Case "Zip"


                                Call DoZipFiles(VarType, VarDesc)


                            ' "Begin" does nothing. "End" was already matched by the earlier End
                            ' case.
                            Case "Begin", "End"

                            Case Else
                                ' The counter has already moved on, so the number shown is the
                                ' index of the following line. The run continues after the
                                ' message.
                                MsgBox("Line: " & CStr(BatchLineNum) & " bad function name: " & VarFileName)

                        End Select
                    End If
                End If
            End If

            ' Once past the last line with a jump-back file set, only the script name and run log
            ' switch to it. The buffer and counter stay as they are.
            If BatchLineNum > NumBatchLines Then
                If GlobBatchJumpBackFileName <> "" Then
                    If FileExists(GlobBatchJumpBackFileName) Then
                        BatchFilename = GlobBatchJumpBackFileName

                        Pos2 = InStrRev(BatchFilename, ".")
                        ALogString = Mid(BatchFilename, 1, Pos2) & "RunLog"

                        AppendToLogFile(ALogString, "Automator file: " & BatchFilename)

                    End If
                End If
            End If
        Loop
        ' Closes the read stream and the write slots the script left open, as CloseTextFile All
        ' does, so buffered lines reach their files.
        If GlobReadingTextFile = -1 Then
            GlobReadingTextFile = 0
            x.Close()
        End If
        For tempshort = 1 To J
            If WriteFileIsOpen(tempshort) = -1 Then
                WriteInfo(tempshort).Close()
                WriteFileIsOpen(tempshort) = 0
            End If
        Next tempshort
        ' Closes the print job opened by any print or preview command in this run.
        If GlobNeedPrinterEnddoc = -1 Then Call DoPrintEndDoc(pd)
        ' Closes a workbook that OpenXLSFile left open, without prompts, and shuts down that Excel
        ' instance.
        If GLobXLSFileIsOpen Then
            ExcelObjects.DisplayAlerts = False
            ExcelObjects.Workbooks.Close()
            ExcelObjects.Application.Quit()
            ExcelObjects = Nothing
            GLobXLSFileIsOpen = False
        End If
    End Function


End Module
