Option Compare Text

Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps back one drill level using the GlobDD arrays saved by DoDrillDown and DoDependency:
    ''' above level 1 it rebuilds the prior view by replaying the saved drill-down or dependency, at
    ''' level 1 it recreates the original input form, and at level 0 it only beeps.
    ''' </summary>
    Private Sub DoGoBack()
        Dim TabNum As Int16
        Dim FocusRowNum As Int16
        Dim FocusColNum As Int16
        Dim ReturnCode As Object

        'see if we can go back
        If GlobDDLevel1 > 1 Then
            'Destroy this form.. create the prior level form.. and then call the drill down..
            GlobDDLevel1 = GlobDDLevel1 - 2         'Set the number back 2, then the drill down adds 1 and puts us to the proper array number
            ' Trace from level 3: the level becomes 1, and the row and column saved at index 1 are
            ' replayed. The replay adds 1, so the rebuilt view sits at level 2.
            FocusRowNum = GlobDDRowNum1(GlobDDLevel1)
            FocusColNum = GlobDDFocusCol1(GlobDDLevel1)

            ' "DD" entries are replayed with FromGoBack True, so DoDrillDown keeps the saved entry
            ' at this index. Any other type ("DU") goes through DoDependency, which overwrites
            ' this index and the next.
            If GlobDDType(GlobDDLevel1) = "DD" Then
                Call DoDrillDown(FocusColNum, FocusRowNum, True)
                ShowLineOfLogic(txtFunction, GetAPIString(GetRowName(hMatrixSales, FocusRow, 0)))
            Else
                Call DoDependency(FocusRowNum, FocusColNum)
            End If
            Exit Sub
        Else
            If GlobDDLevel1 = 1 Then
                'go back to original spot..

                GlobDDLevel1 = 0
                ' Index 0 holds the tab and focus cell saved when the user first drilled away from
                ' the base view.
                TabNum = GlobDDTabNum1(0)

                'destroy the current window
                ReturnCode = IFMDestroyForm(hInput, False)

                'move all the way back to the original place
                InputForm.FileName = VBStrAddr(GlobInpFIleName)
                ' The base view is rebuilt from GlobInpFIleName on hMatrixSales inside gboxMTX,
                ' and its handle replaces hInput.
                InputForm.hMatrix = hMatrixSales
                InputForm.hWndOwner = gboxMTX.Handle.ToInt32
                hInput = IFMCreateForm(InputForm)

                'turn off the extra fields
                SetMatrixMetrics(hMatrixSales, 4, 0)

                'set them back where they were when you drilled down
                ReturnCode = IFMSetActiveTab(hInput, TabNum)
                ' The tab is set before the focus cell so the restored cell is on the active tab.
                ReturnCode = IFMSetFocusCell(hInput, hMatrixSales, GlobDDFocusRow1(0), GlobDDFocusCol1(0))
                cmdDrillBack.Visible = False
            Else
                Beep()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the row name stored under Overall/FirstDependentRow in the model's control file and
    ''' turns it into a row number. When the entry is empty, row 2 is used.
    ''' </summary>
    Public Function GetFirstDependentRow() As Int16
        Dim TempString As String
        Dim defrownum As Int16
        Dim FirstDependentRow As Int16

        defrownum = 0
        FirstDependentRow = 2

        TempString = GetControlFileName(GlobModelName)

        TempString = ReadINIString("Overall", "FirstDependentRow", TempString, defrownum)
        If TempString <> "" Then
            ' GetRowNum looks the stored name up in hMatrixSales, so the INI entry holds a row
            ' name, not a number.
            FirstDependentRow = GetRowNum(hMatrixSales, TempString)
        End If

        GetFirstDependentRow = FirstDependentRow

    End Function

    ''' <summary>
    ''' Same lookup as GetFirstDependentRow under the LastDependentRow key. When the entry is empty,
    ''' it falls back to the matrix's row count.
    ''' </summary>
    Public Function GetLastDependentRow() As Int16
        Dim TempString As String
        Dim defrownum As Int16
        Dim LastDependentRow As Int16

        defrownum = 0
        LastDependentRow = GetMatrixMetrics(hMatrixSales, 1)      'Max Rows

        TempString = GetControlFileName(GlobModelName)

        TempString = ReadINIString("Overall", "LastDependentRow", TempString, defrownum)
        If TempString <> "" Then
            LastDependentRow = GetRowNum(hMatrixSales, TempString)
        End If
        GetLastDependentRow = LastDependentRow
    End Function

    ''' <summary>
    ''' Shows which rows use the focus row: it writes a temporary include file that lists the focus
    ''' row and then its dependents, saves the drill state, and rebuilds the input form from that
    ''' file one level deeper. With no dependents it only shows a message and changes nothing.
    ''' </summary>
    Public Sub DoDependency(ByVal FocusRowNum As Int16, ByVal FocusColNum As Int16)
        'We are going to assume that they didn't set the array up wrong!
        Dim DependentArray(0) As Int16
        ' Holds up to 1001 row numbers from GetDependentRows. Only the first NumDependents entries
        ' are read.
        ReDim DependentArray(1000)

        Dim NumDependents As Int16
        Dim FirstDependentRow As Int16
        Dim LastDependentRow As Int16
        FirstDependentRow = GetFirstDependentRow()
        LastDependentRow = GetLastDependentRow()

        Cursor.Current = Cursors.WaitCursor

        'If it is just starting to be run see if we need to set up the arrays, if we have a programitic call for a dependent.. then it would have already been done, so No need to do it again.
        If GlobDDNeedToCreateArrays Then
            ' The dependent rows are searched only between the INI-configured first and last rows.
            CreateDependentRowArrays(hMatrixSales, FirstDependentRow, LastDependentRow)
        End If

        Cursor.Current = Cursors.Default

        ' Returns the count and fills DependentArray from index 0.
        NumDependents = GetDependentRows(FocusRowNum, DependentArray)

        If NumDependents > 0 Then
            Dim IncludeFileName As String
            Dim Inc As Int16
            IncludeFileName = GetPathOnly(GlobIniFileName_AllModels) + "TempDD.INP"

            ' Creates or empties the include file and closes the handle at once, so the
            ' StreamWriter can open the same path.
            File.Create(IncludeFileName).Close()
            Dim swIncludeFile As New StreamWriter(IncludeFileName)

            swIncludeFile.WriteLine("Section 'This row:'")
            ' Layout example: focus row 12 with dependents 30 and 45 gives "AutoRows 12", then
            ' "AutoRows 30 Protected" and "AutoRows 45 Protected" under the second section.
            swIncludeFile.WriteLine("AutoRows " + Format$(FocusRowNum))
            swIncludeFile.WriteLine("Section '... is used in calculations for these rows..'")
            For Inc = 0 To NumDependents - 1
                swIncludeFile.WriteLine("AutoRows " + Format$(DependentArray(Inc)) + " Protected")
            Next
            swIncludeFile.Close()

            Dim InpFile As String
            ' A non-empty GlobDDFileName overrides the choice. Otherwise "Act" maps to DataViewer,
            ' "Proj" to Projections, and any other value to Budget.
            If GlobDDFileName = "" Then
                If GlobActProjBud = "Act" Then
                    InpFile = GetDDFileName(GlobModelName, "DataViewer")
                Else
                    If GlobActProjBud = "Proj" Then
                        InpFile = GetDDFileName(GlobModelName, "Projections")
                    Else
                        InpFile = GetDDFileName(GlobModelName, "Budget")
                    End If
                End If
            Else
                InpFile = GlobDDFileName
            End If

            Dim LastColNum As Int16
            Dim ColumnString As String
            Dim InpFormTabNum As Int16

            'GET THE TABNUMBER TO RETURN TO
            InpFormTabNum = IFMGetActiveTab(hInput)

            'SAVE NEW FOCUS
            GlobDDTabNum1(GlobDDLevel1) = InpFormTabNum
            ' The entry at the current level records where to return. It is written before the
            ' level is raised, while hInput still refers to the form whose tab was read.
            GlobDDRowNum1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusRow1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusCol1(GlobDDLevel1) = FocusColNum
            GlobDDType(GlobDDLevel1) = "DU"               '-- DU = Dependent, user input

            'DESTROY INPUT FORM IN PREPARATION FOR CREATING THE DRILLDOWN/DESCENDENT INP FILE
            IFMDestroyForm(hInput, 0)

            'NEW DRILL-LEVEL
            GlobDDLevel1 = GlobDDLevel1 + 1

            'SAVE THE VALUES USED TO SET FOCUS IN THE PRIOR WINDOW
            GlobDDTabNum1(GlobDDLevel1) = InpFormTabNum     'Where we came from
            ' The new level stores the same values, so the next DoGoBack, which reads two levels
            ' down, finds this row and column. Type "DU" makes it replay DoDependency.
            GlobDDRowNum1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusRow1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusCol1(GlobDDLevel1) = FocusColNum
            GlobDDType(GlobDDLevel1) = "DU"               '-- DU = Dependent, user input

            InputForm.hWndOwner = gboxMTX.Handle.ToInt32
            ' The include path is wrapped in double quotes (Chr(34)) before the form reads it.
            SetMatrixVar(hMatrixSales, "IncludeFileName", Chr(34) + IncludeFileName + Chr(34))
            InputForm.hMatrix = hMatrixSales

            SetMatrixVar(hMatrixSales, "Decimals", "2")
            LastColNum = GetMatrixMetrics(hMatrixSales, 2)
            ' DefCols spans every column, e.g. a column count of 24 gives "1-24".
            ColumnString = "1" + "-" + Format$(LastColNum, "")
            SetMatrixVar(hMatrixSales, "DefCols", ColumnString)

            InputForm.FileName = VBStrAddr(InpFile)
            ' The matrix variables above are set before the form is created, so the new form opens
            ' with the include file, two decimals and the full column range.
            hInput = IFMCreateForm(InputForm)


        Else
            MsgBox("No dependent rows.")
        End If
    End Sub

    ''' <summary>
    ''' Replaces the input form with the rows behind the focus row. It runs the calculation logic to
    ''' trace which rows feed the row. For imported G/L rows in non-projected columns, and when the
    ''' trace finds nothing, it uses the G/L mapping table instead. The logic switches are restored
    ''' on every exit, and the drill state is pushed one level.
    ''' </summary>
    Public Sub DoDrillDown(ByVal FocusColNum As Int16, ByVal FocusRowNum As Int16, ByVal FromGoBack As Boolean)
        Dim ColumnString As String
        Dim LastColNum As Int16
        Dim InpFile As String
        Dim IncludeFileName As String
        ' Receives the traced rows from VBRunLogic. Its upper bound of 1000 caps how many are
        ' written out.
        Dim RowArray(1000) As Int16
        Dim CalcStruct As EncoreFunctions.CalcStruct

        Dim Inc As Int16
        Dim NumTabs As Int16
        Dim InpFormTabNum As Int16
        Dim GoToDrillDown As Int16
        Dim UniqueClassName As String
        Dim RowClass As Int16
        Dim SpacesInString As String
        Dim LastRowNum As Int16
        Dim ReturnCode As Object

        ' A 20-character buffer that RCGetClassName fills. Only its first 8 characters are
        ' compared.
        SpacesInString = Space$(20)
        Dim GoToMapping As Int16
        Dim NumItems As Int16
        Dim MapItemNum As Int16
        Dim Inc1 As Int16
        Dim TempS As String
        TempS = ""
        '**  DRILLDOWN DETAIL CONTROL HAPPENS HERE... **
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The same temp path DoDependency uses. It is also kept in GlobDDIncludeFileName.
        IncludeFileName = GetPathOnly(GlobIniFileName_AllModels) + "TempDD.INP"
        GlobDDIncludeFileName = IncludeFileName

        Dim LogicSwitches As String
        Dim CalcLogicName As String
        Dim tempdvstring As String
        Dim TempReturnCode As Int32

        TempReturnCode = GetMatrixMetrics(hMatrixSales, 6)
        ' The current logic switches are saved here so AssociateLogicWithMatrix can put them back
        ' after the drill-down logic is swapped in, on every path out of this method.
        LogicSwitches = GetAPIString(TempReturnCode)
        GoToDrillDown = 0

        ' The logic file suffix follows the mode: -HistDD for "Act", -ProjDD for "Proj", -BudDD
        ' otherwise.
        If GlobActProjBud = "Act" Then
            CalcLogicName = GetDDLogicFileName(hMatrixSales, "-HistDD", ".XL")
            tempdvstring = GetDDLogicFileName(hMatrixSales, "-HistDD", ".LOG")
        Else
            If GlobActProjBud = "Proj" Then
                CalcLogicName = GetDDLogicFileName(hMatrixSales, "-ProjDD", ".XL")
                tempdvstring = GetDDLogicFileName(hMatrixSales, "-ProjDD", ".LOG")
            Else
                CalcLogicName = GetDDLogicFileName(hMatrixSales, "-BudDD", ".XL")
                tempdvstring = GetDDLogicFileName(hMatrixSales, "-BudDD", ".LOG")
            End If
        End If


        UniqueClassName = GetModelMtxType(GlobModelName)

        ' For "Cleaved" models the -Cleaved .XL logic is attached to the matrix, but only when
        ' that file exists.
        If UniqueClassName = "Cleaved" Then
            CalcLogicName = GetDDLogicFileName(hMatrixSales, "-Cleaved", ".XL")
            If FileExists(CalcLogicName) Then ReturnCode = AssociateLogicWithMatrix(hMatrixSales, CalcLogicName)
        End If

        'Check stuff here to see if we even want to do the drill down.. 
        RowClass = RCGetRowClass(hMatrixSales, FocusRowNum, 1)
        If RowClass > 0 Then
            ReturnCode = RCGetClassName(hMatrixSales, 1, RowClass, SpacesInString, 20)

            ' Option Compare Text makes these prefix tests ignore case. An import row in a
            ' non-projected column skips the logic trace and goes to the G/L mapping below.
            If (Mid$(SpacesInString, 1, 8) = "ImportPL" Or Mid$(SpacesInString, 1, 8) = "ImportBS" Or Mid$(SpacesInString, 1, 8) = "ImportOt" Or Mid$(SpacesInString, 1, 8) = "ImportSa") Then
                'We can't drill down here.. unless it is a projected month.. allow it in projected area because we may want to go back to a 12 month plan.
                If IsProjectedMonth(FocusColNum) = 0 Then
                    'do not do the drilldown.. skip to do mapping
                    GoToDrillDown = -1
                End If
            End If
        End If


        If GoToDrillDown = 0 Then

            NumItems = UBound(RowArray)
            CalcStruct.TaxTablePath = 0
            ' DrillDownRow tells the trace which row to explain.
            CalcStruct.CalcFlags = 4       'do not evaulate print line of logic
            CalcStruct.TraceUntilRow = 0
            CalcStruct.DefTaxYear = DefTaxYear
            CalcStruct.DefAcrsYear = DefAcrsYear
            CalcStruct.hMatrix = hMatrixSales
            CalcStruct.DrillDownRow = FocusRowNum

            ' A return of 0 counts as success. RowArray(0) is passed so the traced row numbers
            ' fill the array from its start.
            If VBRunLogic(CalcStruct, TaxTablePath, RowArray(0)) = 0 Then
                If CalcStruct.DrillDownCount > 0 Then
                    'DO NOT INCLUDE THE ROW THAT WE DRILLED DOWN FROM  IN THE LIST OF NEW FOCUS ROWS. IT SHOULD BE FIRST IN LIST.

                    If LastTempFile <> "" AndAlso FileExists(LastTempFile) Then Kill(LastTempFile)

                    ' Any earlier temp file named in LastTempFile is deleted first, then this path
                    ' becomes the one to delete next time.
                    LastTempFile = IncludeFileName
                    If (FileExists(IncludeFileName)) Then Kill(IncludeFileName)
                    File.Create(IncludeFileName).Close()
                    Dim swIncludeFile As New StreamWriter(IncludeFileName)

                    swIncludeFile.WriteLine("Section 'Detailed rows..'")
                    ' Writes at most the array's bound: a count of 7 writes RowArray(0) to
                    ' RowArray(6), and a count of 1500 is cut to 1000.
                    If (CalcStruct.DrillDownCount) < NumItems Then NumItems = (CalcStruct.DrillDownCount)
                    LastRowNum = CalcStruct.DrillDownCount + 1          'PLUS 1 IS TO ESTABLISH EXTRA ROW
                    For Inc = 0 To NumItems - 1
                        swIncludeFile.WriteLine("AutoRows " + Format$(RowArray(Inc)))
                    Next

                    swIncludeFile.WriteLine("Section 'The prior rows are used to calculate the Drilldown row:'")
                    ' The focus row goes last, marked Protected, after the rows that calculate it.
                    swIncludeFile.WriteLine("AutoRows " + Format$(FocusRowNum) + " Protected")
                    swIncludeFile.Close()
                Else
                    ' A trace that finds no contributing rows falls through to the mapping path.
                    GoToDrillDown = -1
                End If
            Else
                MsgBox("Drilldown error.")
                ' On a logic failure the switches are restored and the method leaves before the
                ' form or drill level changes.
                ReturnCode = AssociateLogicWithMatrix(hMatrixSales, LogicSwitches)
                Exit Sub
            End If
        End If

        ReturnCode = AssociateLogicWithMatrix(hMatrixSales, LogicSwitches)

        TempReturnCode = GetRowName(hMatrixSales, FocusRowNum, 0)
        TempS = GetAPIString(TempReturnCode)

        ' The row name, with "Proj: " added for projected columns, becomes the section name in the
        ' mapping table. Projected and actual columns therefore read different sections.
        If IsProjectedMonth(FocusColNum) Then
            TempS = "Proj: " + TempS
        End If
        'check to see if it is a GLMAP.. if so.. do the mapping file..
        'check to see if it is a gl import
        If GoToDrillDown = -1 Then
            Dim ItemName As String
            Dim Temp As String
            Dim FileName As String
            Dim Define As Int16
            Dim DetailRowNum As Int16
            Define = 0
            GoToMapping = 0
            ' The class is checked again because the mapping path is also reached when the trace
            ' found nothing. Only import-class rows can be mapped.
            RowClass = RCGetRowClass(hMatrixSales, FocusRowNum, 1)
            If RowClass > 0 Then
                ReturnCode = RCGetClassName(hMatrixSales, 1, RowClass, SpacesInString, 20)
                If (Mid$(SpacesInString, 1, 8) = "ImportPL" Or Mid$(SpacesInString, 1, 8) = "ImportBS" Or Mid$(SpacesInString, 1, 8) = "ImportOt" Or Mid$(SpacesInString, 1, 8) = "ImportSa") Then
                    GoToMapping = -1
                End If
            End If

            If GoToMapping = -1 Then
                FileName = GetDDTableFile(FMFileName)               'Cannot depend on GLobDDfilename
                ' NumItems gives how many ItemNameN keys the section holds. An empty result means
                ' the row has no mapping.
                Temp = ReadINIString(TempS, "NumItems", FileName, Define)

                If Temp <> "" Then
                    MapItemNum = Temp
                    If MapItemNum > 0 Then
                        If FileExists(LastTempFile) Then Kill(LastTempFile)

                        IncludeFileName = (GetPathOnly(GlobIniFileName_AllModels)) + "TempDD.INP"
                        LastTempFile = IncludeFileName
                        File.Create(IncludeFileName).Close()
                        Dim swIncludeFile As New StreamWriter(IncludeFileName)

                        swIncludeFile.WriteLine("Section 'Rows that were mapped..'")
                        For Inc1 = 1 To MapItemNum
                            ItemName = (Trim$(ReadINIString(TempS, "ItemName" + (Format$(Inc1)), FileName, Define)))
                            ' Each mapped item name is resolved to a detail row under the focus
                            ' row. Names that give 0 or less are skipped, e.g. NumItems 3 with
                            ' ItemName2 unresolved writes two rows.
                            DetailRowNum = GetDetailedRownum(hMatrixSales, FocusRowNum, ItemName)
                            If DetailRowNum > 0 Then
                                swIncludeFile.WriteLine("AutoRows " + Format$(DetailRowNum))
                            End If
                        Next

                        swIncludeFile.WriteLine("Section 'the rows above were mapped to the Drilldown row during IMPORT from G/L..'")
                        ' Unlike the trace path, the focus row is written here without Protected.
                        swIncludeFile.WriteLine("AutoRows " + Format$(FocusRowNum))
                        swIncludeFile.Close()
                    Else
                        GoToMapping = 0
                    End If
                Else
                    GoToMapping = 0
                End If

                If GoToMapping = 0 Then
                    ' Nothing to show: the logic is restored and the method exits, leaving the
                    ' current form and drill level as they were.
                    MsgBox("No further detail available.")
                    'Set Matrix Back
                    ReturnCode = AssociateLogicWithMatrix(hMatrixSales, LogicSwitches)
                    Exit Sub
                End If
            Else        'Cannot map because no GL in GL MAP
                MsgBox("No further detail available.")
                'Set Matrix Back
                ReturnCode = AssociateLogicWithMatrix(hMatrixSales, LogicSwitches)
                Exit Sub
            End If
        End If

        'GET THE TABNUMBER TO RETURN TO
        InpFormTabNum = IFMGetActiveTab(hInput)

        ' The tab is read above, before the old form is destroyed. On a replay from DoGoBack the
        ' saved entry at this level is kept and not overwritten.
        If (FromGoBack = False) Then
            'SAVE NEW FOCUS
            GlobDDTabNum1(GlobDDLevel1) = InpFormTabNum
            GlobDDRowNum1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusRow1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusCol1(GlobDDLevel1) = FocusColNum
            GlobDDType(GlobDDLevel1) = "DD"               '-- DD = drilldown
        End If

        ' Same file choice as in DoDependency. The result is also kept in GlobCurrDDFileName.
        If GlobDDFileName = "" Then
            If GlobActProjBud = "Act" Then
                InpFile = GetDDFileName(GlobModelName, "DataViewer")
            Else
                If GlobActProjBud = "Proj" Then
                    InpFile = GetDDFileName(GlobModelName, "Projections")
                Else
                    InpFile = GetDDFileName(GlobModelName, "Budget")
                End If
            End If
        Else
            InpFile = GlobDDFileName
        End If

        GlobCurrDDFileName = InpFile

        'DESTROY INPUT FORM IN PREPARATION FOR CREATING THE DRILLDOWN/DESCENDENT INP FILE
        ReturnCode = IFMDestroyForm(hInput, 0)

        ' The old form is destroyed above, then the new one is set up with the include file, two
        ' decimals and all columns, the same way DoDependency does it.
        InputForm.hWndOwner = gboxMTX.Handle.ToInt32

        ReturnCode = SetMatrixVar(hMatrixSales, "IncludeFileName", Chr(34) + IncludeFileName + Chr(34))
        InputForm.hMatrix = hMatrixSales

        ReturnCode = SetMatrixVar(hMatrixSales, "Decimals", "2")
        LastColNum = GetMatrixMetrics(hMatrixSales, 2)
        ColumnString = "1" + "-" + Format$(LastColNum, "")
        ReturnCode = SetMatrixVar(hMatrixSales, "DefCols", ColumnString)

        InputForm.FileName = VBStrAddr(InpFile)
        hInput = IFMCreateForm(InputForm)

        'NEW DRILL-LEVEL
        GlobDDLevel1 = GlobDDLevel1 + 1
        ' The level is raised only after the new form exists, and the back button becomes
        ' available.
        cmdDrillBack.Visible = True

        'SAVE THE VALUES USED TO SET FOCUS IN THE PRIOR WINDOW
        GlobDDRowNum1(GlobDDLevel1) = FocusRowNum
        ' The new level records the drilled row and column so DoGoBack, replaying from the level
        ' two below, lands on this row.
        GlobDDFocusRow1(GlobDDLevel1) = FocusRowNum
        GlobDDFocusCol1(GlobDDLevel1) = FocusColNum

        NumTabs = IFMGetNumTabs(hInput)
        ' The new form may have fewer tabs, e.g. leaving tab 5 for a form with 3 tabs sets tab 3.
        If InpFormTabNum > NumTabs Then InpFormTabNum = NumTabs

        GlobDDTabNum1(GlobDDLevel1) = InpFormTabNum          'Remember where the form is.. 

        'set up the matrix to use the file name that we use before
        ReturnCode = AssociateLogicWithMatrix(hMatrixSales, LogicSwitches)

        'Move the form to the first tab so that he can start drilling down from there.. otherwise when the project rows are hidden and we go to a projection column.. we get a crash.
        ReturnCode = IFMSetActiveTab(hInput, InpFormTabNum)
        ' After the logic is restored again, focus is put on the drilled cell of the new form.
        ReturnCode = IFMSetFocusCell(hInput, hMatrixSales, FocusRowNum, FocusColNum)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the forecast periods for the focus row, or for the rows in the selection, with the
    ''' checked method through ForecastRow. It marks the model changed, and in CompanyView it
    ''' recalculates, writes an auto note and redraws the charts. In ByRowView it only redraws the
    ''' charts. In undo mode no forecast runs.
    ''' </summary>
    Private Sub DoTheForecast()
        Dim StartYear As Int16
        Dim StartMonth As Int16

        Dim EndYear As Int16
        Dim EndMonth As Int16
        Dim EndFType As String
        Dim FCSTHowType As String
        Dim FocusRow As Int16
        Dim FocusCol As Int16

        Dim RowName As String
        Dim ColName As String
        Dim CurrBudget As String
        Dim SelStartRow As Int16
        Dim SelStartCol As Int16
        Dim SelEndRow As Int16
        Dim SelEndCol As Int16
        Dim CurrRowNum As Int16
        Dim MtxRowNum As Int16
        Dim RecordsInSelectedBlock As Int16
        Dim RecordsCanForecast As Int16
        Dim MtxColNum As Int16
        Dim InputHandle As Int16
        Dim ReturnCode As Object

        RowName = ""    'set to blank.. if it is empty when we get to updatenote, it will blank the notes on all the actual columns
        StartYear = 1
        StartMonth = 1
        EndYear = 1
        EndMonth = 1
        FCSTHowType = ""
        EndFType = ""
        CurrBudget = ""
        Dim TempS As String
        TempS = ""
        Dim TempString As String
        TempString = ""
        Dim TempVar As Int16
        Dim TempAutoNotesString As String
        TempAutoNotesString = ""

        ' Outside "Proj", a GlobBudType other than "CY" always gives "NY Budget".
        If GlobActProjBud = "Proj" Then
            CurrBudget = "Projections"
        Else
            If GlobBudType = "CY" Then
                CurrBudget = "CY Budget"
            Else
                CurrBudget = "NY Budget"
            End If
        End If

        ' Any period type other than Months or Years leaves every bound at 1 and EndFType empty.
        ' EndYear and EndMonth take the column numbers of the first and last forecast period
        ' names.
        If GlobPeriodType = "Months" Then
            EndFType = "Months"
            TempVar = 0
            StartYear = FindFirstNonZeroColNum("Total Sales", TempVar)
            StartMonth = GetIntMatrixVar(hMatrixSales, "CYActMon")
            EndYear = LookupColName(hMatrixSales, GlobFirstForecastMonthName)
            EndMonth = LookupColName(hMatrixSales, GlobLastForecastMonthName)
        Else
            If GlobPeriodType = "Years" Then
                EndFType = "Years"
                TempVar = -1          'Specifiy if we negative numbers..
                StartYear = FindFirstNonZeroColNum("Total Sales", TempVar)
                StartMonth = GetIntMatrixVar(hMatrixSales, "LastHistYear")
                EndYear = LookupColName(hMatrixSales, GlobFirstForecastYearName)
                EndMonth = LookupColName(hMatrixSales, GlobLastForecastYearName)
            End If
        End If

        'WE ARE NOW CHANGING DATA SO, DIRTY IT UP. WE DO NOT CALL THIS SUB UNLESS WE ARE DIRTIED UP THOUGH. NOT SURE THAT CHECKING BAD INPUT MATTERES.
        FMChangedForSave = -1

        ' Undo keeps the method name and note text empty. The note written later then clears the
        ' existing note.
        If GlobUndo = True Then
            TempAutoNotesString = ""
        Else
            If optSeasonalForecast.Checked Then
                FCSTHowType = "Seasonal"
                TempAutoNotesString = FCSTHowType
            Else
                If optYTDAverage.Checked Then
                    FCSTHowType = "YTD Average"
                    TempAutoNotesString = FCSTHowType
                Else
                    If optSimpleTrend.Checked Then
                        FCSTHowType = "Simple Trend"
                        TempAutoNotesString = FCSTHowType
                    Else
                        If optPercentGrowth.Checked Then
                            FCSTHowType = "Last Year Plus X%"
                            TempS = txtPercentGrowth.Text
                            TempAutoNotesString = "Last Year Plus " + TempS + "%"
                        Else
                            ' The label names the other data set: in "Proj" mode it fills with the
                            ' budget, otherwise with the projection.
                            If optFillwithBudget.Checked Then
                                If GlobActProjBud = "Proj" Then
                                    FCSTHowType = "Fill With Budget"
                                Else
                                    FCSTHowType = "Fill With Projection"
                                End If
                                TempAutoNotesString = FCSTHowType
                            Else
                                If optMovingAverage.Checked Then
                                    FCSTHowType = "X Months Average"
                                    TempS = txtMovingAverage.Text
                                    TempAutoNotesString = TempS + " Months Average"
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Both globals are reset to 0 before any row is forecast.
        GlobFirstMatrixCol = 0
        GlobLastMatrixCol = 0
        InputHandle = hInput

        ReturnCode = IFMGetFocusCell(InputHandle, FocusRow, FocusCol)
        ReturnCode = IFMGetCurSel(InputHandle, SelStartRow, SelStartCol, SelEndRow, SelEndCol)

        RecordsInSelectedBlock = 0
        RecordsCanForecast = 0
        If GlobUndo = False Then
            ' A focus row other than the one whose projections GlobWorkRow holds (one picked in the
            ' grid rather than stepped onto) keeps its own projections for Undo before it changes.
            If FocusRow <> GlobWorkRowNum Then
                If GlobViewState = "ByRowView" Then
                    Call SaveProjections(hMatrixByRow, FocusRow)
                ElseIf GlobViewState = "CompanyView" Then
                    Call SaveProjections(hMatrixSales, FocusRow)
                End If
            End If
            ' A SelStartRow of 0 means nothing is selected, so only the focus row is forecast.
            If SelStartRow = 0 Then
                RowName = GetAPIString(GetRowName(hMatrixSales, FocusRow, 0))
                Call ForecastRow(RowName, StartYear, StartMonth, EndYear, EndMonth, FCSTHowType, EndFType, CurrBudget, TempS, TempString)
            Else
                For CurrRowNum = SelStartRow To SelEndRow
                    MtxRowNum = 0
                    ' Maps each selected form row to its matrix row. A result of 0
                    ' means the form row has no matrix row.
                    ReturnCode = IFMGetCellAddress(InputHandle, CurrRowNum, 1, MtxRowNum, MtxColNum)
                    ' RecordsInSelectedBlock stays 0, so this counts consecutive unmapped form
                    ' rows. Any mapped row is forecast and resets the count.
                    If MtxRowNum = RecordsInSelectedBlock Then
                        RecordsCanForecast = RecordsCanForecast + 1
                    Else
                        If MtxRowNum > 0 Then
                            RowName = GetAPIString(GetRowName(hMatrixSales, MtxRowNum, 0))
                            Call ForecastRow(RowName, StartYear, StartMonth, EndYear, EndMonth, FCSTHowType, EndFType, CurrBudget, TempS, TempString)
                            RecordsCanForecast = 0
                        End If
                    End If
                    ' Stops after five unmapped rows in a row, e.g. in a selection of 10-20 where
                    ' 12-16 are unmapped, the loop ends at 16 and rows 17-20 are never forecast.
                    If RecordsCanForecast > 4 Then Exit For
                Next
            End If
        Else            'We are undoing, don't care if something is selected or not
            ' Undo ignores the selection and takes the focus row's name only when nothing is
            ' selected.
            If SelStartRow = 0 Then
                RowName = GetAPIString(GetRowName(hMatrixSales, FocusRow, 0))
            End If
        End If

        If GlobViewState = "CompanyView" Then
            Call CalcMatrix(hMatrixSales)
            ' The note goes at the column numbered EndMonth, on the row in RowName. With a
            ' selection, that is the last row forecast.
            ColName = GetAPIString(GetColName(hMatrixSales, EndMonth))
            If GlobAutoNotes Then
                If GlobUndo Then
                    Call UpdateNote(RowName, ColName, "")
                Else
                    Call UpdateNote(RowName, ColName, "Fcst: " + TempAutoNotesString)
                End If
            End If
            ' The first call draws with flag 0. When DoingAnchorRow is set, a second call with -1
            ' handles the anchor row using the same arguments.
            Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
            If DoingAnchorRow Then Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
        Else
            If GlobViewState = "ByRowView" Then
                ' ByRowView charts from hMatrixByRow and does no recalculation or notes.
                Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
                If DoingAnchorRow Then Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
            End If
        End If
        ' The display is refreshed, then focus passes to the split panel and back to the input
        ' form through IFMSetFocus.
        IFMRefreshDisplay(hInput)
        SplitContainer1.Panel1.Focus()
        IFMSetFocus(hInput)
    End Sub
End Class
