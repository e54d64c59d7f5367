Option Compare Text

Imports WindowsApplication1.Module1
Imports WindowsApplication1.EncoreFunctions
Imports WindowsApplication1.GlobalConstants
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module GlobalFunctionsAndSubs

    'Global variables for Project Logging

#Region "Must Not Be Declared As Part of An Automation"

    'Returns the number of files returned (so GetObjCount can go through the loop and not assign to objects returned but not chosen in the FileMenu)
    Public Function DoFileMenuMultiSelect(ByVal FMInitDir As String, ByVal FMFilter As String, ByVal FMDialogTitle As String, ByVal FMMustExist As String, ByVal InitFile As String) As Short

        Dim I As Short = 0
        Dim FileString, FileOnly As String
        Dim ListSlash As Short

        ' The dialog's FileName box wants a bare name, so any folder part is cut off after the
        ' last backslash: "C:\Models\Sales.mtx" becomes "Sales.mtx".
        If InitFile <> "" Then
            FileString = InitFile
            'peel off the path
            ListSlash = InStrRev(FileString, "\")
            If ListSlash > 0 Then
                FileString = Mid$(FileString, ListSlash + 1)
            End If
        Else
            FileString = ""
        End If

        ' OpenFileDialog.Filter needs description|pattern pairs, so a lone pattern such as "*.mtx"
        ' is doubled into "*.mtx|*.mtx"; a filter that already holds a bar is used unchanged.
        If FMFilter <> "" Then
            If InStr(FMFilter, "|") = 0 Then
                FMFilter = FMFilter & "|" & FMFilter
            End If
        End If

        GlobFileMenu = ""
        Dim OpenFileDialog1 As New OpenFileDialog()
        OpenFileDialog1.InitialDirectory = FMInitDir
        OpenFileDialog1.Filter = FMFilter
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.FileName = FileString
        ' Option Compare Text makes this test case-insensitive; an empty argument counts the same
        ' as "FileMustExist", and any other text lets the user type a file name that does not
        ' exist.
        If FMMustExist = "FileMustExist" Or FMMustExist = "" Then
            OpenFileDialog1.CheckFileExists = True
        Else
            OpenFileDialog1.CheckFileExists = False
        End If
        OpenFileDialog1.Title = FMDialogTitle
        OpenFileDialog1.Multiselect = True

        I = 0
        ' Picked files are stored from index 1 of the shared GlobFileList, with index 0 left
        ' unused, so UBound equals the count. On Cancel, GlobFileList is left as it was and the
        ' function returns the Short default of 0, so callers must loop only up to the returned
        ' count.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            For Each FileOnly In OpenFileDialog1.FileNames
                I = I + 1
                ReDim Preserve GlobFileList(I)
                GlobFileList(I) = FileOnly
            Next FileOnly
            DoFileMenuMultiSelect = UBound(GlobFileList)
        End If
    End Function
    ''' <summary>
    ''' Single-file form of the picker above: it prepares the dialog the same way but leaves its
    ''' result in GlobFileMenu, which is cleared first so that a Cancel leaves it empty.
    ''' </summary>
    Public Sub DoFileMenu(ByVal FMInitDir As String, ByVal FMFilter As String, ByVal FMDialogTitle As String, ByVal FMMustExist As String, ByVal InitFile As String)

        Dim FileString, FileOnly As String
        Dim ListSlash As Short

        If InitFile <> "" Then
            FileString = InitFile
            'peel off the path
            ListSlash = InStrRev(FileString, "\")
            If ListSlash > 0 Then
                FileString = Mid$(FileString, ListSlash + 1)
            End If
        Else
            FileString = ""
        End If

        If FMFilter <> "" Then
            If InStr(FMFilter, "|") = 0 Then
                FMFilter = FMFilter & "|" & FMFilter
            End If
        End If

        GlobFileMenu = ""
        Dim OpenFileDialog1 As New OpenFileDialog()
        OpenFileDialog1.InitialDirectory = FMInitDir
        OpenFileDialog1.Filter = FMFilter
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.FileName = FileString
        If FMMustExist = "FileMustExist" Or FMMustExist = "" Then
            OpenFileDialog1.CheckFileExists = True
        Else
            OpenFileDialog1.CheckFileExists = False
        End If
        OpenFileDialog1.Title = FMDialogTitle

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileOnly = OpenFileDialog1.FileName
            GlobFileMenu = FileOnly
        End If
    End Sub
    ''' <summary>
    ''' Loads one matrix file into hMatrixSales for a batch run and returns 0 on success or -1 when
    ''' the file is missing or names no model. Each outcome is written to LogFile when one is given.
    ''' </summary>
    Public Function DoGetMatrixBatch(ByVal MatrixFileName As String, ByVal LogFile As String) As Short
        'Note that the RowName is already associated with the model row (if it exists) in the MTX file
        'This will make batch runs in which the modelname changes between matrices (not likely)and 
        'doesn't contain the rowname error-prone but will reduce the number of StripMatch Errors

        Dim OldModelName, LogicFileName, NewModelName As String
        Dim ReturnCode As Short

        OldModelName = GlobModelName
        ReturnCode = 0  ' 0 means success for !Matrix calls
        If FileExists(MatrixFileName) = False Then
            If LogFile <> "" Then AppendToLogFile(LogFile, "GetMatrix - file not found: " & MatrixFileName)
            ReturnCode = -1
        Else  'file exists, get the file and assign the logic
            ' FMFileName is set before the load because later steps (migration, DMF restore) are
            ' handed this global.
            FMFileName = MatrixFileName
            'should always be sales, but why crash a Batch Run?
            GetMatrix(hMatrixSales, FMFileName)
            NewModelName = GetAPIString(GetMatrixVar(hMatrixSales, "ModelName", ""))

            ' The model name is read back from the loaded matrix, and RegisterModel runs only when
            ' it differs from the name loaded before. The logic file, model type, column names and
            ' metrics all depend on GlobModelName, so it must be set first.
            If NewModelName <> "" Then
                GlobModelName = NewModelName
                If OldModelName <> GlobModelName Then RegisterModel(GlobModelName, "")
                GetMatrixVarsFromFile(hMatrixSales)
                If GlobDoingConsol <> 0 Then
                    LogicFileName = GetConsolLogicFileName(GlobModelName)
                Else
#Disable Warning BC42016 ' Conversion from string "" to Integer is not valid.
                    LogicFileName = GetLogicFileName(GlobModelName, GlobBenchMarkOnly)
#Enable Warning BC42016 ' Conversion from string "" to Integer is not valid.
                End If
                GlobModelType = GetModelType(GlobModelName)
                AssociateLogicWithMatrix(hMatrixSales, LogicFileName)
                SetFMColNames(hMatrixSales, GlobCurrFiscalYear, GlobModelName, GlobFYEnd)
                ' Either the column layout is migrated or the saved DMF is restored, never both,
                ' and the metrics are set after whichever branch ran.
                If NumColChange(hMatrixSales, GlobModelName) <> 0 Then
                    MigrateFromOldVersion(FMFileName, hMatrixSales)
                Else
                    If GlobSaveDMF <> 0 Then RestoreDMF(hMatrixSales, FMFileName)
                End If
                SetMatrixMetrics(hMatrixSales, 4, 0)
                If LogFile <> "" Then AppendToLogFile(LogFile, "GetMatrix: " & MatrixFileName)
            Else 'no model! Not  good...
                If LogFile <> "" Then AppendToLogFile(LogFile, "GetMatrix error - file not assigned a Model: " & MatrixFileName)
                ReturnCode = -1
            End If
        End If

        DoGetMatrixBatch = ReturnCode
    End Function
    ''' <summary>
    ''' Worked example: a name of 25 characters gives Mid(Result, 11, 10), which takes characters 11
    ''' to 20 and leaves the last five (the version tag) out. A name of 16 characters starts at
    ''' character 2.
    ''' </summary>
    Public Function GetProjLoggingColDate(ByVal FileName As String) As String

        'Returns a 10 length column date string taken from the file name
        'need to trim off version (v99) at the end of the file name
        'That's why we look 15 characters back instead of 10
        'File names of 15 characters or less are returned whole

        Dim Result As String
        Dim LastLen As Short

        Result = GetFileOnly(FileName)
        LastLen = Len(Result)
        If LastLen > 15 Then
            GetProjLoggingColDate = Mid(Result, LastLen - 14, 10)
        Else
            GetProjLoggingColDate = Result
        End If

    End Function
    ''' <summary>
    ''' Returns only the bare name of the chosen logging file, as Dir gives it without a folder, or
    ''' "" when nothing matches.
    ''' </summary>
    Public Function GetProjLoggingFileName(ByVal MTXFileName As String, ByVal KeyStr As String) As String

        'Return the name of the requested logging file
        'KeyStr is Key:Selection, e.g., FirstIn:LastMonth (see below for details)
        Dim LogFileName As String
        Dim sKey, sSelection As String
        Dim I As Short
        Dim FileCount As Short
        Dim ListPtr() As Short
        Dim MatchStr As String
        Dim RowNum As Short
        Dim CurrDate As Date
        Dim DateMonth, DateYear As String
        Dim MonthOffset As Short

        FileCount = 0
        LogFileName = ""
        DateMonth = ""
        DateYear = ""
        MonthOffset = 0
        ' Key is FirstIn (the default, oldest matching file) or any other key, e.g. LastIn (latest matching file)
        ' Selection is "LastMonth", optionally followed by a number of months counted from the CYActMon column,
        ' or a date. Only the year and month of the Selection are used to match the logging files

        'Parse the KeyStr
        I = InStr(KeyStr, ":")
        ' Without a colon the whole KeyStr is the Selection and the key defaults to FirstIn.
        If I = 0 Then
            sKey = "FirstIn"
            sSelection = KeyStr
        Else
            sKey = Mid(KeyStr, 1, I - 1)
            sSelection = Mid(KeyStr, I + 1)
        End If
        'Strip quotes from sSelection in case a KeyWord is first Quoted
        sSelection = StripQuotes(sSelection)

        If sSelection <> "" Then
            ' am I getting an earlier (Last / Latest) Projection 
            If InStr(sSelection, "LastMonth", vbTextCompare) = 1 Then
                ' The month is counted from the date parsed out of the name of the CYActMon
                ' column, so that column name must be a valid date. The shift is MonthOffset - 1:
                ' "LastMonth" alone goes back one month, "LastMonth2" goes forward one and
                ' "LastMonth-1" goes back two. Text after LastMonth that is not numeric is
                ' ignored.
                RowNum = GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
                CurrDate = CDate(GetAPIString(GetColName(hMatrixSales, RowNum)))
                If Len(sSelection) > Len("LastMonth") Then
                    sSelection = Mid(sSelection, Len("LastMonth") + 1)
                    If IsNumeric(sSelection) Then
                        MonthOffset = CShort(sSelection)
                    End If
                End If
                CurrDate = DateAdd("m", MonthOffset - 1, CurrDate)
                DateMonth = Format(CurrDate, "MM")
                DateYear = Format(CurrDate, "yyyy")
            ElseIf IsDate(sSelection) Then
                CurrDate = CDate(sSelection)
                DateMonth = Format(CurrDate, "MM")
                DateYear = Format(CurrDate, "yyyy")
            End If
        End If
        ' The pattern is the path, then the MTX file's name, a space, and then yyyy-MM*.CSV.
        ' GlobProjLoggingPath is joined directly, so it must end with a separator. When the
        ' Selection is empty or is neither form, year and month stay empty and the pattern becomes
        ' "-*.CSV".
        Dim SearchDateStr As String
        SearchDateStr = DateYear & "-" & DateMonth & "*.CSV"
        MatchStr = Dir(GlobProjLoggingPath & GetFileOnly(MTXFileName) & " " & SearchDateStr)

        If MatchStr <> "" Then
            'a match has been found
            'first get an array of all files that match and count them
            Do Until MatchStr = ""
                FileCount = FileCount + 1
                ReDim Preserve GlobFileList(FileCount)
                GlobFileList(FileCount) = MatchStr
                MatchStr = Dir()
            Loop
            ReDim Preserve ListPtr(FileCount)
            ShellSortStringArray(GlobFileList, ListPtr)
            ' The first and last entries of the order ShellSortStringArray writes into ListPtr
            ' give the oldest and latest files. Because of Option Compare Text, "firstin" also
            ' selects the first file.
            If sKey = "FirstIn" Then
                LogFileName = GlobFileList(ListPtr(1))
            Else 'any other key takes the latest file
                LogFileName = GlobFileList(ListPtr(FileCount))
            End If
        End If

        GetProjLoggingFileName = LogFileName

    End Function
    ''' <summary>
    ''' Passing True lets StreamReader detect a byte order mark, and CurrentEncoding only shows that
    ''' result after a first Read. A file without a BOM, or an empty one, reports the reader's
    ''' default encoding.
    ''' </summary>
    Public Function GetFileEncoding(ByVal filePath As String) As Encoding

        'find out whether a Unicode or ANSI file
        Using reader As StreamReader = New StreamReader(filePath, True)
            reader.Read()   'this enables CurrentEncoding property
            GetFileEncoding = reader.CurrentEncoding
        End Using
    End Function
    ''' <summary>
    ''' Writes values from a CSV file into hMatrixSales. Column 1 of each data row is the row name,
    ''' and the header row's items from position 2 onward are matched to matrix columns. Rows whose
    ''' name is not found in the matrix are skipped.
    ''' </summary>
    Public Sub DoImportFromCSVTemplate(ByVal CSVFileNAme As String, ByVal TimePeriodType As String, ByVal FromColName As String, ByVal ToColNum As Short)

        ' Uses the BrisaTraTemplate.CSV file format
        ' showing BrisaTraRowNames in the first (leftmost) column
        ' showing BrisaTraColNames in the first (leftmost) row

        Dim RowName As String
        Dim RowNum As Short
        Dim TempColNum() As Short
        Dim LastCSVCol As Short
        Dim ColNum As Short 'for matrix TimePeriod Col
        Dim LastColNum As Short
        Dim ValueStr As String
        Dim Value As Double
        Dim FromColNum As Short
        Dim TempColName As String
        Dim CurrMonth, CurrBudMonth As Short
        Dim FromCSVFileEncoding As Encoding
        Dim returnValue As Integer

        ' CYActMon and LastProjMon must both hold numbers, because CInt of an empty or non-numeric
        ' string throws before the file is opened.
        returnValue = GetMatrixVar(hMatrixSales, "CYActMon", "")
        ValueStr = GetAPIString(returnValue)
        CurrMonth = CInt(ValueStr)
        returnValue = GetMatrixVar(hMatrixSales, "LastProjMon", "")
        ValueStr = GetAPIString(returnValue)
        CurrBudMonth = CInt(ValueStr)

        FromCSVFileEncoding = GetFileEncoding(CSVFileNAme)

        Dim fso As Object, fil As Object, txt As Object
        Dim theLine As String

        fso = CreateObject("Scripting.FileSystemObject")
        fil = fso.GetFile(CSVFileNAme)
        ' Encoding gives no ToString of its own, so this compares the type name. Only UTF-16 files
        ' with a BOM open as Unicode (TristateTrue); UTF-8 and ANSI files both go through the
        ' default text mode.
        If FromCSVFileEncoding.ToString = "System.Text.UnicodeEncoding" Then
            txt = fil.openastextstream(1, -1) 'TristateTrue (Unicode)
        Else
            txt = fil.openastextstream(1) 'ASCII
        End If

        'get sheet headers from the first row. 
        theLine = txt.ReadLine
        ' TempColNum is indexed by CSV column position, with 0 meaning "do not import". The header
        ' scan stops at the first empty header cell, so any columns after a blank header are
        ' ignored.
        LastCSVCol = 2
        ReDim TempColNum(LastCSVCol)
        ValueStr = GetCSVItem(theLine, LastCSVCol)
        Do While ValueStr <> ""
            ReDim Preserve TempColNum(LastCSVCol)
            'look for the exact name match first
            ColNum = LookupColName(hMatrixSales, ValueStr)
            ' A header such as "1/3/2024" that does not match exactly is tried again as "MMM yyyy"
            ' (for example "Jan 2024"). ValueStr keeps the reformatted text, which is what
            ' FromColName is later compared against.
            If ColNum = 0 Then
                'look for the MTX colname with a date format match, e.g., mmm yyyy
                If IsDate(ValueStr) Then
                    ValueStr = Format(CDate(ValueStr), "MMM yyyy")
                    ColNum = LookupColName(hMatrixSales, ValueStr)
                End If
            End If
            'check for Projections or Budget Col restrictions
            If TimePeriodType = "Projections" Then
                ' For Projections, columns up to and including the current actual month are
                ' dropped. For Budget, those columns are sent to the matching "<name> Bud" column
                ' instead. A header that found no column (0) also passes the Budget test and is
                ' looked up with " Bud" added.
                If ColNum <= CurrMonth Then ColNum = 0
            ElseIf TimePeriodType = "Budget" Then
                If ColNum <= CurrBudMonth Then
                    TempColName = ValueStr & " Bud"
                    ColNum = LookupColName(hMatrixSales, TempColName)
                End If
                'else timeperiod = "Actuals" or "Any"
            End If
            TempColNum(LastCSVCol) = ColNum
            If FromColName = ValueStr Then FromColNum = LastCSVCol
            LastCSVCol = LastCSVCol + 1
            ValueStr = GetCSVItem(theLine, LastCSVCol)
        Loop
        'by the time that we are here, LastCSVCol must be one more than the number of columns in the CSV file
        LastColNum = LastCSVCol - 1

        Try
        Do While Not txt.AtEndOfStream
            theLine = txt.ReadLine
            RowName = GetCSVItem(theLine, 1)
            RowNum = GetRowNum(hMatrixSales, RowName)
            'Only put the values in if the RowExists
            If RowNum > 0 Then
                ' In a straight import every mapped column is written. An empty cell or "-"
                ' becomes 0, and any other text that is not numeric makes CDbl throw and stops the
                ' import after the file is closed.
                If FromColName = "" Then
                    'FromColName not specfied, assume it is a straight import 
                    For LastCSVCol = 2 To LastColNum
                        If TempColNum(LastCSVCol) > 0 Then
                            ValueStr = GetCSVItem(theLine, LastCSVCol)
                            If ValueStr <> "" And ValueStr <> "-" Then
                                Value = CDbl(ValueStr)
                            Else
                                Value = 0
                            End If
                            PutCell(hMatrixSales, Value, RowNum, TempColNum(LastCSVCol))
                        End If
                    Next LastCSVCol
                Else
                    'import FromColName, stuff in ToColNum
                    ValueStr = GetCSVItem(theLine, FromColNum)
                    If ValueStr <> "" And ValueStr <> "-" Then
                        Value = CDbl(ValueStr)
                    Else
                        Value = 0
                    End If
                    PutCell(hMatrixSales, Value, RowNum, ToColNum)

                End If
            End If
        Loop
        Finally
        'Close CSV file
        txt.close()
        End Try

    End Sub
#End Region


End Module
