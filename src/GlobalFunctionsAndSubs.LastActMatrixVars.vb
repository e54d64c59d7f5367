Option Compare Text
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO


Partial Module GlobalFunctionsAndSubs

'=====================================================================================
    Sub SetLastActMatrixVarsForBatchCommands(ByVal hMatrixSales As Long,
                                           ByVal LastAct As Short, ByVal LastAct2 As Short)

        'PURPOSE:         Sets the following Matrix Variables based on the LastAct:
        '                       LastActMonth
        '                       LastActCol
        '                       YTD Month & Current Month rows in sales matrix

        Dim ControlFile As String, DefaultValueString As Short
        Dim ValueFromFile As String, KeySection As String, KeyName As String
        Dim LastActCol As Short, LastActMonth As Short
        Dim FirstProjInpCol As Short, LastProjInpCol As Short
        Dim NumHistMons As Short, FYEndMon As Short
        Dim HistOpenBalCols As Short
        Dim NumCurrMons As Short, NumProjMons As Short, Index As Integer

        ' Every column count below is read from the ColumnSpecs section of the control file found
        ' for the current global model.
        ControlFile = GetControlFileName(GlobModelName)

        'READ & SET THE LastActMonth & LastActCol's VARIABLES
        KeySection = "ColumnSpecs" : KeyName = "NumHistMonths"
        ValueFromFile = ReadINIString(KeySection, KeyName, ControlFile, DefaultValueString)
        ' An empty value leaves the count at 0. A value that is not numeric makes CType throw
        ' instead.
        If ValueFromFile <> "" Then NumHistMons = CType(ValueFromFile, Short) Else NumHistMons = 0
        KeyName = "NumCurrMonths"
        ValueFromFile = ReadINIString(KeySection, KeyName, ControlFile, DefaultValueString)
        If ValueFromFile <> "" Then NumCurrMons = CType(ValueFromFile, Short) Else NumCurrMons = 0
        KeyName = "NumProjMonths"
        ValueFromFile = ReadINIString(KeySection, KeyName, ControlFile, DefaultValueString)
        If ValueFromFile <> "" Then NumProjMons = CType(ValueFromFile, Short) Else NumProjMons = 0
        KeyName = "HistOpenBalCols"
        ValueFromFile = ReadINIString(KeySection, KeyName, ControlFile, DefaultValueString)
        If ValueFromFile <> "" Then HistOpenBalCols = CType(ValueFromFile, Short) Else HistOpenBalCols = 0

        Index = GetMatrixVar(hMatrixSales, "FYEnd", "")
        ValueFromFile = GetAPIString(Index)
        ' The fiscal year end month comes from the sales matrix, not the control file. If it is
        ' empty, it falls back to 12.
        If ValueFromFile <> "" Then FYEndMon = CType(ValueFromFile, Short) Else FYEndMon = 12

        ' If LastAct is zero or negative, no column variables or month cells are written. Example:
        ' NumHistMons 24, HistOpenBalCols 1, LastAct 3 gives LastActCol 28 and FirstProjInpCol 26.
        ' Adding NumCurrMons 12 and NumProjMons 12 gives LastProjInpCol 49.
        If LastAct > 0 Then
            LastActMonth = LastAct
            ' The month is also kept in a global so other code can read it after this call.
            GlobLastActMonth = LastActMonth
            LastActCol = NumHistMons + LastActMonth + HistOpenBalCols
            FirstProjInpCol = NumHistMons + HistOpenBalCols + 1
            LastProjInpCol = NumHistMons + NumCurrMons + NumProjMons + HistOpenBalCols

            Index = SetMatrixVar(hMatrixSales, "LastActMonth", Format(LastActMonth, ""))
            Index = SetMatrixVar(hMatrixSales, "FirstProjInpCol", Format(FirstProjInpCol, ""))
            Index = SetMatrixVar(hMatrixSales, "LastProjInpCol", Format(LastProjInpCol, ""))
            Index = SetMatrixVar(hMatrixSales, "LastActCol", Format(LastActCol, ""))
            ' CYActMon is set to the same column as LastActCol.
            Index = SetMatrixVar(hMatrixSales, "CYActMon", Format(LastActCol, ""))

            Index = GetRowNum(hMatrixSales, "Current Month")
            ' GetRowNum gives 0 when the row is absent, and the If then skips the write. Otherwise
            ' the month number goes into column 1 of that row.
            If Index Then Index = PutCell(hMatrixSales, CDbl(LastActMonth), CShort(Index), 1)
            Index = GetRowNum(hMatrixSales, "YTD Month")
            If Index Then Index = PutCell(hMatrixSales, CDbl(LastActMonth), CShort(Index), 1)
        End If

        ' LastAct2 is shifted into a fiscal-year month. With FYEndMon 6, LastAct2 8 becomes 2 and
        ' LastAct2 3 becomes 9. LastAct2 equal to FYEndMon gives 12.
        If LastAct2 > 0 Then
            ' Determine the LastActMonth2 (as above):
            If FYEndMon = 12 Then
                LastActMonth = LastAct2
            ElseIf LastAct2 > FYEndMon Then
                LastActMonth = LastAct2 - FYEndMon
            Else
                LastActMonth = LastAct2 - FYEndMon + 12
            End If
            ' LastActMonth is reused here, but its first-block values were already written to the
            ' matrix, so overwriting it changes nothing there.
            Index = SetMatrixVar(hMatrixSales, "LastActMonth2", Format(LastActMonth, ""))
        End If

    End Sub


End Module
