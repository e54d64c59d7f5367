Option Compare Text
Option Strict Off
Option Explicit On
Imports System.String
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Compression
Partial Public Class frmReports
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Lays out the window on every resize. Each control is placed relative to one positioned
	''' earlier in this method, so reordering these assignments would make a control read a stale
	''' position. Differences that can turn negative on a very small window are passed through
	''' EnsurePositive.
	''' </summary>
	Private Sub frmReports_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

		' The preview fills panel 2 less a 5-pixel margin and starts 5 pixels below the print
		' icon. For example, a 600-pixel panel with pictPrint at Top 10 and Height 32 gives Top 47
		' and Height 600 - 47 - 5 = 548.
		Me.PrintPreviewControl1.Width = Me.SplitContainer1.Panel2.Width - 5
		Me.PrintPreviewControl1.Top = Me.pictPrint.Top + Me.pictPrint.Height + 5
		Me.PrintPreviewControl1.Height = EnsurePositive((Me.SplitContainer1.Panel2.Height - Me.PrintPreviewControl1.Top) - 5)
		' The toolbar icons chain leftward from the preview's right edge: help, then full screen,
		' print and print-to-Excel, each 10 pixels left of the one before it. Each Left depends on
		' the icon placed just before it.
		Me.pictHelpRep.Left = EnsurePositive(Me.PrintPreviewControl1.Left + Me.PrintPreviewControl1.Width - Me.pictHelpRep.Width - 15)
		Me.pictFullScreen.Left = EnsurePositive(Me.pictHelpRep.Left - Me.pictFullScreen.Width - 10)
		' The exit-full-screen icon takes exactly the full-screen icon's position.
		Me.pictExitFullScreen.Left = Me.pictFullScreen.Left
		Me.pictExitFullScreen.Top = Me.pictFullScreen.Top
		Me.pictPrint.Left = EnsurePositive(Me.pictFullScreen.Left - Me.pictPrint.Width - 10)
		Me.pictPrintToExcel.Left = EnsurePositive(Me.pictPrint.Left - Me.pictPrintToExcel.Width - 10)
		' The web browser is given the same box as the preview, so the two overlay each other.
		Me.WebBrowser1.Width = Me.PrintPreviewControl1.Width
		Me.WebBrowser1.Top = Me.PrintPreviewControl1.Top
		Me.WebBrowser1.Height = Me.PrintPreviewControl1.Height

		' All three option group boxes are first pushed to the bottom edge of panel 1, out of
		' view. Only the one matching GlobReportType is then lifted under the home icon. If
		' GlobReportType matches no case, lblReports keeps its previous Top.
		Me.gboxNormal.Top = Me.SplitContainer1.Panel1.Height
		Me.gboxByRow.Top = Me.SplitContainer1.Panel1.Height
		Me.gBoxByCol.Top = Me.SplitContainer1.Panel1.Height
		Select Case Me.GlobReportType
			Case "Normal"
				Me.gboxNormal.Top = Me.pictHome.Bottom + 5
				Me.gboxNormal.Left = 5
				Me.lblReports.Top = Me.gboxNormal.Bottom + 10
			Case "ByRow"
				Me.gboxByRow.Top = Me.pictHome.Bottom + 5
				Me.gboxByRow.Left = 5
				Me.lblReports.Top = Me.gboxByRow.Bottom + 10
				' The last-level spinner is put on the same row as the first-level spinner.
				Me.spinLastLevelByRow.Top = Me.spinFirstLevelByRow.Top
			Case "ByCol"
				Me.gBoxByCol.Top = Me.pictHome.Bottom + 5
				Me.gBoxByCol.Left = 5
				Me.lblReports.Top = Me.gBoxByCol.Bottom + 10
				Me.spinLastLevelByCol.Top = Me.spinFirstLevelByCol.Top
		End Select
		Me.lblReports.Left = 5
		' The edit button's bottom is aligned with the label's bottom. The button is hidden on
		' every resize.
		Me.cmdEditRepList.Top = Me.lblReports.Top + Me.lblReports.Height - Me.cmdEditRepList.Height
		Me.cmdEditRepList.Left = Me.lblReports.Left + Me.lblReports.Width + 15
		Me.cmdEditRepList.Visible = False
		Me.listReports.Top = Me.lblReports.Top + Me.lblReports.Height + 5
		Me.listReports.Left = 5
		' Each list gets half the panel width and a fifth of the height left below it. For
		' example, panel 1 at 410 by 800 with the list Top at 150 gives a width of 400 / 2 = 200
		' and a height of (800 - 150 - 10) / 5 = 128.
		Me.listReports.Width = EnsurePositive(((Me.SplitContainer1.Panel1.Width - 10) / 2))
		Me.listReports.Height = EnsurePositive(((Me.SplitContainer1.Panel1.Height - Me.listReports.Top) - 10) / 5)
		Me.lblRepBodyFile.Left = Me.listReports.Left + 5
		Me.lblRepBodyFile.Top = Me.listReports.Top + Me.listReports.Height + 5
		Me.txtRepBodyFile.Left = Me.lblRepBodyFile.Left + Me.lblRepBodyFile.Width
		Me.txtRepBodyFile.Top = Me.lblRepBodyFile.Top
		' The text box stretches from the end of its label to 5 pixels short of the list's right
		' edge.
		Me.txtRepBodyFile.Width = EnsurePositive(Me.listReports.Left + Me.listReports.Width - Me.txtRepBodyFile.Left - 5)

		' The column-set group mirrors the reports group, 10 pixels to its right, with the same
		' list size.
		Me.lblColSets.Top = Me.lblReports.Top
		Me.lblColSets.Left = Me.listReports.Left + Me.listReports.Width + 10
		Me.cmdEditColSetList.Top = Me.lblReports.Top + Me.lblColSets.Height - Me.cmdEditColSetList.Height
		Me.cmdEditColSetList.Left = Me.lblColSets.Left + Me.lblColSets.Width + 15
		Me.cmdEditColSetList.Visible = False
		Me.listColSet.Top = Me.listReports.Top
		Me.listColSet.Left = Me.lblColSets.Left
		Me.listColSet.Width = Me.listReports.Width
		Me.listColSet.Height = Me.listReports.Height
		Me.lblColSetFile.Left = Me.listColSet.Left
		Me.lblColSetFile.Top = Me.listColSet.Top + Me.listColSet.Height + 5
		Me.txtColSetFile.Left = Me.lblColSetFile.Left + Me.lblColSetFile.Width
		Me.txtColSetFile.Top = Me.lblColSetFile.Top
		Me.txtColSetFile.Width = EnsurePositive(Me.listColSet.Left + Me.listColSet.Width - Me.txtColSetFile.Left - 5)

		' The divider sits two label heights plus 15 pixels below the body-file label. Everything
		' below it is placed from the divider down.
		Me.lblDivider.Top = Me.lblRepBodyFile.Top + Me.lblRepBodyFile.Height * 2 + 15
		Me.lblDivider.Left = 5
		Me.lblDivider.Width = Me.SplitContainer1.Panel1.Width - Me.lblDivider.Left - 5

		Me.comboRPK.Top = Me.lblDivider.Top + Me.lblDivider.Height * 2
		Me.comboRPK.Left = Me.lblDivider.Left

		Me.gridReportPackage.Top = Me.comboRPK.Top + Me.comboRPK.Height + 5
		' The grid takes the rest of panel 1's height, leaving a row for the arrow icons
		' underneath. Its width is 90 percent of the panel less 5, and the combo box matches that
		' width.
		Me.gridReportPackage.Height = EnsurePositive((Me.SplitContainer1.Panel1.Height - Me.gridReportPackage.Top) - Me.pictUpArrow.Height - 10)
		Me.gridReportPackage.Left = Me.lblDivider.Left
		Me.gridReportPackage.Width = CInt(Me.SplitContainer1.Panel1.Width * 0.9 - 5)
		Me.comboRPK.Width = Me.gridReportPackage.Width

		Me.cmdBrowseRPK.Top = Me.comboRPK.Top
		Me.cmdBrowseRPK.Height = Me.comboRPK.Height
		Me.cmdBrowseRPK.Left = Me.comboRPK.Left + Me.comboRPK.Width
		Me.cmdRunRPK.Top = Me.gridReportPackage.Top
		' The run button is right-aligned in panel 1. Save and Save As stack below it with
		' 10-pixel gaps.
		Me.cmdRunRPK.Left = EnsurePositive(Me.SplitContainer1.Panel1.Width - Me.cmdRunRPK.Width - 5)


		Me.cmdSave.Top = Me.cmdRunRPK.Top + Me.cmdRunRPK.Height + 10
		Me.cmdSave.Left = Me.cmdRunRPK.Left
		Me.cmdSaveAs.Top = Me.cmdSave.Top + Me.cmdSave.Height + 10
		Me.cmdSaveAs.Left = Me.cmdRunRPK.Left

		' The rich text editor occupies exactly the grid's rectangle. The save and cancel handlers
		' switch which of the two is visible.
		Me.rtxtRepFile.Top = Me.gridReportPackage.Top
		Me.rtxtRepFile.Height = Me.gridReportPackage.Height
		Me.rtxtRepFile.Left = Me.gridReportPackage.Left
		Me.rtxtRepFile.Width = Me.gridReportPackage.Width


		Me.lblNumReports.Top = Me.gridReportPackage.Top + Me.gridReportPackage.Height + 5
		Me.lblNumReports.Left = Me.gridReportPackage.Left + 5

		Me.pictDownArrow.Top = Me.gridReportPackage.Top + Me.gridReportPackage.Height + 10
		' The down arrow sits five label-widths to the right of the count label, and the up arrow
		' follows it.
		Me.pictDownArrow.Left = Me.lblNumReports.Left + Me.lblNumReports.Width * 5 + 10

		Me.pictUpArrow.Top = Me.pictDownArrow.Top
		Me.pictUpArrow.Left = Me.pictDownArrow.Left + Me.pictDownArrow.Width + 5
		Me.cmdInsertDividerRPK.Top = Me.pictDownArrow.Top - 5
		Me.cmdInsertDividerRPK.Left = Me.pictUpArrow.Left + Me.pictUpArrow.Width + 15
		Me.cmdDeleteRPK.Top = Me.pictDownArrow.Top - 5
		Me.cmdDeleteRPK.Left = Me.cmdInsertDividerRPK.Left + Me.cmdInsertDividerRPK.Width + 10

		' The edit-mode buttons copy the boxes of the run, insert-divider and delete buttons, so
		' the two button sets swap in place.
		Me.cmdSaveAndEdit.Top = Me.cmdRunRPK.Top
		Me.cmdSaveAndEdit.Height = Me.cmdRunRPK.Height
		Me.cmdSaveAndEdit.Left = Me.cmdRunRPK.Left
		Me.cmdSaveAndEdit.Width = Me.cmdRunRPK.Width
		Me.cmdSaveRepFile.Top = Me.cmdInsertDividerRPK.Top
		Me.cmdSaveRepFile.Height = Me.cmdInsertDividerRPK.Height
		Me.cmdSaveRepFile.Left = Me.cmdInsertDividerRPK.Left
		Me.cmdSaveRepFile.Width = Me.cmdInsertDividerRPK.Width
		Me.cmdCancelRepFile.Top = Me.cmdDeleteRPK.Top
		Me.cmdCancelRepFile.Height = Me.cmdDeleteRPK.Height
		Me.cmdCancelRepFile.Left = Me.cmdDeleteRPK.Left
		Me.cmdCancelRepFile.Width = Me.cmdDeleteRPK.Width

		' The sort buttons sit beside the reports label, raised 7 pixels.
		Me.cmdAlpha.Top = Me.lblReports.Top - 7
		Me.cmdNatural.Top = Me.cmdAlpha.Top
		Me.cmdAlpha.Left = Me.lblReports.Left + Me.lblReports.Width + 6
		Me.cmdNatural.Left = Me.cmdAlpha.Left + Me.cmdAlpha.Width + 6


	End Sub

	''' <summary>
	''' Swaps grid row Row with Row - 1 and swaps the matching rows of GlobRPKArray, keeping the two
	''' in step. Row must be at least 1. Grid columns 1 to 5 hold text, stored in slots 2 to 6 so
	''' that the column index is X - 1.
	''' </summary>
	Private Sub MoveUp(ByVal Row As Short)
		Dim TempGridRow(6) As String
		Dim TempArray(6) As String

		Dim TempStr As String
		Dim TempStr2 As String

		Dim TempImageStr As Image
		Dim TempImageStr2 As Image

		Dim X As Short
		Dim Y As Short

		Y = Row
		For X = 2 To 6
			TempGridRow(X) = gridReportPackage.Item(X - 1, Y).Value
			' A null cell also compares equal to "" under VB string comparison. Either way the
			' cell is written back as a single space.
			If TempGridRow(X) = "" Then TempGridRow(X) = " "
		Next X
		' The image in column 0 is held in its own Image variable because it is not text.
		TempImageStr = gridReportPackage.Item(0, Y).Value

		For X = 2 To 6
			TempArray(X) = gridReportPackage.Item(X - 1, Y - 1).Value
			If TempArray(X) = "" Then TempArray(X) = " "
			gridReportPackage.Item(X - 1, Y - 1).Value = TempGridRow(X)
		Next X
		TempImageStr2 = gridReportPackage.Item(0, Y - 1).Value
		gridReportPackage.Item(0, Y - 1).Value = TempImageStr
		For X = 2 To 6
			gridReportPackage.Item(X - 1, Y).Value = TempArray(X)
		Next X
		gridReportPackage.Item(0, Y).Value = TempImageStr2

		' ReDim drops the 7-slot arrays and reuses the names to hold entries 0 to 27 of one
		' GlobRPKArray row.
		ReDim TempGridRow(27)
		ReDim TempArray(27)
		Y = Row

		For X = 0 To 27
			' GlobRPKArray is indexed as (entry, row), with the row index equal to the grid row.
			TempGridRow(X) = GlobRPKArray(X, Y)
		Next X
		For X = 0 To 27
			TempArray(X) = GlobRPKArray(X, Y - 1)
			GlobRPKArray(X, Y - 1) = TempGridRow(X)
		Next X
		For X = 0 To 27
			GlobRPKArray(X, Y) = TempArray(X)
		Next X
		' Marks the package as changed.
		NeedToSaveRPK = True

	End Sub
	''' <summary>
	''' Mirror of MoveUp that swaps Row with Row + 1. Row must be below the grid's last row.
	''' </summary>
	Private Sub MoveDown(ByVal Row As Short)
		Dim TempGridRow(6) As String
		Dim TempArray(6) As String

		Dim TempStr As String
		Dim TempStr2 As String

		Dim TempImageStr As Image
		Dim TempImageStr2 As Image

		Dim X As Short
		Dim Y As Short

		Y = Row
		For X = 2 To 6
			TempGridRow(X) = gridReportPackage.Item(X - 1, Y).Value
			If TempGridRow(X) = "" Then TempGridRow(X) = " "
		Next X
		TempImageStr = gridReportPackage.Item(0, Y).Value

		For X = 2 To 6
			TempArray(X) = gridReportPackage.Item(X - 1, Y + 1).Value
			If TempArray(X) = "" Then TempArray(X) = " "
			gridReportPackage.Item(X - 1, Y + 1).Value = TempGridRow(X)
		Next X
		TempImageStr2 = gridReportPackage.Item(0, Y + 1).Value
		gridReportPackage.Item(0, Y + 1).Value = TempImageStr
		For X = 2 To 6
			gridReportPackage.Item(X - 1, Y).Value = TempArray(X)
		Next X
		gridReportPackage.Item(0, Y).Value = TempImageStr2

		ReDim TempGridRow(27)
		ReDim TempArray(27)
		Y = Row
		For X = 0 To 27
			TempGridRow(X) = GlobRPKArray(X, Y)
		Next X
		For X = 0 To 27
			TempArray(X) = GlobRPKArray(X, Y + 1)
			GlobRPKArray(X, Y + 1) = TempGridRow(X)
		Next X
		For X = 0 To 27
			GlobRPKArray(X, Y) = TempArray(X)
		Next X
		NeedToSaveRPK = True
	End Sub

	''' <summary>
	''' Moves the current entry up one place and keeps the selection on it. Row 0 does nothing. For
	''' example, with row 3 current, MoveUp(3) swaps rows 3 and 2, row 2 becomes selected, and the
	''' label reads "3 / N", where N is GlobNumGridRPKRows.
	''' </summary>
	Private Sub pictUpArrow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictUpArrow.Click
		Dim Row As Short
		Row = Me.gridReportPackage.CurrentRow.Index
		If Row > 0 Then
			Call MoveUp(Row)
			Row -= 1
			' The old row is deselected first. Setting CurrentCell to column 0 moves the
			' current-row marker along with the entry.
			Me.gridReportPackage.Rows(Row + 1).Selected = False
			Me.gridReportPackage.Rows(Row).Selected = True
			Me.gridReportPackage.CurrentCell = Me.gridReportPackage.Rows(Row).Cells(0)
			MasterGridRow = Row
			' The displayed position is 1-based. Format with an empty format string gives the
			' plain number.
			Me.lblNumReports.Text = Format(MasterGridRow + 1, "") & " / " & Format(GlobNumGridRPKRows, "")
			Me.gridReportPackage.Refresh()
		End If
	End Sub
	
	Private Sub pictDownArrow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictDownArrow.Click
		Dim Row As Short
		Row = Me.gridReportPackage.CurrentRow.Index
		' The bound is RowCount - 1, so the Row + 1 used inside MoveDown stays inside the grid.
		If Row < (Me.gridReportPackage.RowCount - 1) Then
			Call MoveDown(Row)
			Row += 1
			Me.gridReportPackage.Rows(Row - 1).Selected = False
			Me.gridReportPackage.Rows(Row).Selected = True
			Me.gridReportPackage.CurrentCell = Me.gridReportPackage.Rows(Row).Cells(0)
			MasterGridRow = Row
			Me.lblNumReports.Text = Format(MasterGridRow + 1, "") & " / " & Format(GlobNumGridRPKRows, "")
			Me.gridReportPackage.Refresh()
		End If
	End Sub
	
	''' <summary>
	''' Exports the selected report to a new Excel workbook through late-bound COM automation. It
	''' picks the file, starts Excel, builds the report master path for ReportMode and queues one
	''' report. It then reads that report back from the queue, prints it, and writes pages through
	''' PrintToExcel until no comparison columns remain. Finally it saves, quits Excel and shows the
	''' elapsed time.
	''' </summary>
	Private Sub pictPrintToExcel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictPrintToExcel.Click
		Dim OpenFileName As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
		Dim SaveExcelFileName As String = ""
		Dim TempFileName As String = ""
		Dim BodyFile As String
		Dim GlobColSetFile As String
		Dim GlobReportPackageFile As String
		Dim GlobColSet As String
		Dim GlobPeriod As Short
		Dim EndTime As TimeSpan

		Dim StartTime As String

		Dim ControlFileName As String = ""
		Dim GlobByRowMaster As String = ""
		Dim GlobByColMaster As String = ""
		Dim GlobOrderStr As String = ""

		Dim ReportMasterFile As String
		Dim GlobSubDirStr As String
		Dim IniPath_Renamed As String
		Dim CurSubDir As String

		Dim RetNumHidden As Short
		Dim NodesFirstRetStr As String = "Yes"

		Dim FirstLevel As Short = 0
		Dim LastLevel As Short = 0

		Dim FirstNode As String
		Dim LastNode As String

		Dim NumMonthsLevel As Short = 0
		' With Option Strict Off, True stored in a Short becomes -1.
		Dim UsedFirstMonth As Short = True

		Dim LevelStr As String
		Dim FirstLevelStr As String
		Dim SolveFor As Short = 0
		Dim ReportTypeStr As String


		Dim TempFirstLevel As String = ""
		Dim TempFirstMonth As String = ""
		Dim TempLastMonth As String = ""
		Dim TempHiddenNodes As String = ""
		Dim ExpandHierStr As String = ""
		Dim TempPageSize As String = ""
		LevelStr = ""


		OpenFileName.DefaultExt = "*.XLSX"
		OpenFileName.Filter = "Excel Files (*.XLSX)|*.XLSX"
		' If the dialog is cancelled or no name is given, Excel is never started.
		If (OpenFileName.ShowDialog() = System.Windows.Forms.DialogResult.OK) And (OpenFileName.FileName.Length > 0) Then
			SaveExcelFileName = OpenFileName.FileName
			' The start time is kept as general-date text and parsed back with CDate at the end,
			' so the elapsed time has whole-second precision.
			StartTime = Format(Now(), "")
			Me.Cursor = Cursors.WaitCursor

			' CreateObject needs Excel registered for COM on this machine. Calls on XLSRepFile are
			' resolved at run time because Option Strict is Off.
			XLSRepFile = CreateObject("Excel.Application")

			XLSRepFile.Workbooks.Add()
			DoingPrintToExcel = True
			' The print position starts at row 1, column 1, which is Excel's first cell in its
			' 1-based numbering.
			GlobExcelPrintRow = 1
			GlobExcelPrintCol = 1

			GlobSubDirStr = GetModelPath(GlobModelName)

			' A ByRow body file is used as entered. For other report types, the model subdirectory
			' from GetModelPath is put in front of it.
			If (GlobReportType = "ByRow") Then
				BodyFile = CStr(Me.txtRepBodyFile.Text)
			Else
				BodyFile = GlobSubDirStr & CStr(Me.txtRepBodyFile.Text)

			End If

			GlobColSetFile = GlobSubDirStr & Me.txtColSetFile.Text

			GlobReportPackageFile = Me.listReports.SelectedItem
			GlobColSet = Me.listColSet.SelectedItem

			GlobPeriod = GlobLastActMonth


			GlobNeedPrinterEnddoc = True

			' The sales matrix is made current before the queue starts. The column-comparison
			' teardown below restores it from GlobSavehMatrixSales.
			hMatrix = hMatrixSales
			InitQueue()
			' ReportMode, not GlobReportType, selects the master file and the queue arguments. If
			' it matches no branch, nothing is queued.
			If (ReportMode = "Normal") Then
				' When column sets are bypassed, the body file itself is the master. Otherwise the
				' master is FMMaster.Rep in the model folder.
				If (GlobBypassColSetsStr = "Yes") Then
					ReportMasterFile = BodyFile
				Else
					ReportMasterFile = GlobSubDirStr & "FMMaster.Rep"
				End If
				AddReportToQueue(ReportMasterFile, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, BodyFile, GlobReportPackageFile, GlobColSetFile, GlobColSet, GlobPeriod, "", True, GlobPeriodType, 1, "", 0, 0, 0, "", "")
			ElseIf (ReportMode = "ByCol") Then
				ControlFileName = GetControlFileName(GlobModelName)

				' The master name comes from the Reports section, ByColMaster key, of the model's
				' control file. FMMaster.Rep is used when the key is empty.
				GlobByColMaster = ReadINIString("Reports", "ByColMaster", ControlFileName)

				If (GlobByColMaster = "") Then GlobByColMaster = "FMMaster.Rep"


				Dim OrigQueueFile As String
				OrigQueueFile = AppPath & "\models.ini"

				' SubDir falls back to the model name. A value containing a colon or a double
				' backslash is used as an absolute path. Otherwise it is taken as relative to
				' AppPath, so "Sales" gives AppPath\Sales\FMMaster.Rep and "D:\Models" gives
				' D:\Models\FMMaster.Rep.
				CurSubDir = ReadINIString(GlobModelName, "SubDir", OrigQueueFile)
				If (CurSubDir = "") Then CurSubDir = GlobModelName


				' Because of the fallback, CurSubDir is empty here only when GlobModelName is
				' empty too.
				If (CurSubDir = "") Then
					ReportMasterFile = AppPath & "\" & GlobByColMaster
				Else
					If (InStr(CurSubDir, ":", CompareMethod.Text) > 0) Or (InStr(CurSubDir, "\\", CompareMethod.Text) > 0) Then
						ReportMasterFile = CurSubDir & "\" & GlobByColMaster
					Else
						ReportMasterFile = AppPath & "\" & CurSubDir & "\" & GlobByColMaster
					End If
				End If
				NodesFirstRetStr = "No"
				If Me.optNodesFirstByCol.Checked = True Then NodesFirstRetStr = "Yes"
				FirstLevel = CShort(Me.spinFirstLevelByCol.Value)
				LastLevel = CShort(Me.spinLastLevelByCol.Value)
				If Me.optNodesFirstByCol.Checked = True Then
					NodesFirstRetStr = "Yes"
				Else
					NodesFirstRetStr = "YNo"
				End If
				' ByCol copies the page width and column count from the spinners into globals,
				' which also drive the page stepping below. FocusCol is the 1-based combo
				' position, so no selection (index -1) gives 0.
				GlobColumnsPerPage = CShort(Me.spinColumnsPerPageByCol.Value)
				GlobByColWidth = CShort(Me.spinColumnWidthByCol.Value)
				FocusCol = CShort(Me.comboAnyTimePeriodByCol.SelectedIndex + 1)
				AddReportToQueue(ReportMasterFile, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, BodyFile, GlobReportPackageFile, GlobColSetFile, GlobColSet, GlobPeriod, GlobColSet, True, GlobPeriodType, 1, NodesFirstRetStr, FirstLevel, LastLevel, True, GlobReportType, "")
			ElseIf (ReportMode = "ByRow") Then
				ControlFileName = GetControlFileName(GlobModelName)

				GlobByRowMaster = ReadINIString("Reports", "ByRowMaster", ControlFileName)
				If (GlobByRowMaster = "") Then GlobByRowMaster = "FMMaster.Rep"

				Dim OrigQueueFile As String

				OrigQueueFile = AppPath & "\models.ini"

				CurSubDir = ReadINIString(GlobModelName, "SubDir", OrigQueueFile)
				If (CurSubDir = "") Then CurSubDir = GlobModelName


				If (CurSubDir = "") Then
					ReportMasterFile = AppPath & "\" & GlobByRowMaster
				Else
					If (InStr(CurSubDir, ":", CompareMethod.Text) > 0) Or (InStr(CurSubDir, "\\", CompareMethod.Text) > 0) Then
						ReportMasterFile = CurSubDir & "\" & GlobByRowMaster
					Else
						ReportMasterFile = AppPath & "\" & CurSubDir & "\" & GlobByRowMaster
					End If
				End If
				NodesFirstRetStr = "No"
				If Me.optNodesFirstByROw.Checked = True Then NodesFirstRetStr = "Yes"

				' ByRow takes only its level range from the spinners and keeps the current page
				' settings.
				FirstLevel = CShort(Me.spinFirstLevelByRow.Value)
				LastLevel = CShort(Me.spinLastLevelByRow.Value)


				AddReportToQueue(ReportMasterFile, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, BodyFile, GlobReportPackageFile, GlobColSetFile, GlobColSet, GlobPeriod, GlobColSet, True, GlobPeriodType, 1, NodesFirstRetStr, FirstLevel, LastLevel, True, GlobReportType, "")
			End If

			' The queue holds this single report, and reading starts at position 1.
			GlobQueueRepNum = 1
			GlobLastRepInQueue = 1

			ReportTypeStr = GetReportTypeInQueue(GlobQueueRepNum)

			' A Graph report skips printing but still reaches the save and close steps.
			If (ReportTypeStr <> "Graph") Then

				' GetReportQueueItem fills the ByRef arguments from the queue. When it returns
				' False, Excel is closed without saving and control jumps to the end of the method.
				If GetReportQueueItem(GlobQueueRepNum, TempFirstMonth, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, ExpandHierStr, GlobReportPackageFile, GlobColSetFile, GlobColSet, NumMonthsLevel, TempLastMonth, UsedFirstMonth, TempHiddenNodes, RetNumHidden, LevelStr, FirstLevel, LastLevel, SolveFor, ReportTypeStr, TempFirstLevel) Then

					GlobQueueRepNum += 1

					' Seeded True so that the loop writes at least one page.
					StillMoreColumnsToPrint = True

					SetMatrixVar(hMatrix, "ConsolSpecFile", GlobConsolListFileName)

					DoPrintReport(TempFirstMonth, FocusCol, GlobColumnsPerPage, GlobByColWidth, ExpandHierStr, GlobReportPackageFile, GlobColSetFile, GlobColSet, NumMonthsLevel, TempLastMonth, UsedFirstMonth, TempHiddenNodes, RetNumHidden, LevelStr, FirstLevel, LastLevel, SolveFor, ReportTypeStr, TempFirstLevel)

