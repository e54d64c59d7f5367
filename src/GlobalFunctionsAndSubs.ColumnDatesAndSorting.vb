Option Compare Text

Imports System.IO

Partial Module GlobalFunctionsAndSubs

#If ENGINE_DLL Then
    ''' <summary>
    ''' Binds to the ANSI entry point of the Win32 profile API, so strings are passed as ANSI. Only
    ''' WriteINIString calls it, and its integer result is never read.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lplFilename As String) As Integer
#End If

    ''' <summary>
    ''' Stamps date markers into the sales matrix from the name of column 1. If that name is empty,
    ''' nothing is written. Daily models get a yyyymmdd value in every daily column, a first-column
    ''' marker for each month, and "last history" markers for the month, day, column and week.
    ''' Monthly models only get the first column's date, set to day 1.
    ''' </summary>
    Sub UpdateColumnDate()  ''Jan 2020

        Dim MTDMonth As String
        Dim TempMo As Short
        Dim TempYr As Short
        Dim TempDay As Short
        Dim DateCol As Short
        Dim NumDays As Short
        Dim CurrDate As DateTime
        Dim dblDate As Double
        Dim i, j, k, l As Short
        Dim FirstCurrMonth As Short
        Dim FixKeyLineNum As Short   ''SSPS-101
        Dim ThisMonth As Short
        Dim MonthEnd As Short
        Dim LastHistMonth As Short
        Dim LastDayCol As Short
        Dim LastActCol As Short

        Dim strDate As String

        ' Column 1's name must parse with CDate; both branches build every later date from it.
        strDate = GetAPIString(GetColName(hMatrixSales, 1))
        If strDate = "" Then Exit Sub
        If GlobModelType = ModType.Daily Then

            If GlobLastActDate = "" Then
                ' When no last actual date is known yet, it is set to 31 days after column 1. For
                ' example, 1/1/2020 gives 2/1/2020.
                GlobLastActDate = DateAdd("d", 31, CDate(strDate))  ''Need to do this to set the first projection date somewhere
            End If

            ' FixKeyLineNum is the calendar month after the last actual month, with December
            ' wrapping to 1. For example, a last actual date in March gives 4.
            ThisMonth = Month(GlobLastActDate)
            If ThisMonth = 12 Then                            'SSPS-50
                FixKeyLineNum = 1                             'SSPS-50
            Else                                              'SSPS-50
                FixKeyLineNum = ThisMonth + 1                 'SSPS-50
            End If                                            'SSPS-50

            FirstCurrMonth = 0
            NumDays = GetNumDays(GlobModelName)
            CurrDate = CDate(strDate)
            DateCol = GetRowNum(hMatrixSales, "Column Date")
            ' Column 7's name is read as a date, and its month becomes LastHistMonth. MonthEnd is
            ' the month before it, with January wrapping to 12; for example, 11 gives 10.
            Dim LastHistCol As Integer = GetColName(hMatrixSales, 7)
            LastHistMonth = Month(GetAPIString(LastHistCol))
            If LastHistMonth = 1 Then
                MonthEnd = 12
            Else
                MonthEnd = LastHistMonth - 1
            End If

            If DateCol > 0 Then
                ' Column k holds the date of column 1 plus k-1 days, so the loop writes one value
                ' per daily column from 1 to NumDays.
                For k = 1 To NumDays                                  '** Bad for forecast date adjustments
                    TempYr = Year(CurrDate)
                    TempMo = Month(CurrDate)
                    TempDay = Microsoft.VisualBasic.DateAndTime.Day(CurrDate)
                    ' Packs the date as a number. For example, 15 Jan 2020 gives 2020*10000 +
                    ' 1*100 + 15 = 20200115.
                    dblDate = TempYr * 10000 + TempMo * 100 + TempDay
                    ' The row is looked up again on each pass because DateCol is reused for other
                    ' rows further down the loop.
                    DateCol = GetRowNum(hMatrixSales, "Column Date")
                    PutCell(hMatrixSales, dblDate, DateCol, k)   ''Column Date
                    CurrDate = DateAdd("D", 1, CurrDate)
                    ' The month markers below are written only on the first day of a month.
                    If TempDay = 1 Then
                        ' A month is marked unless it equals LastHistMonth and that month has
                        ' already been seen. So only the first start of LastHistMonth is written,
                        ' and its later recurrences are skipped.
                        If TempMo <> LastHistMonth Or FirstCurrMonth = 0 Then
                            ' l is the month's position counted from LastHistMonth. For example,
                            ' with LastHistMonth 11: November gives 1, and February gives 2 + 12 -
                            ' 11 + 1 = 4. With LastHistMonth 1, the calendar month is used as is.
                            If LastHistMonth = 1 Then
                                l = TempMo
                            ElseIf TempMo >= LastHistMonth Then
                                l = TempMo - LastHistMonth + 1
                            Else
                                l = TempMo + 12 - LastHistMonth + 1
                            End If
                            DateCol = GetRowNum(hMatrixSales, "Month " & Format(l, ""))
                            If DateCol > 0 Then
                                ' Column 1 of the "Month l" row receives the index of the first
                                ' column of that month.
                                PutCell(hMatrixSales, k, DateCol, 1)
                            End If
                        End If
                        If TempMo = LastHistMonth Then
                            FirstCurrMonth = -1
                        End If
                        ' At the start of the month after the last actual month, the previous
                        ' column k-1 is that month's last day. Its index is written to "Curr Month
                        ' - Last Day Col". If this happens at k = 1, the value written is 0.
                        If TempMo = FixKeyLineNum Then    ' put in monthend attribute based on previous month
                            DateCol = GetRowNum(hMatrixSales, "Curr Month - Last Day Col")
                            If DateCol > 0 Then
                                PutCell(hMatrixSales, k - 1, DateCol, 1)
                            End If
                        End If
                        ' Holds the column of the first day of MonthEnd; a later occurrence
                        ' overwrites an earlier one. If MonthEnd never starts inside the range, it
                        ' stays 0.
                        If TempMo = MonthEnd Then
                            LastDayCol = k
                        End If
                    End If
                Next        'OFficially this is left hist month + 31

                ' SSPS-61
                If ThisMonth = MonthEnd Then   ' when currmonth goes beyond the end of the year, then need to do this.  Can happen at beginning of forecast period 1
                    ' When the last actual month is MonthEnd, the loop's value is overwritten with
                    ' MonthEnd's first-day column plus 30. For example, a December 1 at column 300
                    ' gives 330, which is December 31.
                    DateCol = GetRowNum(hMatrixSales, "Curr Month - Last Day Col")
                    If DateCol > 0 Then
                        PutCell(hMatrixSales, LastDayCol + 30, DateCol, 1)
                    End If
                End If

            End If


            '' Fix LastHistMonth columns

            TempMo = Month(GlobLastActDate)
            ' TempMo is turned into a position counted from the month of column 7 (ProjMonth). For
            ' example, with ProjMonth 11: December gives 12 - 11 + 1 = 2, and February gives 12 +
            ' 2 - 11 + 1 = 4. With ProjMonth 1, the calendar month is kept.
            Dim LastHistActualMonthly As Integer = GetColName(hMatrixSales, 7) ' ActualMonth
            Dim ProjMonth As Short = Month(GetAPIString(LastHistActualMonthly))

            '''CHANGE numbers if month one is is a year boundary ssps-update1
            If ProjMonth > 1 Then     ''SSPS-50
                If TempMo >= ProjMonth Then
                    TempMo = TempMo - ProjMonth + 1
                Else
                    TempMo = 12 + TempMo - ProjMonth + 1
                End If
            End If

            ' The day of month of the last actual date goes into the "Last Hist Day" row further
            ' down.
            TempDay = Microsoft.VisualBasic.DateAndTime.Day(GlobLastActDate)  ''If first projection month is not full month this won't work
            DateCol = GetRowNum(hMatrixSales, "Last Hist Month")  ''this gets digit month
            If DateCol > 0 Then
                PutCell(hMatrixSales, TempMo, DateCol, 1)
            End If

            ' The column numbered by the MonthEndCol setting is renamed to the abbreviated month
            ' of the last actual date, for example "Mar MonthEnd". The month text follows the
            ' current culture's short month name.
            i = GetMonthEndCol(GlobModelName)
            MTDMonth = Format(CDate(GlobLastActDate), "MMM")
            SetColName(hMatrixSales, i, MTDMonth & " MonthEnd")

            DateCol = GetRowNum(hMatrixSales, "Last Hist Day")
            If DateCol > 0 Then
                PutCell(hMatrixSales, TempDay, DateCol, 1)
            End If

            ' Finds the daily column whose name equals the last actual date in M/d/yyyy form, for
            ' example "3/5/2020". That column index is written to "Last Hist Col".
            LastActCol = LookupColName(hMatrixSales, Format(CDate(GlobLastActDate), "M/d/yyyy"))
            DateCol = GetRowNum(hMatrixSales, "Last Hist Col")
            If DateCol > 0 Then
                PutCell(hMatrixSales, LastActCol, DateCol, 1)
            End If

            ' SSPS-34, Update Last Hist Week
            NumDays = GetNumDays(GlobModelName)
            ' Weekly columns sit right after the NumDays daily columns, so NumDays is reused as a
            ' running column index. Each week column name loses its first character before it is
            ' parsed as a date.
            l = GetNumWeeks(GlobModelName)
            FirstCurrMonth = 0
            For i = 1 To l
                NumDays = NumDays + 1
                MTDMonth = GetAPIString(GetColName(hMatrixSales, NumDays))
                MTDMonth = Mid(MTDMonth, 2)
                CurrDate = CDate(MTDMonth)
                ' Looks for the last week whose date is on or before the last actual date. For
                ' example, with weeks 1/5, 1/12 and 1/19 and a last actual date of 1/15, the third
                ' week is later, so the result is 2. If every week is earlier, the value stays 0.
                If CDate(GlobLastActDate) > CurrDate Then
                ElseIf CDate(GlobLastActDate) = CurrDate Then
                    FirstCurrMonth = i
                    Exit For
                Else
                    FirstCurrMonth = i - 1
                    Exit For
                End If
            Next
            DateCol = GetRowNum(hMatrixSales, "Last Hist Week")
            If DateCol > 0 Then
                PutCell(hMatrixSales, FirstCurrMonth, DateCol, 1)
            End If


        Else

            ' Monthly models only get column 1's year and month with day 1. For example, 3/15/2020
            ' gives 20200301 in both rows. If the name is not a date, only UpdateNYFlag runs.
            UpdateNYFlag()  '' 11/9/11

            'CHANGE numbers if month one is is a year boundary ssps-update1
            If IsDate(strDate) Then
                CurrDate = CDate(strDate)
                TempYr = Year(CurrDate)
                TempMo = Month(CurrDate)
                dblDate = TempYr * 10000 + TempMo * 100 + 1
                DateCol = GetRowNum(hMatrixSales, "Column Date")
                If DateCol > 0 Then
                    PutCell(hMatrixSales, dblDate, DateCol, 1)
                End If
                DateCol = GetRowNum(hMatrixSales, "Beginning Date of Column")
                If DateCol > 0 Then
                    PutCell(hMatrixSales, dblDate, DateCol, 1)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads week counts from the ColumnSpecs section of the model's control file. Daily models use
    ''' NumWeeks alone. Other models add NumHistWeeks, NumCurrWeeks and NumProjWeeks; for example,
    ''' 52 + 1 + 13 gives 66. A missing key counts as 0, an empty model name returns 0, and a
    ''' non-numeric value makes CShort throw.
    ''' </summary>
    Function GetNumWeeks(ModelName As String) As Short

        Dim ModelDir As Short
        Dim signedRet As String
        Dim ModelFile As String
        Dim IdString As String
        Dim SectionName As String

        GetNumWeeks = 0

        If ModelName = "" Then
            Exit Function
        End If

        ModelFile = GetControlFileName(ModelName)
        SectionName = "ColumnSpecs"

        GetNumWeeks = 0
        If GlobModelType = ModType.Daily Then
            signedRet = ReadINIString(SectionName, "NumWeeks", ModelFile, ModelDir)
            If signedRet <> "" Then
                GetNumWeeks = CShort(signedRet)
            End If
        Else
            signedRet = ReadINIString(SectionName, "NumHistWeeks", ModelFile, ModelDir)
            If signedRet <> "" Then
                GetNumWeeks = GetNumWeeks + CShort(signedRet)
            End If
            signedRet = ReadINIString(SectionName, "NumCurrWeeks", ModelFile, ModelDir)
            If signedRet <> "" Then
                GetNumWeeks = GetNumWeeks + CShort(signedRet)
            End If
            signedRet = ReadINIString(SectionName, "NumProjWeeks", ModelFile, ModelDir)
            If signedRet <> "" Then
                GetNumWeeks = GetNumWeeks + CShort(signedRet)
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns NumMTD from ColumnSpecs, or 0 when the key is missing or the model name is empty.
    ''' </summary>
    Function GetNumMTD(ModelName As String) As Short

        Dim ModelDir As Short
        Dim signedRet As String
        Dim ModelFile As String
        Dim IdString As String
        Dim SectionName As String

        GetNumMTD = 0

        If ModelName = "" Then
            Exit Function
        End If

        ModelFile = GetControlFileName(ModelName)
        SectionName = "ColumnSpecs"

        GetNumMTD = 0

        signedRet = ReadINIString(SectionName, "NumMTD", ModelFile, ModelDir)
        If signedRet <> "" Then
            GetNumMTD = CShort(signedRet)
        End If

    End Function

    ''' <summary>
    ''' Returns NumDays from ColumnSpecs, or 0 when it is absent. The value is read with CInt and
    ''' then narrowed to Short on return, so a count above 32767 raises an overflow.
    ''' </summary>
    Function GetNumDays(ModelName As String) As Short

        Dim ModelDir As Short
        Dim signedRet As String
        Dim ModelFile As String
        Dim IdString As String
        Dim SectionName As String

        GetNumDays = 0

        If ModelName = "" Then
            Exit Function
        End If

        ModelFile = GetControlFileName(ModelName)
        SectionName = "ColumnSpecs"

        GetNumDays = 0

        signedRet = ReadINIString(SectionName, "NumDays", ModelFile, ModelDir)
        If signedRet <> "" Then
            GetNumDays = CInt(signedRet)
        End If

    End Function

    ''' <summary>
    ''' Returns the MonthEndCol column index from ColumnSpecs, or 0 when it is absent.
    ''' UpdateColumnDate renames that column.
    ''' </summary>
    Function GetMonthEndCol(ModelName As String) As Short

        Dim ModelDir As Short
        Dim signedRet As String
        Dim ModelFile As String
        Dim IdString As String
        Dim SectionName As String

        GetMonthEndCol = 0

        If ModelName = "" Then
            Exit Function
        End If

        ModelFile = GetControlFileName(ModelName)
        SectionName = "ColumnSpecs"

        signedRet = ReadINIString(SectionName, "MonthEndCol", ModelFile, ModelDir)
        If signedRet <> "" Then
            GetMonthEndCol = CInt(signedRet)
        End If

    End Function

    ''' <summary>
    ''' Sorts by index without moving DataArray. Rank(1..N) ends up ordered so that
    ''' DataArray(Rank(1)) &lt;= DataArray(Rank(2)) and so on. Slot 0 of both arrays is ignored, so
    ''' Rank needs at least UBound(DataArray)+1 elements. Changes to Rank's elements are seen by the
    ''' caller, because an array is a reference even when passed ByVal.
    ''' </summary>
    Public Sub ShellSortSimple(ByVal DataArray() As Double, ByVal Rank() As Short)

        Dim t, i As Short
        Dim H, hole, j, N As Short
        Dim Flag As Short
        Dim RankTemp As Short

        N = UBound(DataArray)                                  ' Number of data values
        For t = 1 To N ' Set up initial ranks
            Rank(t) = t
        Next
        ' The gap grows 1, 2, 5, 14, 41 and so on until it passes N. The main loop then divides it
        ' by 3 each pass. For example, N = 10 gives passes with gaps 4, 1 and 0. The gap-1 pass is
        ' a plain insertion sort, which leaves the ranks fully ordered. At gap 0 every item
        ' compares with itself and nothing moves.
        H = 1                                                 'Compute the starting increment
        Flag = 1
        Do While (Flag <> 0)
            H = 3 * H - 1
            If H > N Then Flag = 0
        Loop
        Flag = 1
        Do While (Flag <> 0)                                  'Main sorting loop
            H = H \ 3
            For i = H + 1 To N
                RankTemp = Rank(i)
                j = i
                hole = 1                                      'Inner loop
                Do While (hole <> 0)
                    If (DataArray(Rank(j - H)) <= DataArray(RankTemp)) Then
                        hole = 0
                    Else
                        Rank(j) = Rank(j - H)
                        j = j - H
                        ' The shift stops once j - H would reach slot 0 or below, since data
                        ' starts at index 1.
                        If j <= H Then hole = 0
                    End If
                Loop                                          'End inner loop
                Rank(j) = RankTemp
            Next
            If H = 0 Then Flag = 0
        Loop                                                  ' End main sorting loop

    End Sub

    ''' <summary>
    ''' Same indexed Shell sort as ShellSortSimple, but over strings. With Option Compare Text, the
    ''' &lt;= comparison ignores case, so "apple" and "Apple" rank as equal.
    ''' </summary>
    Public Sub ShellSortStringArray(ByVal DataArray() As String, ByVal Rank() As Short)

        Dim t, i As Short
        Dim H, hole, j, N As Short
        Dim Flag As Short
        Dim RankTemp As Short

        N = UBound(DataArray)                                  ' Number of data values
        For t = 1 To N ' Set up initial ranks
            Rank(t) = t
        Next
        H = 1                                                 'Compute the starting increment
        Flag = 1
        Do While (Flag <> 0)
            H = 3 * H - 1
            If H > N Then Flag = 0
        Loop
        Flag = 1
        Do While (Flag <> 0)                                  'Main sorting loop
            H = H \ 3
            For i = H + 1 To N
                RankTemp = Rank(i)
                j = i
                hole = 1                                      'Inner loop
                Do While (hole <> 0)
                    If (DataArray(Rank(j - H)) <= DataArray(RankTemp)) Then
                        hole = 0
                    Else
                        Rank(j) = Rank(j - H)
                        j = j - H
                        If j <= H Then hole = 0
                    End If
                Loop                                          'End inner loop
                Rank(j) = RankTemp
            Next
            If H = 0 Then Flag = 0
        Loop                                                  ' End main sorting loop

    End Sub

    ''' <summary>
    ''' Reads every line of SourceFileName into LineArray(1..n), ranks the lines with
    ''' ShellSortStringArray, and writes them in ranked order to DestFileName. Ordering ignores
    ''' case. If the source file does not exist, nothing is written and the destination is left as
    ''' it was. An empty source still deletes the destination and leaves an empty file.
    ''' </summary>
    Public Sub SortTextFile(ByVal SourceFileName As String, ByVal DestFileName As String)

        Dim LineArray() As String
        Dim SortedArray() As Short
        Dim fs
        Dim TextFile
        Dim InText As String
        Dim MaxItems, k, substart, Index As Short

        If FileExists(SourceFileName) = True Then

            ReDim LineArray(0)

            fs = CreateObject("Scripting.FileSystemObject")
            TextFile = fs.GetFile(SourceFileName)  ' Not sure why I need to do both of these statements but apparently I do 3/12/12
            ' Mode 1 opens the FileSystemObject text stream for reading only.
            TextFile = TextFile.openastextstream(1)                      ' open as text has read only permission
            Index = 0
            Do While TextFile.AtEndOfStream <> True               ' extract the data of the txt file to a VB string
                Index = Index + 1
                ' The array grows by one slot per line, and slot 0 stays unused to match the
                ' 1-based ranking.
                ReDim Preserve LineArray(Index)
                LineArray(Index) = TextFile.ReadLine
            Loop
            TextFile.Close()

            MaxItems = Index
            ReDim SortedArray(MaxItems)

            For k = 1 To MaxItems   ' initialize ranks
                SortedArray(k) = k
            Next

            ShellSortStringArray(LineArray, SortedArray)

            ' The writer below opens in append mode, so the old file is deleted first to keep
            ' earlier contents out of the output.
            If FileExists(DestFileName) = True Then     ' Delete File if it exists so as to avoid file mix up
                Kill(DestFileName)
            End If

            Using outfile As StreamWriter = New StreamWriter(DestFileName, True) ''if file does not exit will create it
                For k = 1 To MaxItems
                    outfile.WriteLine(LineArray(SortedArray(k)))
                Next
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Cuts the name at its last dot. For example, "report.v2.csv" gives "report.v2". A name
    ''' without a dot, or whose only dot is its first character such as ".ini", gives an empty
    ''' string, not the input.
    ''' </summary>
    Public Function StripExtension(ByVal FileName As String) As String

        ''SSPS-9  This removes the file extension and the "."
        Dim dotstart As Short
        Dim outstr As String = ""

        If FileName <> "" Then
            dotstart = InStrRev(FileName, ".", , vbTextCompare)
            If dotstart > 1 Then
                outstr = Mid(FileName, 1, dotstart - 1)
            End If
        End If
        StripExtension = outstr

    End Function

    ''' <summary>
    ''' Scans backwards for the last backslash and keeps what follows. For example, "C:\Data\m.ini"
    ''' gives "m.ini". With no backslash the input is returned unchanged, and a trailing backslash
    ''' gives an empty string. Forward slashes are not treated as separators.
    ''' </summary>
    Public Function StripPath(ByVal FullFile As String) As String

        ''SSPS-10  This removes the path on the file name
        Dim outstr As String = FullFile
        Dim i As Short

        For i = Len(FullFile) To 1 Step -1
            If Mid(FullFile, i, 1) = "\" Then
                outstr = Mid(FullFile, i + 1)
                Exit For
            End If
        Next

        StripPath = outstr

    End Function

    ''' <summary>
    ''' The API's return value is discarded, so a failed write is not reported to the caller.
    ''' </summary>
    Public Sub WriteINIString(ByVal FileName As String, ByVal SectionName As String, ByVal KeyString As String, ByVal WriteValue As String)
        ' Purpose: 
        '       Writes a string to the ini file specified.
        ' Input:
        '       FileName - specifies the .INI file
        '       SectionName - specifies the section where the value should be written
        '       KeyString - specifies the Key, or variable name for the value
        '       WriteValue - specifies the value that will be placed in an .INI file.

        Call WritePrivateProfileString(SectionName, KeyString, WriteValue, FileName)

    End Sub

    ''' <summary>
    ''' Saves the current global settings into the user's profile file for the current model, under
    ''' PathAssignments and Overall. Each key is a separate API write, so a failure part way leaves
    ''' the earlier keys saved. After the writes, SetGlobSCLFileName is called with the same model
    ''' name.
    ''' </summary>
    Public Sub WriteUserPreferences(ByVal UserName As String)

        Dim SectionName As String
        Dim ModelFile As String
        Dim WriteString As String

        ModelFile = GetUserProfileFile(GlobModelName, UserName)
        SectionName = "PathAssignments"

        ' This code always writes "No" for this key.
        WriteINIString(ModelFile, SectionName, "DoingRelativePaths", "No")  '' YEs if this is changed, no if full path name is used
        WriteINIString(ModelFile, SectionName, "DataPath", GlobDataPath)
        WriteINIString(ModelFile, SectionName, "ImportPath", GlobImportPath)
        WriteINIString(ModelFile, SectionName, "CustIconPath", GlobCustIconPath)
        WriteINIString(ModelFile, SectionName, "ArchivePath", GlobArchivePath)
        WriteINIString(ModelFile, SectionName, "UserPath", GlobUserPath)   ''Added 3/8/10
        WriteINIString(ModelFile, SectionName, "KeyLinesFileName", GlobKeyLinesFileName)
        WriteINIString(ModelFile, SectionName, "LogoPath", GlobLogoPath)   ''Added 10/26/10
        WriteINIString(ModelFile, SectionName, "ComparisonGroupPath", GlobComparisonGroupPath)
        WriteINIString(ModelFile, SectionName, "ProjLoggingPath", GlobProjLoggingPath)

        SectionName = "Overall"
        WriteINIString(ModelFile, SectionName, "AutoSave", GlobAutoSave)
        WriteINIString(ModelFile, SectionName, "CSVSeparator", CSVSeparator)
        WriteINIString(ModelFile, SectionName, "ShowFootBall", GlobShowFootBall)
        WriteINIString(ModelFile, SectionName, "UseTeamLogo", GlobUseTeamLogo)
        WriteINIString(ModelFile, SectionName, "BudgetGrText", GlobBudgetGrText)
        WriteINIString(ModelFile, SectionName, "DoProjLogging", GLobLoggingProjections)
        WriteINIString(ModelFile, SectionName, "RollOverPref", GlobRollOverPref)
        WriteINIString(ModelFile, SectionName, "MasterStoreTable", GlobMasterStoreTable)

        WriteINIString(ModelFile, SectionName, "DefaultComparisonGroup", GlobComparisonGroup)
        WriteINIString(ModelFile, SectionName, "DefaultAutomatorFile", GlobAutomatorFile)
        WriteINIString(ModelFile, SectionName, "ComparanatorControlFile", GlobComparanatorControlFile)
        WriteINIString(ModelFile, SectionName, "UserReportsList", GlobUserReportsList)

        WriteINIString(ModelFile, SectionName, "CustDefFile", GlobCustDefFileName)
        WriteINIString(ModelFile, SectionName, "AlmaLogoFile", GlobAlmaLogoFileName)
        WriteINIString(ModelFile, SectionName, "UserActInpFile", GlobUserActInpFile)
        WriteINIString(ModelFile, SectionName, "UserBudInpFile", GlobUserBudInpFile)
        WriteINIString(ModelFile, SectionName, "UserProjInpFile", GlobUserProjInpFile)
        ' The Boolean is stored as "Yes" or "No".
        If GlobAutoGraphRefresh Then
            WriteString = "Yes"
        Else
            WriteString = "No"
        End If
        WriteINIString(ModelFile, SectionName, "AutoGraphRefresh", WriteString)

        Call SetGlobSCLFileName(GlobModelName)

    End Sub
    ''' <summary>
    ''' Removes the first line from TempLine and returns it. The line break is either the earlier of
    ''' CR and LF when both occur, in which case two characters are skipped, or the single one
    ''' present. For example, "ab" CR LF "cd" returns "ab" and leaves "cd", while "ab" LF "cd" also
    ''' leaves "cd". Text with no break is returned whole, and TempLine is emptied.
    ''' </summary>
    Public Function GetNextLineFromText(ByRef TempLine As String) As String

        Dim RetLine = ""
        Dim LineEndChar, LinefeedFlag As Integer

        If TempLine = "" Then
            GetNextLineFromText = RetLine
            Exit Function
        End If

        ' InStr returns 0 for a missing character, so the minimum is 0 whenever only one kind of
        ' break occurs. The check below then takes the maximum instead.
        LineEndChar = Math.Min(InStr(TempLine, ControlChars.Cr, CompareMethod.Text), InStr(TempLine, ControlChars.Lf, CompareMethod.Text))
        LinefeedFlag = 1
        If LineEndChar = 0 And (InStr(TempLine, ControlChars.Cr, CompareMethod.Text) <> 0 Or InStr(TempLine, ControlChars.Lf, CompareMethod.Text) <> 0) Then
            LineEndChar = Math.Max(InStr(TempLine, ControlChars.Cr, CompareMethod.Text), InStr(TempLine, ControlChars.Lf, CompareMethod.Text))
            LinefeedFlag = 0
        End If

        If LineEndChar > 0 Then
            RetLine = Left(TempLine, LineEndChar - 1)
            Dim NextStart As Integer = LineEndChar + LinefeedFlag
            ' When the break ends the text, TempLine becomes empty rather than taking a Mid past
            ' its end.
            If NextStart < Len(TempLine) Then
                TempLine = Mid(TempLine, NextStart + 1)
            Else
                TempLine = ""
            End If
        Else
            RetLine = TempLine
            TempLine = ""
        End If

        GetNextLineFromText = RetLine

        Return GetNextLineFromText

    End Function

    ''' <summary>
    ''' Removes the first tab-separated field from Linestr and returns it. For example, "a" TAB "b"
    ''' TAB "c" returns "a" and leaves "b" TAB "c". A leading tab yields an empty field. With no
    ''' tab, the whole line is returned and Linestr is emptied. Trim removes only spaces, so tabs at
    ''' the edges are kept.
    ''' </summary>
    Public Function GetNextTabField(ByRef Linestr As String) As String
        ''barrowed from GetNamedItem in the GlobalReports module so we don't modify that.  
        ''Variation of GetCSVItem but specific for a tab delimited file

        '** Purpose: returns the next tab delimited string in the Linestr.
        Dim ReturnStr As String, ItemNum As Integer
        Dim Sep As String       ''For CSV files seperator is ","

        Sep = ControlChars.Tab
        Linestr = Trim(Linestr)
        If Linestr = "" Then
            GetNextTabField = ""
            Exit Function
        End If
        ReturnStr = ""
        ItemNum = InStr(Linestr, Sep, CompareMethod.Text)
        If ItemNum = 0 Then
            GetNextTabField = Linestr
            Linestr = ""
        Else
            If ItemNum = 1 Then
                ReturnStr = ""
            Else
                ReturnStr = Mid(Linestr, 1, ItemNum - 1)
            End If
            If Len(Linestr) > ItemNum Then
                Linestr = Mid(Linestr, ItemNum + 1)
            Else
                Linestr = ""
            End If
            GetNextTabField = ReturnStr
        End If

    End Function

    ''' <summary>
    ''' Reports whether TargetColName appears in the first line of a CSV file, using
    ''' case-insensitive matching under Option Compare Text. The scan starts at item 2 and stops at
    ''' the first empty item that GetCSVItem returns. The stream is closed on both the found and
    ''' not-found paths.
    ''' </summary>
    Public Function CSVContainsColName(ByVal CSVFileName As String, ByVal TargetColName As String) As Boolean

        Dim Linestr As String
        Dim LineItem As String
        Dim ItemNum As Short
        Dim FoundColNameFlag As Boolean
        Dim ES As System.Text.Encoding
        Dim fs
        Dim CsvFile
        Dim CsvStream

        ES = GetFileEncoding(CSVFileName)

        fs = CreateObject("Scripting.FileSystemObject")
        CsvFile = fs.GetFile(CSVFileName)
        ' Only a detected UnicodeEncoding opens the stream in Unicode mode (-1). Every other
        ' encoding uses the default mode.
        If ES.ToString = "System.Text.UnicodeEncoding" Then
            CsvStream = CsvFile.openastextstream(1, -1)
        Else
            CsvStream = CsvFile.openastextstream(1)
        End If

        Linestr = CsvStream.ReadLine      'First line is always skipped.  Holds the column mapping info
        ItemNum = 2      '' Start by skipping teh first two names
        LineItem = GetCSVItem(Linestr, ItemNum)
        Do While LineItem <> ""
            If TargetColName = LineItem Then     ''This is master column name
                CSVContainsColName = True
                CsvStream.close()
                Exit Function
            Else
                ItemNum = ItemNum + 1
                LineItem = GetCSVItem(Linestr, ItemNum)
            End If
        Loop
        CSVContainsColName = False
        CsvStream.close()

    End Function


    ''' <summary>
    ''' Fills spare matrix columns with logged forecasts, most recent first, and returns how many
    ''' matching log files were found. It tries the names "LastMonth+1", "LastMonth", "LastMonth-1"
    ''' up to "LastMonth-11", 13 in all. A file is used when it exists and its header holds
    ''' FocusColName. Files are still counted when FocusColName is empty or no target column is
    ''' available.
    ''' </summary>
    Function ReadOldForecasts(ByVal FocusColName As String) As Short


        Dim FileName As String
        Dim AdjColName As String
        Dim i, TargetColNum, LineItem As Short
        Dim CheckingFlag As Boolean
        Dim ProjCol As String
        Dim ProjMonth As String
        Dim ForecastYear As String

        ReadOldForecasts = 0
        i = 0
        AdjColName = "LastMonth+1"
        CheckingFlag = True
        FileName = GetProjLoggingFileName(FMFileName, AdjColName)

        ' The first target column is the matrix column count minus the model's spare count plus 1.
        ' For example, 40 columns with 5 spares gives 36.
        TargetColNum = CShort(GetMatrixMetrics(hMatrixSales, 2)) - GetNumSpares(GlobModelName) + 1

        Do While CheckingFlag
            If FileName <> "" Then
                If InStr(FileName, "\", vbTextCompare) = 0 Then   ''Need to know current logging projection file path
                    FileName = GlobProjLoggingPath & FileName
                End If

                If FileExists(FileName) Then                    '' This puts in last month projections
                    If CSVContainsColName(FileName, FocusColName) Then
                        ReadOldForecasts = ReadOldForecasts + 1
                        If FocusColName <> "" And TargetColNum <> 0 Then
                            ' The target column is filled with "0.0" over rows 1 to VLastRow
                            ' before the import writes into it.
                            DoSetColValues("0.0", Format(TargetColNum, ""), 1, VLastRow)
                            DoImportFromCSVTemplate(FileName, "", FocusColName, TargetColNum)

                            ProjCol = GetProjLoggingColDate(FileName)
                            If ProjCol = "" Then
                                ProjCol = "<Not Avail>"
                            Else
                                ' The logged date is read as a 4-character year followed by a
                                ' 2-digit month at position 6. For example, "2020-03..." becomes
                                ' "from " plus the name at MONTHNAMES(3) plus " 2020".
                                AdjColName = Mid(ProjCol, 1, 4)
                                ProjMonth = Mid(ProjCol, 6, 2)
                                ProjCol = "from " & MONTHNAMES(CShort(ProjMonth)) & " " & AdjColName
                            End If
                            SetColName(hMatrixSales, TargetColNum, ProjCol)   ''Puts Month and Year in the First cell
                            TargetColNum = TargetColNum + 1
                        End If
                    End If
                End If
            End If
            i = i + 1                                                                                                 ''End of file name has 0,1,2,3..., 0 is most recent forecast

            If i = 1 Then
                AdjColName = "LastMonth"
            Else
                AdjColName = "LastMonth-" & Format(i - 1, "")
            End If
            FileName = GetProjLoggingFileName(FMFileName, AdjColName)

            ' The loop ends once the next target column passes the last matrix column, or after i
            ' passes 12.
            If TargetColNum > CShort(GetMatrixMetrics(hMatrixSales, 2)) Or i > 12 Then
                CheckingFlag = False
            End If
        Loop

    End Function


End Module
