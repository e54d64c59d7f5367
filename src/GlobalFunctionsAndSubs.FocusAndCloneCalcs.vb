Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module GlobalFunctionsAndSubs

	''' <summary>
	''' Builds the focus table in the GlobCF globals from a list file and the hMatrixSales grid,
	''' then rewrites the other row of hMatrixSales month by month. The list file holds one skipped
	''' line, four header lines, then row names up to a "[OtherRows]" marker. Only names found in
	''' hMatrixSales enter the ranking, and each carries its value from column FocusCol. When
	''' ListFileName does not exist nothing happens, and the globals keep their previous contents.
	''' </summary>
	Public Sub DoCreateFocusData(ByVal TopRows As Short, ByVal ListFileName As String, ByVal FocusCol As Short)

		Dim ScanStr As String
		Dim StrYear As String
		Dim FirstLine As String
		Dim FirstLineRownum As Short
		Dim SecondLine As String
		Dim TopDiff As Double
		Dim TopSum As Double
		Dim FagNum As Short
		Dim FocusCount As Short
		Dim TmpRownum As Short
		' The Focus arrays are used from index 1 upward and index 0 stays unused. All five grow
		' together, so one index addresses the same row in each.
		Dim FocusRownum() As Short = New Short(0) {}
		Dim FocusName() As String = New String(0) {}
		Dim FocusVals() As Double = New Double(0) {}
		Dim FocusAbsVals() As Double = New Double(0) {}
		Dim FocusSortIndex() As Short = New Short(0) {}

		Dim cntr As Short
		Dim cellval As Double
		Dim TotSales As Double
		Dim CelStr As Object


		If FileExists(ListFileName) Then

			Dim fss As Object
			fss = CreateObject("Scripting.FileSystemObject")

			Dim objReader As Object
			' Mode 1 of OpenAsTextStream opens the file for reading only.
			objReader = fss.GetFile(ListFileName).openastextstream(1)

			Dim TmpNum As Short
			Dim DoQuit As String
			' The first line is read and discarded. The second names the total row, whose row
			' number is kept for the totals below and is 0 when that name is not in hMatrixSales.
			ScanStr = objReader.ReadLine
			ScanStr = objReader.ReadLine

			FirstLine = StripQuotes(ScanStr)
			FirstLineRownum = GetRowNum(hMatrixSales, FirstLine)

			' The next three header lines go into slots TopRows+2 to TopRows+4 of
			' GlobCFFocusRowname after quote stripping; SecondLine also becomes the new name of
			' the other row.
			SecondLine = objReader.ReadLine

			StrYear = objReader.ReadLine

			DoQuit = objReader.ReadLine

			TmpNum = GetMatrixMetrics(hMatrixSales, 2) 'get max number of month columns

			FocusCount = 0
			FagNum = 0

			' FagNum set to -1 counts as True in this test, so the loop stops at the marker or at
			' end of file, whichever comes first; lines after the marker are never read.
			Do Until objReader.AtEndOfStream Or FagNum
				ScanStr = objReader.ReadLine

				' Option Compare Text makes this comparison ignore case, so "[otherrows]" also
				' ends the list.
				If ScanStr = "[OtherRows]" Then
					FagNum = -1
				Else
					ScanStr = StripQuotes(ScanStr)

					TmpRownum = GetRowNum(hMatrixSales, ScanStr)

					' Names that GetRowNum cannot find (0) are skipped and do not count toward
					' FocusCount.
					If TmpRownum > 0 Then
						FocusCount = FocusCount + 1

						ReDim Preserve FocusRownum(FocusCount)
						ReDim Preserve FocusName(FocusCount)
						ReDim Preserve FocusVals(FocusCount)
						ReDim Preserve FocusAbsVals(FocusCount)
						ReDim Preserve FocusSortIndex(FocusCount)

						FocusRownum(FocusCount) = TmpRownum
						FocusName(FocusCount) = ScanStr

						' GetCell fills cellval through its argument; the returned CelStr is not
						' used.
						CelStr = GetCell(hMatrixSales, cellval, FocusRownum(FocusCount), FocusCol)

						FocusVals(FocusCount) = cellval
						' Ranking uses the magnitude, but the signed value stays in FocusVals, so
						' a large negative row can rank high and still enter the totals with its
						' sign.
						FocusAbsVals(FocusCount) = System.Math.Abs(cellval)
						FocusSortIndex(FocusCount) = FocusCount

					End If
				End If
			Loop

			objReader.Close()

			' FocusSortIndex starts as 1..FocusCount and is reordered along with FocusAbsVals, so
			' afterwards it maps a sorted position back to the original row index.
			ShellSortSimple(FocusAbsVals, FocusSortIndex)

			ReDim GlobCFFocusRowname(TopRows + 4)
			ReDim GlobCFFocusCellVal(TopRows + 4)
			GlobCFFocusTopRows = TopRows

			' Walks the sorted positions from the last one backward, placing them into slots 1, 2,
			' ... TopRows. Example with values 5, -20, 8 and TopRows 2: with magnitudes ordered 5,
			' 8, 20, cntr 3 gives slot 1 the row worth -20 and cntr 2 gives slot 2 the row worth
			' 8. With fewer than TopRows rows found, only slots 1 to FocusCount are filled.
			For cntr = FocusCount To System.Math.Max(1, FocusCount - TopRows + 1) Step -1

				GlobCFFocusRowname(FocusCount - cntr + 1) = FocusName(FocusSortIndex(cntr))
				GlobCFFocusCellVal(FocusCount - cntr + 1) = FocusVals(FocusSortIndex(cntr))

			Next cntr

			' The slots above TopRows carry the header texts in GlobCFFocusRowname, while
			' GlobCFFocusCellVal uses only TopRows+1 for the total and TopRows+2 for the
			' remainder.
			GlobCFFocusRowname(TopRows + 1) = FirstLine
			GlobCFFocusRowname(TopRows + 2) = StripQuotes(SecondLine)
			GlobCFFocusRowname(TopRows + 3) = StripQuotes(StrYear)
			GlobCFFocusRowname(TopRows + 4) = StripQuotes(DoQuit)

			TopSum = 0

			' TopSum adds the signed values, so in the example above it is -20 + 8 = -12.
			For cntr = 1 To TopRows

				cellval = GlobCFFocusCellVal(cntr)
				TopSum = TopSum + cellval

			Next

			' If the total row was not found, TotSales keeps its default of 0 and the remainder
			' becomes the negative of TopSum.
			If FirstLineRownum > 0 Then
				CelStr = GetCell(hMatrixSales, TotSales, FirstLineRownum, FocusCol)
			End If

			' The remainder not covered by the top rows: a total of 100 with a TopSum of -12 gives
			' a TopDiff of 112.
			TopDiff = TotSales - TopSum
			GlobCFFocusCellVal(TopRows + 1) = TotSales
			GlobCFFocusCellVal(TopRows + 2) = TopDiff

			' The other row is looked up first by the name "ImportOther 999" and then by "Actual".
			' When neither name exists, the per-month rewrite below is skipped entirely.
			GlobCFFocusOtherRownum = GetRowNum(hMatrixSales, "ImportOther 999")

			If GlobCFFocusOtherRownum = 0 Then
				GlobCFFocusOtherRownum = GetRowNum(hMatrixSales, "Actual")
			End If

			If GlobCFFocusOtherRownum > 0 Then
				' The row is renamed with SecondLine exactly as read from the file, before quote
				' stripping.
				SetFlexName(hMatrixSales, GlobCFFocusOtherRownum, SecondLine)


				Dim TopRownum1 As Short
				Dim TopRownum2 As Short
				Dim TopRownum3 As Short

				' Only the first three ranked rows, and no more than TopRows, are subtracted per month.
				' A slot whose name is not found (row 0) contributes 0, because its value is reset
				' on each pass.
				TopRownum1 = GetRowNum(hMatrixSales, GlobCFFocusRowname(1))
				If TopRows >= 2 Then TopRownum2 = GetRowNum(hMatrixSales, GlobCFFocusRowname(2))
				If TopRows >= 3 Then TopRownum3 = GetRowNum(hMatrixSales, GlobCFFocusRowname(3))

				Dim T1cellval As Double
				Dim T2cellval As Double
				Dim T3cellval As Double
				Dim cellstr As Object
				' For each month column 1..TmpNum, other = total − top1 − top2 − top3; for
				' example, a total of 50 with tops of 20, 10 and 5 writes 15 into the other row.
				' This overwrites those columns of the other row and reuses TotSales and TopDiff,
				' whose earlier values are already stored in the globals.
				For cntr = 1 To TmpNum

					T1cellval = 0
					T2cellval = 0
					T3cellval = 0

					If TopRownum1 > 0 Then
						cellstr = GetCell(hMatrixSales, T1cellval, TopRownum1, cntr)
					End If
					If TopRownum2 > 0 Then
						cellstr = GetCell(hMatrixSales, T2cellval, TopRownum2, cntr)
					End If
					If TopRownum3 > 0 Then
						cellstr = GetCell(hMatrixSales, T3cellval, TopRownum3, cntr)
					End If

					TotSales = 0
					If FirstLineRownum > 0 Then
						cellstr = GetCell(hMatrixSales, TotSales, FirstLineRownum, cntr)
					End If
					TopDiff = TotSales - T1cellval - T2cellval - T3cellval
					cellstr = PutCell(hMatrixSales, TopDiff, GlobCFFocusOtherRownum, cntr)

				Next cntr

			End If


		End If

	End Sub

	''' <summary>
	''' Replaces a leading OldModelPathName in OldPathName, ignoring case, with NewModelPathName and
	''' keeps the rest. For example, "C:\M\ModelA\Data" with old "C:\M\ModelA" and new "C:\M\ModelB"
	''' gives "C:\M\ModelB\Data". A path that equals the old model path, or does not start with it,
	''' maps to NewModelPathName alone. Placeholders such as &lt;AppPath&gt; in OldPathName are expanded
	''' first.
	''' </summary>
	Public Function GetNewPathName(ByVal OldPathName As String, ByVal OldModelPathName As String, ByVal NewModelPathName As String) As String

		'get new directory name based on new model name
		OldPathName = ExpandArgument(OldPathName, GlobLastActMonth, GlobCurrFiscalYear)

		If InStr(OldPathName, OldModelPathName, vbTextCompare) = 1 Then
			If Len(OldPathName) > Len(OldModelPathName) Then
				GetNewPathName = NewModelPathName & VB.Mid(OldPathName, Len(OldModelPathName) + 1)
			Else
				GetNewPathName = NewModelPathName
			End If
		Else
			GetNewPathName = NewModelPathName
		End If

	End Function

	''' <summary>
	''' Applies the same prefix swap to a file name: "ModelA_Sales.dat" going from ModelA to ModelB
	''' becomes "ModelB_Sales.dat". Unlike GetNewPathName, a name that does not start with
	''' OldModelName is returned unchanged.
	''' </summary>
	Public Function GetNewFileName(ByVal OldFileName As String,
								   ByVal OldModelName As String, ByVal NewModelName As String) As String

		'get new file name based on new model name

		If InStr(OldFileName, OldModelName, vbTextCompare) = 1 Then
			If Len(OldFileName) > Len(OldModelName) Then
				GetNewFileName = NewModelName & VB.Mid(OldFileName, Len(OldModelName) + 1)
			Else
				GetNewFileName = NewModelName
			End If
		Else
			GetNewFileName = OldFileName
		End If

	End Function

	''' <summary>
	''' Reads a file name from one control file and records the renamed file under the same section
	''' and key in a second control file, leaving the old control file untouched. ReadINIString
	''' takes section, key and file, while WriteINIString takes file, section and key.
	''' </summary>
	Public Sub UpdateFileNameAndCleave(ByVal OldControlFile As String, ByVal NewControlFile As String,
									   ByVal SectionName As String, ByVal KeyStr As String,
									   ByVal OldPathName As String, ByVal NewPathName As String,
									   ByVal OldModelName As String, ByVal NewModelName As String)

		'	copy file to path for NewModelName if file exists, and change file name to NewModelName

		Dim OldFileName As String
		Dim NewFileName As String
		Dim DefaultScreens As Short

		OldFileName = ReadINIString(SectionName, KeyStr, OldControlFile, DefaultScreens)

		' An empty key value writes nothing to the new control file.
		If OldFileName <> "" Then

			NewFileName = GetNewFileName(OldFileName, OldModelName, NewModelName)

			' The new control file is updated even when the source file is missing, so the key can
			' name a file that was never copied.
			If FileExists(OldPathName & "\" & OldFileName) Then
				CopyFile(OldPathName & "\" & OldFileName, NewPathName & "\" & NewFileName)
			End If

			WriteINIString(NewControlFile, SectionName, KeyStr, NewFileName)

		End If

	End Sub


	''' <summary>
	''' Works like UpdateFileNameAndCleave but writes the key back into the control file it read
	''' from, so after the call that file names the new file instead of the old one.
	''' </summary>
	Public Sub UpdateFileNameAndCopy(ByVal ControlFile As String,
									ByVal SectionName As String, ByVal KeyStr As String,
									ByVal OldPathName As String, ByVal NewPathName As String,
									ByVal OldModelName As String, ByVal NewModelName As String)

		'copy file to path for NewModelName if file exists, and change file name to NewModelName

		Dim OldFileName As String
		Dim NewFileName As String
		Dim DefaultScreens As Short

		OldFileName = ReadINIString(SectionName, KeyStr, ControlFile, DefaultScreens)

		If OldFileName <> "" Then

			NewFileName = GetNewFileName(OldFileName, OldModelName, NewModelName)

			If FileExists(OldPathName & "\" & OldFileName) Then
				CopyFile(OldPathName & "\" & OldFileName, NewPathName & "\" & NewFileName)
			End If

			WriteINIString(ControlFile, SectionName, KeyStr, NewFileName)

		End If

	End Sub


	''' <summary>
	''' Writes script lines for each row pair listed in the [YOYChange] section of YOYSpecFileName.
	''' Each line sets the change row to the base row BW its lagged self over monthly, quarterly,
	''' yearly and moving-average column ranges. All column bounds and lags are computed once from
	''' the month counts, before any row is read.
	''' </summary>
	Public Sub CloneGenerateYOYCalcs(
	ByVal WriteInfo As System.IO.StreamWriter,
	ByVal YOYSpecFileName As String,
	ByVal HistOpenBalCols As Short,
	ByVal NumHistMonths As Short,
	ByVal NumProjMonths As Short,
	ByVal NumBudMonths As Short,
	ByVal MovAvgCols As Short,
	ByVal NumAddlYears As Short)

		Dim YOYSection As String
		Dim YOYNumrowsStr As String
		Dim YOYNumrows As Short
		Dim YOYRow As Short
		Dim YOYRowStr As String
		Dim BaseRowStr As String
		Dim DefaultScreens As Short

		Dim YoyYear0Start As Short
		Dim YoyYear0Stop As Short
		Dim YoyYear1Start As Short
		Dim YoyYear1Stop As Short
		Dim YoyLag12 As Short

		Dim ColOffset As Short
		Dim HistMonthEndCol As Short
		Dim ProjMonthEndCol As Short
		Dim BudMonthEndCol As Short
		Dim HistQuarterEndCol As Short
		Dim ProjQuarterEndCol As Short
		Dim BudQuarterEndCol As Short

		Dim YoyMovAvgQtr0Start As Short
		Dim YoyMovAvgQtr0Stop As Short
		Dim YoyMovAvgQtr1Start As Short
		Dim YoyMovAvgQtr1Stop As Short
		Dim YoyMovAvgYear0Start As Short
		Dim YoyMovAvgYear0Stop As Short
		Dim YoyMovAvgYear1Start As Short
		Dim YoyMovAvgYear1Stop As Short
		Dim YoyMovAvgQtr0Offset As Short

		' Example with HistOpenBalCols 1, NumHistMonths 24, NumProjMonths 12 and NumBudMonths 12:
		' monthly YOY runs c13 to c49, budget months c50 to c61 with lag 36, quarters c74 to c109,
		' and budget quarters c110 to c121.
		HistMonthEndCol = HistOpenBalCols + 12
		ProjMonthEndCol = HistOpenBalCols + NumHistMonths + 12 + NumProjMonths
		BudMonthEndCol = ProjMonthEndCol + 1
		ColOffset = BudMonthEndCol + NumBudMonths - 1

		YoyLag12 = NumProjMonths + 12 + 12
		YoyMovAvgQtr0Offset = ProjMonthEndCol + NumBudMonths + 1 + 12

		HistQuarterEndCol = ProjMonthEndCol + NumBudMonths + NumHistMonths + 12 + NumProjMonths
		ProjQuarterEndCol = HistQuarterEndCol + 1
		BudQuarterEndCol = ProjQuarterEndCol + NumBudMonths - 1

		' Without moving-average columns these three values are zero, so YoyYear0Start and
		' YoyYear0Stop below are not shifted by YoyMovAvgQtr0Start.
		If MovAvgCols > 0 Then
			YoyMovAvgQtr0Start = NumHistMonths + 12 + NumProjMonths
			YoyMovAvgQtr0Stop = BudQuarterEndCol + 1 + 12
			YoyMovAvgYear0Start = BudQuarterEndCol + YoyMovAvgQtr0Start

		Else
			YoyMovAvgQtr0Start = 0
			YoyMovAvgQtr0Stop = 0
			YoyMovAvgYear0Start = 0

		End If

		' The divisions by 3 and 12 are stored in Shorts, which round to the nearest whole number
		' (ties to even) when the month counts are not multiples. Continuing the example with
		' MovAvgCols 0: years c126 to c137 with lag 4, budget years c138 to c141 with lag 12, then
		' c143 to c145 with lag 1 and c146 to c146 with lag 3.
		YoyYear0Start = BudQuarterEndCol + YoyMovAvgQtr0Start + 1 + 4
		YoyYear0Stop = BudQuarterEndCol + YoyMovAvgQtr0Start + NumHistMonths / 3.0# + 4 + NumProjMonths / 3.0#
		YoyYear1Start = YoyYear0Stop + 1
		YoyYear1Stop = YoyYear1Start + NumBudMonths / 3.0# - 1

		YoyMovAvgQtr1Start = NumProjMonths / 3.0# + 4 + 4
		YoyMovAvgQtr1Stop = YoyYear1Stop + 1 + 1
		YoyMovAvgYear1Stop = YoyYear1Stop + NumHistMonths / 12.0# + 1 + NumProjMonths / 12.0# + NumAddlYears

		YoyMovAvgYear1Start = YoyMovAvgYear1Stop + 1
		YoyMovAvgYear0Stop = YoyMovAvgYear1Start + NumBudMonths / 12.0# - 1
		' YoyMovAvgQtr0Start is reused here as a lag value. Its earlier value was already consumed
		' by the YoyYear0 lines, so this assignment must stay after them.
		YoyMovAvgQtr0Start = NumProjMonths / 12.0# + NumAddlYears + 1 + 1

		WriteInfo.WriteLine(" ")
		WriteInfo.WriteLine("//*************************************************************************")
		WriteInfo.WriteLine("// ")
		WriteInfo.WriteLine("//         Year over Year (YOY) Change % calculations")
		WriteInfo.WriteLine("// ")
		WriteInfo.WriteLine("//*************************************************************************")

		YOYSection = "YOYChange"
		YOYNumrowsStr = ReadINIString(YOYSection, "Numrows", YOYSpecFileName, DefaultScreens)

		' A missing Numrows key writes only the banner. A non-numeric value raises a conversion
		' error when it is assigned to the Short on the next line.
		If YOYNumrowsStr <> "" Then

			YOYNumrows = YOYNumrowsStr
			For YOYRow = 1 To YOYNumrows

				YOYRowStr = ReadINIString(YOYSection, "YOYRow" & Format(YOYRow), YOYSpecFileName, DefaultScreens)
				BaseRowStr = ReadINIString(YOYSection, "BaseRow" & Format(YOYRow), YOYSpecFileName, DefaultScreens)

				WriteInfo.WriteLine("")
				WriteInfo.WriteLine("//************************  " & YOYRowStr & "  ************************")
				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag 12) For c" & Format(HistMonthEndCol) & " to c" & Format(ProjMonthEndCol))
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag " & Format(YoyLag12) & ") For c" & Format(BudMonthEndCol) & " to c" & Format(ColOffset))
				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag 12) For c" & Format(YoyMovAvgQtr0Offset) & " to c" & Format(HistQuarterEndCol))
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag " & Format(YoyLag12) & ") For c" & Format(ProjQuarterEndCol) & " to c" & Format(BudQuarterEndCol))
				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag 4) For c" & Format(YoyYear0Start) & " to c" & Format(YoyYear0Stop))
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag " & Format(YoyMovAvgQtr1Start) & ") For c" & Format(YoyYear1Start) & " to c" & Format(YoyYear1Stop))
				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag 1) For c" & Format(YoyMovAvgQtr1Stop) & " to c" & Format(YoyMovAvgYear1Stop))
				WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag " & Format(YoyMovAvgQtr0Start) & ") For c" & Format(YoyMovAvgYear1Start) & " to c" & Format(YoyMovAvgYear0Stop))

				' The extra moving-average range is written only in the case where those bounds
				' were computed as nonzero above.
				If MovAvgCols > 0 Then

					WriteInfo.WriteLine(" ")
					WriteInfo.WriteLine("""" & YOYRowStr & """ = """ & BaseRowStr & """ BW (""" & BaseRowStr & """ Lag 12) For c" & Format(YoyMovAvgQtr0Stop) & " to c" & Format(YoyMovAvgYear0Start))

				End If

				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine(" ")

			Next

		End If

	End Sub


	''' <summary>
	''' Writes beginning-balance script for each pair in [BeginningBalances] of BegBalFileName. Each
	''' pair gets a Lag 1 line, then, for each year, four quarter columns plus the YTD and year
	''' columns, all taken from a single month column. Years beyond the historical count plus one
	''' are wrapped in a 'Next Year Flag' test.
	''' </summary>
	Public Sub CloneBeginningBalanceCalcs(
ByVal WriteInfo As System.IO.StreamWriter,
ByVal BegBalFileName As String,
ByVal HistOpenBalCOls As Short,
ByVal NumHistMonths As Short,
ByVal NumProjMonths As Short,
ByVal NumBudMonths As Short,
ByVal MovAvgCols As Short,
ByVal NumYears As Short,
ByVal NumAddlYears As Short,
ByVal NumSpares As Short)


		Dim LocalSection As String
		Dim ScanInt As Integer
		Dim DefaultScreens As Short

		Dim NumZaxisPairs As String
		Dim Zaxis As Short
		Dim BegBalName As String
		Dim EndBalName As String
		Dim QcolMark As String

		Dim ColCnt As Short

		Dim ConvColOffset As Short
		Dim Year0Month0Col As Short
		Dim Year1Month0Col As Short
		Dim Year2Month0Col As Short
		Dim Year3Month0Col As Short
		Dim ConvColCnt As Short
		Dim ConvColOffset0 As Short
		Dim ConvColOffset1 As Short
		Dim YearQuartTerm0 As Short
		Dim YearQuartTerm1 As Short
		Dim YearQuartTerm2 As Short
		Dim YrQtrTerm0 As Short
		Dim YrQtrTerm1 As Short
		Dim YrQtrTerm2 As Short
		Dim YrQtrTerm3 As Short
		Dim ConvColOffset2 As Short
		Dim ConvColOffset3 As Short
		Dim ConvColOffset4 As Short
		Dim ConvColOffset5 As Short

		QcolMark = """"

		WriteInfo.WriteLine(" ")
		WriteInfo.WriteLine("//*************************************************************************")
		WriteInfo.WriteLine("// ")
		WriteInfo.WriteLine("//         Beginning Balance Calcs for Quarters, YTD, and Calculated Years")
		WriteInfo.WriteLine("// ")
		WriteInfo.WriteLine("//*************************************************************************")

		LocalSection = "BeginningBalances"
		NumZaxisPairs = ReadINIString(LocalSection, "Numpairs", BegBalFileName, DefaultScreens)
		If NumZaxisPairs <> "" Then

			' Example with HistOpenBalCOls 1, NumHistMonths 24, NumProjMonths 12, NumBudMonths 12
			' and MovAvgCols 0: ColCnt is 49, ConvColOffset 48, ConvColOffset1 16 and
			' ConvColOffset0 4. Quarter columns therefore start at c122, YTD columns at c62 and
			' year columns at c142.
			ConvColCnt = NumHistMonths / 12.0#
			ColCnt = HistOpenBalCOls + NumHistMonths + 12 + NumProjMonths
			ConvColOffset = ColCnt - HistOpenBalCOls
			ConvColOffset1 = ConvColOffset / 3.0#
			ConvColOffset0 = NumBudMonths / 3.0#
			If MovAvgCols > 0 Then
				ConvColOffset2 = ConvColOffset
			Else
				ConvColOffset2 = 0
			End If
			ConvColOffset3 = ColCnt + NumBudMonths + ConvColOffset + NumBudMonths + ConvColOffset2 + 1
			ConvColOffset4 = ColCnt + NumBudMonths + 1
			ConvColOffset5 = ColCnt + NumBudMonths + ConvColOffset + NumBudMonths + ConvColOffset2 + ConvColOffset1 + ConvColOffset0 + 1

			' The pair count read as a string is converted to a number here.
			For Zaxis = 1 To NumZaxisPairs

				EndBalName = ReadINIString(LocalSection, "BeginningBalance" & Format(Zaxis), BegBalFileName, DefaultScreens) 'Ending Bal is same as original Beg Bal to create link to history in original wkst
				BegBalName = ReadINIString(LocalSection, "EndingBalance" & Format(Zaxis), BegBalFileName, DefaultScreens)

				WriteInfo.WriteLine(" ")
				WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Lag 1")
				WriteInfo.WriteLine(" ")

				YrQtrTerm0 = ConvColOffset3
				Year0Month0Col = HistOpenBalCOls

				' CloneGenerateInitialColCalcs sums months from HistOpenBalCOls+1, so
				' Year0Month0Col is the column just before a year's first month, and each +3 step
				' gives the column before a quarter. Year 1 reads columns 1, 4, 7 and 10 into c122
				' to c125; year 2 reads 13, 16, 19 and 22 into c126 to c129.
				For ScanInt = 1 To NumYears

					Year1Month0Col = Year0Month0Col + 3
					Year2Month0Col = Year0Month0Col + 6
					Year3Month0Col = Year0Month0Col + 9
					YrQtrTerm1 = YrQtrTerm0 + 1
					YrQtrTerm2 = YrQtrTerm0 + 2
					YrQtrTerm3 = YrQtrTerm0 + 3
					WriteInfo.WriteLine(" ")
					WriteInfo.WriteLine("//     Quarters for Year " & Format(ScanInt) & " of " & Format(NumYears))
					WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year0Month0Col) & " For c" & Format(YrQtrTerm0))
					WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year1Month0Col) & " For c" & Format(YrQtrTerm1))
					WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year2Month0Col) & " For c" & Format(YrQtrTerm2))
					WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year3Month0Col) & " For c" & Format(YrQtrTerm3))
					YrQtrTerm0 = YrQtrTerm0 + 4
					Year0Month0Col = Year0Month0Col + 12

				Next

				YearQuartTerm0 = ConvColOffset4
				Year0Month0Col = HistOpenBalCOls
				YearQuartTerm2 = ConvColOffset5

				' Each year fills twelve YTD columns and one year column from that same pre-year
				' column. Year 1 writes c62 to c73 and c142 from column 1; year 2 writes c74 to
				' c85 and c143 from column 13.
				For ScanInt = 1 To NumYears

					YearQuartTerm1 = YearQuartTerm0 + 11
					WriteInfo.WriteLine(" ")
					WriteInfo.WriteLine("//     YTD Columns and Year Column for Year " & Format(ScanInt) & " of " & Format(NumYears))
					' With ConvColCnt 2, years 1 to 3 are written unconditionally and later years
					' are guarded: year 4 tests the flag for 1.0, year 5 for 2.0.
					If ScanInt > ConvColCnt + 1 Then

						WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(ScanInt - ConvColCnt - 1) & ".0 THEN")
						WriteInfo.WriteLine("    Begin")
						WriteInfo.WriteLine("        " & QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year0Month0Col) & " For c" & Format(YearQuartTerm0) & " - c" & Format(YearQuartTerm1))
						WriteInfo.WriteLine("        " & QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year0Month0Col) & " For c" & Format(YearQuartTerm2))
						WriteInfo.WriteLine("    End")

					Else

						WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year0Month0Col) & " For c" & Format(YearQuartTerm0) & " - c" & Format(YearQuartTerm1))
						WriteInfo.WriteLine(QcolMark & EndBalName & QcolMark & " = " & QcolMark & BegBalName & QcolMark & " Col " & Format(Year0Month0Col) & " For c" & Format(YearQuartTerm2))

					End If

					YearQuartTerm2 = YearQuartTerm2 + 1
					YearQuartTerm0 = YearQuartTerm0 + 12
					Year0Month0Col = Year0Month0Col + 12

				Next


			Next Zaxis

		End If


	End Sub

	''' <summary>
	''' Writes the year-column script. For P&amp;L items each year column sums twelve month columns;
	''' for rows whose Class matches [,,Bal] it takes the last month instead. YearCol starts at the
	''' same column as ConvColOffset5 in CloneBeginningBalanceCalcs, so both routines address the
	''' same year columns.
	''' </summary>
	Public Sub CloneGenerateInitialColCalcs(
ByVal WriteInfo As System.IO.StreamWriter,
ByVal HistOpenBalCOls As Short,
ByVal NumHistMonths As Short,
ByVal NumProjMonths As Short,
ByVal NumBudMonths As Short,
ByVal MovAvgCols As Short,
ByVal NumAddlYears As Short,
ByVal NumSpares As Short,
ByVal TotMatrixcols As Short)


		Dim NumHistYears As Short
		Dim NumTotYears As Short
		Dim YearCol As Short
		Dim ColCnt As Short

		Dim ConvColOffset As Short
		Dim ConvColOffset0 As Short
		Dim ConvColOffset1 As Short
		Dim ConvColOffset2 As Short
		Dim MonthCol0 As Short
		Dim MonthCol11 As Short
		Dim YearScan As Integer

		NumHistYears = NumHistMonths / 12.0#
		ColCnt = HistOpenBalCOls + NumHistMonths + 12 + NumProjMonths
		' With ColCnt 49 this is 4.08, stored as 4; a fractional part above one half would add a
		' year.
		NumTotYears = ColCnt / 12.0#

		ConvColOffset = ColCnt - HistOpenBalCOls
		ConvColOffset1 = ConvColOffset / 3.0#
		ConvColOffset0 = NumBudMonths / 3.0#
		If MovAvgCols > 0 Then
			ConvColOffset2 = ConvColOffset
		Else
			ConvColOffset2 = 0
		End If
		YearCol = ColCnt + NumBudMonths + ConvColOffset + NumBudMonths + ConvColOffset2 + ConvColOffset1 + ConvColOffset0 + 1

		' Continuing the example with HistOpenBalCOls 1: year 1 writes "Column 142 = 2 SUM 13" and
		' year 2 writes "Column 143 = 14 SUM 25".
		MonthCol0 = HistOpenBalCOls + 1
		For YearScan = 1 To NumTotYears

			MonthCol11 = MonthCol0 + 11

			WriteInfo.WriteLine(" ")
			WriteInfo.WriteLine("//     Year " & Format(YearScan) & " of " & Format(NumTotYears))
			WriteInfo.WriteLine(" ")
			WriteInfo.WriteLine(" ")
			WriteInfo.WriteLine("//    P&L Items")
			WriteInfo.WriteLine(" ")

			' The flag test is written separately before each of the two Column lines. With
			' NumHistYears 2, year 4 tests for 1.0 and year 5 for 2.0.
			If YearScan > NumHistYears + 1 Then

				WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(YearScan - NumHistYears - 1) & ".0 THEN")

			End If

			WriteInfo.WriteLine("Column " & Format(YearCol) & " = " & Format(MonthCol0) & " SUM " & Format(MonthCol11))
			WriteInfo.WriteLine(" ")
			WriteInfo.WriteLine("//    Balance Sheet Items")
			WriteInfo.WriteLine(" ")

			If YearScan > NumHistYears + 1 Then

				WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(YearScan - NumHistYears - 1) & ".0 THEN")

			End If

			WriteInfo.WriteLine("Column " & Format(YearCol) & " = " & Format(MonthCol11) & " When Class == [,,Bal]")
			WriteInfo.WriteLine(" ")

			YearCol = YearCol + 1
			MonthCol0 = MonthCol0 + 12

		Next


	End Sub

End Module