' Each pass writes the current page. In a column comparison, the window GlobFirstByCol to
' GlobLastByCol advances by GlobColumnsPerPage and is clamped to GlobMaxByCol. For example, with
' 12 columns at 5 per page starting at 1 to 5, the pages are 1 to 5, 6 to 10, then 11 to 12, after
' which the comparison is torn down.
TestForMoreCCLoopToPrint:	' Check for multiple columns
					Do While StillMoreColumnsToPrint
						PrintToExcel(Nothing)
						' When printing may not continue, the next-line flag is also cleared.
						If (GlobContinuePrint = False) Then
							GlobContinueNextLine = False
						End If

						If GlobDidCCInReport Then
							If (GlobLastByCol >= GlobMaxByCol) Then
								' The comparison matrix is destroyed before hMatrix is reassigned,
								' since the handle is lost afterwards. The sales matrix, its
								' dimensions, the comparison flags and GlobCompName are then
								' restored.
								DestroyMatrix(hMatrix)
								hMatrix = GlobSavehMatrixSales
								hMatrixSales = GlobSavehMatrixSales
								VLastCol = GetMatrixMetrics(hMatrix, 2)
								VLastRow = GetMatrixMetrics(hMatrix, 1)
								GlobDoingCC = False
								GlobDidCCInReport = False
								GlobDoingByrow = False
								GlobDoingRankRep = False

								SetExecVariable("DoingColumnComparison", "0")

								GlobCompName = GlobSaveCompName
								StillMoreColumnsToPrint = False
							Else
								GlobFirstByCol = GlobFirstByCol + GlobColumnsPerPage
								GlobLastByCol = GlobLastByCol + GlobColumnsPerPage
								If (GlobLastByCol > GlobMaxByCol) Then GlobLastByCol = GlobMaxByCol
								StillMoreColumnsToPrint = True
								' The label sits just above the Do While, so this jump re-tests
								' the loop condition with the advanced window.
								GoTo TestForMoreCCLoopToPrint
							End If

						Else
							StillMoreColumnsToPrint = False
						End If
					Loop
				Else
					XLSRepFile.DisplayAlerts = False
					XLSRepFile.Workbooks.Close()
					XLSRepFile.Application.Quit()
					XLSRepFile = Nothing
					DoingPrintToExcel = False
					Me.Cursor = Cursors.Default
					GoTo GetNextReport
				End If
			End If

			' The workbook is saved before closing. Alerts are switched off so that closing and
			' quitting do not prompt.
			XLSRepFile.ActiveWorkbook.SaveAs(SaveExcelFileName)
			XLSRepFile.DisplayAlerts = False
			XLSRepFile.Workbooks.Close()
			XLSRepFile.Application.Quit()
			XLSRepFile = Nothing

			DoingPrintToExcel = False
			Me.Cursor = Cursors.Default
			' Subtracts the parsed start time from now and shows the result through FormatSeconds.
			EndTime = Now.Subtract(CDate(StartTime))
			MsgBox("Elapsed time: " & FormatSeconds(EndTime.TotalSeconds))
		End If
