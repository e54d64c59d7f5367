Option Compare Text

''' <summary>
''' Rolls the open model, or every .MTX file in the data folder, forward. Each file is saved to the
''' archive folder before DoTheRollOVer changes the matrix.
''' </summary>
Public Class frmRollOver
    ''' <summary>
    ''' Full archive path for a single-file rollover, built in cmdRollOver_Click and shown in the
    ''' closing message.
    ''' </summary>
    Dim ArchiveFileName As String
    ''' <summary>
    ''' Set only in Load and only for daily models, from the heading of the last day column. For
    ''' monthly models it stays empty, which is why the option handlers test it before calling
    ''' CDate.
    ''' </summary>
    Dim LastDayinFile As String

    ''' <summary>
    ''' Returns a name only, with no folder, so callers that prepend GlobArchivePath need that path
    ''' to end with a separator. The daily date always comes from LastDayinFile, the last day of the
    ''' model open when the form loaded, not from CurrFileName.
    ''' </summary>
    Private Function GetArchiveFileName(ByVal CurrFileName As String, ByVal CurrModType As ModType, ByVal CurrFY As Short) As String
        'get the archive file name by making up a unique name based on the current file
        'naming convention:
        'Daily: ModelName-Archive-5-1-2015.MTX
        'Monthly: ModelName-Archive2015.MTX
        Dim RetVal As String
        Dim NewArchName As String
        Dim LastDayString As String

        NewArchName = GetFileOnly(CurrFileName)
        If CurrModType = ModType.Daily Then
            ' M-d-yyyy drops leading zeros, so 5/1/2015 becomes 5-1-2015 in the archive name.
            LastDayString = Format(CDate(LastDayinFile), "M-d-yyyy")
            RetVal = NewArchName & "-Archive-" & LastDayString & ".MTX"
        Else
            ' Uses the fiscal year before rollover, so 2015 gives "-Archive2015.MTX".
            RetVal = NewArchName & "-Archive" & Format(CurrFY, "") & ".MTX"
        End If

        Return RetVal
    End Function

    Private Sub frmRollOver_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'this form allows the user to select a single file, or all files in the Data folder, to be rolled over to the next year.
        'this is used most commonly to roll from monthly models, which have a set range of columns and at this time do not scroll beyond 10 years.
        'once the user goes past the 10 years, its very easy to use RollOver to reset the columns to the next year.
        'the saved files are individually archived to a special archive directory for safekeeping, and given names which indicate the year they were for
        'and the model to which they belong.
        Dim CurrNumDays As Short
        Dim counter As Short

        'frmRollOver is used for Monthly models and Micro Budget Daily models, which don't scroll.
        'For ScrollBudget models the End Date Week 1 is changed instead.
        If GlobModelType = ModType.Daily Then
            CurrNumDays = GetNumDays(GlobModelName)
            ' The heading of the last day column holds a date string that CDate parses below, so
            ' it must be a date the current culture can read.
            LastDayinFile = GetAPIString(GetColName(hMatrixSales, CurrNumDays))
            'position group boxes according to panel size
            gboxRollOverDays.Top = gboxRollOverMonths.Top
            gboxRollOverDays.Visible = True
            gboxArchiveInfo.Top = gboxRollOverDays.Top + gboxRollOverDays.Height + 6
            gboxRollOverMonths.Visible = False
            ' One Month is checked in the designer, so the label starts at +28 days, e.g.
            ' 12/3/2016 gives 12/31/2016.
            lblLastDayAfterRollover.Text = "Last day in file after Roll Over: " & Format(DateAdd("d", 28, CDate(LastDayinFile)), "")
        Else
            gboxRollOverDays.Visible = False
            gboxRollOverMonths.Visible = True
            gboxArchiveInfo.Top = gboxRollOverMonths.Top + gboxRollOverMonths.Height + 6
            'monthly models: populate Last Historical Actual months
            comboLastAct.Items.Clear()
            For counter = 1 To 12
                ' LongMONTHNAMES is read from 1 to 12; SelectedIndex 0 selects LongMONTHNAMES(1).
                comboLastAct.Items.Add(LongMONTHNAMES(counter))
            Next
            comboLastAct.SelectedIndex = 0

        End If
        ' The checkbox is stacked under the archive box after that box has been positioned.
        checkAll.Top = gboxArchiveInfo.Top + gboxArchiveInfo.Height + 6

        lblArchiveFolder.Text = "Archive folder: " & GlobArchivePath
        ' The preview name is built from the open file and the current fiscal year, as the
        ' single-file run does.
        lblArchiveFile.Text = "Archive file: " & GetArchiveFileName(FMFileName, GlobModelType, GlobCurrFiscalYear)

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' For each file: load it, save the archive copy, roll it, set the date or last actual month,
    ''' then save it back. DataPath is used only for the listing; file paths are built from
    ''' GlobDataPath.
    ''' </summary>
    Private Sub RollOverAllFiles(ByVal DataPath As String, ByVal NewFiscalYear As Short, ByVal RollOverDays As Short)
        'do RollOver on EVERY file in directory GlobDataPath
        Dim FileCount As Short
        Dim counter As Short
        Dim CurrFileName As String
        Dim SaveFileName As String
        Dim OriginalFY As Short

        'save FiscalYear
        OriginalFY = GlobCurrFiscalYear
        counter = 1
        ' Returns the count and fills GlobFileList, which the loop reads from index 1 to
        ' FileCount.
        FileCount = DoBuildFileList(DataPath & "\*.MTX", "", "")
        'first month to be loaded after rollover
        Dim strMonth = Mid(comboLastAct.Text, 1, 3)

        For counter = 1 To FileCount
            CurrFileName = GlobDataPath & "\" & GlobFileList(counter)
            SaveFileName = GlobArchivePath & GetArchiveFileName(CurrFileName, GlobModelType, GlobCurrFiscalYear)
            ' Missing files are skipped but are still counted in the closing message.
            If FileExists(CurrFileName) Then
                Me.Text = "Archiving: " & Format(counter, "") & "  " & SaveFileName
                ' The archive is saved before DoTheRollOVer, so it keeps the data as it was before
                ' rollover.
                Call DoGetMatrixBatch(CurrFileName, "")
                Call DoSaveMatrixBatch(SaveFileName, "")
                Call DoTheRollOVer(hMatrixSales, SaveFileName, GlobCurrFiscalYear, NewFiscalYear, "MoveNYBudget", RollOverDays, CurrFileName)
                Me.Text = "    Saving: " & Format(counter, "") & "  " & CurrFileName

                'doing the rollover will change the matrix. Press the enter key to save the matrix, with date set to NewFiscalYear. Then save.
                If GlobModelType = ModType.Daily Then
                    UpdateColumnDate()
                Else
                    DoSetLastActMonth(strMonth, "")
                    GlobCurrFiscalYear = NewFiscalYear
                End If
                Call DoSaveMatrixBatch(CurrFileName, "")
                GlobCurrFiscalYear = OriginalFY
            End If
        Next
        ' FileCount is the listed count, including any skipped files.
        MsgBox("RollOver completed for " & Format(FileCount, "") & " files in  " & GlobDataPath)

    End Sub

    Private Sub cmdRollOver_Click(sender As Object, e As EventArgs) Handles cmdRollOver.Click
        Dim NewFiscalYear As Short
        Dim CurrFileName As String
        Dim RollOverDays As Short = 0   'for monthly models, this stays as zero. Daily models are rolled by number of days.
        Dim LastHistCol As Short
        Dim CurrCell As Double
        Dim EndDateWeek1 As Date
        Dim RowNum As Short

        If GlobModelType = ModType.Daily Then
            ' The heading of column 7 is read as the end date of week 1.
            GlobEndDateWeek1 = GetAPIString(GetColName(hMatrixSales, 7))
            EndDateWeek1 = CDate(GlobEndDateWeek1)

            'find last historical actual column
            RowNum = GetRowNum(hMatrixSales, "Last Hist Col")
            ' Column 1 of the "Last Hist Col" row holds a column index. If the row is missing,
            ' CurrCell stays 0 and GlobLastActDate is left unchanged.
            If RowNum > 0 Then GetCell(hMatrixSales, CurrCell, RowNum, 1)
            If CurrCell > 0 Then
                LastHistCol = CurrCell
                GlobLastActDate = GetAPIString(GetColName(hMatrixSales, LastHistCol))
            End If
            'identify which option (1 month, 3 months, 12 months) to increase the end date by.
            If optOneMonth.Checked Then
                ' 28, 91 and 364 are 4, 13 and 52 whole weeks, so the rolled end date keeps its
                ' weekday.
                RollOverDays = 28
            ElseIf optOneYear.Checked Then
                RollOverDays = 364
            ElseIf optOneQuarter.Checked Then
                RollOverDays = 91
            End If
            'now calculate the EndDateWeek as a string, and update the vew global variable.
            GlobEndDateWeek1 = Format(DateAdd("d", RollOverDays, EndDateWeek1), "Short Date")
        ElseIf CShort(spinYears.Value) > 0 Then
            ' E.g. 2015 with 1 year gives 2016.
            NewFiscalYear = GlobCurrFiscalYear + CShort(spinYears.Value)
        Else
            MsgBox("Number of years must be more than zero.")
            Exit Sub
        End If

        'confirm rollover if more than one file is affected
        If checkAll.Checked Then
            ' On No the form stays open. On Yes the form closes without setting FMChangedForSave
            ' or changing the open model's fiscal year.
            If MsgBox("OK to Roll Over all files in the Data folder? (" & GlobDataPath & ")", vbYesNo) = vbYes Then
                Cursor.Current = Cursors.WaitCursor
                Call RollOverAllFiles(GlobDataPath, NewFiscalYear, RollOverDays)
                Cursor.Current = Cursors.Default
                Me.Close()
            End If
            Exit Sub
        End If


        'GlobArchivePath: the path in which to put the Archive files
        'GlobDataPath: the path where the opened data file lives
        ArchiveFileName = GlobArchivePath & GetArchiveFileName(FMFileName, GlobModelType, GlobCurrFiscalYear)
        CurrFileName = FMFileName
        'save file into ArchivePath as "...-Archive-YYYY.mtx" where the year is the original year.
        Call DoSaveMatrixBatch(ArchiveFileName, "")

        'roll the year over: NYFiscalYear is the new year
        If GlobModelType = ModType.Daily Then
            Call DoTheRollOVer(hMatrixSales, ArchiveFileName, GlobCurrFiscalYear, NewFiscalYear, "MoveNYBudget", RollOverDays, CurrFileName)
            'now revise the last day in the file to reflect the new date, so the user doesn't hav to do it manually.
            Call UpdateColumnDate()
            'load the new file
            FMFileName = CurrFileName
        Else
            'monthly budget
            Call DoTheRollOVer(hMatrixSales, ArchiveFileName, GlobCurrFiscalYear, NewFiscalYear, "MoveNYBudget", 0, CurrFileName)
            ' Only monthly models move the global fiscal year; daily models keep it and shift
            ' dates instead.
            GlobCurrFiscalYear = NewFiscalYear
            FMFileName = CurrFileName
            'change last act month column to the month selected by the user
            Call DoSetLastActMonth(Mid(comboLastAct.Text, 1, 3), "")
        End If

        ' -1 is the VB value of True and sets the changed-for-save flag for the rolled model.
        FMChangedForSave = -1
        MsgBox("RollOver completed. Archive file saved prior to RollOver: " & ArchiveFileName)
        Me.Close()
    End Sub

    ''' <summary>
    ''' E.g. fiscal year 2015 with the spinner at 2 shows 2017.
    ''' </summary>
    Private Sub spinYears_ValueChanged(sender As Object, e As EventArgs) Handles spinYears.ValueChanged
        'diiplay the fiscal year changes according to the number of years the user selects.
        lblFYAfterMonths.Text = "Fiscal Year after Rollover: " & Format(GlobCurrFiscalYear + CShort(spinYears.Value), "")
    End Sub

    Private Sub optOneMonth_CheckedChanged(sender As Object, e As EventArgs) Handles optOneMonth.CheckedChanged
        ' This handler can fire from the designer's Checked setting before Load sets
        ' LastDayinFile, so the empty check keeps CDate from running on an empty string.
        If optOneMonth.Checked And Not LastDayinFile = "" Then lblLastDayAfterRollover.Text = "Last day in file after Roll Over: " & Format(DateAdd("d", 28, CDate(LastDayinFile)), "")

    End Sub

    Private Sub optOneQuarter_CheckedChanged(sender As Object, e As EventArgs) Handles optOneQuarter.CheckedChanged
        ' A quarter is 91 days, or 13 weeks, matching the value cmdRollOver_Click uses.
        If optOneQuarter.Checked And Not LastDayinFile = "" Then lblLastDayAfterRollover.Text = "Last day in file after Roll Over: " & Format(DateAdd("d", 91, CDate(LastDayinFile)), "")
    End Sub

    Private Sub optOneYear_CheckedChanged(sender As Object, e As EventArgs) Handles optOneYear.CheckedChanged
        ' A year is 364 days, or 52 weeks, so the weekday is kept, matching cmdRollOver_Click.
        If optOneYear.Checked And Not LastDayinFile = "" Then lblLastDayAfterRollover.Text = "Last day in file after Roll Over: " & Format(DateAdd("d", 364, CDate(LastDayinFile)), "")
    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        ' The article globals are set before the page form is shown, so it opens at the RollOver
        ' anchor.
        GlobArticleNum = 8
        GlobArticleAnchor = "RollOver"
        My.Forms.frmDisplayWebPage.Show()
    End Sub
End Class
