' Stand-in for the logic compiler E32LC.DLL (CompileLogic) and the logic calls of e32KRNL.DLL
' (AssociateLogicWithMatrix, SetLogicOverrideDir). Only the row list of a logic is understood: a row is
' the quoted name that starts a line, optionally followed by a class triple [dim1,dim2,dim3], with or
' without a formula or // comment after it; a name is one row, kept in the order it first appears, with
' the class of the line that names it with one; a line !Names 'file' takes the rows of that logic file
' (when not found as given, the one in the folder of the logic that names it).
' The calculation text is kept in the .LOG and not evaluated. The compiled .XL is the row list
' in the same syntax.
Imports System.IO

Partial Module EncoreFunctions

    Private LogicOverrideDir As String = ""

    Public Sub SetLogicOverrideDir(ByVal lpszDir As String)
        LogicOverrideDir = If(lpszDir, "")
    End Sub

    ' Under Mono, File.Exists does not map "\" in a relative path, so the "/" spelling is tried too.
    Private Function EngFileExists(ByVal FileName As String) As Boolean
        Return File.Exists(FileName) OrElse File.Exists(FileName.Replace("\"c, "/"c))
    End Function

    ' The file name without its extension (the last dot after the last \ or /).
    Private Function LogicBaseName(ByVal FileName As String) As String
        Dim Dot As Integer = FileName.LastIndexOf("."c)
        If Dot > FileName.LastIndexOfAny({"\"c, "/"c}) Then Return FileName.Substring(0, Dot)
        Return FileName
    End Function

    ' Reads the rows of a logic file: names and their class triples ("" when none). Returns the
    ' number of malformed row lines.
    Private Function ReadLogicRows(ByVal FileName As String, ByVal Names As List(Of String), ByVal Classes As List(Of String)) As Short
        Dim Errs As Short = 0
        Dim t, Rest, Cls, Name As String
        Dim q, e, i As Integer
        For Each Line As String In File.ReadAllLines(FileName)
            t = Line.Trim
            If t.StartsWith("!Names", StringComparison.OrdinalIgnoreCase) Then
                Dim Inc As String = t.Substring(6).Trim.Trim("'"c, """"c)
                If Not EngFileExists(Inc) Then Inc = FileName.Substring(0, FileName.LastIndexOfAny({"\"c, "/"c}) + 1) & Inc
                If EngFileExists(Inc) And Not SameText(Inc, FileName) Then
                    Errs += ReadLogicRows(Inc, Names, Classes)
                Else
                    Errs += 1S
                End If
            End If
            If Not t.StartsWith("""") Then Continue For
            q = t.IndexOf(""""c, 1)
            If q < 0 Then
                Errs += 1S
                Continue For
            End If
            Rest = t.Substring(q + 1).Trim
            Cls = ""
            If Rest.StartsWith("[") Then
                e = Rest.IndexOf("]"c)
                If e < 0 Then
                    Errs += 1S
                    Continue For
                End If
                Cls = Rest.Substring(1, e - 1)
            End If
            Name = t.Substring(1, q - 1)
            i = Names.FindIndex(Function(x) SameText(x, Name))
            If i < 0 Then
                Names.Add(Name)
                Classes.Add(Cls)
            ElseIf Classes(i) = "" Then
                Classes(i) = Cls
            End If
        Next
        Return Errs
    End Function

    ' Writes the .XL beside the source; returns the number of errors (0 = compiled).
    Public Function CompileLogic(ByVal lpszSourceFile As String, ByVal lpszDefExt As String, ByVal lpszMsgFile As String, ByVal hWnd As Integer, ByVal LCFlags As Short) As Short
        Dim Src As String = If(lpszSourceFile, "")
        If Not EngFileExists(Src) And LogicBaseName(Src) = Src Then Src &= lpszDefExt
        If Not EngFileExists(Src) Then Return 1
        Dim Names As New List(Of String)
        Dim Classes As New List(Of String)
        Dim Errs As Short = ReadLogicRows(Src, Names, Classes)
        Dim Lines As New List(Of String)
        Dim i As Integer
        For i = 0 To Names.Count - 1
            Lines.Add("""" & Names(i) & """" & If(Classes(i) = "", "", " [" & Classes(i) & "]"))
        Next
        Try
            File.WriteAllLines(LogicBaseName(Src) & ".XL", Lines)
        Catch ex As Exception
            Errs += 1S
        End Try
        Return Errs
    End Function

    ' The logic file to read: first in the override folder, then as given, then the .LOG beside it.
    Private Function FindLogicFile(ByVal FileName As String) As String
        If FileName = "" Then Return ""
        If LogicOverrideDir <> "" Then
            Dim p As String = LogicOverrideDir.TrimEnd("\"c, "/"c) & "\" & FileName.Substring(FileName.LastIndexOfAny({"\"c, "/"c}) + 1)
            If EngFileExists(p) Then Return p
        End If
        If EngFileExists(FileName) Then Return FileName
        If EngFileExists(LogicBaseName(FileName) & ".LOG") Then Return LogicBaseName(FileName) & ".LOG"
        Return ""
    End Function

    ' Gives the matrix the logic's rows and classes. Cells and flex names follow their row name
    ' (unnamed rows keep their place); rows the logic lacks are kept aside for a later logic.
    Public Function AssociateLogicWithMatrix(ByVal hMatrix As Integer, ByVal lpszLogFile As String) As Short
        Dim m As EngMatrix = Mtx(hMatrix)
        Dim FileName As String = FindLogicFile(If(lpszLogFile, ""))
        If m Is Nothing Or FileName = "" Then Return MtxErr_No_Logic
        Dim Names As New List(Of String)
        Dim Classes As New List(Of String)
        ReadLogicRows(FileName, Names, Classes)

        Dim Pool As New Dictionary(Of String, List(Of EngRow))(StringComparer.OrdinalIgnoreCase)
        For Each r As EngRow In m.Rows
            If r.Name <> "" Then
                If Not Pool.ContainsKey(r.Name) Then Pool(r.Name) = New List(Of EngRow)
                Pool(r.Name).Add(r)
            End If
        Next
        Dim NewRows As New List(Of EngRow)
        Dim ClassNames() As List(Of String) = {Nothing, New List(Of String), New List(Of String), New List(Of String)}
        Dim Row As EngRow
        Dim i, d As Integer
        Dim Parts() As String
        Dim ClsName As String
        For i = 0 To Names.Count - 1
            Row = Nothing
            If Pool.ContainsKey(Names(i)) AndAlso Pool(Names(i)).Count > 0 Then
                Row = Pool(Names(i))(0)
                Pool(Names(i)).RemoveAt(0)
            ElseIf m.Parked.ContainsKey(Names(i)) Then
                Row = m.Parked(Names(i))
                m.Parked.Remove(Names(i))
            ElseIf i < m.Rows.Count AndAlso m.Rows(i).Name = "" Then
                Row = m.Rows(i)
            End If
            If Row Is Nothing Then Row = NewEngRow(m.NumCols)
            ReDim Preserve Row.Cells(m.NumCols)
            Row.Name = Names(i)
            Parts = Classes(i).Split(","c)
            For d = 1 To 3
                Row.Cls(d) = 0
                ClsName = ""
                If d <= Parts.Length Then ClsName = Parts(d - 1).Trim
                If ClsName <> "" Then
                    Row.Cls(d) = ClassNames(d).FindIndex(Function(x) SameText(x, ClsName)) + 1
                    If Row.Cls(d) = 0 Then
                        ClassNames(d).Add(ClsName)
                        Row.Cls(d) = ClassNames(d).Count
                    End If
                End If
            Next
            NewRows.Add(Row)
        Next
        For Each Unused As List(Of EngRow) In Pool.Values
            If Unused.Count > 0 Then m.Parked(Unused(0).Name) = Unused(0)
        Next
        m.Rows = NewRows
        If m.Rows.Count = 0 Then m.Rows.Add(NewEngRow(m.NumCols))
        m.ClassNames = ClassNames
        m.LogicFile = lpszLogFile
        m.RowIndex = Nothing
        Return 0
    End Function
End Module