GetNextReport:

	End Sub
	''' <summary>
	''' Saves the edited report file, refreshes the preview and returns from the text editor to the
	''' package grid with the package buttons restored.
	''' </summary>
	Private Sub cmdSaveAndEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveAndEdit.Click
		SaveRepFile(GlobEditRepFileName)
		pictPreview_Click(eventSender, eventArgs)
		Me.gridReportPackage.Visible = True
		Me.rtxtRepFile.Visible = False

		SetCommandButtons("RPK")
	End Sub

	''' <summary>
	''' Saves the file and refreshes the preview, but leaves the editor open.
	''' </summary>
	Private Sub cmdSaveRepFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveRepFile.Click
		SaveRepFile(GlobEditRepFileName)
		pictPreview_Click(eventSender, eventArgs)
	End Sub

	''' <summary>
	''' Returns to the grid without saving. The editor's text is left as it is.
	''' </summary>
	Private Sub cmdCancelRepFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancelRepFile.Click
		Me.gridReportPackage.Visible = True
		Me.rtxtRepFile.Visible = False

		SetCommandButtons("RPK")
	End Sub



	''' <summary>
	''' Each hover re-registers the tooltip text, and Show displays it immediately over the icon.
	''' </summary>
	Private Sub pictHome_MouseHover(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictHome.MouseHover
		Dim ToolTipStr As String
		ToolTipStr = "Home"
		ToolTip1.SetToolTip(pictHome, ToolTipStr)
		ToolTip1.Show(ToolTipStr, pictHome)
	End Sub

	Private Sub pictMinus_MouseHover(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictMinus.MouseHover
		Dim ToolTipStr As String
		ToolTipStr = "Zoom out."
		ToolTip1.SetToolTip(pictMinus, ToolTipStr)
		ToolTip1.Show(ToolTipStr, pictMinus)
	End Sub

	Private Sub pictPlus_MouseHover(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictPlus.MouseHover
		Dim ToolTipStr As String
		ToolTipStr = "Zoom In."
		ToolTip1.SetToolTip(pictPlus, ToolTipStr)
		ToolTip1.Show(ToolTipStr, pictPlus)
	End Sub


	Private Sub pictPrintToExcel_MouseHover(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictPrintToExcel.MouseHover
		Dim ToolTipStr As String
		ToolTipStr = "Print to Excel File."
		ToolTip1.SetToolTip(pictPrintToExcel, ToolTipStr)
		ToolTip1.Show(ToolTipStr, pictPrintToExcel)
	End Sub

End Class
