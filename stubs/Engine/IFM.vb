Option Compare Text

' Stands in for E32IFM.DLL's input-form window: the grid of a matrix that the main window shows in
' gboxMTX (and that exports build hidden). IFMCreateForm reads the .INP layout and shows its active
' tab as a read-only DataGridView docked in the owner control; the IFM calls are answered from the
' form's own tab, row and column lists, so they work the same when the owner is hidden.
'
' The .INP layout as this stand-in reads it (one statement a line, keywords in any case):
'   // comment                         ignored, as are blank and unknown lines
'   Tab "Name"                         starts a tab (rows before the first Tab go to "Tab 1")
'   Columns <list|variable>            matrix columns of this tab and the tabs after it, "1-24",
'                                      "5 - 16", "1-5,9", or the name of the matrix variable that
'                                      holds such a list (DefCols, HistMonths, ProjectedCols,
'                                      BudColSelection, HistDays). None: DefCols, else all columns.
'   Decimals <n|variable>              decimals of the rows after it. None: the Decimals variable.
'   Section 'Title'                    a heading row (no cells, address 0/0)
'   AutoRows <row#|"name"|variable> [- <row#|"name2"|variable>] [Protected] [Decimals <n|variable>]
'                                      one row, or every matrix row from the first to the second
'   Include <"path"|variable>          reads another .INP fragment here, e.g. Include IncludeFileName
'                                      (the variable holds a quoted path; a missing file is skipped)
' Form coordinates (negative handle): row within the active tab counting Section rows, column
' 1.. over the tab's columns. Matrix coordinates (positive handle): matrix row and column.

