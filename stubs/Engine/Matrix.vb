' Stand-in for the matrix kernel e32KRNL.DLL, whose Declares in src/EncoreFunctions.vb are fenced by
' ENGINE_DLL. Matrices live in memory: rows and columns from 1, Double cells, per row a logic row name,
' a flex name and three class indexes, column names, ordered variables, titles and metrics. Functions
' that return a string "pointer" return a key of the string table below (read by CopyMemory, so
' GetAPIString works unchanged). Files are in MatrixFile.vb, logic in Logic.vb.
Partial Module EncoreFunctions

    Private Class EngRow
        Public Name As String = ""
        Public Flex As String = ""
        Public Cls(3) As Short
        Public Cells(1) As Double
    End Class

    Private Class EngMatrix
        Public Rows As New List(Of EngRow)
        Public NumCols As Integer = 1
        Public ColNames As New List(Of String)
        Public VarNames As New List(Of String)
        Public VarValues As New List(Of String)
        Public Titles() As String = {"", "", "", ""}
        Public Changed As Integer
        Public LogicFile As String = ""
        Public ClassNames() As List(Of String) = {Nothing, New List(Of String), New List(Of String), New List(Of String)}
        ' Rows a later logic no longer holds, kept by name so that a logic swapped back in finds its data.
        Public Parked As New Dictionary(Of String, EngRow)(StringComparer.OrdinalIgnoreCase)
        ' Row name -> first row number; rebuilt when Nothing.
        Public RowIndex As Dictionary(Of String, Integer)
    End Class

    Private Matrices As New Dictionary(Of Integer, EngMatrix)
    Private LastHandle As Integer

    ' String table: a ring of 4096 recent texts (keys 1..4096) and, from 4097 on, the texts of
    ' VBStrAddr, which are kept for good as the engine never frees them either.
    Private StrRing(4095) As String
    Private StrNext As Integer
    Private StrFixed As New List(Of String)

    Friend Function StrKey(ByVal Text As String) As Integer
        StrRing(StrNext) = If(Text, "")
        StrKey = StrNext + 1
        StrNext = (StrNext + 1) Mod 4096
    End Function

    Friend Function StrFromKey(ByVal Key As Integer) As String
        If Key >= 1 And Key <= 4096 Then Return If(StrRing(Key - 1), "")
        If Key > 4096 AndAlso Key - 4097 < StrFixed.Count Then Return StrFixed(Key - 4097)
        Return ""
    End Function

    ' Writes Text and a NUL into the start of a caller's buffer of MaxLen characters, as native code
    ' does; the rest of the buffer stays as it was.
    Friend Sub PutCString(ByRef Buf As String, ByVal Text As String, ByVal MaxLen As Integer)
        Dim s As String = Left(If(Text, ""), Math.Max(MaxLen - 1, 0)) & Chr(0)
        If Buf Is Nothing OrElse Len(Buf) <= Len(s) Then
            Buf = s
        Else
            Buf = s & Mid(Buf, Len(s) + 1)
        End If
    End Sub

    Private Function SameText(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(If(a, ""), If(b, ""), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function Mtx(ByVal h As Integer) As EngMatrix
        Dim m As EngMatrix = Nothing
        Matrices.TryGetValue(h, m)
        Return m
    End Function

    Private Function NewEngRow(ByVal NumCols As Integer) As EngRow
        Dim r As New EngRow
        ReDim r.Cells(NumCols)
        Return r
    End Function

    Private Function NewEngMatrix() As EngMatrix
        Dim m As New EngMatrix
        m.Rows.Add(NewEngRow(1))
        m.ColNames.Add("")
        Return m
    End Function

    Private Function RowOK(ByVal m As EngMatrix, ByVal RowNum As Integer) As Boolean
        Return m IsNot Nothing AndAlso RowNum >= 1 AndAlso RowNum <= m.Rows.Count
    End Function

    Private Function CellOK(ByVal m As EngMatrix, ByVal RowNum As Integer, ByVal ColNum As Integer) As Boolean
        Return RowOK(m, RowNum) AndAlso ColNum >= 1 AndAlso ColNum <= m.NumCols
    End Function

    ' Sets the column count, keeping the cells and names of the columns that stay.
    Private Sub SetNumCols(ByVal m As EngMatrix, ByVal NumCols As Integer)
        If NumCols < 1 Then NumCols = 1
        For Each r As EngRow In m.Rows
            ReDim Preserve r.Cells(NumCols)
        Next
        Do While m.ColNames.Count < NumCols
            m.ColNames.Add("")
        Loop
        If m.ColNames.Count > NumCols Then m.ColNames.RemoveRange(NumCols, m.ColNames.Count - NumCols)
        m.NumCols = NumCols
    End Sub

    Public Function CreateMatrix(ByVal NumCells As Integer, ByVal flags As Short, ByVal hWndNotify As Integer) As Integer
        LastHandle += 1
        Matrices(LastHandle) = NewEngMatrix()
        Return LastHandle
    End Function

    Public Sub DestroyMatrix(ByVal hMatrix As Integer)
        Matrices.Remove(hMatrix)
    End Sub

    Public Function ZeroMatrix(ByVal hMatrix As Integer) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Return MtxErr_Bad_RowCol
        For Each r As EngRow In m.Rows
            Array.Clear(r.Cells, 0, r.Cells.Length)
        Next
        Return 0
    End Function

    ' The column count is set afterwards through MM_LastCol and the rows come from the logic, so the
    ' total cell count needs no storage of its own here.
    Public Function ResizeMatrix(ByVal hMatrix As Integer, ByVal NumCells As Integer) As Short
        If Mtx(hMatrix) Is Nothing Then Return MtxErr_Bad_RowCol
        Return 0
    End Function

    Public Function GetMatrixMetrics(ByVal hMatrix As Integer, ByVal WhichMM As Short) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Return 0
        Select Case WhichMM
            Case MM_LastRow
                Return m.Rows.Count
            Case MM_LastCol
                Return m.NumCols
            Case MM_Changed
                Return m.Changed
            Case MM_LogFileName
                Return StrKey(m.LogicFile)
        End Select
        Return 0
    End Function

    Public Sub SetMatrixMetrics(ByVal hMatrix As Integer, ByVal WhichMM As Short, ByVal MMVal As Integer)
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Exit Sub
        If WhichMM = MM_LastCol Then SetNumCols(m, MMVal)
        If WhichMM = MM_Changed Then m.Changed = MMVal
    End Sub

    Public Function GetCell(ByVal hMatrix As Integer, ByRef CellVal As Double, ByVal RowNum As Integer, ByVal ColNum As Integer) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        CellVal = 0
        If Not CellOK(m, RowNum, ColNum) Then Return MtxErr_Bad_RowCol
        CellVal = m.Rows(RowNum - 1).Cells(ColNum)
        Return 0
    End Function

    Public Function PutCell(ByVal hMatrix As Integer, ByVal CellVal As Double, ByVal RowNum As Integer, ByVal ColNum As Integer) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If Not CellOK(m, RowNum, ColNum) Then Return MtxErr_Bad_RowCol
        If m.Rows(RowNum - 1).Cells(ColNum) <> CellVal Then m.Changed = 1
        m.Rows(RowNum - 1).Cells(ColNum) = CellVal
        Return 0
    End Function

    Public Function InsertRows(ByVal hMatrix As Integer, ByVal InsertionPoint As Short, ByVal NumRows As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Return MtxErr_Bad_RowCol
        Dim At As Integer = Math.Min(Math.Max(CInt(InsertionPoint), 1), m.Rows.Count + 1)
        Dim i As Integer
        For i = 1 To NumRows
            m.Rows.Insert(At - 1, NewEngRow(m.NumCols))
        Next
        m.RowIndex = Nothing
        Return 0
    End Function

    Public Function InsertCols(ByVal hMatrix As Integer, ByVal InsertionPoint As Short, ByVal NumCols As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Or NumCols <= 0 Then Return MtxErr_Bad_RowCol
        Dim At As Integer = Math.Min(Math.Max(CInt(InsertionPoint), 1), m.NumCols + 1)
        Dim i As Integer
        For Each r As EngRow In m.Rows
            Dim NewCells(m.NumCols + NumCols) As Double
            For i = 1 To m.NumCols
                NewCells(If(i < At, i, i + NumCols)) = r.Cells(i)
            Next
            r.Cells = NewCells
        Next
        For i = 1 To NumCols
            m.ColNames.Insert(At - 1, "")
        Next
        m.NumCols += NumCols
        Return 0
    End Function

    Public Function DeleteCols(ByVal hMatrix As Integer, ByVal StartCol As Short, ByVal NumCols As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse StartCol < 1 OrElse StartCol > m.NumCols OrElse NumCols <= 0 Then Return MtxErr_Bad_RowCol
        Dim n As Integer = Math.Min(CInt(NumCols), m.NumCols - StartCol + 1)
        If n >= m.NumCols Then n = m.NumCols - 1
        Dim i As Integer
        For Each r As EngRow In m.Rows
            For i = StartCol To m.NumCols - n
                r.Cells(i) = r.Cells(i + n)
            Next
            ReDim Preserve r.Cells(m.NumCols - n)
        Next
        m.ColNames.RemoveRange(StartCol - 1, n)
        m.NumCols -= n
        Return 0
    End Function

    Public Function GetRowName(ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal flags As Short) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        If Not RowOK(m, RowNum) Then Return 0
        Return StrKey(RowLabel(m.Rows(RowNum - 1), flags = GRN_FlexNames))
    End Function

    ' The flex name when asked for and set, else the logic row name.
    Private Function RowLabel(ByVal r As EngRow, ByVal Flex As Boolean) As String
        If Flex And r.Flex <> "" Then Return r.Flex
        Return r.Name
    End Function

    Public Function GetFlexName(ByVal hMatrix As Integer, ByVal RowNum As Short) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        If Not RowOK(m, RowNum) OrElse m.Rows(RowNum - 1).Flex = "" Then Return 0
        Return StrKey(m.Rows(RowNum - 1).Flex)
    End Function

    Public Sub SetFlexName(ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal FlexName As String)
        Dim m As EngMatrix = Mtx(hMatrix)
        If RowOK(m, RowNum) Then m.Rows(RowNum - 1).Flex = If(FlexName, "")
    End Sub

    Public Function GetColName(ByVal hMatrix As Integer, ByVal ColNum As Short) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse ColNum < 1 OrElse ColNum > m.NumCols Then Return 0
        Return StrKey(m.ColNames(ColNum - 1))
    End Function

    Public Sub SetColName(ByVal hMatrix As Integer, ByVal ColNum As Short, ByVal ColName As String)
        Dim m As EngMatrix = Mtx(hMatrix)
        If m IsNot Nothing AndAlso ColNum >= 1 AndAlso ColNum <= m.NumCols Then m.ColNames(ColNum - 1) = If(ColName, "")
    End Sub

    Public Function LookupColName(ByVal hMatrix As Integer, ByVal ColName As String) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse ColName = "" Then Return 0
        Dim c As Integer
        For c = 1 To m.NumCols
            If SameText(m.ColNames(c - 1), ColName) Then Return c
        Next
        Return 0
    End Function

    ' Row number of a logic row name, case-insensitive; 0 when there is none.
    Public Function GetRowNum(ByVal hMatrix As Integer, ByVal RowName As String) As Short
        Return RowNumOf(Mtx(hMatrix), RowName)
    End Function

    Private Function RowNumOf(ByVal m As EngMatrix, ByVal RowName As String) As Integer
        If m Is Nothing OrElse RowName = "" Then Return 0
        If m.RowIndex Is Nothing Then
            m.RowIndex = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            Dim r As Integer
            For r = m.Rows.Count To 1 Step -1
                m.RowIndex(m.Rows(r - 1).Name) = r
            Next
        End If
        Dim RowNum As Integer
        If m.RowIndex.TryGetValue(RowName, RowNum) Then Return RowNum
        Return 0
    End Function

    ' Searches from StartRow for RowName: by logic name, or by flex name (flex or logic name shown)
    ' with FRN_FlexNames; FRN_Fuzzy then also takes the first row whose name begins with RowName.
    Public Function FindRowName(ByVal hMatrix As Integer, ByVal StartRow As Short, ByVal RowName As String, ByVal flags As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        Dim Find As String = Trim(If(RowName, ""))
        If m Is Nothing Or Find = "" Then Return 0
        Dim r As Integer
        Dim UseFlex As Boolean = (flags And FRN_FlexNames) <> 0
        For r = Math.Max(CInt(StartRow), 1) To m.Rows.Count
            If SameText(Trim(RowLabel(m.Rows(r - 1), UseFlex)), Find) Then Return r
        Next
        If (flags And FRN_Fuzzy) <> 0 Then
            For r = Math.Max(CInt(StartRow), 1) To m.Rows.Count
                If Trim(RowLabel(m.Rows(r - 1), UseFlex)).StartsWith(Find, StringComparison.OrdinalIgnoreCase) Then Return r
            Next
        End If
        Return 0
    End Function

    Private Function VarIndex(ByVal m As EngMatrix, ByVal Name As String) As Integer
        Dim i As Integer
        For i = 0 To m.VarNames.Count - 1
            If SameText(m.VarNames(i), Name) Then Return i
        Next
        Return -1
    End Function

    Public Function SetMatrixVar(ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal lpszVarValue As String) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Or lpszVarName = "" Then Return MtxErr_Bad_RowCol
        Dim i As Integer = VarIndex(m, lpszVarName)
        If i < 0 Then
            m.VarNames.Add(lpszVarName)
            m.VarValues.Add(If(lpszVarValue, ""))
        Else
            m.VarValues(i) = If(lpszVarValue, "")
        End If
        Return 0
    End Function

    Public Function GetMatrixVar(ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal lpszDefault As String) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        Dim i As Integer = -1
        If m IsNot Nothing Then i = VarIndex(m, lpszVarName)
        If i < 0 Then Return StrKey(lpszDefault)
        Return StrKey(m.VarValues(i))
    End Function

    ' The variable's leading whole number, or i when the variable is missing or empty.
    Public Function GetMatrixVarInt(ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal i As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        Dim n As Integer = -1
        If m IsNot Nothing Then n = VarIndex(m, lpszVarName)
        If n < 0 OrElse Trim(m.VarValues(n)) = "" Then Return i
        Return CShort(Math.Max(Math.Min(Fix(Val(m.VarValues(n))), Short.MaxValue), Short.MinValue))
    End Function

    Public Function GetMatrixVarCount(ByVal hMatrix As Integer) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Return 0
        Return m.VarNames.Count
    End Function

    Public Function GetMatrixVarName(ByVal hMatrix As Integer, ByVal N As Short) As Integer
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse N < 1 OrElse N > m.VarNames.Count Then Return 0
        Return StrKey(m.VarNames(N - 1))
    End Function

    Public Function DestroyMatrixVars(ByVal hMatrix As Integer) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing Then Return MtxErr_Bad_RowCol
        m.VarNames.Clear()
        m.VarValues.Clear()
        Return 0
    End Function

    Public Function GetMatrixTitle(ByVal hMatrix As Integer, ByVal TitleIndex As Short, ByRef lpszTitle As String) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse TitleIndex < 1 OrElse TitleIndex > 3 Then Return MtxErr_Bad_RowCol
        PutCString(lpszTitle, m.Titles(TitleIndex), Len(lpszTitle))
        Return 0
    End Function

    Public Function RCGetRowClass(ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal iDimension As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If Not RowOK(m, RowNum) OrElse iDimension < 1 OrElse iDimension > 3 Then Return 0
        Return m.Rows(RowNum - 1).Cls(iDimension)
    End Function

    Public Function RCGetClassName(ByVal hMatrix As Integer, ByVal iDimension As Short, ByVal iClass As Short, ByRef lpszName As String, ByVal NameLen As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        If m Is Nothing OrElse iDimension < 1 OrElse iDimension > 3 Then Return MtxErr_Bad_RowCol
        If iClass < 1 OrElse iClass > m.ClassNames(iDimension).Count Then Return MtxErr_Bad_RowCol
        PutCString(lpszName, m.ClassNames(iDimension)(iClass - 1), NameLen)
        Return 0
    End Function

    Public Function ExtractActiveMatrix(ByVal hMatrix As Integer, ByVal OpCode As Short, ByVal hMatrix2 As Integer, ByRef lpExtract As lpExtract, ByVal flags As Short) As Short
        Return ExtractBlock(Mtx(hMatrix), OpCode, Mtx(hMatrix2), lpExtract, flags)
    End Function

    ' Combines the source block [FileFirstRow.., FileFirstCol..] of NumRows x NumCols into the
    ' destination at [MtxFirstRow.., MtxFirstCol..] with the EMF_ operation. With EMFF_ByRowName each
    ' destination row takes the source row of the same name. The source is read whole before any
    ' cell is written, so source and destination may be one matrix.
    Private Function ExtractBlock(ByVal d As EngMatrix, ByVal OpCode As Short, ByVal s As EngMatrix, ByRef X As lpExtract, ByVal flags As Short) As Short
        If d Is Nothing Or s Is Nothing Then Return MtxErr_Bad_RowCol
        If X.NumRows <= 0 Or X.NumCols <= 0 Then Return 0
        Dim Found(X.NumRows - 1, X.NumCols - 1) As Boolean
        Dim Vals(X.NumRows - 1, X.NumCols - 1) As Double
        Dim i, j, sr, dr, sc As Integer
        For i = 0 To X.NumRows - 1
            dr = X.MtxFirstRow + i
            sr = X.FileFirstRow + i
            If (flags And EMFF_ByRowName) <> 0 Then
                sr = 0
                If RowOK(d, dr) Then sr = RowNumOf(s, d.Rows(dr - 1).Name)
            End If
            For j = 0 To X.NumCols - 1
                sc = X.FileFirstCol + j
                If CellOK(s, sr, sc) Then
                    Found(i, j) = True
                    Vals(i, j) = s.Rows(sr - 1).Cells(sc)
                End If
            Next
        Next
        Dim dv, sv As Double
        Dim dc As Integer
        For i = 0 To X.NumRows - 1
            dr = X.MtxFirstRow + i
            For j = 0 To X.NumCols - 1
                dc = X.MtxFirstCol + j
                If Found(i, j) And CellOK(d, dr, dc) Then
                    dv = d.Rows(dr - 1).Cells(dc)
                    sv = Vals(i, j)
                    If OpCode <> EMF_Extract And (dv = NAConst() Or sv = NAConst()) Then
                        dv = NAConst()
                    Else
                        Select Case OpCode
                            Case EMF_Extract
                                dv = sv
                            Case EMF_Add
                                dv = dv + sv
                            Case EMF_Subtract
                                dv = dv - sv
                            Case EMF_Multiply
                                dv = dv * sv
                            Case EMF_Divide
                                dv = If(sv = 0, NAConst(), dv / sv)
                            Case EMF_Percent
                                dv = If(sv = 0, NAConst(), dv / sv * 100)
                        End Select
                    End If
                    d.Rows(dr - 1).Cells(dc) = dv
                    d.Changed = 1
                End If
            Next
        Next
        Return 0
    End Function

End Module
