Option Compare Text
Public Class frmCalcExpectedLife
    ''' <summary>
    ''' The file path used by cmdCalc_Click comes from this field, not from txtFileName. Only Browse
    ''' and the saved profile at load set it, so editing the text box by hand changes nothing for a
    ''' run.
    ''' </summary>
    Dim XLSFileName As String
    Dim WorksheetName As String
    ''' <summary>
    ''' Column numbers are 1-based Excel column indexes, parsed from the text boxes in cmdCalc_Click
    ''' before each run.
    ''' </summary>
    Dim StartDateCol As Short
    Dim TermDateCol As Short
    Dim AsOfDateStr As String

    ''' <summary>
    ''' Restores the five values that WriteExpifeStickyStuff saves, from the ExpLifeStickyStuff
    ''' section of the user's profile file. If that file doesn't exist, the form keeps its designer
    ''' defaults.
    ''' </summary>
    Sub ReadExpLifeStickyStufff()
        Dim UserFileName As String
        Dim ReturnStr As String
        Dim ReturnLng As Short
        UserFileName = GetUserProfileFile(GlobModelName, GlobUserName)

        If FileExists(UserFileName) = True Then
            Dim INISection As String = "ExpLifeStickyStuff"
            ReturnStr = ReadINIString(INISection, "XLSXFileName", UserFileName, ReturnLng)
            txtFileName.Text = ReturnStr
            XLSFileName = ReturnStr
            ReturnStr = ReadINIString(INISection, "XLSXWorkSheet", UserFileName, ReturnLng)
            ' The workbook isn't opened here, so the combo holds only the saved sheet name until
            ' Browse refills it with every sheet.
            If ReturnStr <> "" Then
                comboWorkSheet.Items.Clear()
                comboWorkSheet.Items.Add(ReturnStr)
                comboWorkSheet.SelectedIndex = 0
            End If
            ReturnStr = ReadINIString(INISection, "AsOfDate", UserFileName, ReturnLng)
            txtAsOfDate.Text = ReturnStr
            ReturnStr = ReadINIString(INISection, "StartDateCol", UserFileName, ReturnLng)
            txtStartDateCol.Text = ReturnStr
            ReturnStr = ReadINIString(INISection, "TermDateCol", UserFileName, ReturnLng)
            txtTermDateCol.Text = ReturnStr
        End If
    End Sub

    ''' <summary>
    ''' Saves the current control text as typed, without validation, under the same section and key
    ''' names that ReadExpLifeStickyStufff reads back. The names must stay in step in both methods.
    ''' </summary>
    Sub WriteExpifeStickyStuff()
        Dim UserFileName As String
        Dim SectionName As String
        Dim ValueName As String
        Dim ValueValue As String


        UserFileName = GetUserProfileFile(GlobModelName, GlobUserName)

        SectionName = "ExpLifeStickyStuff"
        ValueName = "XLSXFileName"
        ValueValue = txtFileName.Text
        WriteINIString(UserFileName, SectionName, ValueName, ValueValue)

        ValueName = "XLSXWorkSheet"
        ValueValue = comboWorkSheet.Text
        WriteINIString(UserFileName, SectionName, ValueName, ValueValue)

        ValueName = "AsOfDate"
        ValueValue = txtAsOfDate.Text
        WriteINIString(UserFileName, SectionName, ValueName, ValueValue)

        ValueName = "StartDateCol"
        ValueValue = txtStartDateCol.Text
        WriteINIString(UserFileName, SectionName, ValueName, ValueValue)

        ValueName = "TermDateCol"
        ValueValue = txtTermDateCol.Text
        WriteINIString(UserFileName, SectionName, ValueName, ValueValue)

    End Sub

    ''' <summary>
    ''' Starts a hidden Excel instance through late binding, lists every worksheet of the workbook,
    ''' and preselects the first one. If the file doesn't exist, the combo is left empty.
    ''' </summary>
    Sub UpdateWorkSheetCombo(ByVal XLSFileName As String)
        Dim ExcelApp As Object
        Dim ExcelSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim SheetCount As Short

        SheetCount = 0
        comboWorkSheet.Items.Clear()
        If FileExists(XLSFileName) = True Then
            ExcelApp = CreateObject("Excel.Application")
            Try
            ExcelApp.Workbooks.Open(XLSFileName)
            ' ExcelApp.Worksheets refers to the active workbook, which is the one just opened.
            For Each ExcelSheet In ExcelApp.Worksheets
                SheetCount = SheetCount + 1
                comboWorkSheet.Items.Add(ExcelSheet.Name)
            Next
            If SheetCount > 0 Then
                comboWorkSheet.SelectedIndex = 0
                WorksheetName = comboWorkSheet.SelectedItem
            End If
            Finally
            ' Alerts are turned off before closing so Excel can't block on a save prompt, then the
            ' instance is quit.
            ExcelApp.DisplayAlerts = False
            ExcelApp.Workbooks.Close()
            ExcelApp.Application.Quit()
            ExcelApp = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Browse accepts .XLSX files only. It stores the choice in both the field and the text box,
    ''' then rebuilds the worksheet list, which can be slow while Excel starts.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim OFD As New OpenFileDialog

        OFD.InitialDirectory = GlobDataPath
        OFD.Filter = "Excel Files (*.XLSX)|*.XLSX"
        OFD.RestoreDirectory = True

        If OFD.ShowDialog() = DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            XLSFileName = OFD.FileName
            txtFileName.Text = XLSFileName
            UpdateWorkSheetCombo(XLSFileName)
            Cursor = Cursors.Default
        End If
        OFD.Dispose()
    End Sub

    '
    '   Function:   CalcExpectedLife
    '   Purpose:    Calculate the expecvted life of the customer attrition.
    '
    Function CalcExpectedLife(XLSfileName As String, WorkSheetName As String, StartDateCol As Short, TermDateCol As Short, AsOfDateStr As String, CSVFileName As String) As Double
        Dim ExcelApp As Object
        Dim ExcelSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim LastCell As Microsoft.Office.Interop.Excel.Range
        Dim LastCol As Integer
        Dim LastRow As Integer
        Dim DateString As Microsoft.Office.Interop.Excel.Range
        Dim RowNum As Integer
        Dim StartTime As Date
        Dim EndTime As Date
        Dim AsOfDate As Date
        Dim StartYearsAgo() As Double
        Dim Termdate As Date
        Dim TermedFlag() As Double
        Dim TermDateCell As Microsoft.Office.Interop.Excel.Range
        Dim TermedCell As Microsoft.Office.Interop.Excel.Range
        Dim TermedDate As Date
        Dim AgeAtTermOrNow() As Double
        Dim MaxAge As Double = 0
        Dim Bracket As Short
        Dim Between() As Integer
        Dim EndNumber() As Integer
        Dim PctAtYear() As Double
        Dim CumProb() As Double
        Dim CumTotal As Double = 0
        Dim MaxBracket As Short
        Dim AvgAge As Double
        Dim AvgAgeCount As Integer = 0
        Dim SumOfAges As Double = 0
        Dim AvgAgeActive As Double
        Dim SumOfAgesActive As Double = 0
        Dim AvgAgeActiveCount As Integer = 0
        Dim ExpectedLife As Double

        ' If the workbook is missing, no Excel instance is started, no CSV is written, and the
        ' result is 0.
        If FileExists(XLSfileName) = True Then
            ExcelApp = CreateObject("Excel.Application")
            Try
            ExcelApp.Workbooks.Open(XLSfileName)
            '
            '   Find the last ROW in this file
            If WorkSheetName = "" Then
                LastCol = ExcelApp.ActiveSheet.Cells(1, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
                ' The last row is the last non-empty cell in column 1, whatever the date columns
                ' hold. Row 1 is treated as a header, and sheet row r is stored at array index
                ' r-1, so indexes run 1 to LastRow-1 and index 0 is unused.
                LastRow = ExcelApp.ActiveSheet.Cells(ExcelApp.Rows.Count, 1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            Else
                LastCol = ExcelApp.Worksheets(WorkSheetName).Cells(1, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
                LastRow = ExcelApp.Worksheets(WorkSheetName).Cells(ExcelApp.Rows.Count, 1).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            End If

            ReDim StartYearsAgo(LastRow)
            ReDim TermedFlag(LastRow)
            ReDim AgeAtTermOrNow(LastRow)
            ' CDate parses with the current culture and throws if the text isn't a date.
            AsOfDate = CDate(AsOfDateStr)
            For RowNum = 2 To LastRow
                If WorkSheetName = "" Then
                    DateString = ExcelApp.ActiveSheet.Cells(RowNum, StartDateCol)
                Else
                    DateString = ExcelApp.Worksheets(WorkSheetName).Cells(RowNum, StartDateCol)
                End If
                If IsDate(DateString.Value) Then
                    StartTime = CDate(DateString.Value)
                    ' DateDiff with "m" counts calendar-month boundaries crossed, not elapsed
                    ' days. A start 38 boundaries before the as-of date gives 38/12 ≈ 3.17 years.
                    StartYearsAgo(RowNum - 1) = DateDiff("m", StartTime, AsOfDate) / 12
                    AgeAtTermOrNow(RowNum - 1) = StartYearsAgo(RowNum - 1)
                    ' Every row with a dated start goes into this average, and the value added is
                    ' the years since start, taken before any termination date replaces it.
                    SumOfAgesActive = SumOfAgesActive + AgeAtTermOrNow(RowNum - 1)
                    AvgAgeActiveCount = AvgAgeActiveCount + 1
                    If WorkSheetName = "" Then
                        TermDateCell = ExcelApp.ActiveSheet.Cells(RowNum, TermDateCol)
                    Else
                        TermDateCell = ExcelApp.Worksheets(WorkSheetName).Cells(RowNum, TermDateCol)
                    End If
                    TermedFlag(RowNum - 1) = 0
                    If (IsNothing(TermDateCell) = False) Then
                        If IsDate(TermDateCell.Value) Then
                            Termdate = CDate(TermDateCell.Value)
                            ' Termination replaces the age with months from start to termination
                            ' divided by 12, flags the row, and adds it to the terminated-only
                            ' average.
                            AgeAtTermOrNow(RowNum - 1) = DateDiff("m", StartTime, Termdate) / 12
                            TermedFlag(RowNum - 1) = 1
                            SumOfAges = SumOfAges + AgeAtTermOrNow(RowNum - 1)
                            AvgAgeCount = AvgAgeCount + 1
                        End If
                    End If
                Else
                    ' Rows without a start date stay at zero. With StartYearsAgo at 0 they never
                    ' satisfy StartYearsAgo >= Bracket, so no year's counts include them.
                    StartYearsAgo(RowNum - 1) = 0
                    AgeAtTermOrNow(RowNum - 1) = 0
                    TermedFlag(RowNum - 1) = 0
                End If
                If AgeAtTermOrNow(RowNum - 1) > MaxAge Then
                    MaxAge = AgeAtTermOrNow(RowNum - 1)
                End If
            Next
            Finally
            ExcelApp.DisplayAlerts = False
            ExcelApp.Workbooks.Close()
            ExcelApp.Application.Quit()
            ExcelApp = Nothing
            End Try
            ' CShort rounds to the nearest whole number, with halves going to even. A MaxAge of
            ' 3.6 gives 4 brackets and 2.5 gives 2. Below 0.5 there are no brackets, so the result
            ' is just 0.5.
            MaxBracket = CShort(MaxAge)
            ReDim Between(0 To MaxBracket)
            ReDim EndNumber(0 To MaxBracket)
            For Bracket = 1 To MaxBracket
                Between(Bracket) = 0
                EndNumber(Bracket) = 0
            Next
            ReDim PctAtYear(0 To MaxBracket)
            ReDim CumProb(0 To MaxBracket)
            CumProb(0) = 1
            ' For year b, Between counts customers who started at least b years before the as-of
            ' date and were still present at age b-1. EndNumber counts those among them still
            ' present at age b.
            For Bracket = 1 To MaxBracket
                For RowNum = 1 To LastRow - 1
                    If StartYearsAgo(RowNum) >= Bracket Then
                        If AgeAtTermOrNow(RowNum) >= Bracket - 1 Then
                            Between(Bracket) = Between(Bracket) + 1
                        End If
                        If AgeAtTermOrNow(RowNum) >= Bracket Then
                            EndNumber(Bracket) = EndNumber(Bracket) + 1
                        End If
                    End If
                Next
            Next
            For Bracket = 1 To MaxBracket
                If Between(Bracket) > 0 Then
                    ' This is the conditional survival for one year. With Between = 10 and
                    ' EndNumber = 8 it gives 0.8. Between and EndNumber are Integer counts.
                    PctAtYear(Bracket) = EndNumber(Bracket) / Between(Bracket)
                Else
                    PctAtYear(Bracket) = 0
                End If
            Next
            For Bracket = 1 To MaxBracket
                ' The chained product gives the chance of lasting from year zero to year b. With
                ' 0.8 then 0.5, CumProb(2) = 0.4. Once any year's rate is 0, every later value is
                ' 0.
                CumProb(Bracket) = CumProb(Bracket - 1) * PctAtYear(Bracket)
            Next

            ' Any earlier report with the same name is deleted and rewritten from scratch.
            If FileExists(CSVFileName) = True Then
                Kill(CSVFileName)
            End If
            Dim OutFile As New System.IO.StreamWriter(CSVFileName)
            OutFile.WriteLine("Bracket, Begin Customers, End Customers, Probability of lasting to the end of the year from the beginning, Probability of lasting from year zero to this year, Cumulative Probability")
            For Bracket = 1 To MaxBracket
                ' The running sum of the cumulative probabilities is the expected whole years. For
                ' example, 0.8 + 0.4 = 1.2.
                CumTotal = CumTotal + CumProb(Bracket)
                OutFile.WriteLine(CInt(Bracket) & "," & CInt(Between(Bracket)) & "," & CInt(EndNumber(Bracket)) & "," & PctAtYear(Bracket) & "," & CumProb(Bracket) & "," & CumTotal)
            Next
            If AvgAgeCount > 0 Then
                AvgAge = SumOfAges / AvgAgeCount
            Else
                AvgAge = 0
            End If
            If AvgAgeActiveCount > 0 Then
                AvgAgeActive = SumOfAgesActive / AvgAgeActiveCount
            Else
                AvgAgeActive = 0
            End If
            ' Adding half a year assumes leavers go mid-year, so 1.2 becomes an expected life of
            ' 1.7. The returned value at the end matches this line.
            OutFile.WriteLine("Add Middle of Year Assumption to get Expected Life,0,0,0,0.5," & CumTotal + 0.5)
            OutFile.WriteLine(" ")
            OutFile.WriteLine("Expected Life," & CumTotal + 0.5)
            OutFile.WriteLine("Average Age of Terminated and Active Customers, " & AvgAgeActive)
            OutFile.WriteLine("Average Age of Terminated Customers, " & AvgAge)
            OutFile.WriteLine(" ")
            OutFile.WriteLine("Row,Years Ago Started, Age at Term or Now,Terminated=1")
            ' Detail rows use the array index, so row 1 here is sheet row 2.
            For RowNum = 1 To LastRow - 1
                OutFile.WriteLine(RowNum & "," & StartYearsAgo(RowNum) & "," & AgeAtTermOrNow(RowNum) & "," & TermedFlag(RowNum))
            Next
            OutFile.Close()
            ExpectedLife = CumTotal + 0.5
        Else
            ExpectedLife = 0
        End If

        Return ExpectedLife
    End Function

    Private Sub cmdCalc_Click(sender As Object, e As EventArgs) Handles cmdCalc.Click
        Dim ExpectedLife As Double
        Dim ReturnStr As String
        Dim CSVFileName As String
        Dim StartTime As Object

        StartTime = Now
        Cursor = Cursors.WaitCursor
        ' CShort throws on non-numeric text. Only empty fields are caught with a message.
        If txtStartDateCol.Text <> "" Then
            StartDateCol = CShort(txtStartDateCol.Text)
        Else
            MsgBox("Missing column number for Start Date")
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' Taken from the combo's text, so an empty value makes CalcExpectedLife use the active
        ' sheet.
        WorksheetName = comboWorkSheet.Text
        XLSFileName = txtFileName.Text
        If txtTermDateCol.Text <> "" Then
            TermDateCol = CShort(txtTermDateCol.Text)
        Else
            MsgBox("Missing column number for Termination Date")
            Cursor = Cursors.Default
            Exit Sub
        End If
        AsOfDateStr = txtAsOfDate.Text
        If AsOfDateStr = "" Then
            MsgBox("Missing As Of Date")
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' The report is placed beside the workbook and named from the workbook's file name and the
        ' sheet name.
        CSVFileName = GetPathOnly(XLSFileName) & "ExpectedLife-" & GetFileOnly(XLSFileName) & "-" & WorksheetName & ".CSV"
        ExpectedLife = CalcExpectedLife(XLSFileName, WorksheetName, StartDateCol, TermDateCol, AsOfDateStr, CSVFileName)
        Cursor = Cursors.Default
        ' "##.00" makes the integer digits optional, so 1.7 shows as "1.70" and 0.5 as ".50".
        ReturnStr = "Expected Life: " & Format(ExpectedLife, "##.00") & " years."
        lblResults.Text = ReturnStr
        lblResultsFile.Text = CSVFileName
        ' Refresh repaints the labels at once, before the modal message box holds the UI thread.
        lblResults.Refresh()
        lblResultsFile.Refresh()
        Dim EndTime As Date
        EndTime = Now
        Dim TimeTaken As Object
        ' StartTime is held as Object, so Subtract is resolved at run time and yields a TimeSpan
        ' for TotalSeconds.
        TimeTaken = EndTime.Subtract(StartTime)
        MsgBox(ReturnStr & "  Elapsed time: " & FormatSeconds(TimeTaken.TotalSeconds))

        ' Inputs are saved only after a run finishes, so an exception earlier in the handler
        ' leaves the previous values in the profile.
        WriteExpifeStickyStuff()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub frmCalcExpectedLife_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Restores the last saved inputs before the form is shown.
        ReadExpLifeStickyStufff()
    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        ' Sets the global article selection before the help page form is shown.
        GlobArticleNum = 17
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()

    End Sub
End Class