Partial Module EncoreFunctions

    Private Class IFMRow
        Public MtxRow As Short          ' 0 for a Section row
        Public Title As String = ""
        Public Decimals As Short
    End Class

    Private Class IFMTab
        Public Name As String = ""
        Public ColSpec As String = ""
        Public Cols As New List(Of Short)
        Public Rows As New List(Of IFMRow)
    End Class

    Private Class IFMForm
        Public Handle As Short
        Public hMatrix As Integer
        Public Tabs As New List(Of IFMTab)
        Public ActiveTab As Short       ' 1..Tabs.Count
        Public FocusRow As Short        ' form coordinates, 0 when the tab has no rows
        Public FocusCol As Short
        Public Owner As Control         ' Nothing when the owner window is not one of ours
        Public Grid As DataGridView
        Public Filling As Boolean
    End Class

    Private IFMForms As New Dictionary(Of Short, IFMForm)
    Private IFMLastHandle As Short = 0

    Public Function IFMCreateForm(ByRef InputForm As InputFormStruct) As Short
        Dim FileName As String = StrFromKey(InputForm.FileName)
        Dim f As New IFMForm
        Dim t As IFMTab
        Dim ColSpec As String
        Dim Decimals As Short
        Dim MaxCol As Short

        If FileName = "" OrElse Not System.IO.File.Exists(FileName) Then Return 0

        f.hMatrix = InputForm.hMatrix
        ColSpec = GetAPIString(GetMatrixVar(f.hMatrix, "DefCols", ""))
        Decimals = CShort(Val(GetAPIString(GetMatrixVar(f.hMatrix, "Decimals", ""))))
        IFMReadINP(f, FileName, ColSpec, Decimals, 0)
        If f.Tabs.Count = 0 Then f.Tabs.Add(New IFMTab With {.Name = "Tab 1"})

        MaxCol = GetMatrixMetrics(f.hMatrix, MM_LastCol)
        For Each t In f.Tabs
            t.Cols = IFMColList(t.ColSpec, MaxCol)
        Next

        Do
            IFMLastHandle = If(IFMLastHandle >= 32000, 1S, IFMLastHandle + 1S)
        Loop While IFMForms.ContainsKey(IFMLastHandle)
        IFMForms.Add(IFMLastHandle, f)
        f.Handle = IFMLastHandle

        f.Owner = Control.FromHandle(New IntPtr(InputForm.hWndOwner))
        IFMActivate(f, 1)
        Return IFMLastHandle
    End Function

    Public Function IFMDestroyForm(ByVal hInput As Short, ByVal fSave As Integer) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        IFMForms.Remove(Math.Abs(hInput))
        If f.Owner IsNot Nothing Then f.Owner.Controls.Remove(f.Grid)
        f.Grid.Dispose()
        Return 0
    End Function

    Public Function IFMGetNumTabs(ByVal hInput As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        Return f.Tabs.Count
    End Function

    Public Function IFMGetActiveTab(ByVal hInput As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        Return f.ActiveTab
    End Function

    Public Function IFMGetActiveTabName(ByVal hInput As Short) As Integer
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        Return StrKey(f.Tabs(f.ActiveTab - 1).Name)
    End Function

    ' Tabs count from 1; 0 (and anything below) is the first tab, anything above the last is the last.
    Public Function IFMSetActiveTab(ByVal hInput As Short, ByVal TabIndex As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        If TabIndex < 1 Then TabIndex = 1
        If TabIndex > f.Tabs.Count Then TabIndex = f.Tabs.Count
        If TabIndex <> f.ActiveTab Then IFMActivate(f, TabIndex)
        Return 0
    End Function

    Public Function IFMSetActiveTabByName(ByVal hInput As Short, ByVal TabName As String) As Short
        Dim f As IFMForm = IFMGet(hInput)
        Dim i As Short
        If f Is Nothing Then Return 0
        For i = 1 To f.Tabs.Count
            If f.Tabs(i - 1).Name = Trim(TabName) Then Return IFMSetActiveTab(hInput, i)
        Next
        Return 0
    End Function

    Public Function IFMGetNumRows(ByVal hInput As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        Return f.Tabs(f.ActiveTab - 1).Rows.Count
    End Function

    Public Function IFMGetMaxCols(ByVal hInput As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        Return f.Tabs(f.ActiveTab - 1).Cols.Count
    End Function

    Public Function IFMGetNumCols(ByVal hInput As Short, ByVal RowNum As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f Is Nothing Then Return 0
        If RowNum < 1 Or RowNum > f.Tabs(f.ActiveTab - 1).Rows.Count Then Return 0
        Return f.Tabs(f.ActiveTab - 1).Cols.Count
    End Function

    ' The matrix row and column behind a cell of the active tab; 0/0 for a Section row or a cell
    ' outside the tab.
    Public Function IFMGetCellAddress(ByVal hForm As Short, ByVal FormRow As Short, ByVal FormCol As Short, ByRef MtxRow As Short, ByRef MtxCol As Short) As Integer
        Dim f As IFMForm = IFMGet(hForm)
        Dim t As IFMTab
        MtxRow = 0
        MtxCol = 0
        If f Is Nothing Then Return 0
        t = f.Tabs(f.ActiveTab - 1)
        If FormRow < 1 Or FormRow > t.Rows.Count Or FormCol < 1 Or FormCol > t.Cols.Count Then Return 0
        If t.Rows(FormRow - 1).MtxRow = 0 Then Return 0
        MtxRow = t.Rows(FormRow - 1).MtxRow
        MtxCol = t.Cols(FormCol - 1)
        Return 0
    End Function

    ' Negative handle: the focus cell in form coordinates; positive: in matrix coordinates (row 0
    ' on a Section row).
    Public Function IFMGetFocusCell(ByVal hInput As Short, ByRef RowNum As Short, ByRef ColNum As Short) As Integer
        Dim f As IFMForm = IFMGet(hInput)
        Dim t As IFMTab
        If f Is Nothing Then Return 0
        t = f.Tabs(f.ActiveTab - 1)
        If hInput < 0 Then
            RowNum = f.FocusRow
            ColNum = f.FocusCol
        ElseIf f.FocusRow = 0 Or f.FocusCol = 0 Then
            RowNum = 0
            ColNum = 0
        Else
            RowNum = t.Rows(f.FocusRow - 1).MtxRow
            ColNum = t.Cols(f.FocusCol - 1)
        End If
        Return 0
    End Function

    ' Negative handle: RowNum/ColNum are form coordinates (kept inside the tab). Positive: a matrix
    ' row and column; the row is looked for in the active tab, then in the other tabs (which
    ' then becomes active). The form was made over its own matrix, so hMatrix is not needed.
    Public Function IFMSetFocusCell(ByVal hInput As Short, ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ColNum As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        Dim t As IFMTab
        Dim i As Short
        If f Is Nothing Then Return 0
        t = f.Tabs(f.ActiveTab - 1)
        If hInput < 0 Then
            f.FocusRow = Math.Max(1, Math.Min(RowNum, t.Rows.Count))
            f.FocusCol = Math.Max(1, Math.Min(ColNum, t.Cols.Count))
            If t.Rows.Count = 0 Then f.FocusRow = 0
            If t.Cols.Count = 0 Then f.FocusCol = 0
        Else
            If f.FocusRow = 0 OrElse t.Rows(f.FocusRow - 1).MtxRow <> RowNum Then
                i = IFMFindRow(t, RowNum)
                If i = 0 Then
                    For Each Other As IFMTab In f.Tabs
                        If IFMFindRow(Other, RowNum) > 0 Then
                            IFMActivate(f, f.Tabs.IndexOf(Other) + 1)
                            t = Other
                            i = IFMFindRow(t, RowNum)
                            Exit For
                        End If
                    Next
                End If
                If i > 0 Then f.FocusRow = i
            End If
            i = t.Cols.IndexOf(ColNum) + 1
            If i > 0 Then f.FocusCol = i
        End If
        IFMShowFocus(f)
        Return 0
    End Function

    ' The selected block in form coordinates, or all 0 when no more than one cell is selected.
    Public Function IFMGetCurSel(ByVal hInput As Short, ByRef TopRow As Short, ByRef LeftCol As Short, ByRef BottomRow As Short, ByRef RightCol As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        TopRow = 0
        LeftCol = 0
        BottomRow = 0
        RightCol = 0
        If f Is Nothing Then Return 0
        If f.Grid.SelectedCells.Count < 2 Then Return 0
        TopRow = Short.MaxValue
        LeftCol = Short.MaxValue
        For Each c As DataGridViewCell In f.Grid.SelectedCells
            TopRow = Math.Min(TopRow, c.RowIndex + 1)
            BottomRow = Math.Max(BottomRow, c.RowIndex + 1)
            LeftCol = Math.Min(LeftCol, c.ColumnIndex + 1)
            RightCol = Math.Max(RightCol, c.ColumnIndex + 1)
        Next
        Return 0
    End Function

    ' Sorts the rows FirstRow..LastRow (form rows of the active tab) by the values in form column
    ' SortColA, ascending, or descending when flags has ISRF_Descending. Section rows keep their places.
    Public Function IFMSortRows(ByVal hInput As Short, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal SortColA As Short, ByVal SortColB As Short, ByVal SortColC As Short, ByVal flags As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        Dim t As IFMTab
        Dim Places As New List(Of Integer)
        Dim Moved As New List(Of IFMRow)
        Dim Col As Short
        Dim r, i As Integer
        If f Is Nothing Then Return 0
        t = f.Tabs(f.ActiveTab - 1)
        If SortColA < 1 Or SortColA > t.Cols.Count Then Return 0
        Col = t.Cols(SortColA - 1)
        For r = Math.Max(1, FirstRow) To Math.Min(LastRow, t.Rows.Count)
            If t.Rows(r - 1).MtxRow > 0 Then
                Places.Add(r - 1)
                Moved.Add(t.Rows(r - 1))
            End If
        Next
        If (flags And ISRF_Descending) <> 0 Then
            Moved = Moved.OrderByDescending(Function(x) IFMCellValue(f.hMatrix, x.MtxRow, Col)).ToList()
        Else
            Moved = Moved.OrderBy(Function(x) IFMCellValue(f.hMatrix, x.MtxRow, Col)).ToList()
        End If
        For i = 0 To Places.Count - 1
            t.Rows(Places(i)) = Moved(i)
        Next
        IFMFillValues(f)
        Return 0
    End Function

    Public Function IFMRefreshDisplay(ByVal hInput As Short) As Short
        Dim f As IFMForm = IFMGet(hInput)
        If f IsNot Nothing Then IFMFillValues(f)
        Return 0
    End Function

    Public Function IFMSetFocus(ByVal hInput As Short) As Integer
        Dim f As IFMForm = IFMGet(hInput)
        If f IsNot Nothing Then f.Grid.Focus()
        Return 0
    End Function

    Private Function IFMGet(ByVal hInput As Short) As IFMForm
        Dim f As IFMForm = Nothing
        If hInput = 0 OrElse Not IFMForms.TryGetValue(Math.Abs(hInput), f) Then Return Nothing
        Return f
    End Function

    Private Function IFMFindRow(ByVal t As IFMTab, ByVal MtxRow As Short) As Short
        Dim i As Short
        For i = 1 To t.Rows.Count
            If t.Rows(i - 1).MtxRow = MtxRow And MtxRow > 0 Then Return i
        Next
        Return 0
    End Function

    Private Function IFMCellValue(ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ColNum As Short) As Double
        Dim v As Double
        GetCell(hMatrix, v, RowNum, ColNum)
        Return v
    End Function

    ' Makes a tab active: a new grid over its columns and rows takes the old one's place in the
    ' owner, and the focus goes to the tab's first row with cells, keeping the focus column where
    ' the tab has it.
    Private Sub IFMActivate(ByVal f As IFMForm, ByVal TabIndex As Short)
        Dim t As IFMTab = f.Tabs(TabIndex - 1)
        Dim Old As DataGridView = f.Grid
        Dim Col As DataGridViewTextBoxColumn
        Dim FontSize As Single
        Dim i As Integer

        f.ActiveTab = TabIndex
        f.FocusRow = If(t.Rows.Count > 0, 1S, 0S)
        For i = t.Rows.Count To 1 Step -1
            If t.Rows(i - 1).MtxRow > 0 Then f.FocusRow = i
        Next
        f.FocusCol = Math.Max(1, Math.Min(f.FocusCol, t.Cols.Count))
        If t.Cols.Count = 0 Then f.FocusCol = 0

        f.Grid = New DataGridView
        f.Grid.Tag = f.Handle
        f.Grid.ReadOnly = True
        f.Grid.AllowUserToAddRows = False
        f.Grid.AllowUserToDeleteRows = False
        f.Grid.AllowUserToResizeRows = False
        f.Grid.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        f.Grid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        f.Grid.Dock = DockStyle.Fill
        FontSize = CSng(Val(GetAPIString(GetMatrixVar(f.hMatrix, "INPFontSize", ""))))
        If FontSize > 0 Then f.Grid.Font = New Font(f.Grid.Font.FontFamily, FontSize)
        ' Mono's grid gives its cell and header styles a font of their own when it is made: they take the
        ' grid's font (the zoom), and rows, column headers and columns a size to fit it.
        f.Grid.DefaultCellStyle.Font = f.Grid.Font
        f.Grid.RowHeadersDefaultCellStyle.Font = f.Grid.Font
        f.Grid.ColumnHeadersDefaultCellStyle.Font = f.Grid.Font
        f.Grid.RowTemplate.Height = f.Grid.Font.Height + 9
        f.Grid.ColumnHeadersHeight = f.Grid.RowTemplate.Height
        For Each c As Short In t.Cols
            Col = New DataGridViewTextBoxColumn
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
            Col.Width = Col.Width * f.Grid.Font.Height \ Control.DefaultFont.Height
            f.Grid.Columns.Add(Col)
        Next
        For i = 1 To If(t.Cols.Count > 0, t.Rows.Count, 0)
            f.Grid.Rows.Add()
        Next
        IFMFillValues(f)
        AddHandler f.Grid.CurrentCellChanged, AddressOf IFMGridCellChanged
        AddHandler f.Grid.VisibleChanged, AddressOf IFMGridVisibleChanged

        If f.Owner IsNot Nothing Then
            f.Owner.Controls.Add(f.Grid)
            If Old IsNot Nothing AndAlso Old.Focused Then f.Grid.Focus()
        End If
        If Old IsNot Nothing Then
            If f.Owner IsNot Nothing Then f.Owner.Controls.Remove(Old)
            Old.Dispose()
        End If
        IFMShowFocus(f)
    End Sub

    ' Re-reads names and cells of the active tab into the grid (its shape stays).
    Private Sub IFMFillValues(ByVal f As IFMForm)
        Dim t As IFMTab = f.Tabs(f.ActiveTab - 1)
        Dim Row As DataGridViewRow
        Dim Name As String
        Dim Widest As Integer = 100
        Dim i, j As Integer
        Dim v As Double

        For j = 0 To f.Grid.Columns.Count - 1
            f.Grid.Columns(j).HeaderText = GetAPIString(GetColName(f.hMatrix, t.Cols(j)))
        Next
        For i = 0 To f.Grid.Rows.Count - 1
            Row = f.Grid.Rows(i)
            If t.Rows(i).MtxRow = 0 Then
                Name = t.Rows(i).Title
                Row.DefaultCellStyle.BackColor = SystemColors.Control
                For j = 0 To t.Cols.Count - 1
                    Row.Cells(j).Value = ""
                Next
            Else
                Name = GetAPIString(GetRowName(f.hMatrix, t.Rows(i).MtxRow, GRN_FlexNames))
                Row.DefaultCellStyle.BackColor = Color.Empty
                For j = 0 To t.Cols.Count - 1
                    v = IFMCellValue(f.hMatrix, t.Rows(i).MtxRow, t.Cols(j))
                    Row.Cells(j).Value = If(v = NAConst(), "NA", If(v = ErrConst(), "ERR", v.ToString("N" & t.Rows(i).Decimals)))
                Next
            End If
            Row.HeaderCell.Value = Name
            Widest = Math.Max(Widest, TextRenderer.MeasureText(Name, f.Grid.Font).Width)
        Next
        f.Grid.RowHeadersWidth = Math.Min(Widest + 30, 400)
        f.Grid.Invalidate()
        IFMShowFocus(f)
    End Sub

    ' Puts the grid's current cell on the form's focus cell (once the grid can be seen; a selection
    ' around a current cell that is already there stays).
    Private Sub IFMShowFocus(ByVal f As IFMForm)
        If Not f.Grid.Visible Then Exit Sub
        If f.FocusRow < 1 Or f.FocusRow > f.Grid.Rows.Count Or f.FocusCol < 1 Or f.FocusCol > f.Grid.Columns.Count Then Exit Sub
        If f.Grid.CurrentCellAddress = New Point(f.FocusCol - 1, f.FocusRow - 1) Then Exit Sub
        f.Filling = True
        f.Grid.CurrentCell = f.Grid.Rows(f.FocusRow - 1).Cells(f.FocusCol - 1)
        f.Filling = False
    End Sub

    ' The user moved the grid's current cell (by key or mouse): that is the new focus cell. Any
    ' other move (the grid picks its first cell when its window is made) is put back.
    Private Sub IFMGridCellChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim g As DataGridView = sender
        Dim f As IFMForm = IFMGet(g.Tag)
        If f Is Nothing OrElse g IsNot f.Grid OrElse f.Filling OrElse g.CurrentCell Is Nothing Then Exit Sub
        If g.Focused Or Control.MouseButtons <> MouseButtons.None Then
            f.FocusRow = g.CurrentCell.RowIndex + 1
            f.FocusCol = g.CurrentCell.ColumnIndex + 1
        Else
            IFMShowFocus(f)
        End If
    End Sub

    ' A grid made while its window was hidden shows the focus cell once it appears.
    Private Sub IFMGridVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim g As DataGridView = sender
        Dim f As IFMForm = IFMGet(g.Tag)
        If f IsNot Nothing AndAlso g.Visible Then IFMShowFocus(f)
    End Sub

    ' Reads one .INP file (and the files it includes) into the form's tabs and rows.
    Private Sub IFMReadINP(ByVal f As IFMForm, ByVal FileName As String, ByRef ColSpec As String, ByRef Decimals As Short, ByVal Depth As Short)
        Dim Line, Word, Rest, IncName As String
        Dim p As Integer
        Dim Tokens As List(Of String)
        Dim First, Last, RowNum As Short
        Dim RowDecimals As Short
        Dim NumRows As Integer = GetMatrixMetrics(f.hMatrix, MM_LastRow)

        For Each RawLine As String In System.IO.File.ReadAllLines(FileName)
            Line = Trim(Replace(RawLine, vbTab, " "))
            If Line = "" Or Left(Line, 2) = "//" Then Continue For
            p = 1
            Do While p <= Len(Line) AndAlso InStr(" ""'", Mid(Line, p, 1)) = 0
                p = p + 1
            Loop
            Word = Left(Line, p - 1)
            Rest = Trim(Mid(Line, p))
            Select Case Word
                Case "Tab"
                    f.Tabs.Add(New IFMTab With {.Name = IFMUnquote(Rest), .ColSpec = ColSpec})
                Case "Columns"
                    ColSpec = IFMUnquote(IFMValue(f, Rest))
                    If f.Tabs.Count > 0 Then f.Tabs(f.Tabs.Count - 1).ColSpec = ColSpec
                Case "Decimals"
                    Decimals = CShort(Val(IFMValue(f, Rest)))
                Case "Section"
                    IFMLastTab(f, ColSpec).Rows.Add(New IFMRow With {.Title = IFMUnquote(Rest)})
                Case "Include"
                    IncName = IFMUnquote(IFMValue(f, Rest))
                    If IncName <> "" AndAlso Not System.IO.File.Exists(IncName) Then
                        IncName = Left(FileName, Math.Max(InStrRev(FileName, "\"), InStrRev(FileName, "/"))) & IncName
                    End If
                    If IncName <> "" AndAlso System.IO.File.Exists(IncName) And Depth < 8 Then
                        IFMReadINP(f, IncName, ColSpec, Decimals, Depth + 1S)
                    End If
                Case "AutoRows"
                    Tokens = IFMTokens(Rest)
                    If Tokens.Count = 0 Then Continue For
                    First = IFMRowRef(f, Tokens(0))
                    Last = First
                    p = 1
                    If Tokens.Count > 2 AndAlso Tokens(1) = "-" Then
                        Last = IFMRowRef(f, Tokens(2))
                        p = 3
                    End If
                    RowDecimals = Decimals
                    Do While p < Tokens.Count
                        If Tokens(p) = "Decimals" And p + 1 < Tokens.Count Then
                            RowDecimals = CShort(Val(IFMValue(f, Tokens(p + 1))))
                            p = p + 1
                        End If
                        p = p + 1
                    Loop
                    RowDecimals = Math.Max(0S, Math.Min(RowDecimals, 10S))
                    If First > 0 Then
                        For RowNum = First To Math.Min(Last, NumRows)
                            IFMLastTab(f, ColSpec).Rows.Add(New IFMRow With {.MtxRow = RowNum, .Decimals = RowDecimals})
                        Next
                    End If
            End Select
        Next
    End Sub

    Private Function IFMLastTab(ByVal f As IFMForm, ByVal ColSpec As String) As IFMTab
        If f.Tabs.Count = 0 Then f.Tabs.Add(New IFMTab With {.Name = "Tab 1", .ColSpec = ColSpec})
        Return f.Tabs(f.Tabs.Count - 1)
    End Function

    ' A word that names a matrix variable stands for its value; anything else stands for itself.
    Private Function IFMValue(ByVal f As IFMForm, ByVal Word As String) As String
        Dim Value As String
        If Word = "" Or Left(Word, 1) = """" Then Return Word
        Value = GetAPIString(GetMatrixVar(f.hMatrix, Word, ""))
        If Value <> "" Then Return Value
        Return Word
    End Function

    ' The text inside the first and last quote ("..." or '...'), or the text itself when unquoted.
    Private Function IFMUnquote(ByVal Text As String) As String
        Dim Q As String
        Text = Trim(Text)
        Q = Left(Text, 1)
        If (Q = """" Or Q = "'") AndAlso InStrRev(Text, Q) > 1 Then
            Return Trim(Mid(Text, 2, InStrRev(Text, Q) - 2))
        End If
        Return Text
    End Function

    ' "name" (looked up in the matrix), a row number or a matrix variable holding one (LastRow); 0
    ' when there is no such row.
    Private Function IFMRowRef(ByVal f As IFMForm, ByVal Token As String) As Short
        If Left(Token, 1) = """" Then Return GetRowNum(f.hMatrix, IFMUnquote(Token))
        Return CShort(Math.Max(0, Math.Min(Val(IFMValue(f, Token)), Short.MaxValue)))
    End Function

    ' Splits the rest of an AutoRows line into quoted names, "-" and plain words.
    Private Function IFMTokens(ByVal Text As String) As List(Of String)
        Dim Tokens As New List(Of String)
        Dim i As Integer = 1
        Dim j As Integer
        Do While i <= Len(Text)
            If Mid(Text, i, 1) = " " Then
                i = i + 1
            ElseIf Mid(Text, i, 1) = """" Then
                j = InStr(i + 1, Text, """")
                If j = 0 Then j = Len(Text)
                Tokens.Add(Mid(Text, i, j - i + 1))
                i = j + 1
            ElseIf Mid(Text, i, 1) = "-" Then
                Tokens.Add("-")
                i = i + 1
            Else
                j = i
                Do While j <= Len(Text) AndAlso InStr(" ""-", Mid(Text, j, 1)) = 0
                    j = j + 1
                Loop
                Tokens.Add(Mid(Text, i, j - i))
                i = j
            End If
        Loop
        Return Tokens
    End Function

    ' Column list such as "1-24", "5 - 16" or "1-5,9" -> matrix columns within 1..MaxCol; an empty
    ' or unusable list gives every column.
    Private Function IFMColList(ByVal Spec As String, ByVal MaxCol As Short) As List(Of Short)
        Dim Cols As New List(Of Short)
        Dim Ends() As String
        Dim a, b, c As Integer
        For Each Part As String In Split(Spec, ",")
            If Trim(Part) = "" Then Continue For
            Ends = Split(Part, "-")
            a = CInt(Val(Ends(0)))
            b = If(Ends.Length > 1, CInt(Val(Ends(1))), a)
            For c = a To b
                If c >= 1 And c <= MaxCol Then Cols.Add(CShort(c))
            Next
        Next
        If Cols.Count = 0 Then
            For c = 1 To MaxCol
                Cols.Add(CShort(c))
            Next
        End If
        Return Cols
    End Function

End Module
