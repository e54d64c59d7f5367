Option Compare Text

Imports System
Imports System.IO.Compression
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ' *************************************************************************************************************************************
    ' PROCEDURE:    LoadCombos()
    ' DESCRIPTION:  This procedure loads the list of periods that can be selected
    ' *************************************************************************************************************************************
    Private Sub LoadCombos()
        Dim TempStr As String
        Dim ColName As Integer
        ' Holds the value returned by GetMatrixVar, which is passed to GetAPIString to read the
        ' bound.
        Dim hMatrixVar As Integer
        Dim MatVar As String
        Dim NewName As String
        Dim TempFirstCol, TempLastCol As Short
        Dim i As Short



        TempStr = ""
        TempFirstCol = 1
        TempLastCol = 1
        i = 0


        ' While a call is filling the lists DoneLoad is 0, so any nested call made during that
        ' work leaves immediately instead of rebuilding the lists halfway through.
        If DoneLoad = 0 Then Exit Sub
        DoneLoad = 0


        ' Both lists are rebuilt from scratch together so their indexes stay aligned: item k in
        ' either list is column TempFirstCol + k.
        comboFirstColName.Items.Clear()
        comboLastColName.Items.Clear()

        ' Set the lowest and highest possible columns

        If GlobViewState = "ByColView" Then

            TempFirstCol = 1
            ' The by-column view reads from its own matrix, hMatrixByCol, and always starts at
            ' column 1.
            TempLastCol = GlobLastByColNum

            For i = TempFirstCol To TempLastCol
                ' Each column number is turned into a display name by GetColName and then
                ' GetAPIString, and the same name goes into both lists.
                ColName = EncoreFunctions.GetColName(hMatrixByCol, i)
                TempStr = EncoreFunctions.GetAPIString(ColName)
                comboFirstColName.Items.Add(TempStr)
                comboLastColName.Items.Add(TempStr)
            Next

            comboFirstColName.SelectedIndex = 0
            ' Selects the last item. The range is inclusive, so it has Last - First + 1 items and
            ' the last index is Last - First; for example, columns 1 to 8 give 8 items and index
            ' 7. The range must hold at least one column, because setting SelectedIndex 0 on an
            ' empty ComboBox throws.
            comboLastColName.SelectedIndex = TempLastCol - TempFirstCol

        Else


            ' Daily models place all day columns first, then week columns, then month-based
            ' blocks. The ranges below are computed from those counts rather than read from the
            ' matrix.
            If GlobModelType = ModType.Daily Then

                ' Worked example with 31 days, 5 weeks and 12 months: Days gives 1-31, Weeks
                ' 32-36, MTD 49-60, and any other period type gives 37-48.
                If GlobPeriodType = "Days" Then
                    TempFirstCol = 1
                    TempLastCol = GetNumDays(GlobModelName)
                ElseIf GlobPeriodType = "Weeks" Then
                    TempFirstCol = GetNumDays(GlobModelName) + 1
                    TempLastCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName)
                ElseIf GlobPeriodType = "MTD" Then
                    ' MTD skips one whole block of GetNumMonths columns after the weeks, so it
                    ' starts at the second month-sized block.
                    TempFirstCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + GetNumMonths(GlobModelName) + 1
                    TempLastCol = TempFirstCol + GetNumMonths(GlobModelName) - 1
                Else
                    ' Any period type other than Days, Weeks or MTD lands on the first month-sized
                    ' block, right after the weeks.
                    TempFirstCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + 1
                    TempLastCol = TempFirstCol + GetNumMonths(GlobModelName) - 1  ' Go until end of months
                End If

                For i = TempFirstCol To TempLastCol
                    ColName = EncoreFunctions.GetColName(hMatrixSales, i)
                    TempStr = EncoreFunctions.GetAPIString(ColName)
                    comboFirstColName.Items.Add(TempStr)
                    comboLastColName.Items.Add(TempStr)
                Next

                comboFirstColName.SelectedIndex = 0
                comboLastColName.SelectedIndex = TempLastCol - TempFirstCol


            Else

                ' Grab if only Monthly


                If GlobPeriodType = "Months" Then
                    ' Act and Proj read the same pair of bounds, FirstHistMon to LastProjMon. Only
                    ' the budget case uses the budget bounds.
                    If GlobActProjBud = "Act" Then
                        MatVar = "FirstHistMon"
                        NewName = ""
                        ' GetMatrixVar always gets the variable name as its second argument and an
                        ' empty string as its third; MatVar and NewName only swap which one holds
                        ' the name.
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                        ' The bound is read through GetAPIString and stored as a Short column
                        ' number.
                        TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        NewName = "LastProjMon"
                        MatVar = ""
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                        TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                    ElseIf GlobActProjBud = "Proj" Then
                        MatVar = "FirstHistMon"
                        NewName = ""
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                        TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        NewName = "LastProjMon"
                        MatVar = ""
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                        TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                    Else
                        MatVar = "FirstBudMon"
                        NewName = ""
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                        TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        NewName = "LastBudMon"
                        MatVar = ""
                        hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                        TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                    End If

                    ' The bounds read from the matrix are used directly as column indexes into
                    ' hMatrixSales.
                    For i = TempFirstCol To TempLastCol
                        ColName = EncoreFunctions.GetColName(hMatrixSales, i)
                        TempStr = EncoreFunctions.GetAPIString(ColName)
                        comboFirstColName.Items.Add(TempStr)
                        comboLastColName.Items.Add(TempStr)
                    Next

                    comboFirstColName.SelectedIndex = 0
                    comboLastColName.SelectedIndex = TempLastCol - TempFirstCol

                Else

                    ' Quarters follow the same pattern as months, using the Qtr bounds.
                    If GlobPeriodType = "Quarters" Then
                        If GlobActProjBud = "Act" Then
                            MatVar = "FirstHistQtr"
                            NewName = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                            TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            NewName = "LastProjQtr"
                            MatVar = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                            TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        ElseIf GlobActProjBud = "Proj" Then
                            MatVar = "FirstHistQtr"
                            NewName = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                            TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            NewName = "LastProjQtr"
                            MatVar = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                            TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        Else
                            MatVar = "FirstBudQtr"
                            NewName = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                            TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            NewName = "LastBudQtr"
                            MatVar = ""
                            hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                            TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                        End If

                        For i = TempFirstCol To TempLastCol
                            ColName = EncoreFunctions.GetColName(hMatrixSales, i)
                            TempStr = EncoreFunctions.GetAPIString(ColName)
                            comboFirstColName.Items.Add(TempStr)
                            comboLastColName.Items.Add(TempStr)
                        Next

                        comboFirstColName.SelectedIndex = 0
                        comboLastColName.SelectedIndex = TempLastCol - TempFirstCol

                    Else

                        ' Year-to-date follows the same pattern, using the YTD bounds.
                        If GlobPeriodType = "YTD" Then
                            If GlobActProjBud = "Act" Then
                                MatVar = "FirstHistYTD"
                                NewName = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                NewName = "LastProjYTD"
                                MatVar = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                                TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            ElseIf GlobActProjBud = "Proj" Then
                                MatVar = "FirstHistYTD"
                                NewName = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                NewName = "LastProjYTD"
                                MatVar = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                                TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            Else
                                MatVar = "FirstBudYTD"
                                NewName = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                NewName = "LastBudYTD"
                                MatVar = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                                TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            End If

                            For i = TempFirstCol To TempLastCol
                                ColName = EncoreFunctions.GetColName(hMatrixSales, i)
                                TempStr = EncoreFunctions.GetAPIString(ColName)
                                comboFirstColName.Items.Add(TempStr)
                                comboLastColName.Items.Add(TempStr)
                            Next

                            comboFirstColName.SelectedIndex = 0
                            comboLastColName.SelectedIndex = TempLastCol - TempFirstCol
                        Else

                            ' This final branch covers every remaining period type and uses the
                            ' yearly bounds.
                            If GlobActProjBud = "Act" Or GlobActProjBud = "Proj" Then
                                MatVar = "FirstHistYear"
                                NewName = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                ' Actuals and projections both end at LastAddlYear and fall back
                                ' to LastProjYear when it is 0.
                                NewName = "LastAddlYear"
                                MatVar = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                                TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)

                                ' No additional projected column; use LastProjYear instead
                                If TempLastCol = 0 Then
                                    MatVar = "LastProjYear"
                                    NewName = ""
                                    hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                    TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                End If
                            Else
                                MatVar = "FirstBudYear"
                                NewName = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, MatVar, NewName)
                                TempFirstCol = EncoreFunctions.GetAPIString(hMatrixVar)
                                NewName = "LastBudYear"
                                MatVar = ""
                                hMatrixVar = EncoreFunctions.GetMatrixVar(hMatrixSales, NewName, MatVar)
                                TempLastCol = EncoreFunctions.GetAPIString(hMatrixVar)
                            End If


                            ' The yearly range is listed the same way as the other period types,
                            ' so item indexes map back to columns from TempFirstCol.
                            For i = TempFirstCol To TempLastCol
                                ColName = EncoreFunctions.GetColName(hMatrixSales, i)
                                TempStr = EncoreFunctions.GetAPIString(ColName)
                                comboFirstColName.Items.Add(TempStr)
                                comboLastColName.Items.Add(TempStr)
                            Next

                            comboFirstColName.SelectedIndex = 0
                            comboLastColName.SelectedIndex = TempLastCol - TempFirstCol

                        End If
                    End If
                End If
            End If
        End If

        ' Stores the full selectable range, separate from whichever names end up selected.
        GlobEarliestPossibleCol = TempFirstCol
        GlobLatestPossibleCol = TempLastCol
        ' The default names are the first and last columns, taken from the combo text after the
        ' selections made above.
        GlobFirstColName = comboFirstColName.Text
        GlobLastColName = comboLastColName.Text


        ' Runs after the defaults are stored, with the current Act/Proj/Bud and period settings.
        ' SetSelectedIndexColNameCombos then receives the name globals as they stand after this
        ' call.
        ReadCustomStickyStuff(GlobActProjBud, GlobPeriodType)
        SetSelectedIndexColNameCombos(GlobFirstColName, GlobLastColName)

        ' The gate is reopened only after every list and selection change is done.
        DoneLoad = -1

    End Sub

    ' *************************************************************************************************************************************
    ' PROCEDURE:    LoadINPFileContents()
    ' *************************************************************************************************************************************
    Private Sub LoadINPFileContents(ByVal FileName As String)
        Dim TempStr As String
        Dim objStreamW As Object = Nothing
        Dim objStreamR As Object
        Dim objFSO As Object

        ' If the file does not exist, GlobInpFIleContents keeps whatever it held before.
        If FileExists(FileName) Then

            ' Cleared first so the text of an earlier file does not carry over into the new
            ' contents.
            GlobInpFIleContents = ""

            ' Reads the file through the COM Scripting runtime with late binding rather than
            ' through System.IO.
            objFSO = CreateObject("Scripting.FileSystemObject")
            objStreamR = objFSO.GetFile(FileName)
            ' Opens the file as a text stream in mode 1, the FileSystemObject read mode.
            objStreamW = objStreamR.openastextstream(1)

            ' ReadLine drops each line's terminator, and the loop adds CRLF back in front of each
            ' line.
            Do While Not CBool(objStreamW.AtEndOfStream)
                TempStr = objStreamW.ReadLine
                ' Because CRLF is added before each line, the result begins with a line break:
                ' lines "a" and "b" give CRLF a CRLF b, and an empty file gives an empty string.
                GlobInpFIleContents += vbCrLf & TempStr
            Loop
        End If
        ' objStreamW stays Nothing when the file is missing, so close is called only on a stream
        ' that was opened.
        If objStreamW IsNot Nothing Then
            objStreamW.close()
        End If

    End Sub

End Class
