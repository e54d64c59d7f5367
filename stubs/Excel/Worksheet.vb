' Stand-in for Microsoft Excel's Worksheet object and its Sort and Pictures (members the program
' calls), over a ClosedXML worksheet.

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Book As Workbook
        Friend Sheet As IXLWorksheet
        Friend SelRow As Integer = 1, SelCol As Integer = 1
        Private SheetSort As Sort

        Friend Sub New(Book As Workbook, Sheet As IXLWorksheet)
            Me.Book = Book
            Me.Sheet = Sheet
            SheetSort = New Sort(Me)
        End Sub

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Sheet.Position
            End Get
        End Property

        ' Cells(row, column) is one cell; Cells alone is the whole sheet.
        Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
            Get
                If RowIndex Is Nothing Then Return New Range(Me, 1, 1, Book.MaxRow, XLHelper.MaxColumnNumber)
                Return New Range(Me, CInt(RowIndex), CInt(ColumnIndex))
            End Get
        End Property

        ' Range("A1"), Range("B2:D9") or Range("B2", "D9").
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim Address = If(Cell2 Is Nothing, Sheet.Range(CStr(Cell1)), Sheet.Range(CStr(Cell1), CStr(Cell2))).RangeAddress
                Return New Range(Me, Address.FirstAddress.RowNumber, Address.FirstAddress.ColumnNumber, Address.LastAddress.RowNumber, Address.LastAddress.ColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, Book.MaxRow, XLHelper.MaxColumnNumber) With {.IsRows = True}
            End Get
        End Property

        ' Columns(3) or Columns("C").
        Public ReadOnly Property Columns(ColumnIndex As Object) As Range
            Get
                Dim ColNum As Integer = If(TypeOf ColumnIndex Is String, XLHelper.GetColumnNumberFromLetter(ColumnIndex), CInt(ColumnIndex))
                Return New Range(Me, 1, ColNum, Book.MaxRow, ColNum)
            End Get
        End Property

        Public ReadOnly Property Sort As Sort
            Get
                Return SheetSort
            End Get
        End Property

        Public ReadOnly Property Pictures As Pictures
            Get
                Return New Pictures(Me)
            End Get
        End Property

        Public Sub Calculate()
            Sheet.RecalculateAllFormulas()
        End Sub
    End Class

    ' The sheet's sort: SetRange, Header and SortFields collect the settings, Apply sorts the rows.
    Public Class Sort
        Private Owner As Worksheet
        Private SortRange As Range
        Public Property Header As XlYesNoGuess
        Public ReadOnly Property SortFields As New SortFields()

        Friend Sub New(Owner As Worksheet)
            Me.Owner = Owner
        End Sub

        Public Sub SetRange(Rng As Range)
            SortRange = Rng
        End Sub

        Public Sub Apply()
            Dim FirstRow As Integer = SortRange.R1
            ' Excel's xlGuess (0) lets Excel decide whether the first row is a header; here any
            ' Header but xlNo treats the first row as one and leaves it out of the sort.
            If Header <> XlYesNoGuess.xlNo Then FirstRow = FirstRow + 1
            Dim Rng = Owner.Sheet.Range(FirstRow, SortRange.C1, SortRange.R2, SortRange.C2)
            Rng.SortColumns.Clear()
            For Each Field In SortFields.Fields
                Rng.SortColumns.Add(Field.Key.C1 - SortRange.C1 + 1, If(Field.Order = XlSortOrder.xlDescending, ClosedXML.Excel.XLSortOrder.Descending, ClosedXML.Excel.XLSortOrder.Ascending))
            Next
            Rng.Sort()
        End Sub
    End Class

    Public Class SortFields
        Friend Fields As New List(Of SortField)

        ' Sorts on the values of Key's column; the last two arguments (custom order, data option) are
        ' not used.
        Public Function Add(Key As Range, SortOn As XlSortOn, Order As XlSortOrder, CustomOrder As Object, DataOption As Object) As SortField
            Dim Field As New SortField With {.Key = Key, .Order = Order}
            Fields.Add(Field)
            Return Field
        End Function

        Public Sub Clear()
            Fields.Clear()
        End Sub
    End Class

    Public Class SortField
        Friend Key As Range
        Friend Order As XlSortOrder
    End Class

    Public Class Pictures
        Private Owner As Worksheet

        Friend Sub New(Owner As Worksheet)
            Me.Owner = Owner
        End Sub

        ' The picture is placed at the selected cell.
        Public Function Insert(Filename As String) As Picture
            Owner.Sheet.AddPicture(Filename).MoveTo(Owner.Sheet.Cell(Owner.SelRow, Owner.SelCol))
            Return New Picture()
        End Function
    End Class

    Public Class Picture
        ''' <summary>
        ''' Excel selects the inserted picture; this stub's Select does nothing.
        ''' </summary>
        Public Sub [Select]()
        End Sub
    End Class

End Namespace
