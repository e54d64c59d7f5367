' Stand-in for Microsoft Excel's automation objects (COM "Excel.Application"): Application, WorksheetFunction, Workbooks,
' Workbook and Sheets, with the members the program calls. There is no Excel here: the workbooks are
' held in memory and their files are read and written through ClosedXML (.xlsx), ExcelDataReader
' (binary .xls, read only) and plain text (.csv).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public ReadOnly Property Workbooks As Workbooks

        Public Sub New()
            Workbooks = New Workbooks()
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return ActiveSheet.Rows
            End Get
        End Property

        Public ReadOnly Property WorksheetFunction As New WorksheetFunction

        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    ' Excel's worksheet functions, those the program calls.
    Public Class WorksheetFunction
        ' True when the cell holds an error value such as #N/A or #DIV/0!.
        Public Function IsError(Arg As Object) As Boolean
            Return TypeOf Arg Is Range AndAlso DirectCast(Arg, Range).Cell.Value.IsError
        End Function
    End Class

    Public Class Workbooks
        Friend Books As New List(Of Workbook)
        Friend Active As Workbook

        ' Opening read-only changes nothing here: the file is read into memory and written only by
        ' Save or SaveAs.
        Public Function Open(Filename As String, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim Book As New Workbook(Filename)
            Books.Add(Book)
            Active = Book
            Return Book
        End Function

        Public Function Add() As Workbook
            Dim Book As New Workbook("")
            Books.Add(Book)
            Active = Book
            Return Book
        End Function

        ' Closes every workbook without saving, as Excel does once DisplayAlerts is off.
        Public Sub Close()
            Books.Clear()
            Active = Nothing
        End Sub
    End Class

    Public Class Workbook
        Friend Book As XLWorkbook
        Friend FileName As String
        Friend MaxRow As Integer = 1048576
        Friend Wrappers As New Dictionary(Of IXLWorksheet, Worksheet)
        Friend Active As IXLWorksheet

        ' An empty FileName makes a new workbook with one sheet; otherwise the file is loaded by its
        ' extension and content.
        Friend Sub New(FileName As String)
            Me.FileName = FileName
            If FileName = "" Then
                Book = New XLWorkbook()
                Active = Book.Worksheets.Add("Sheet1")
                Return
            End If
            If Not File.Exists(FileName) Then Throw New FileNotFoundException("'" & FileName & "' could not be found.", FileName)
            Dim Ext As String = LCase(Path.GetExtension(FileName))
            If Ext = ".xls" Then MaxRow = 65536
            If Ext = ".csv" Then
                Book = New XLWorkbook()
                ' The sheet takes the file's name; the program's paths may use "\".
                Active = Book.Worksheets.Add(Left(Path.GetFileNameWithoutExtension(FileName.Replace("\", "/")), 31))
                ReadCsv()
            Else
                Dim Bytes() As Byte = File.ReadAllBytes(FileName)
                If Bytes.Length > 1 AndAlso Bytes(0) = AscW("P") AndAlso Bytes(1) = AscW("K") Then
                    Book = New XLWorkbook(New MemoryStream(Bytes))
                Else
                    ReadBinaryXls(Bytes)
                End If
                Active = Book.Worksheets.FirstOrDefault(Function(w) w.TabActive)
                If Active Is Nothing Then Active = Book.Worksheet(1)
            End If
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Wrap(Active)
            End Get
        End Property

        Public Sub Save()
            If FileName = "" Then FileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Book1.xlsx")
            Active.SetTabActive()
            If LCase(Path.GetExtension(FileName)) = ".csv" Then
                WriteCsv()
            Else
                ' Written as an .xlsx package whatever the extension; a name ending .xls gets that
                ' content too. ClosedXML starts the next save from the stream it saved to last, so
                ' that stream is one that stays open.
                Dim Stream As New MemoryStream()
                Book.SaveAs(Stream)
                File.WriteAllBytes(FileName, Stream.ToArray())
            End If
        End Sub

        Public Sub SaveAs(Filename As String)
            If Path.GetExtension(Filename) = "" Then Filename = Filename & ".xlsx"
            Me.FileName = Filename
            Save()
        End Sub

        Friend Function Wrap(ws As IXLWorksheet) As Worksheet
            If Not Wrappers.ContainsKey(ws) Then Wrappers(ws) = New Worksheet(Me, ws)
            Return Wrappers(ws)
        End Function

        ' Each line is a row and each comma-separated field a cell; quoted fields may hold commas
        ' and doubled quotes. Fields are typed as Excel types them when it opens a .csv.
        Private Sub ReadCsv()
            Dim RowNum As Integer = 0
            For Each LineStr As String In File.ReadAllLines(FileName, System.Text.Encoding.Default)
                RowNum = RowNum + 1
                Dim ColNum As Integer = 0, Pos As Integer = 0
                Do While Pos <= LineStr.Length
                    Dim Field As New System.Text.StringBuilder()
                    If Pos < LineStr.Length AndAlso LineStr(Pos) = """"c Then
                        Pos = Pos + 1
                        Do While Pos < LineStr.Length
                            If LineStr(Pos) = """"c Then
                                If Pos + 1 < LineStr.Length AndAlso LineStr(Pos + 1) = """"c Then
                                    Field.Append(""""c)
                                    Pos = Pos + 1
                                Else
                                    Pos = Pos + 1
                                    Exit Do
                                End If
                            Else
                                Field.Append(LineStr(Pos))
                            End If
                            Pos = Pos + 1
                        Loop
                    End If
                    Dim Comma As Integer = LineStr.IndexOf(","c, Pos)
                    If Comma < 0 Then Comma = LineStr.Length
                    Field.Append(LineStr.Substring(Pos, Comma - Pos))
                    Pos = Comma + 1
                    ColNum = ColNum + 1
                    If Field.Length > 0 Then Active.Cell(RowNum, ColNum).Value = Range.ToCell(Field.ToString())
                Loop
            Next
        End Sub

        ' Excel saves the active sheet alone, each cell as it is shown.
        Private Sub WriteCsv()
            Dim LastRow = Active.LastRowUsed(XLCellsUsedOptions.Contents)
            Dim LastCol = Active.LastColumnUsed(XLCellsUsedOptions.Contents)
            Dim Lines As New List(Of String)
            If LastRow IsNot Nothing Then
                For RowNum As Integer = 1 To LastRow.RowNumber()
                    Dim Fields As New List(Of String)
                    For ColNum As Integer = 1 To LastCol.ColumnNumber()
                        Dim Text As String = Active.Cell(RowNum, ColNum).GetFormattedString()
                        If Text.IndexOfAny(New Char() {","c, """"c, vbCr, vbLf}) >= 0 Then Text = """" & Text.Replace("""", """""") & """"
                        Fields.Add(Text)
                    Next
                    Lines.Add(String.Join(",", Fields))
                Next
            End If
            File.WriteAllLines(FileName, Lines, System.Text.Encoding.Default)
        End Sub

        ' A binary (BIFF) workbook: ExcelDataReader reads its sheets' values into a new workbook.
        Private Sub ReadBinaryXls(Bytes() As Byte)
            Book = New XLWorkbook()
            Using Reader = ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(New MemoryStream(Bytes))
                Do
                    Dim ws = Book.Worksheets.Add(Reader.Name)
                    Dim RowNum As Integer = 0
                    Do While Reader.Read()
                        RowNum = RowNum + 1
                        For ColNum As Integer = 1 To Reader.FieldCount
                            Dim v As Object = Reader.GetValue(ColNum - 1)
                            If v IsNot Nothing Then ws.Cell(RowNum, ColNum).Value = XLCellValue.FromObject(v, CultureInfo.CurrentCulture)
                        Next
                    Loop
                Loop While Reader.NextResult()
            End Using
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private Owner As Workbook

        Friend Sub New(Owner As Workbook)
            Me.Owner = Owner
        End Sub

        ' A sheet by its name or its 1-based position.
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return Owner.Wrap(Owner.Book.Worksheet(CStr(Index)))
                Return Owner.Wrap(Owner.Book.Worksheet(CInt(Index)))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Owner.Book.Worksheets.Count
            End Get
        End Property

        ' The new sheet goes before the active one and becomes active.
        Public Function Add() As Worksheet
            Dim n As Integer = Owner.Book.Worksheets.Count + 1
            Do While Owner.Book.Worksheets.Contains("Sheet" & n)
                n = n + 1
            Loop
            Owner.Active = Owner.Book.Worksheets.Add("Sheet" & n, Owner.Active.Position)
            Return Owner.Wrap(Owner.Active)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Owner.Book.Worksheets.Select(Function(w) Owner.Wrap(w)).ToList().GetEnumerator()
        End Function
    End Class

End Namespace
