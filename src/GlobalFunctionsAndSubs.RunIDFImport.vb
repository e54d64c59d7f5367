Option Compare Text
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.TeamFoundation.WorkItemTracking
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms

Partial Module GlobalFunctionsAndSubs
    Public Function GetYTDConvertLogic(ModelName As String) As String
        Dim INIFile As String
        Dim Sect As String
        Dim ConfigFile As String
        Dim ModelSubDir As String
        Dim SpecConv As String
        Dim FileRet As String
        'Return the name of the specified YTD convert logic file, relative to the model's folder
        FileRet = ""
        ' An empty model name returns an empty string before any INI file is read, so callers can
        ' treat an empty result as "no YTD convert logic file".
        If ModelName = "" Then Return FileRet
        'Note models.ini does not need to be localized since it has
        'no localized info (but it does have info for the multiple model
        '   paths
        INIFile = AppPath & "\models.ini"
        ' Reads models.ini from the current AppPath. When the model has no SubDir entry, the model
        ' name itself is used as its folder name.
        ModelSubDir = ReadINIString(ModelName, "SubDir", INIFile, 0)
        If ModelSubDir = "" Then
            ModelSubDir = ModelName
        End If
        'AppPath gets reset to that of the model during model load
        'Since we run into the same problem in GetUserBudgetRate, I've
        'created this function to get the proper config file name
        ConfigFile = GetControlFileName(ModelName)
        Sect = "Overall"
        INIFile = ConfigFile
        ' The file name comes from the model's own control file, not from models.ini. If there is
        ' no YTDConvertLogic key, FileRet stays empty and is returned as is.
        SpecConv = ReadINIString(Sect, "YTDConvertLogic", INIFile, 0)
        If Not SpecConv = "" Then 'found a match
            If ModelSubDir = "" Then
                FileRet = AppPath & "\" & SpecConv
            Else
                ' A ":" (drive letter) or "\\" (UNC share) marks the subfolder as absolute. For
                ' example, SubDir "D:\Plans\Acme" with the key "ytd.txt" gives
                ' "D:\Plans\Acme\ytd.txt", while SubDir "Acme" gives AppPath & "\Acme\ytd.txt".
                If InStr(ModelSubDir, ":", Microsoft.VisualBasic.CompareMethod.Text) > 0 Or InStr(ModelSubDir, "\\", Microsoft.VisualBasic.CompareMethod.Text) > 0 Then 'Has drive or is network path already so don't make it relative
                    FileRet = ModelSubDir & "\" & SpecConv
                Else 'It's local to some path so make it relative
                    FileRet = AppPath & "\" & ModelSubDir & "\" & SpecConv
                End If
            End If
        End If
        Return FileRet
    End Function
    Public Sub DoSortExcelRows(XLSFile As Object, TopLeft As String, BottomRight As String, BasedOnCol As String, SortOrder As String)
        Dim XLS As Microsoft.Office.Interop.Excel.Worksheet

        ' XLSFile is late bound, and only its active sheet is sorted, so the caller must activate
        ' the right sheet first.
        XLS = XLSFile.ActiveSheet
        Dim PrcStr As String
        Dim Colstr As String

        PrcStr = ""
        Colstr = "A"
        Dim i As Int16
        i = 1
        ' Scans TopLeft for its first digit and keeps everything from there as the row part.
        ' Setting i to Len(TopLeft) ends the loop after this pass. For TopLeft "B5", PrcStr
        ' becomes "5". If TopLeft has no digit, PrcStr stays empty.
        Do While i <= Len(TopLeft)
            If IsNumeric(Mid(TopLeft, i, 1)) Then
                PrcStr = Mid(TopLeft, i)
                i = Len(TopLeft)
            End If
            i = i + 1
        Loop
        ' Builds the sort key's start cell from the key column and the range's first row. For
        ' example, BasedOnCol "D" and TopLeft "B5" give "D5", so the key range is D5 through
        ' BottomRight.
        Colstr = BasedOnCol & PrcStr

        XLS.Sort.SetRange(XLS.Range(TopLeft, BottomRight))
        ' With no header, the first row of the range is sorted along with the rest.
        XLS.Sort.Header = XlYesNoGuess.xlNo
        XLS.Sort.SortFields.Clear()

        ' Only the exact word "Descending" (compared case-insensitively under Option Compare Text)
        ' sorts descending. Any other value, including an empty one, sorts ascending.
        If SortOrder = "Descending" Then
            XLS.Sort.SortFields.Add(XLS.Range(Colstr, BottomRight), XlSortOn.xlSortOnValues, XlSortOrder.xlDescending, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
        Else
            XLS.Sort.SortFields.Add(XLS.Range(Colstr, BottomRight), XlSortOn.xlSortOnValues, XlSortOrder.xlAscending, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
        End If
        XLS.Sort.Apply()
    End Sub
    Public Function RunIDFImport(GlobImportDefFile As String, LogFile As String, GlobImportmonth As Int16, GlobImportYear As Int16, OverrideDataFile As String, OverrideWorkSheet As String, ImportErrorTextBox As Control, FirstXLSRow As Int16, LastXLSRow As Int16) As String
        Dim RetStr As String
        Dim i As Int16
        Dim ImpFileStr As String
        Dim NumImportFiles As Int16
        Dim SectionName As String
        Dim ImportType As String
        Dim AppendDrdowns As String
        Dim DataFile As String
        Dim UseTemplate As String
        Dim RowMapFile As String
        Dim ProjRowMap As String
        Dim BlankLineStr As String
        Dim ImportErrTxt As String
        Dim ImportErrCnt As Int16
        Dim DataWorkSheet As String
        Dim ZeroPLInputs As Int16
        Dim ZeroBSInputs As Int16
        Dim NewestMonCol As Int16
        Dim SavePLDoingJobClass As String
        Dim SaveBoyCredCol As Int16
        Dim SaveQBClassHeaderLines As String
        Dim SaveZeroingOption As String
        Dim QBClassHeaderLines As Int16
        Dim IsQB As Int16
        Dim SaveGlobLastActMonth As Int16
        Dim ExistingDataButGreaterDate As Int16
        Dim MappingFocus As String
        Dim DoGLColumns As Int16
        Dim Mo As Double
        Dim RowNum As Int16
        Dim MsgRet As String

        ' The Boolean result becomes -1 (True) or 0 in this Int16.
        IsQB = (DoBatchFileParsing("ExtensionOnly", GlobImportDefFile) = ".ADL") 'Need this check due to multi purpose file types
        'We use this to indicate the QB file contains the TB and PL
        'The 2nd file where it annotates the rows does not contain the TB
        MappingFocus = ReadINIString("Overall", "MappingFocus", GlobImportDefFile, 0)

        BlankLineStr = vbLf
        ImportErrTxt = ""
        ImpFileStr = ""
        SaveGlobLastActMonth = GlobLastActMonth
        ' Returns before any global or matrix state is changed when CheckImportFilesExist reports
        ' a problem, and hands its text back to the caller.
        ImportErrTxt = CheckImportFilesExist(GlobImportDefFile, GlobImportmonth, GlobImportYear, OverrideDataFile)
        If Not ImportErrTxt = "" Then Return ImportErrTxt
        ImpFileStr = ReadINIString("Overall", "NumImportFiles", GlobImportDefFile, 0)
        ' A missing or non-numeric count makes CShort raise a conversion error here. That error
        ' reaches the caller, since the error handler is set only further down.
        NumImportFiles = CShort(ImpFileStr)
        ImpFileStr = "Import Log for: " & BlankLineStr & "    " & GlobImportDefFile & BlankLineStr & "    Number of files to import: " & Format(NumImportFiles, "")

        ' A later month than the stored one advances GlobLastActMonth for good and writes it into
        ' column 1 of the "Current Month" and "YTD Month" rows. Otherwise the import month is used
        ' only for this run, and the old value is put back after the loop.
        If GlobImportmonth > GlobLastActMonth Then
            GlobLastActMonth = GlobImportmonth
            SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
            Mo = GlobLastActMonth

            'If we've previously run the actuals and the last month for which we have actuals is greater than the one passed in
            RowNum = GetRowNum(hMatrixSales, "Current Month")
            If RowNum > 0 Then 'in the odd case where the Matrix format isn't RT based, we still need this to work though
                PutCell(hMatrixSales, Mo, RowNum, 1) 'YTD
            End If
            RowNum = GetRowNum(hMatrixSales, "YTD Month")
            If RowNum > 0 Then 'in the odd case where the Matrix format isn't RT based, we still need this to work though
                PutCell(hMatrixSales, Mo, RowNum, 1) 'YTD
            End If
        Else
            ExistingDataButGreaterDate = -1
            GlobLastActMonth = GlobImportmonth
            SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
        End If

        AppendToLogFile(LogFile, "Run Import")

        ' From here on, any runtime error jumps to EndImport, which recalculates, restores the
        ' month, adds the error to the log text and returns the error description.
        On Error GoTo EndImport
        ImportErrCnt = 0
        ' ProjRowMapFileName is shared module state. It is cleared first and ends up holding the
        ' row map of the last QuickBooks or PeachTree file processed.
        ProjRowMapFileName = ""
        For i = 1 To NumImportFiles
            ' Each pass puts a blank line in front of the log text built so far and then adds the
            ' file header, so the log grows one file at a time.
            ImpFileStr = BlankLineStr & ImpFileStr & BlankLineStr & BlankLineStr & "File #: " & Format(i, "")
            SectionName = "ImportFile" & Format(i, "")
            ImportType = ReadINIString(SectionName, "FileType", GlobImportDefFile, 0)
            AppendDrdowns = ReadINIString(SectionName, "AppendDrillDownTable", GlobImportDefFile, 0)
            DataFile = ReadINIString(SectionName, "DataFile", GlobImportDefFile, 0)
            UseTemplate = ReadINIString(SectionName, "UseDataFileTemplate", GlobImportDefFile, 0)
            ' The "Yes" test is case-insensitive under Option Compare Text. With a template, the
            ' file name is expanded for the import month and year on the next line.
            If UseTemplate = "Yes" Then
                DataFile = ReadINIString(SectionName, "DataFileTemplate", GlobImportDefFile, 0)
            End If
            DataFile = ExpandImportFileName(GlobImportDefFile, DataFile, GlobImportmonth, GlobImportYear)
            ' A non-empty override replaces the data file for every section, not just the first.
            If Not OverrideDataFile = "" Then 'override it with the one passed in
                DataFile = OverrideDataFile
            End If
            ' Sections whose data file is missing are skipped without adding to the error count.
            ' "Other" sections are read but nothing is imported for them.
            If FileExists(DataFile) Then
                Select Case ImportType
                    Case "Other"

                    Case "PeachTree", "QuickBooks" 'we will bundle both here cause the settings can be the same for both
                        ' The section's RowMap value names another section of the definition file,
                        ' and that section's RowMapFile key holds the actual map file. That file
                        ' is expanded with the current fiscal year rather than the import year.
                        RowMapFile = ReadINIString(ReadINIString(SectionName, "RowMap", GlobImportDefFile, 0), "RowMapFile", GlobImportDefFile, 0)
                        ProjRowMap = ExpandImportFileName(GlobImportDefFile, RowMapFile, GlobImportmonth, GlobCurrFiscalYear)
                        ProjRowMapFileName = ProjRowMap
                        SaveZeroingOption = ReadINIString(SectionName, "ZeroingOption", GlobImportDefFile, 0)
                        DataWorkSheet = ReadINIString(SectionName, "DataWorkSheet", GlobImportDefFile, 0)
                        If Not OverrideWorkSheet = "" Then
                            DataWorkSheet = OverrideWorkSheet
                        End If

                        SavePLDoingJobClass = ReadINIString(SectionName, "PLDoingJobClass", GlobImportDefFile, 0)
                        If SavePLDoingJobClass = "Yes" Then
                            DoGLColumns = -1
                            ' The credit column is worked out only when job/class columns are on.
                            ' Otherwise SaveBoyCredCol keeps whatever it held before, which is 0
                            ' on the first file.
                            SaveBoyCredCol = GetMappedToCol(hMatrixSales, GlobImportmonth, GlobImportYear)
                        Else
                            DoGLColumns = 0
                        End If

                        SaveQBClassHeaderLines = ReadINIString(SectionName, "QBClassHeaderLines", GlobImportDefFile, 0)
                        If SaveQBClassHeaderLines = "" Then
                            ' A missing QBClassHeaderLines entry means one header line.
                            QBClassHeaderLines = 1
                        Else
                            QBClassHeaderLines = CShort(SaveQBClassHeaderLines)
                        End If

                        ' OKToZero decides, from the section's zeroing option, whether P&L and
                        ' balance sheet inputs are cleared before the import. The flags use -1 for
                        ' yes and 0 for no.
                        If OKToZero(SaveZeroingOption, "ImportPL") Then
                            ZeroPLInputs = -1
                        Else
                            ZeroPLInputs = 0
                        End If
                        If OKToZero(SaveZeroingOption, "ImportBS") Then
                            ZeroBSInputs = -1
                        Else
                            ZeroBSInputs = 0
                        End If
                        ' The error counts returned for all files are added together, and that
                        ' total decides the message returned at the end.
                        ImportErrCnt = ImportErrCnt + ImportGLData(hMatrixSales, DataFile, DataWorkSheet, ProjRowMap, "", ZeroPLInputs, ZeroBSInputs, -1, -1, ImportErrorTextBox, GlobImportDefFile, GlobImportmonth, GlobImportYear, NewestMonCol, DoGLColumns, SaveBoyCredCol, QBClassHeaderLines)
                End Select
            End If
        Next i
        ' Stores the run time using the short date and short time named formats.
        GlobImportTimeStamp = Format(Now, "ddddd ttttt")
        CalcMatrix(hMatrixSales) 'not needed, but I think it fixes the rowrefcol cc problem
        CalcMatrix(hMatrixSales)
        Dim PrevPrjDir As String = ""
        Dim PrevPrjName As String = ""

        ' DefaultProjectPath is set to the folder part that ExtractProjectParts returns for the
        ' definition file.
        ExtractProjectParts(GlobImportDefFile, PrevPrjDir, PrevPrjName)
        DefaultProjectPath = PrevPrjDir
        ' The flag is set only when the import month was not later than the stored month, so only
        ' that case restores the earlier GlobLastActMonth.
        If ExistingDataButGreaterDate Then
            GlobLastActMonth = SaveGlobLastActMonth
        End If
        If ImportErrCnt > 0 Then
            MsgRet = Format(ImportErrCnt, "") & " errors found during import. "
            RetStr = MsgRet
        Else
            RetStr = ""
        End If
        ' The new log text goes in front of the control's existing text, so the most recent run
        ' appears first. The LogFile itself only ever gets the "Run Import" line.
        ImportErrorTextBox.Text = ImpFileStr & BlankLineStr & ImportErrorTextBox.Text
        Return RetStr
EndImport:
        RetStr = "Import stopped: " & Err.Description
        CalcMatrix(hMatrixSales)
        If ExistingDataButGreaterDate Then
            GlobLastActMonth = SaveGlobLastActMonth
        End If
        ImportErrorTextBox.Text = ImpFileStr & BlankLineStr & RetStr & BlankLineStr & ImportErrorTextBox.Text
        Return RetStr
    End Function
    Public Function BatchRunIDF(IDFFileName As String, LogFile As String, OptionalMon As String, OptionalYear As String, OverrideDataFile As String, OverrideWorkSheet As String, txtListDisplay As Control, FirstRow As Int16, LastRow As Int16) As String
        Dim ErrStr As String
        Dim ImportMonth As Int16
        Dim ImportYear As Int16

        ' An empty month or year falls back to the current globals, so a batch line can leave them
        ' out.
        If Not OptionalMon = ("") Then
            ImportMonth = CInt(OptionalMon)
        Else
            ImportMonth = GlobLastActMonth
        End If
        If Not OptionalYear = "" Then
            ImportYear = CShort(OptionalYear)
        Else
            ImportYear = GlobImportYear
        End If
        ErrStr = RunIDFImport(IDFFileName, LogFile, ImportMonth, ImportYear, OverrideDataFile, OverrideWorkSheet, txtListDisplay, FirstRow, LastRow)
        ' Set after every import, whether or not errors were returned.
        GlobClickedFinish = -1
        Return ErrStr
    End Function
    Public Sub BatchParse(Linestr As String, ByRef CommandStr As String, ByRef Arg1 As String, ByRef Arg2 As String, ByRef Arg3 As String, ByRef Arg4 As String, ByRef Arg5 As String, ByRef Arg6 As String, ByRef Arg7 As String, ByRef Arg8 As String, ByRef Arg9 As String, ByRef Arg10 As String, CurrMonth As Int16, CurrYear As Int16)
        Dim TempStr As String
        Dim CommaPos As Int16
        Dim i As Int16

        'Parse batch file
        CommandStr = ""
        Arg1 = ""
        Arg2 = ""
        Arg3 = ""
        Arg4 = ""
        Arg5 = ""
        Arg6 = ""
        Arg7 = ""
        Arg8 = ""
        Arg9 = ""
        Arg10 = ""
        If Linestr = "" Then
            Exit Sub
        End If
        Linestr = Trim(Linestr)
        If Len(Linestr) < 2 Then Exit Sub
        ' After trimming, lines starting with "//" are batch-file comments.
        If Mid(Linestr, 1, 2) = "//" Then
            Exit Sub
        End If
        ' The command is the text before the first space. Since the line was trimmed, a space
        ' can't be at position 1, so a result of 0 means the whole line is the command.
        CommaPos = CInt(InStr(Linestr, " ", Microsoft.VisualBasic.CompareMethod.Text))
        If CommaPos <= 1 Then
            CommandStr = Linestr
        Else
            CommandStr = Mid(Linestr, 1, CommaPos - 1)
            Linestr = Mid(Linestr, CommaPos + 1)
            ' The remainder is split into at most ten items by position using GetCSVItem. Each
            ' item is expanded against CurrMonth and CurrYear, and anything past the tenth item is
            ' ignored.
            For i = 1 To 10
                TempStr = GetCSVItem(Linestr, i)
                Select Case i
                    Case 1
                        Arg1 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 2
                        Arg2 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 3
                        Arg3 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 4
                        Arg4 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 5
                        Arg5 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 6
                        Arg6 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 7
                        Arg7 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 8
                        Arg8 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 9
                        Arg9 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                    Case 10
                        Arg10 = ExpandArgument(TempStr, CurrMonth, CurrYear)
                End Select
            Next i
        End If

    End Sub
    Public Sub AddMonth(ByRef Mon As Int16, ByRef Yr As Int16)
        Mon = Mon + 1
        ' Wraps only at exactly 13. For example, month 12 of 2020 becomes month 1 of 2021.
        If Mon = 13 Then
            Mon = 1
            Yr = Yr + 1
        End If
    End Sub
    Public Sub AddQtr(ByRef Qtr As Int16, ByRef Yr As Int16)
        Qtr = Qtr + 1
        ' Quarter 4 of a year rolls over to quarter 1 of the next year.
        If Qtr = 5 Then
            Qtr = 1
            Yr = Yr + 1
        End If
    End Sub
    Public Sub AppendToLogFile(LogFile As String, Linestr As String)
        ' Nothing is written unless a log file is named and DoingRunLog is non-zero.
        If LogFile = "" Or DoingRunLog = 0 Then Exit Sub
        ' Opens in append mode, which creates the file if needed. The writer is closed after each
        ' line, so each call stands alone.
        Using sw As StreamWriter = New StreamWriter(LogFile, True)
            sw.WriteLine(Linestr)
        End Using
    End Sub
    Public Sub CopyFile(OldFileName As String, NewFileName As String)
        ' An empty or missing source is skipped silently. An existing target file is overwritten.
        If (OldFileName = "") Then Exit Sub
        If Not FileExists(OldFileName) Then Exit Sub
        My.Computer.FileSystem.CopyFile(
    OldFileName, NewFileName, True)
    End Sub
    Public Sub CopyFolder(OldFileName As String, NewFileName As String)
        Dim FilObj As Object
        ' The copy uses a late-bound Scripting.FileSystemObject. Nothing is checked first, so any
        ' error it raises reaches the caller.
        FilObj = CreateObject("Scripting.FileSystemObject")
        FilObj.CopyFolder(OldFileName, NewFileName)

    End Sub
    Public Function FormatSeconds(TotalSeconds As Double) As String
        Dim NumMinutes As Double
        Dim NumSeconds As Int16
        Dim NumHours As Int16
        Dim MinStr As String
        Dim HrStr As String
        Dim SecStr As String

        NumMinutes = 0
        NumSeconds = 0
        NumHours = 0
        MinStr = ""
        HrStr = ""
        SecStr = ""
        ' Values under a minute are shown with up to two decimals. For example, 45.5 gives "45.5
        ' seconds".
        If TotalSeconds < 60 Then
            FormatSeconds = Format(TotalSeconds, "#.##") & " seconds"
            Exit Function
        End If
        ' NumSeconds holds the whole minutes. For example, 3725 seconds gives 62.08 minutes, so
        ' NumSeconds is 62 and NumHours is Int(62.08 / 60) = 1, which makes MinStr "1:".
        NumMinutes = TotalSeconds / 60
        NumSeconds = Int(NumMinutes)
        If NumMinutes >= 60 Then
            NumHours = Int(NumMinutes / 60)
            MinStr = Format(NumHours, "") & ":"
        End If
        ' Leftover minutes and seconds are each zero-padded to two digits. For 3725, that is 62 -
        ' 60 = "02:" and 3725 - 62 * 60 = "05", giving "1:02:05". Below an hour, the hours part is
        ' left off, so 125 seconds gives "02:05".
        SecStr = Format(NumSeconds - NumHours * 60, "0#") & ":"
        HrStr = Format(TotalSeconds - NumSeconds * 60, "0#")

        FormatSeconds = MinStr & SecStr & HrStr

    End Function
End Module
