Option Compare Text
Imports System.IO
Imports System.Data.OleDb
Imports System.IO.Compression
Imports EncoreWebServiceAPI.APIDataset
Imports EncoreWebServiceAPI.APIFunctionsClient
Imports EncoreWebServiceAPI.APIHelpers
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Permissions
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Reflection

Partial Module GlobalFunctionsAndSubs

	''' <summary>
	''' Writes the visible grid of hInputSales, with values taken from hMatrixSales, to XLSFileName.
	''' ExportStyle "SpreadSheet" gives one line per row, and "Record" gives one line per cell plus
	''' two companion index tables; other values write only data-less output.
	''' </summary>
	Public Sub DoTheExportToCSV(hMatrixSales As Integer, hInputSales As Short, XLSFileName As String, CompName As String, MtxFileName As String, ExportStyle As String)

		Dim NumCols As Short
		Dim NumRows As Short
		Dim NumTabs As Short
		Dim ColNumArray() As Short

		Dim ActiveTabIndex As Short
		Dim AllBlanks As Boolean
		Dim ArrayCount As Integer
		Dim ArrayPosition As Short
		Dim ArrayUnpopulated As Boolean
		Dim TheCurSource As String
		Dim MtxCol As Short
		Dim MtxRow As Short
		Dim BearTabName As String
		Dim BodyStr As String
		Dim BodyStrX As String
		Dim BodyStrY As String
		Dim CategoryName As String = ""
		Dim CellValue As Double
		Dim ColData1 As String = " "
		Dim ColNum As Short
		Dim ColStr As String
		Dim ColStr2 As String
		Dim RowNumStr As String
		Dim CategoryStr As String
		Dim ColNumStr As String
		Dim ColStr1 As String
		Dim ColTableFN As String
		Dim CRHCode As Short
		Dim CurCol As Short
		Dim CurRow As Short
		Dim CurRowStr As String
		Dim CurRowHeader As String
		Dim PrevRowHeader As String
		Dim RowNum As Short
		Dim RowTable As StreamWriter
		Dim RowTableFN As String
		Dim StrSplit() As String
		Dim TheCSVFile As StreamWriter
		Dim TheCurStrArray() As String
		Dim HistorySplit() As String
		Dim RowTabName As String
		Dim TabName As String
		Dim TheCurValue As Double
		Dim ThisDateRange As String
		Dim Var As Integer
		Dim VarHolder As Double
		Dim FirstHalfLength As Short
		Dim SecondHalfLength As Short
		Dim ColYear As Short
		Dim CYActMon As Short
		Dim TheVarStr As String
		Dim LastProjMon As Short
		Dim FirstCol As Short
		Dim CriteriaRowNum As Short = 0


		Dim hMatrix As Integer
		hMatrix = hMatrixSales
		' Matrix columns numbered at or below LastProjMon have date names and are reformatted as
		' M/d/yyyy below; later columns keep their names as they are.
		Var = EncoreFunctions.GetMatrixVar(hMatrix, "LastProjMon", "")
		LastProjMon = EncoreFunctions.GetAPIString(Var)

		NumCols = EncoreFunctions.IFMGetMaxCols(hInputSales)
		NumRows = EncoreFunctions.IFMGetNumRows(hInputSales)
		NumTabs = EncoreFunctions.IFMGetNumTabs(hInputSales)

		ReDim ColNumArray(NumCols)

		Var = EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", "")
		TheVarStr = EncoreFunctions.GetAPIString(Var)
		' An empty string cannot be converted to Short, so CYActMon keeps its default of zero when
		' the variable is blank.
		If TheVarStr <> "" Then
			CYActMon = TheVarStr
		End If

		' The companion names are built from everything before the last dot, or from the whole
		' name when it has none. For example, "C:\out\sales.csv" gives "C:\out\sales-DateTable.CSV"
		' and "C:\out\sales-RowTable.CSV".
		CRHCode = InStrRev(XLSFileName, ".")
		If CRHCode = 0 Then CRHCode = Len(XLSFileName) + 1

		ColTableFN = Mid(XLSFileName, 1, CRHCode - 1) + "-DateTable.CSV"
		RowTableFN = Mid(XLSFileName, 1, CRHCode - 1) + "-RowTable.CSV"
		TabName = Mid(XLSFileName, CInt(CRHCode))
		If FileExists(XLSFileName) = True Then
			Kill(XLSFileName)
		End If
		' Record style also writes a date table that maps each display column to a sequential
		' index, and a row table that maps each row header to an index.
		If ExportStyle = "Record" Then
			If FileExists(ColTableFN) = True Then
				Kill(ColTableFN)
			End If
			TheCSVFile = New StreamWriter(ColTableFN)
			TheCSVFile.WriteLine("Time Period,Index")
			NumCols = EncoreFunctions.IFMGetMaxCols(hInputSales)
			NumRows = EncoreFunctions.IFMGetNumRows(hInputSales)

			' Finds the first display row that maps to a real matrix row. If there is none, CurRow
			' ends at NumRows + 1.
			For CurRow = 1 To NumRows
				MtxCol = 0
				MtxRow = 0
				EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, 1, MtxRow, MtxCol)
				If MtxRow > 0 Then
					Exit For
				End If
			Next
			For CurCol = 1 To NumCols
				MtxCol = 0
				MtxRow = 0
				EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, CurCol, MtxRow, MtxCol)
				Var = EncoreFunctions.GetColName(hMatrixSales, MtxCol)
				RowNumStr = EncoreFunctions.GetAPIString(Var)
				' Daily models keep column names as they are; other models reformat only the date
				' columns.
				If GlobModelType = ModType.Daily Then
					ColStr1 = RowNumStr
				ElseIf MtxCol <= LastProjMon Then
					ColStr1 = Format(CDate(RowNumStr), "M/d/yyyy")
				Else
					ColStr1 = RowNumStr
				End If
				' The index is the display column position CurCol, not the matrix column MtxCol.
				ColStr2 = ColStr1 + "," + Format(CurCol, "")
				TheCSVFile.WriteLine(ColStr2)
			Next
			TheCSVFile.Close()

			If FileExists(RowTableFN) = True Then
				Kill(RowTableFN)
			End If

			RowTable = New StreamWriter(RowTableFN)
			' A new index is given only when the header differs from the previous row's header, so
			' adjacent repeats share one number. For example, headers A, A, B, A give A,1 then B,2
			' then A,3.
			PrevRowHeader = ""
			For CurRow = 1 To NumRows

				EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, 1, MtxRow, MtxCol)
				If MtxRow > 0 Then
					Var = EncoreFunctions.GetRowName(hMatrixSales, MtxRow, 1)
					CurRowHeader = EncoreFunctions.GetAPIString(Var)
					If CurRowHeader <> PrevRowHeader Then
						CriteriaRowNum = CriteriaRowNum + 1
						ColStr2 = CurRowHeader + "," + Format(CriteriaRowNum, "")
						RowTable.WriteLine(ColStr2)
					End If
					PrevRowHeader = CurRowHeader
				End If
			Next
			RowTable.Close()
		End If

		' The main file is always rewritten; it was deleted above if it existed.
		TheCSVFile = New StreamWriter(XLSFileName)
		FirstCol = 2

		' Searches for the first display row with a real matrix column. FirstCol holds that row
		' number and is used for the column headings; it stays at 2 if no row is found.
		For CurRow = 1 To NumRows
			EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, 1, MtxRow, MtxCol)
			If MtxCol > 0 Then
				FirstCol = CurRow
				Exit For
			End If
		Next
		' ColData1 starts as a single space, so the header line has a blank first cell above the
		' quoted row headers, followed by one label per display column.
		For CurCol = 1 To NumCols
			EncoreFunctions.IFMGetCellAddress(hInputSales, FirstCol, CurCol, MtxRow, MtxCol)
			Var = EncoreFunctions.GetColName(hMatrixSales, MtxCol)
			RowNumStr = EncoreFunctions.GetAPIString(Var)
			ColNumArray(CurCol) = MtxCol
			If MtxCol <= LastProjMon Then
				ColStr1 = Format(CDate(RowNumStr), "M/d/yyyy")
			Else
				ColStr1 = RowNumStr
			End If
			ColData1 = ColData1 + "," + ColStr1
		Next

		' Only spreadsheet style gets a header line; record lines carry their own column name.
		If ExportStyle = "SpreadSheet" Then
			TheCSVFile.WriteLine(ColData1)
		End If
		ActiveTabIndex = EncoreFunctions.IFMGetActiveTab(hInputSales)
		EncoreFunctions.IFMSetActiveTab(hInputSales, ActiveTabIndex)
		Var = EncoreFunctions.IFMGetActiveTabName(hInputSales)
		TabName = EncoreFunctions.GetAPIString(Var)
		' The grid dimensions are re-read after the tab is re-selected, so the loops below use the
		' active tab's size.
		NumCols = EncoreFunctions.IFMGetMaxCols(hInputSales)
		NumRows = EncoreFunctions.IFMGetNumRows(hInputSales)

		For CurRow = 1 To NumRows
			MtxCol = 0
			MtxRow = 0
			EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, 1, MtxRow, MtxCol)
			' Display rows with no matrix row (MtxRow 0) are skipped entirely.
			If MtxRow > 0 Then
				Var = EncoreFunctions.GetRowName(hMatrixSales, MtxRow, 1)
				CurRowHeader = EncoreFunctions.GetAPIString(Var)
				If ExportStyle = "SpreadSheet" Then
					ColStr2 = """" + CurRowHeader + """"
					For CurCol = 1 To NumCols
						MtxCol = 0
						MtxRow = 0
						EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, CurCol, MtxRow, MtxCol)
						EncoreFunctions.GetCell(hMatrixSales, CellValue, MtxRow, MtxCol)
						' "###0.####" keeps at most four decimals and uses no thousands separator,
						' so 1234.56789 is written as 1234.5679 and 5 is written as 5.
						ColStr2 = ColStr2 + "," + CellValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
					Next
					TheCSVFile.WriteLine(ColStr2)
				Else
					For CurCol = 1 To NumCols
						MtxCol = 0
						MtxRow = 0
						EncoreFunctions.IFMGetCellAddress(hInputSales, CurRow, CurCol, MtxRow, MtxCol)
						EncoreFunctions.GetCell(hMatrixSales, CellValue, MtxRow, MtxCol)
						Var = EncoreFunctions.GetColName(hMatrixSales, MtxCol)
						RowNumStr = EncoreFunctions.GetAPIString(Var)
						' Each cell becomes "header",column name,value. The column name here is
						' the raw matrix name, not the M/d/yyyy form used in the date table.
						ColStr2 = """" + CurRowHeader + """," + RowNumStr + "," + CellValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
						TheCSVFile.WriteLine(ColStr2)
					Next
				End If
			End If
		Next

		TheCSVFile.Close()

	End Sub
	''' <summary>
	''' Reads pairs of old and new row names from an Excel sheet and writes the matching
	''' hMatrixSales rows, under their new names, to CSVFileName. The column numbers and the start
	''' row arrive as strings and are converted implicitly to Short.
	''' </summary>
	Public Sub DoSaveRowsInList(XLSXFileName As String, CSVFileName As String, WSName As String, StartRowStr As String, OldRowNameColStr As String, NewRowNameColStr As String, FirstColStr As String, LastColStr As String)

		Dim StartRow As Short
		Dim LastRow As Short
		Dim OldRowNameCol As Short
		Dim NewRowNameCol As Short
		Dim FirstCol As Short
		Dim LastCol As Short
		Dim xlApp, xlBook, xlSheet As Object
		Dim Var As Double
		Dim RowIndex As Short
		Dim ColIndex As Short
		Dim OldRowName As String
		Dim RowStr As String
		Dim NewRowName As String
		Dim NewRowNumber As Short
		Dim RowNumber As Short
		Dim TheStr As String
		Dim TheXLSStr As String = ""

		' A missing workbook ends the call quietly, and no CSV is written.
		If FileExists(XLSXFileName) = False Then
			Return
		End If
		OldRowNameCol = OldRowNameColStr
		NewRowNameCol = NewRowNameColStr
		FirstCol = FirstColStr
		LastCol = LastColStr


		' Excel is driven late-bound through CreateObject. An empty WSName means the sheet that is
		' active when the workbook opens.
		xlApp = CreateObject("Excel.Application")
		Try
		xlApp.Workbooks.Open(XLSXFileName)
		If WSName = "" Then
			' Jumps up from the sheet's last row in the old-name column, so LastRow is the last
			' non-empty cell in that column.
			LastRow = xlApp.ActiveSheet.Cells(xlApp.Rows.Count, OldRowNameCol).End(Excel.XlDirection.xlUp).Row
		Else
			LastRow = xlApp.Worksheets(WSName).Cells(xlApp.Rows.Count, OldRowNameCol).End(Excel.XlDirection.xlUp).Row
		End If
		RowStr = ""
		' The header line starts with a comma, leaving the first cell blank above the row names,
		' and then lists the matrix column names from FirstCol to LastCol.
		For ColIndex = FirstCol To LastCol
			Var = EncoreFunctions.GetColName(hMatrixSales, ColIndex)
			TheStr = EncoreFunctions.GetAPIString(Var)
			RowStr = RowStr + "," + TheStr
		Next
		TheXLSStr = RowStr
		StartRow = 1
		' A blank start row means row 1, so any heading row in the sheet is treated as data unless
		' a start row is given.
		If StartRowStr <> "" Then
			StartRow = StartRowStr
		End If
		For RowIndex = StartRow To LastRow
			If WSName = "" Then
				OldRowName = xlApp.ActiveSheet.Cells(RowIndex, OldRowNameCol).Value
				NewRowName = xlApp.ActiveSheet.Cells(RowIndex, NewRowNameCol).Value
			Else
				OldRowName = xlApp.Worksheets(WSName).Cells(RowIndex, OldRowNameCol).Value
				NewRowName = xlApp.Worksheets(WSName).Cells(RowIndex, NewRowNameCol).Value
			End If
			RowNumber = EncoreFunctions.GetRowNum(hMatrixSales, OldRowName)
			' Old names that GetRowNum does not find (zero or less) are dropped without a line.
			If RowNumber > 0 Then
				RowStr = """" + NewRowName + """"

				For ColIndex = FirstCol To LastCol
					EncoreFunctions.GetCell(hMatrixSales, Var, RowNumber, ColIndex)
					RowStr = RowStr + "," + Var.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
				Next
				TheXLSStr = TheXLSStr + vbCrLf + RowStr
			End If

		Next
		TheXLSStr = TheXLSStr + vbCrLf

		Finally
		' Turning off alerts lets the workbook close without a save prompt, and Excel is quit
		' before the CSV is written.
		xlApp.DisplayAlerts = False
		xlApp.Workbooks.Close()
		xlApp.Application.Quit()
		xlApp = Nothing
		End Try

		' Passing False overwrites any existing file. The text ends with a CRLF after the last
		' row.
		My.Computer.FileSystem.WriteAllText(CSVFileName, TheXLSStr, False)

	End Sub

End Module
