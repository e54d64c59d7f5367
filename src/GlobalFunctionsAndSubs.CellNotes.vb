Option Compare Text
Imports EncoreFunctions
Partial Module GlobalFunctionsAndSubs


    ''' <summary>
    ''' Loads the notes file that belongs to the model file into the global arrays, replacing what
    ''' was loaded before. It reads the file twice: once to count lines and size the arrays, then
    ''' again to parse each non-blank line as four quoted CSV fields (row, column, text, time
    ''' stamp).
    ''' </summary>
    Sub ReadNotesFile(ByVal MtxFileName As String)

        ' Reset first, so a missing notes file leaves an empty list. The arrays are not resized in
        ' that case.
        GlobNumNotes = 0 'init

        Dim FileName, Line, ColLine, RowName, ColName, NoteDesc, NoteTS As String
        Dim Encoding As System.Text.Encoding

        FileName = GetNotesFileName(MtxFileName)
        If (FileExists(FileName)) Then

            ' The detected encoding decides whether the FileSystemObject stream is opened as
            ' Unicode (format -1) or in the default ASCII mode; iomode 1 is read-only.
            Encoding = GetFileEncoding(FileName) 'see if we need unicode or asci path to read

            'we will read it once to see how many lines we have
            Dim fso As Object
            Dim MyFile As Object
            Dim ts As Object
            fso = CreateObject("Scripting.FileSystemObject")
            MyFile = fso.GetFile(FileName)
            If Encoding.ToString = "System.Text.UnicodeEncoding" Then
                ts = MyFile.openastextstream(1, -1) 'open as unicode
            Else 'asci
                ts = MyFile.openastextstream(1) 'okay to assume asci
            End If 'encoding
            ' The first pass counts every line, blank ones included, so the count is an upper
            ' bound on the number of notes.
            While ts.AtEndOfStream = False
                If ts.AtEndOfStream = False Then
                    Line = ts.ReadLine 'fetch next line
                    Line = Trim(Line)
                    GlobNumNotes = GlobNumNotes + 1
                Else
                    Line = ""
                End If
            End While
            ts.close()

            'reinit array by a big number to fit all potential
            ReDim GlobNoteRowName(GlobNumNotes)
            ReDim GlobNoteColName(GlobNumNotes)
            ReDim GlobNoteDesc(GlobNumNotes)
            ReDim GlobNoteTimeStamp(GlobNumNotes)
            ' Reset so the second pass counts only the lines that really become notes.
            GlobNumNotes = 0 'reinit

            'open it again for actual read
            If Encoding.ToString = "System.Text.UnicodeEncoding" Then
                ts = MyFile.openastextstream(1, -1) 'open as unicode
            Else 'asci
                ts = MyFile.openastextstream(1) 'okay to assume asci
            End If 'encoding
            While ts.AtEndOfStream = False

                If ts.AtEndOfStream = False Then
                    Line = Trim(ts.ReadLine) 'fetch next line

                    ' Blank lines are skipped, so they never take an index.
                    If Line <> "" Then
                        GlobNumNotes = GlobNumNotes + 1 'break down string into row,col,desc
                        RowName = GetCSVItem(Line, 1) '1 based
                        ColLine = GetCSVItem(Line, 2)
                        ' Under Option Compare Text this InStr ignores case, so the "Colname: "
                        ' prefix that WriteNotesFile adds is found. Mid from position 10 drops the
                        ' 9-character prefix: "Colname: Jan" becomes "Jan". A column field without
                        ' the prefix is kept as it is.
                        If InStr(ColLine, "ColName: ") > 0 Then
                            ColName = Mid(ColLine, 10)
                        Else
                            ColName = ColLine
                        End If
                        NoteDesc = GetCSVItem(Line, 3)
                        NoteTS = GetCSVItem(Line, 4)
                        GlobNoteRowName(GlobNumNotes) = RowName
                        GlobNoteColName(GlobNumNotes) = ColName
                        GlobNoteDesc(GlobNumNotes) = NoteDesc
                        GlobNoteTimeStamp(GlobNumNotes) = NoteTS

                    End If
                Else
                    Line = ""
                End If

            End While
            ts.close()

        End If

        ' Recorded even when no notes file exists, so PrepNotesFileName does not try again for the
        ' same model.
        GlobNotesFileInMemory = FileName

    End Sub
    ''' <summary>
    ''' Notes are kept beside the model in a file named after the model's base name plus
    ''' ".Notes.CSV". ReadNotesFile, WriteNotesFile and PrepNotesFileName all derive the name here,
    ''' so they always agree on it.
    ''' </summary>
    Function GetNotesFileName(ByVal MTXFileName As String) As String


        Dim FileName As String

        'See if we have notes file and read it in if we do - also do the market segment for control file now
        FileName = GetBaseFileName(MTXFileName) & ".Notes.CSV"

        Return FileName

    End Function
    ''' <summary>
    ''' Prompt settings use the same base name with an ".INI" suffix.
    ''' </summary>
    Function GetPromptFileName(ByVal RCLFileName As String) As String

        Dim FileName As String

        FileName = GetBaseFileName(RCLFileName) & ".INI"

        Return FileName

    End Function

    ''' <summary>
    ''' Rewrites the whole notes file from the in-memory arrays. The old file is deleted first, so
    ''' the append flag on the writer still produces a fresh file. With zero notes the file is only
    ''' removed and no file is written.
    ''' </summary>
    Sub WriteNotesFile(ByVal MtxFileName As String)
        Dim FileName, Line As String


        FileName = GetNotesFileName(MtxFileName)
        If (FileExists(FileName)) Then
            Kill(FileName)
        End If

        If GlobNumNotes > 0 Then
            ' Always written as UTF-16, so the next ReadNotesFile takes the Unicode read path.
            Using sw As New System.IO.StreamWriter(FileName, True, System.Text.Encoding.Unicode)
                For i = 1 To GlobNumNotes
                    ' Each field is wrapped in double quotes and the column name gets the
                    ' "Colname: " prefix, which ReadNotesFile strips again.
                    Line = """" & GlobNoteRowName(i) & """,""Colname: " & GlobNoteColName(i) & """,""" & _
                        GlobNoteDesc(i) & """,""" & GlobNoteTimeStamp(i) & """" 'always write in unicode
                    sw.writeline(Line)
                Next


            End Using
        End If

    End Sub
    ''' <summary>
    ''' Linear scan that returns the text of the first note whose row and column names both match,
    ''' or "" when none does. With Option Compare Text the name comparisons ignore case.
    ''' </summary>
    Function GetNote(ByVal RowName As String, ByVal ColName As String) As String
        'return note if one exists at said point
        Dim i As Integer

        GetNote = "" 'init
        If GlobNumNotes > 0 Then
            For i = 1 To GlobNumNotes
                If RowName = GlobNoteRowName(i) AndAlso ColName = GlobNoteColName(i) Then
                    GetNote = GlobNoteDesc(i)
                    Exit For 'loop
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Adds a note for the cell or replaces the text of an existing one. Either way the time stamp
    ''' is reset to the current time. Changes stay in memory until WriteNotesFile is called.
    ''' </summary>
    Sub UpdateNote(ByVal RowName As String, ByVal ColName As String, ByVal Desc As String)
        'Look for note for rowname/colname
        Dim i As Integer
        Dim FoundIt As Boolean

        FoundIt = False 'init
        If GlobNumNotes > 0 Then
            For i = 1 To GlobNumNotes
                If RowName = GlobNoteRowName(i) AndAlso ColName = GlobNoteColName(i) Then
                    FoundIt = True
                    Exit For
                End If
            Next
        End If

        ' If the loop ran to the end without a match, i is one past the last index. The new slot
        ' is appended by growing all four arrays together, and i is pointed at it.
        If Not FoundIt Then
            GlobNumNotes = GlobNumNotes + 1
            ReDim Preserve GlobNoteRowName(GlobNumNotes), GlobNoteColName(GlobNumNotes), GlobNoteDesc(GlobNumNotes), GlobNoteTimeStamp(GlobNumNotes)
            i = GlobNumNotes
            GlobNoteRowName(GlobNumNotes) = RowName
            GlobNoteColName(GlobNumNotes) = ColName
        End If
        GlobNoteDesc(i) = Desc
        ' An empty format string gives the general date/time text for the current local time.
        GlobNoteTimeStamp(i) = Format(Now(), "")


    End Sub
    ''' <summary>
    ''' Removes the note at index i by shifting every later entry down one place, then shrinks all
    ''' four arrays. For example, with 3 notes and i = 1, entries 2 and 3 move to 1 and 2 and the
    ''' count becomes 2. The index must be between 1 and GlobNumNotes.
    ''' </summary>
    Sub DeleteNote(ByVal i As Integer)
        ' When i is the last entry there is nothing to shift; only the shrink below applies.
        If i < GlobNumNotes Then
            For j = i To GlobNumNotes - 1
                GlobNoteRowName(j) = GlobNoteRowName(j + 1)
                GlobNoteColName(j) = GlobNoteColName(j + 1)
                GlobNoteDesc(j) = GlobNoteDesc(j + 1)
                GlobNoteTimeStamp(j) = GlobNoteTimeStamp(j + 1)
            Next
        End If


        'delete last entry and recalc
        GlobNumNotes = GlobNumNotes - 1
        ReDim Preserve GlobNoteRowName(GlobNumNotes), GlobNoteColName(GlobNumNotes), GlobNoteDesc(GlobNumNotes), GlobNoteTimeStamp(GlobNumNotes)

    End Sub
    ''' <summary>
    ''' Deletes only the first note matching the row and column names. Nothing happens when there is
    ''' no match.
    ''' </summary>
    Sub FindAndDeleteNote(ByVal RowName As String, ByVal ColName As String)
        'Look for note for rowname/colname
        Dim i As Integer
        Dim FoundIt As Boolean

        FoundIt = False 'init
        If GlobNumNotes > 0 Then
            For i = 1 To GlobNumNotes
                If RowName = GlobNoteRowName(i) AndAlso ColName = GlobNoteColName(i) Then
                    FoundIt = True
                    Exit For
                End If
            Next
        End If

        If FoundIt Then

            DeleteNote(i)

        End If

    End Sub

    ''' <summary>
    ''' Deletes the notes on one row whose column falls within a named column range of the sales
    ''' matrix. A blank first or last column name means column 1 or GlobLastCol.
    ''' </summary>
    Sub DeleteRowNotes(ByVal RowName As String, ByVal FirstColStr As String, ByVal LastColStr As String)
        Dim i, ColNum, FirstColNum, LastColNum As Integer

        'get column range to delete
        If FirstColStr = "" Then
            FirstColNum = 1
        Else
            FirstColNum = LookupColName(hMatrixSales, FirstColStr)
        End If
        If LastColStr = "" Then
            LastColNum = GlobLastCol
        Else
            LastColNum = LookupColName(hMatrixSales, LastColStr)
        End If

        'get notes for that row and range and delete them
        If GlobNumNotes > 0 Then
            ' The loop walks backwards because DeleteNote shifts later entries down. Going
            ' forwards would skip the entry that moves into the deleted slot.
            For i = GlobNumNotes To 1 Step -1
                If RowName = GlobNoteRowName(i) Then
                    'get note column number so we can see if it is in proper range
                    ColNum = LookupColName(hMatrixSales, GlobNoteColName(i))
                    ' The range is inclusive at both ends. It is compared by the column's position
                    ' in the sales matrix, not by name.
                    If ColNum >= FirstColNum And ColNum <= LastColNum Then
                        DeleteNote(i)
                    End If

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Column counterpart of DeleteRowNotes. A blank first or last row name means row 1 or
    ''' VLastRow, and the loop again runs backwards for the same reason.
    ''' </summary>
    Sub DeleteColNotes(ByVal ColName As String, ByVal FirstRowStr As String, ByVal LastRowStr As String)
        Dim i, RowNum, FirstRowNum, LastRowNum As Integer

        'get row range to delete
        If FirstRowStr = "" Then
            FirstRowNum = 1
        Else
            FirstRowNum = GetRowNum(hMatrixSales, FirstRowStr)
        End If
        If LastRowStr = "" Then
            LastRowNum = VLastRow
        Else
            LastRowNum = GetRowNum(hMatrixSales, LastRowStr)
        End If

        'get notes for that column and range and delete them
        If GlobNumNotes > 0 Then
            For i = GlobNumNotes To 1 Step -1
                If ColName = GlobNoteColName(i) Then
                    'get note row number so we can see if it is in proper range
                    RowNum = GetRowNum(hMatrixSales, GlobNoteRowName(i))
                    If RowNum >= FirstRowNum And RowNum <= LastRowNum Then
                        DeleteNote(i)
                    End If

                End If

            Next
        End If



    End Sub


    ''' <summary>
    ''' Same lookup as GetNote, but returns the time stamp. It is "" when there is no note.
    ''' </summary>
    Function GetNoteTimeStamp(ByVal RowName As String, ByVal ColName As String) As String
        'return notetimestamp if one exists at said point
        Dim i As Integer

        GetNoteTimeStamp = "" 'init
        If GlobNumNotes > 0 Then
            For i = 1 To GlobNumNotes
                If RowName = GlobNoteRowName(i) AndAlso ColName = GlobNoteColName(i) Then
                    GetNoteTimeStamp = GlobNoteTimeStamp(i)
                    Exit For 'loop
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Turns a grid cell into the note key (row and column names) for the current view, and makes
    ''' sure the matching model's notes are loaded. In the by-row view each grid row names a model
    ''' file under GlobDataPath and the row name is fixed. In the by-column view each grid column
    ''' names the file and the column name is fixed. Otherwise the sales matrix and FMFileName are
    ''' used.
    ''' </summary>
    Sub PrepNotesFileName(ByVal Row As Short, ByVal Col As Short, ByRef RowName As String, ByRef ColName As String)


        'prep notesfilename - will be diff for bycol/byrow view
        Dim FullFileName As String

        If GlobViewState = "ByRowView" Then
            RowName = GlobByRowName
            ColName = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixByRow, Col))
            FullFileName = GlobDataPath & Trim(EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixByRow, Row, 0)))

        ElseIf GlobViewState = "ByColView" Then
            RowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixByCol, Row, 1))
            ColName = GlobByColName
            FullFileName = GlobDataPath & Trim(EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixByCol, Col)))

        Else
            RowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, Row, 1))
            ColName = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixSales, Col))
            FullFileName = FMFileName

        End If

        'read in notes file for them if opened file has changed
        If GetNotesFileName(FullFileName) <> GlobNotesFileInMemory Then
            ReadNotesFile(FullFileName)
        End If

    End Sub

    ''' <summary>
    ''' Works out which calendar month the last updated column stands for, and moves the
    ''' last-actuals month forward when it is at or beyond the current one. For example, with column
    ''' 20, 12 history months and 1 opening-balance column, 20 - 12 - 1 = 7. Results above 12 are
    ''' capped at 12.
    ''' </summary>
    Sub UpdateLastMonth(ByVal hMatrix As Integer, ByVal LastColUpdated As Short)
        'designed to do same function as CalcMatrix only for less than the current process
        Dim ControlFileName, LastColUpdatedStr As String
        Dim RowNum As Short
        Dim LastMonth, NumHistMonths, HistOpenBalCols As Short
        Dim Temp As Short

        'see if this is the first month with actuals in the model - if it is, we need to recalc the whole projection column
        ControlFileName = GetControlFileName(GlobModelName)
        LastColUpdatedStr = ReadINIString("ColumnSpecs", _
             "NumHistMonths", ControlFileName, Temp)
        ' Both control-file settings count as 0 when missing or empty.
        If LastColUpdatedStr <> "" Then
            NumHistMonths = CInt(LastColUpdatedStr)
        Else
            NumHistMonths = 0
        End If

        LastColUpdatedStr = ReadINIString("ColumnSpecs", _
             "HistOpenBalCols", ControlFileName, Temp)
        If LastColUpdatedStr <> "" Then
            HistOpenBalCols = CInt(LastColUpdatedStr)
        Else
            HistOpenBalCols = 0
        End If


        LastMonth = LastColUpdated - NumHistMonths - HistOpenBalCols
        If LastMonth > 12 Then
            LastMonth = 12
        End If

        ' Only an equal or later month is taken, so GlobLastActMonth never moves backwards here.
        If LastMonth >= GlobLastActMonth Then
            GlobLastActMonth = LastMonth

            'if this is our best last act month yet - recalc whole column in case  the actuals have dimmed on the last month from actuals column
            'basically for the column show values for the actual period all being the actuals
            SetMatrixVar(hMatrix, "LastActMonth", Format(GlobLastActMonth))
            SetMatrixVar(hMatrix, "CYActMon", Format(LastColUpdated))
            RowNum = GetRowNum(hMatrix, "Current Month")
            ' The month is written into column 1 of the "Current Month" and "YTD Month" rows only
            ' where those rows exist, which the code checks as a row number greater than 0.
            If RowNum > 0 Then
                PutCell(hMatrix, GlobLastActMonth, RowNum, 1)
            End If

            RowNum = GetRowNum(hMatrix, "YTD Month")
            If RowNum > 0 Then
                PutCell(hMatrix, GlobLastActMonth, RowNum, 1)
            End If


        End If

    End Sub
    ''' <summary>
    ''' Stores the chosen report package as the user's "LastReportPackage" in the "Overall" section
    ''' of the user profile. GetDefReportPackage reads this value first.
    ''' </summary>
    Sub SaveDefReportPackage(ByVal FileName As String)

        Dim UserProfileFile, Dialect As String

        UserProfileFile = GetUserProfileFile(GlobModelName, GlobUserName)

        Dialect = "Overall"
        ' WriteINIString takes the file first, while ReadINIString in this module takes it third.
        WriteINIString(UserProfileFile, Dialect, "LastReportPackage", FileName)


    End Sub

    ''' <summary>
    ''' Scales the default font size by the zoom percentage and truncates the result. At 150% of 10
    ''' the size is 15; at 75% of 9 it is 6.75, which becomes 6. The result is stored as the sales
    ''' matrix variable "INPFontSize".
    ''' </summary>
    Sub DoTheZoomCalc(ByVal ZoomPct As Double)
        Dim NewFontSize As Short

        NewFontSize = CShort(Int(ZoomPct / 100 * GlobDefFontSize))
        Dim Ignore As Long = EncoreFunctions.SetMatrixVar(hMatrixSales, "INPFontSize", Format(NewFontSize))


    End Sub

    'Event Files
    Sub SaveDefEventFileName(ByVal ModelName As String, ByVal UserName As String, ByVal EventFileName As String)

        Dim UserProfileFile, Dialect As String

        ' Writes the "LastEventFile" key in the "Overall" section of the given user's profile
        ' for that model.
        UserProfileFile = GetUserProfileFile(ModelName, UserName)

        Dialect = "Overall"
        WriteINIString(UserProfileFile, Dialect, "LastEventFile", EventFileName)

    End Sub
    ''' <summary>
    ''' The user's own "LastEventFile" wins. Only when it is empty does the model control file's
    ''' "DefaultEventFile" apply, and only that model value is passed through ExpandArgument with
    ''' the last actual month and fiscal year.
    ''' </summary>
    Function GetDefEventFilename(ByVal ModelName As String, ByVal UserName As String) As String

        Dim UserProfileFile, Dialect As String
        Dim ControlFileName, DefEventFileName As String
        Dim Temp As Short

        UserProfileFile = GetUserProfileFile(ModelName, UserName)

        Dialect = "Overall"
        DefEventFileName = ReadINIString(Dialect, "LastEventFile", UserProfileFile, Temp)
        If DefEventFileName = "" Then 'use model default
            ControlFileName = GetControlFileName(ModelName)
            DefEventFileName = ReadINIString("Overall", "DefaultEventFile", ControlFileName, Temp)
            DefEventFileName = ExpandArgument(DefEventFileName, GlobLastActMonth, GlobCurrFiscalYear)
        End If

        GetDefEventFilename = DefEventFileName

    End Function


    ''' <summary>
    ''' Same two-level lookup as GetDefEventFilename, for report packages. The user's
    ''' "LastReportPackage" is returned as stored, while the control file's "DefaultReportPackage"
    ''' goes through ExpandArgument.
    ''' </summary>
    Function GetDefReportPackage(ByVal ModelName As String, ByVal UserName As String) As String

        Dim UserProfileFile, Dialect As String
        Dim ControlFileName, DefReportPackage As String
        Dim Temp As Short

        UserProfileFile = GetUserProfileFile(ModelName, UserName)

        Dialect = "Overall"
        DefReportPackage = ReadINIString(Dialect, "LastReportPackage", UserProfileFile, Temp)

        If DefReportPackage = "" Then 'use model default
            ControlFileName = GetControlFileName(ModelName)
            DefReportPackage = ReadINIString("Overall", "DefaultReportPackage", ControlFileName, Temp)
            DefReportPackage = ExpandArgument(DefReportPackage, GlobLastActMonth, GlobCurrFiscalYear)
        End If

        GetDefReportPackage = DefReportPackage

    End Function
    ''' <summary>
    ''' Loads one model file into the given matrix handle, attaches the right logic, recalculates
    ''' and saves it back to the same path. It returns 1 after saving, or 0 when no model is open,
    ''' in which case the file is loaded but not changed. A nonzero DoingSetLastAct also writes the
    ''' last-actuals variables before the calculation.
    ''' </summary>
    Function RecalcDetailFile(ByVal hMatrixTemp As Long, ByVal FMFileName As String, ByVal DoingSetLastAct As Short, ByVal LastAct As Short, ByVal LastAct2 As Short) As Short

        'moved from mod global - doesn't work at the compiled DLL level without this after refactoring to partial classes
        Dim BenchMark As Short
        ' The file must be loaded first, because the BenchMark and Consol variables read below
        ' come from it.
        Dim dummy As Integer = EncoreFunctions.GetMatrix(hMatrixTemp, FMFileName)
        Dim BenchMarkStr As String

        BenchMarkStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixTemp, "BenchMark", ""))
        ' A missing BenchMark variable means benchmark 0 when the logic file is chosen.
        If BenchMarkStr <> "" Then
            BenchMark = CInt(BenchMarkStr)
        Else
            BenchMark = 0
        End If

        Dim LogicFileName, ModelName, ConsolGroup As String
        ConsolGroup = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixTemp, "Consol", ""))

        'check for null matrix not caught by null file
        ModelName = GlobModelName

        RecalcDetailFile = 0

        If ModelName <> "" Then

            'pickup proper logic file
            If ConsolGroup = "Yes" Then
                LogicFileName = GetConsolLogicFileName(ModelName)
            Else
                LogicFileName = GetLogicFileName(ModelName, BenchMark)
            End If

            'recalc for new interapp relationships
            Dim Ignore3 As Integer
            Ignore3 = AssociateLogicWithMatrix(hMatrixTemp, LogicFileName)

            Ignore3 = SetMatrixVar(hMatrixTemp, "ModelName", GlobModelName)

            'switch columns if necessary
            If NumColChange(hMatrixTemp, GlobModelName) Then
                MigrateFromOldVersion(FMFileName, hMatrixTemp)
            ElseIf GlobSaveDMF <> 0 Then
                RestoreDMF(hMatrixTemp, FMFileName)
            End If

            'set lastact vars
            If DoingSetLastAct Then
                Call SetLastActMatrixVarsForBatchCommands(hMatrixTemp, LastAct, LastAct2)
                Call SetMatrixVarsInFile(hMatrixTemp, LastAct, "Preserve")

            End If

            'calc and save it
            Call CalcMatrix(hMatrixTemp)

            ' ModelName is set again right before saving so the saved file carries GlobModelName
            ' after the calculation.
            Ignore3 = SetMatrixVar(hMatrixTemp, "ModelName", GlobModelName)

            Ignore3 = EncoreFunctions.SaveMatrix(hMatrixTemp, FMFileName, 1)

            If GlobSaveDMF <> 0 Then
                SaveDMF(hMatrixTemp, FMFileName)
            End If

            RecalcDetailFile = 1

            'Recreate v4.1 zip, as needed
            If (GlobSaveZip <> 0) Then
                Call SaveZip(FMFileName)
            End If

        End If

    End Function

    ''' <summary>
    ''' Fills the report package combo. Index 0 is always the "&lt;New Report Package&gt;" entry,
    ''' followed by the .RPK files in GlobUserPath in the order Dir returns them. The entry whose
    ''' file name matches the default package is selected.
    ''' </summary>
    Sub LoadRPKCombo(ByVal DefRPKFile As String, ByVal comboRPK As ComboBox)
        Dim SelString As String
        Dim RPKFindResult As String
        Dim Index As Integer
        Dim SelIndex As Short

        SelString = GetFileAndExtension(DefRPKFile)
        comboRPK.Items.Clear()
        comboRPK.Items.Add("<New Report Package>")

        'run thru dir and add to combo if new for research analysis and dataview
        RPKFindResult = Dir(GlobUserPath & "*.RPK")
        Index = 0
        SelIndex = 1
        While RPKFindResult <> ""
            comboRPK.Items.Add(RPKFindResult)
            ' The comparison ignores case under Option Compare Text. For example, with files A.RPK
            ' and B.RPK and a default ending in "b.rpk", Index becomes 2.
            If RPKFindResult = SelString Then
                Index = SelIndex
            End If
            SelIndex = SelIndex + 1
            RPKFindResult = Dir()
        End While

        ' Because the placeholder is always added, a selection is always made. With no match,
        ' Index stays 0 and the placeholder is selected.
        If (Index = 0 And comboRPK.Items.Count > 0) Or Index > 0 Then
            comboRPK.SelectedIndex = Index
        End If


    End Sub

    ''' <summary>
    ''' Recalculates and saves every .MTX file in the folder through one reused temporary matrix,
    ''' and returns the sum of RecalcDetailFile's results. Last-actuals variables are never touched,
    ''' because DoingSetLastAct is passed as 0.
    ''' </summary>
    Function CalculateAllFilesInFolder(ByVal DataPath As String, ByVal LogFile As String) As Short
        Dim UFindResult As String
        Dim ufind As Short
        Dim CurrFileName As String
        Dim FilesToDo() As String  'declaration for files we need to recalc
        ReDim FilesToDo(0)
        Dim VPass As Short
        Dim TotalVPass As Short
        TotalVPass = 0

        Dim i As Short
        Dim hMatrixTemp As Long

        hMatrixTemp = CreateMatrix(1, 0, 0)

        ' The complete file list is collected before any file is recalculated. The Dir enumeration
        ' is therefore finished before files in the same folder are saved.
        UFindResult = Dir(DataPath & "*.MTX")

        ufind = 0
        While UFindResult <> ""

            ufind = ufind + 1 'build list of matrices to recalc
            CurrFileName = DataPath & UFindResult
            ReDim Preserve FilesToDo(ufind)
            FilesToDo(ufind) = CurrFileName
            UFindResult = Dir()
        End While

        'recalc matricies
        On Error Resume Next
        For i = 1 To ufind

            'process file
            VPass = 0
            VPass = RecalcDetailFile(hMatrixTemp, FilesToDo(i), 0, 0, 0)
            TotalVPass = TotalVPass + VPass

        Next

        CalculateAllFilesInFolder = TotalVPass

        ' The temporary matrix is released only after every file has been processed.
        Call DestroyMatrix(hMatrixTemp)

    End Function

    ''' <summary>
    ''' Ranks CellVal against the 21 comparison-group files "&lt;group&gt;-&lt;code&gt;.DPF", which
    ''' hold the same cell's value at the 0th, 5th, ... 100th percentiles. It returns the percentile
    ''' of the first file value equal to CellVal, or interpolates linearly within the 5-point band
    ''' where the file values first exceed it. It returns 100 when no file value exceeds it, and NA
    ''' when the cell is NA or the first file is missing.
    ''' </summary>
    Function calcpercentile(ByVal hMatrixSales As Long, ByVal ComparisonGroup As String, ByVal RowName As String, ByVal hMatrixSalesColNum As Int16, ByVal CellVal As Double, ByVal LastAvailCol As Int16) As Double

        Dim Percentile(21) As Int16
        Dim i As Int16
        Dim hMatrixTemp As Long
        Dim LogicFileName, PercentileCode, TestFileName As String


        If CellVal = NAConst() Then
            calcpercentile = NAConst()
        Else

            LogicFileName = GetLogicFileName(GlobModelName, -1)

            'setup percentile comarison strings and values
            For i = 1 To 21
                ' Gives Percentile(1..21) = 0, 5, ..., 100. Element 0 is unused.
                Percentile(i) = (i - 1) * 5
            Next

            Dim ComparisonGroupPath As String

            'get value for first items in range
            'only load matrix 1x, only load column num and tab value 1x, only load comparison matrix when file name changes
            hMatrixTemp = EncoreFunctions.CreateMatrix(1, 0, 0)

            ComparisonGroupPath = GlobComparisonGroupPath & ComparisonGroup

            'initial values for percentiles - set a flag if we found anything
            Dim Percent As Double = 100 'assume the highest
            Dim FoundIt As Short = 0
            Dim IsPercent As Double
            Dim PrevPercent As Double
            Dim IsColNum As Short
            Dim RowNum As Short

            ' A column number of 0 yields NA before any comparison file is read.
            If hMatrixSalesColNum = 0 Then 'invalid col for matrixsales - should this occur?
                calcpercentile = NAConst()
                Exit Function
            End If

            For i = 1 To 21

                PercentileCode = GlobPercentileCode(i)
                TestFileName = ComparisonGroupPath & "-" & PercentileCode & ".DPF"

                ' Only the first file is opened as a full matrix. It fixes the row and column used
                ' for every later file, which is then read one cell at a time with ReadCell.
                If i = 1 Then 'just load in cell value we are comparing to at the bottom range
                    IsPercent = 0
                    If (FileExists(TestFileName)) Then
                        FoundIt = -1
                        PrevPercent = IsPercent
                        Dim ignore As Object = EncoreFunctions.GetMatrix(hMatrixTemp, TestFileName)
                        Dim Ignore2 As Object = EncoreFunctions.AssociateLogicWithMatrix(hMatrixTemp, LogicFileName)
                        ' A nonzero LastAvailCol is used directly. Otherwise the sales column's
                        ' name is looked up in the comparison matrix, and when it is not found the
                        ' same column number is used.
                        If LastAvailCol = 0 Then
                            Dim ColName As String
                            ColName = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixSales, hMatrixSalesColNum))
                            IsColNum = EncoreFunctions.LookupColName(hMatrixTemp, ColName)
                            If IsColNum = 0 Then
                                IsColNum = hMatrixSalesColNum
                            End If
                        Else
                            IsColNum = LastAvailCol
                        End If

                        RowNum = EncoreFunctions.GetRowNum(hMatrixTemp, RowName)
                        Dim Ignore4 As Object = EncoreFunctions.GetCell(hMatrixTemp, IsPercent, RowNum, IsColNum)
                    End If
                Else
                    PrevPercent = IsPercent
                    IsPercent = ReadCell(TestFileName, RowNum, IsColNum)
                End If

                If (IsPercent = CellVal) Then
                    Percent = Percentile(i)
                    Exit For
                ElseIf (IsPercent > CellVal) Then
                    ' When even the lowest percentile value is above CellVal, the result is 0.
                    If i = 1 Then 'case where first item is already higher than what we are comparing against, never going to be at a given percentile
                        Percent = 0
                        Exit For
                    Else
                        If IsPercent > PrevPercent Then 'both percentile match and threshold int1 match
                            Dim PercentDiff As Double
                            ' The position within the band is the fraction of the gap covered. For
                            ' example, with the 40th-percentile value at 100, the 45th at 120 and
                            ' CellVal at 110: 40 + (110 - 100) / (120 - 100) * 5 = 42.5.
                            PercentDiff = (CellVal - PrevPercent) / (IsPercent - PrevPercent) * 5
                            Percent = Percentile(i - 1) + PercentDiff
                            Exit For
                        Else 'percentile matches but we are > value comparing against
                            ' When the current file value does not rise above the previous one, no
                            ' gap is available to interpolate, so the lower band's percentile is
                            ' returned.
                            Percent = Percentile(i - 1)
                            Exit For
                        End If
                    End If
                End If

            Next

            ' FoundIt is set only when the first file exists. If that file is missing the result
            ' is NA, even when later files exist.
            If FoundIt Then
                calcpercentile = Percent
            Else
                calcpercentile = NAConst()
            End If

            EncoreFunctions.DestroyMatrix(hMatrixTemp)

        End If

    End Function


End Module
