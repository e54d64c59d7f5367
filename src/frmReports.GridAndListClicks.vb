Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report type in GlobRPKArray(0, row) picks the action. Right-click opens that type's
    ''' editor and then previews Graph and Normal rows. Any other button only previews Graph and
    ''' Normal rows.
    ''' </summary>
    Private Sub gridReportPackage_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridReportPackage.MouseClick
        Dim RepType As String
        ' MasterGridRow is shared with the editors and previews. The row is selected so the
        ' highlight matches the row being acted on.
        MasterGridRow = gridReportPackage.CurrentRow.Index
        gridReportPackage.Rows(MasterGridRow).Selected = True
        If e.Button = Windows.Forms.MouseButtons.Right Then
            RepType = GlobRPKArray(0, MasterGridRow)
            Select Case RepType
                Case "Title Page"
                    Call ChangeTitlePage(MasterGridRow)
                Case "Graph Control"
                    Call ChangeGraphControl(MasterGridRow)
                Case "Matrix"
                    Call ChangeRPKMatrix(MasterGridRow)
                Case "Automator"
                    Call ChangeRPKAutomator(MasterGridRow)
                Case "Graph"
                    ' The wait cursor shows until the modal graph editor opens. When the editor
                    ' closes, the graph grid is rebuilt before the preview is redrawn.
                    Cursor.Current = Cursors.WaitCursor
                    frmEditGraphSpec.ShowDialog()
                    Call UpdateGraphGrid(RepType)
                    Call PreviewGraph(MasterGridRow, sender, e)
                Case "Normal"
                    ' GlobRPKArray(4, row) holds this row's report file. The preview runs only if
                    ' GlobAddNewStr equals "OK" after ChangeRepFile returns.
                    Call ChangeRepFile(GlobRPKArray(4, MasterGridRow))
                    If GlobAddNewStr = "OK" Then Call PreviewReport(MasterGridRow, sender, e)
            End Select
            ' The grid is repainted after every right-click, including for types that match no
            ' case.
            gridReportPackage.Refresh()
        Else
            RepType = GlobRPKArray(0, MasterGridRow)
            Select Case RepType
                Case "Graph"
                    Call PreviewGraph(MasterGridRow, sender, e)
                Case "Normal"
                    Call PreviewReport(MasterGridRow, sender, e)
            End Select
            gridReportPackage.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Both globals are set before Show, so they are in place when the help page form opens.
    ''' </summary>
    Private Sub pictHelpRep_Click_1(sender As Object, e As EventArgs) Handles pictHelpRep.Click
        GlobArticleNum = 9
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

    ''' <summary>
    ''' Right-click turns the list position into the key "Rep&lt;n&gt;". With nothing selected,
    ''' SelectedIndex is -1, so the key becomes "Rep0".
    ''' </summary>
    Private Sub listReports_MouseDown(sender As Object, e As MouseEventArgs) Handles listReports.MouseDown
        Dim strTarget As String
        Dim intDef As Int16
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SelectedRepNum = listReports.SelectedIndex + 1
            Dim SMDFileName As String = GetControlFileName(GlobModelName)
            If GlobReportType = "Normal" Or GlobReportType = "ByCol" Then
                Dim entryName As String = "Rep" & Format(SelectedRepNum)
                Dim TargetFile As String = GetSMDFileToUse(SMDFileName, "Reports")
                ' The value under "Rep<n>" in the "Reports" section is the report file path that
                ' ChangeRepFile opens.
                strTarget = ReadINIString("Reports", entryName, TargetFile, intDef)
                Dim ByPassEntry As String = "ByPassColSets" & Format(SelectedRepNum)
                Call ReadINIString("Reports", ByPassEntry, TargetFile, intDef)
                Call ChangeRepFile(strTarget)
                If GlobAddNewStr = "OK" Then Call pictPreview_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub listColSet_MouseDown(sender As Object, e As MouseEventArgs) Handles listColSet.MouseDown
        Dim strTarget As String = Nothing
        Dim intDef As Int16
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SelectedColSetNum = listColSet.SelectedIndex + 1
            Dim SMDFileName As String = GetControlFileName(GlobModelName)
            ' In any mode other than these three, strTarget stays Nothing and is still passed to
            ' ChangeRepFile.
            If ReportMode = "Normal" Or ReportMode = "ByRow" Then
                Dim entryName As String = "ColSet" & Format(SelectedColSetNum)
                Dim TargetFile As String = GetSMDFileToUse(SMDFileName, "ColSets")
                strTarget = ReadINIString("ColSets", entryName, TargetFile, intDef)
            ElseIf ReportMode = "ByCol" Then
                If listColSet.SelectedIndex >= 0 AndAlso listColSet.SelectedIndex < ByColColSetKeys.Count Then
                    SelectedColSetNum = ByColColSetKeys(listColSet.SelectedIndex)
                End If
                Dim entryName As String = "ColSet" & Format(SelectedColSetNum)
                strTarget = ReadINIString("Consol-ColSets", entryName, SMDFileName, intDef)
            End If
            Call ChangeRepFile(strTarget)
            If GlobAddNewStr = "OK" Then Call pictPreview_Click(sender, e)
        End If
    End Sub

End Class
