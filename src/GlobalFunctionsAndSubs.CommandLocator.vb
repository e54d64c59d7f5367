Option Compare Text

Imports Microsoft.Office.Interop

#Region "GlobalFunctionsAndSubs Module"
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Reads a keyword list from an Excel sheet, counts each keyword's case-insensitive,
    ''' non-overlapping occurrences in every file named in GlobFileList under PathName, and records
    ''' each hit back on that keyword's row. Cell B2 gives the number of keywords, and the keywords
    ''' sit in KeyWordCol from row 3 down. For each match, the count in NumFilesCol is raised, and
    ''' file name, ModelName and count go into three cells starting at the column stored in
    ''' NumFilesCol+1, which then moves on by three. Progress lines are appended to txtDisplay, and
    ''' the workbook is saved and Excel quit at the end.
    ''' </summary>
    Public Sub DoCommandLocator(XLSFileName As String, XLSWorkSheet As String, KeyWordCol As Int16, NumFilesCol As Int16, MaxFilesParam As Int16, ModelName As String, PathName As String, txtDisplay As Control)

        Dim AppXL As Object
        Dim iTempCtr As Int16

        Dim iNumCommandsUsed As Int16, i As Int16, j As Int16, iUB As Int16, m As Int16, MaxFiles As Int16, ExcelRow As Int16
        Dim CommandSplitArr() As String

        Dim RngCommand As Excel.Range, dTemp As Double, iTemp As Int16
        Dim iAsk As Int32
        Dim PathAndFile As String, iX As Int32, CountOfCommand As Int16, FileNameAndExt As String

        iX = 0
        AppXL = Nothing
        RngCommand = Nothing

        ' A zero MaxFilesParam means a default cap of 50 files per keyword.
        If MaxFilesParam = 0 Then
            MaxFiles = 50
        Else
            MaxFiles = MaxFilesParam
        End If

        If FileExists(XLSFileName) Then
            txtDisplay.Text = txtDisplay.Text & vbLf & "Opening XLS File: " & XLSFileName
            txtDisplay.Refresh()
            ' first open the command XLS file...
            iTempCtr = 0
            ' iTempCtr works as a flag: 0 selects the active sheet, -1 the named sheet. The later
            ' "Not iTempCtr" is bitwise, so Not 0 is -1 (True) and Not -1 is 0 (False).
            If XLSWorkSheet <> "" Then
                iTempCtr = -1
            End If
            ' A late-bound Excel instance holds the workbook open until the save and quit at the
            ' end.
            AppXL = CreateObject("Excel.Application")
            Try
            AppXL.Workbooks.Open(XLSFileName)
            txtDisplay.Text = txtDisplay.Text & vbLf & "Opened. Keywiordcol: " & KeyWordCol & " using worksheet: " & iTempCtr
            'first get all the Commands to search for in the tutorials...!
            If Not iTempCtr Then
                RngCommand = AppXL.ActiveSheet.Cells(2, 2)
            Else
                RngCommand = AppXL.Worksheets(XLSWorkSheet).Cells(2, 2)
            End If
            iNumCommandsUsed = 0
            If IsError(RngCommand) = False Then
                ' Only a numeric B2 sets the keyword count. Otherwise it stays zero: no keywords
                ' are searched, but the files are still read and the workbook is still saved.
                If IsNumeric(RngCommand.Value) = True Then
                    iNumCommandsUsed = CInt(RngCommand.Value)
                End If
            End If
            txtDisplay.Text = txtDisplay.Text & vbLf & "Num Commands: " & iNumCommandsUsed
            'commands start in Col 2, Manufacturing solutions - Assembly line solutions... 
            j = 3
            m = 1
            ' Index 0 is unused. Keyword m comes from sheet row m+2, so 4 keywords fill m=1..4
            ' from rows 3..6.
            ReDim CommandSplitArr(0 To iNumCommandsUsed)

            ExcelRow = j + iNumCommandsUsed - 1
            While j <= ExcelRow
                If Not iTempCtr Then
                    RngCommand = AppXL.ActiveSheet.Cells(j, KeyWordCol)
                Else
                    RngCommand = AppXL.Worksheets(XLSWorkSheet).Cells(j, KeyWordCol)
                End If

                If IsError(RngCommand) = False Then
                    CommandSplitArr(m) = RngCommand.Value
                End If
                j += 1
                m += 1
            End While


            txtDisplay.Text = txtDisplay.Text & vbLf & "  .. " & Format(iNumCommandsUsed) & " lines read in."
            txtDisplay.Refresh()
            ' GlobFileList is walked from index 1. PathName is joined to each entry as is, so it
            ' must already end with a path separator.
            iUB = UBound(GlobFileList)
            txtDisplay.Text = txtDisplay.Text & vbLf & "       .. files to check: " & iUB
            For i = 1 To iUB

                PathAndFile = PathName & GlobFileList(i)
                txtDisplay.Text = txtDisplay.Text & vbLf & "  Looking for " & PathAndFile
                If FileExists(PathAndFile) Then
                    txtDisplay.Text = txtDisplay.Text & vbLf & "       .. Looking in " & PathAndFile
                    txtDisplay.Refresh()

                    ' open html / Cs file from list of files - we don't open html files in thedir unless they are in the link file !
                    FileNameAndExt = GetFileAndExtension(PathAndFile)
                    ' The shared string is overwritten with each file's full text.
                    GlobBigMofoString = My.Computer.FileSystem.ReadAllText(PathAndFile)
                    For m = 1 To iNumCommandsUsed
                        ' j goes back to the sheet row of keyword m, so results land on the row it
                        ' was read from.
                        j = m + 2
                        iX = 1
                        CountOfCommand = 0
                        ' A blank keyword is skipped because InStr with an empty search string
                        ' returns the start position, and iX would never advance.
                        If Len(GlobBigMofoString) > 0 AndAlso Len(CommandSplitArr(m)) > 0 Then ' Make sure we have something in the file to look at ! 
                            While iX <= Len(GlobBigMofoString)
                                ' Matches are counted without overlap, since the search resumes
                                ' past each match. "abab" with "ab" counts 2, while "aaa" with
                                ' "aa" counts 1.
                                iAsk = InStr(iX, GlobBigMofoString, CommandSplitArr(m), CompareMethod.Text)
                                If iAsk > 0 Then
                                    CountOfCommand = CountOfCommand + 1
                                    iX = iAsk + Len(CommandSplitArr(m))

                                Else
                                    ' not found so end the loop
                                    iX = Len(GlobBigMofoString) + 1
                                End If
                            End While
                        End If
                        If CountOfCommand > 0 Then
                            ' bingo - command in our tut - add to command excel file !

                            txtDisplay.Text = txtDisplay.Text & vbLf & "       .. Count of  " & CommandSplitArr(m) & ": " & CountOfCommand
                            ' get # of files on java file (or html) we are looking at...
                            If Not iTempCtr Then
                                ' NumFilesCol holds the files recorded so far and NumFilesCol+1
                                ' the next free column. That cell must already hold a valid column
                                ' number before the first write.
                                RngCommand = AppXL.ActiveSheet.Cells(j, NumFilesCol)
                                dTemp = RngCommand.Value
                                ' The cap is tested before incrementing. With MaxFiles 50, a
                                ' stored 49 becomes 50 and is recorded, and a stored 50 records
                                ' nothing.
                                If dTemp < MaxFiles Then
                                    dTemp = dTemp + 1
                                    AppXL.ActiveSheet.Cells(j, NumFilesCol).Value = Format(dTemp)
                                    RngCommand = AppXL.ActiveSheet.Cells(j, NumFilesCol + 1)
                                    iTemp = CInt(RngCommand.Value)

                                    ' put filename in next col
                                    AppXL.ActiveSheet.Cells(j, iTemp).Value = FileNameAndExt
                                    AppXL.ActiveSheet.Cells(j, iTemp + 1).Value = ModelName
                                    AppXL.ActiveSheet.Cells(j, iTemp + 2).Value = Format(CountOfCommand)
                                    ' Each file takes three cells. A start of 10 fills 10, 11 and
                                    ' 12 and stores 13.
                                    iTemp = iTemp + 3
                                    ' get next if on col 2...
                                    AppXL.ActiveSheet.Cells(j, NumFilesCol + 1).Value = Format(iTemp)
                                End If
                            Else
                                RngCommand = AppXL.Worksheets(XLSWorkSheet).Cells(j, NumFilesCol)
                                dTemp = RngCommand.Value
                                ' The cap is tested before incrementing, as in the branch above.
                                If dTemp < MaxFiles Then
                                    dTemp = dTemp + 1
                                    AppXL.Worksheets(XLSWorkSheet).Cells(j, NumFilesCol).Value = Format(dTemp)
                                    RngCommand = AppXL.Worksheets(XLSWorkSheet).Cells(j, NumFilesCol + 1)
                                    iTemp = CInt(RngCommand.Value)

                                    ' put filename in next col
                                    AppXL.Worksheets(XLSWorkSheet).Cells(j, iTemp).Value = FileNameAndExt
                                    AppXL.Worksheets(XLSWorkSheet).Cells(j, iTemp + 1).Value = ModelName
                                    AppXL.Worksheets(XLSWorkSheet).Cells(j, iTemp + 2).Value = Format(CountOfCommand)
                                    iTemp = iTemp + 3
                                    ' get next if on col 2...
                                    AppXL.Worksheets(XLSWorkSheet).Cells(j, NumFilesCol + 1).Value = Format(iTemp)
                                End If
                            End If
                        End If
                    Next m

                End If


            Next i

            ' The workbook is saved before alerts are turned off, so Close raises no prompt, and
            ' Quit ends the Excel instance.
            AppXL.ActiveWorkbook.Save()
            Finally
            AppXL.DisplayAlerts = False
            AppXL.Workbooks.Close()
            AppXL.Application.Quit()
            AppXL = Nothing
            End Try

        Else
            ' When the workbook is missing, nothing else is done.
            txtDisplay.Text = txtDisplay.Text & vbLf & "XLS File not found: " & XLSFileName
            txtDisplay.Refresh()
        End If
    End Sub



End Module
#End Region
