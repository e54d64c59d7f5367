' Stand-in for the matrix file calls of e32KRNL.DLL (GetMatrix, SaveMatrix, the .DMF pair and
' ExtractMatrixFile). A matrix file is the stand-in's own UTF-8 text, first line "E32MTX 1":
'   Rows=n, Cols=m, Logic=<file>, Title=i|text, Var=name|value, Col=c|name,
'   Row=r|logic name|flex name|class1,class2,class3, Class=dim|idx|name, Cell=r|c|value (non-zero only)
' Numbers are invariant culture; unknown lines are ignored.
Imports System.IO
Imports System.Globalization

Partial Module EncoreFunctions

    ' Reads a matrix file into a new matrix; Nothing when the file is missing or not of this format.
    Private Function ReadMtxFile(ByVal FileName As String) As EngMatrix
        If FileName = "" OrElse Not EngFileExists(FileName) Then Return Nothing
        Dim Lines() As String = File.ReadAllLines(FileName, Text.Encoding.UTF8)
        If Lines.Length = 0 OrElse Lines(0).Trim <> "E32MTX 1" Then Return Nothing
        Dim m As EngMatrix = NewEngMatrix()
        Dim NumRows As Integer = 1
        Dim Line, Key, Value As String
        Dim Parts() As String
        Dim r, c, i As Integer
        For Each Line In Lines
            If Line.StartsWith("Rows=") Then NumRows = Math.Max(CInt(Val(Line.Substring(5))), 1)
            If Line.StartsWith("Cols=") Then SetNumCols(m, CInt(Val(Line.Substring(5))))
        Next
        For r = 2 To NumRows
            m.Rows.Add(NewEngRow(m.NumCols))
        Next
        For Each Line In Lines
            i = Line.IndexOf("="c)
            If i < 1 Then Continue For
            Key = Line.Substring(0, i)
            Value = Line.Substring(i + 1)
            Parts = Value.Split("|"c)
            Select Case Key
                Case "Logic"
                    m.LogicFile = Value
                Case "Title"
                    i = CInt(Val(Parts(0)))
                    If i >= 1 And i <= 3 And Parts.Length > 1 Then m.Titles(i) = Value.Substring(Value.IndexOf("|"c) + 1)
                Case "Var"
                    If Parts.Length > 1 Then
                        m.VarNames.Add(Parts(0))
                        m.VarValues.Add(Value.Substring(Value.IndexOf("|"c) + 1))
                    End If
                Case "Col"
                    c = CInt(Val(Parts(0)))
                    If c >= 1 And c <= m.NumCols And Parts.Length > 1 Then m.ColNames(c - 1) = Value.Substring(Value.IndexOf("|"c) + 1)
                Case "Row"
                    ' The flex name may itself hold "|", so it is everything between the name and the classes.
                    r = CInt(Val(Parts(0)))
                    If r >= 1 And r <= NumRows And Parts.Length >= 4 Then
                        m.Rows(r - 1).Name = Parts(1)
                        m.Rows(r - 1).Flex = String.Join("|", Parts, 2, Parts.Length - 3)
                        Dim Cls() As String = Parts(Parts.Length - 1).Split(","c)
                        For i = 1 To Math.Min(3, Cls.Length)
                            m.Rows(r - 1).Cls(i) = CShort(Val(Cls(i - 1)))
                        Next
                    End If
                Case "Class"
                    i = CInt(Val(Parts(0)))
                    c = CInt(Val(Parts(1)))
                    If i >= 1 And i <= 3 And c >= 1 And Parts.Length >= 3 Then
                        Do While m.ClassNames(i).Count < c
                            m.ClassNames(i).Add("")
                        Loop
                        m.ClassNames(i)(c - 1) = String.Join("|", Parts, 2, Parts.Length - 2)
                    End If
                Case "Cell"
                    r = CInt(Val(Parts(0)))
                    c = CInt(Val(Parts(1)))
                    If r >= 1 And r <= NumRows And c >= 1 And c <= m.NumCols And Parts.Length >= 3 Then
                        Double.TryParse(Parts(2), NumberStyles.Float, CultureInfo.InvariantCulture, m.Rows(r - 1).Cells(c))
                    End If
            End Select
        Next
        Return m
    End Function

    Private Function WriteMtxFile(ByVal m As EngMatrix, ByVal FileName As String) As Short
        If m Is Nothing Or FileName = "" Then Return 0
        Dim Lines As New List(Of String)
        Dim r, c, i As Integer
        Lines.Add("E32MTX 1")
        Lines.Add("Rows=" & m.Rows.Count)
        Lines.Add("Cols=" & m.NumCols)
        Lines.Add("Logic=" & m.LogicFile)
        For i = 1 To 3
            If m.Titles(i) <> "" Then Lines.Add("Title=" & i & "|" & m.Titles(i))
        Next
        For i = 0 To m.VarNames.Count - 1
            Lines.Add("Var=" & m.VarNames(i) & "|" & m.VarValues(i))
        Next
        For c = 1 To m.NumCols
            Lines.Add("Col=" & c & "|" & m.ColNames(c - 1))
        Next
        For r = 1 To m.Rows.Count
            With m.Rows(r - 1)
                Lines.Add("Row=" & r & "|" & .Name & "|" & .Flex & "|" & .Cls(1) & "," & .Cls(2) & "," & .Cls(3))
            End With
        Next
        For i = 1 To 3
            For c = 1 To m.ClassNames(i).Count
                Lines.Add("Class=" & i & "|" & c & "|" & m.ClassNames(i)(c - 1))
            Next
        Next
        For r = 1 To m.Rows.Count
            For c = 1 To m.NumCols
                If m.Rows(r - 1).Cells(c) <> 0 Then
                    Lines.Add("Cell=" & r & "|" & c & "|" & m.Rows(r - 1).Cells(c).ToString("R", CultureInfo.InvariantCulture))
                End If
            Next
        Next
        Try
            File.WriteAllLines(FileName, Lines, New Text.UTF8Encoding(False))
        Catch ex As Exception
            Return 0
        End Try
        Return 1
    End Function

    ' Loads the file into the matrix, replacing all it held; non-zero on success.
    Public Function GetMatrix(ByVal hMatrix As Integer, ByVal lpszMatrixFile As String) As Short
        Dim m As EngMatrix = ReadMtxFile(lpszMatrixFile)
        If m Is Nothing Or Mtx(hMatrix) Is Nothing Then Return 0
        Matrices(hMatrix) = m
        Return 1
    End Function

    ' Non-zero on success.
    Public Function SaveMatrix(ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal CompressFlag As Short) As Short
        Return WriteMtxFile(Mtx(hMatrix), lpszMatrixFile)
    End Function

    Public Function SaveMatrixDevFormat(ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal DevFlag As Short) As Short
        Return WriteMtxFile(Mtx(hMatrix), lpszMatrixFile)
    End Function

    ' With GMDF_TOSS_BAD_ROWS on a matrix that has its rows, the file's cells and flex names go to the
    ' rows of the same name and rows the matrix lacks are dropped; its columns, variables and titles
    ' are taken over. Otherwise it loads like GetMatrix.
    Public Function GetMatrixDevFormat(ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal DevFlag As Short) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        Dim f As EngMatrix = ReadMtxFile(lpszMatrixFile)
        If m Is Nothing Or f Is Nothing Then Return 0
        If (DevFlag And GMDF_TOSS_BAD_ROWS) = 0 Or Not m.Rows.Exists(Function(x) x.Name <> "") Then
            Matrices(hMatrix) = f
            Return 1
        End If
        Dim i, r, c As Integer
        SetNumCols(m, f.NumCols)
        m.ColNames = New List(Of String)(f.ColNames)
        For i = 0 To f.VarNames.Count - 1
            SetMatrixVar(hMatrix, f.VarNames(i), f.VarValues(i))
        Next
        m.Titles = f.Titles
        For Each fr As EngRow In f.Rows
            r = RowNumOf(m, fr.Name)
            If r > 0 Then
                For c = 1 To m.NumCols
                    m.Rows(r - 1).Cells(c) = fr.Cells(c)
                Next
                m.Rows(r - 1).Flex = fr.Flex
            End If
        Next
        Return 1
    End Function

    Public Function ExtractMatrixFile(ByVal hMatrix As Integer, ByVal OpCode As Short, ByVal lpszMatrixFile As String, ByRef lpExtract As lpExtract, ByVal flags As Short) As Short
        Dim f As EngMatrix = ReadMtxFile(lpszMatrixFile)
        If f Is Nothing Then Return MtxErr_Open_Fail
        Return ExtractBlock(Mtx(hMatrix), OpCode, f, lpExtract, flags)
    End Function
End Module
