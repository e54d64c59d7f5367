' Stand-in for Microsoft Excel's Range object with its Font and Interior (members the program calls),
' over the cells of a ClosedXML worksheet; and the Xl enums the program names.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlDirection
        xlToLeft = -4159
        xlUp = -4162
    End Enum

    Public Enum XlSortOn
        xlSortOnValues = 0
    End Enum

    Public Enum XlSortOrder
        xlAscending = 1
        xlDescending = 2
    End Enum

    Public Enum XlYesNoGuess
        xlNo = 2
    End Enum

    Public Class Range
        Friend Sheet As Worksheet
        Friend R1, C1, R2, C2 As Integer
        Friend IsRows As Boolean

        Friend Sub New(Sheet As Worksheet, R1 As Integer, C1 As Integer, Optional R2 As Integer = 0, Optional C2 As Integer = 0)
            Me.Sheet = Sheet
            Me.R1 = R1 : Me.C1 = C1
            Me.R2 = If(R2 = 0, R1, R2) : Me.C2 = If(C2 = 0, C1, C2)
        End Sub

        Friend ReadOnly Property Cell As IXLCell
            Get
                Return Sheet.Sheet.Cell(R1, C1)
            End Get
        End Property

        Friend ReadOnly Property XL As IXLRange
            Get
                Return Sheet.Sheet.Range(R1, C1, R2, C2)
            End Get
        End Property

        ' Reads give the first cell's value (Nothing when empty, Double, String, Boolean, or Date for
        ' a number in a date or time format); a write fills every cell, and a string that reads as a
        ' number or TRUE/FALSE is stored as one, as when it is keyed in.
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                ' Excel returns a two-dimensional array for a range of more than one cell; this
                ' stub reads only the first cell, whatever the range's size.
                Dim v As XLCellValue = Cell.Value
                Select Case v.Type
                    Case XLDataType.Blank : Return Nothing
                    Case XLDataType.Boolean : Return v.GetBoolean()
                    Case XLDataType.Number
                        Dim Fmt As New ExcelNumberFormat.NumberFormat(NumberFormat)
                        If Fmt.IsDateTimeFormat OrElse Fmt.IsTimeSpanFormat Then Return DateTime.FromOADate(v.GetNumber())
                        Return v.GetNumber()
                    Case XLDataType.Text : Return v.GetText()
                    Case XLDataType.DateTime : Return v.GetDateTime()
                    Case XLDataType.TimeSpan : Return DateTime.FromOADate(v.GetTimeSpan().TotalDays)
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(value As Object)
                If TypeOf value Is String AndAlso Len(value) > 1 AndAlso Left(value, 1) = "=" Then
                    XL.FormulaA1 = value
                Else
                    XL.Value = ToCell(value)
                End If
            End Set
        End Property

        Friend Shared Function ToCell(v As Object) As XLCellValue
            If v Is Nothing OrElse IsDBNull(v) OrElse (TypeOf v Is String AndAlso v = "") Then Return Blank.Value
            If TypeOf v Is String Then
                Dim Num As Double
                If Double.TryParse(v, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, Num) Then Return Num
                If UCase(v) = "TRUE" Or UCase(v) = "FALSE" Then Return UCase(v) = "TRUE"
                Return CStr(v)
            End If
            Return XLCellValue.FromObject(v, CultureInfo.CurrentCulture)
        End Function

        ' "=A1*2" for a formula cell, else the value as text.
        Public Property Formula As Object
            Get
                If Cell.HasFormula Then Return "=" & Cell.FormulaA1
                Return Cell.Value.ToString()
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        ' Excel's built-in number formats, which ClosedXML keeps as their id with no code.
        Private Shared ReadOnly BuiltInFormats As New Dictionary(Of Integer, String) From {
            {0, "General"}, {1, "0"}, {2, "0.00"}, {3, "#,##0"}, {4, "#,##0.00"}, {9, "0%"}, {10, "0.00%"}, {11, "0.00E+00"},
            {12, "# ?/?"}, {13, "# ??/??"}, {14, "m/d/yyyy"}, {15, "d-mmm-yy"}, {16, "d-mmm"}, {17, "mmm-yy"},
            {18, "h:mm AM/PM"}, {19, "h:mm:ss AM/PM"}, {20, "h:mm"}, {21, "h:mm:ss"}, {22, "m/d/yyyy h:mm"},
            {37, "#,##0_);(#,##0)"}, {38, "#,##0_);[Red](#,##0)"}, {39, "#,##0.00_);(#,##0.00)"}, {40, "#,##0.00_);[Red](#,##0.00)"},
            {45, "mm:ss"}, {46, "[h]:mm:ss"}, {47, "mm:ss.0"}, {48, "##0.0E+0"}, {49, "@"}}

        Public Property NumberFormat As Object
            Get
                Dim Fmt As String = Cell.Style.NumberFormat.Format
                If Fmt = "" AndAlso BuiltInFormats.ContainsKey(Cell.Style.NumberFormat.NumberFormatId) Then Fmt = BuiltInFormats(Cell.Style.NumberFormat.NumberFormatId)
                Return Fmt
            End Get
            Set(value As Object)
                XL.Style.NumberFormat.Format = value
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ' Width of the range's first column, in characters.
        Public Property ColumnWidth As Object
            Get
                ' Excel gives Null when the range's columns differ in width; this stub gives the
                ' first column's width regardless.
                Return Sheet.Sheet.Column(C1).Width
            End Get
            Set(value As Object)
                Sheet.Sheet.Columns(C1, C2).Width = value
            End Set
        End Property

        ' Height of the range's first row, in points.
        Public Property RowHeight As Object
            Get
                ' Excel gives Null when the range's rows differ in height; this stub gives the
                ' first row's height regardless.
                Return Sheet.Sheet.Row(R1).Height
            End Get
            Set(value As Object)
                Sheet.Sheet.Rows(R1, R2).Height = value
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        ' Rows.Count is the number of rows; any other range counts its cells.
        Public ReadOnly Property Count As Integer
            Get
                If IsRows Then Return R2 - R1 + 1
                Return (R2 - R1 + 1) * (C2 - C1 + 1)
            End Get
        End Property

        Public Sub [Select]()
            ' Excel selects the whole range; this stub only records the top-left cell, which
            ' Pictures.Insert reads.
            Sheet.SelRow = R1
            Sheet.SelCol = C1
        End Sub

        ' As Ctrl+Up / Ctrl+Left: from a filled cell whose neighbour is filled, to the last filled
        ' cell of that run; else over the empty cells to the next filled one, or to row/column 1.
        Public Function [End](Direction As XlDirection) As Range
            Dim Up As Boolean = (Direction = XlDirection.xlUp)
            Dim ws = Sheet.Sheet
            Dim LastUsed As Integer = 0
            If Up Then
                If ws.LastRowUsed(XLCellsUsedOptions.Contents) IsNot Nothing Then LastUsed = ws.LastRowUsed(XLCellsUsedOptions.Contents).RowNumber()
            Else
                If ws.LastColumnUsed(XLCellsUsedOptions.Contents) IsNot Nothing Then LastUsed = ws.LastColumnUsed(XLCellsUsedOptions.Contents).ColumnNumber()
            End If
            Dim Filled = Function(p As Integer) Not If(Up, ws.Cell(p, C1), ws.Cell(R1, p)).IsEmpty(XLCellsUsedOptions.Contents)
            Dim Pos As Integer = If(Up, R1, C1)
            ' Every cell past the last used row or column is empty.
            If Pos > LastUsed + 1 Then Pos = LastUsed + 1
            If Pos > 1 AndAlso Filled(Pos) AndAlso Filled(Pos - 1) Then
                Do While Pos > 1 AndAlso Filled(Pos - 1)
                    Pos = Pos - 1
                Loop
            Else
                Do While Pos > 1
                    Pos = Pos - 1
                    If Filled(Pos) Then Exit Do
                Loop
            End If
            If Up Then Return New Range(Sheet, Pos, C1)
            Return New Range(Sheet, R1, Pos)
        End Function
    End Class

    Public Class Font
        Private Owner As Range

        Friend Sub New(Owner As Range)
            Me.Owner = Owner
        End Sub

        Private ReadOnly Property Style As IXLFont
            Get
                ' Reads take the first cell's font; Excel gives Null for a property that differs
                ' across the range's cells.
                Return Owner.Cell.Style.Font
            End Get
        End Property

        Private ReadOnly Property AllCells As IXLFont
            Get
                Return Owner.XL.Style.Font
            End Get
        End Property

        Public Property Name As Object
            Get
                Return Style.FontName
            End Get
            Set(value As Object)
                AllCells.FontName = value
            End Set
        End Property

        Public Property Size As Object
            Get
                Return Style.FontSize
            End Get
            Set(value As Object)
                AllCells.FontSize = value
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return Style.Bold
            End Get
            Set(value As Object)
                AllCells.Bold = value
            End Set
        End Property

        ' True (or xlUnderlineStyleSingle, 2) underlines, False or xlUnderlineStyleNone (-4142) does not.
        Public WriteOnly Property Underline As Object
            Set(value As Object)
                ' Excel's Underline can also be read and keeps other styles such as
                ' xlUnderlineStyleDouble (-4119); this stub has no getter and turns every value
                ' other than True or 2 into no underline.
                AllCells.Underline = If(value = True OrElse value = 2, XLFontUnderlineValues.Single, XLFontUnderlineValues.None)
            End Set
        End Property
    End Class

    Public Class Interior
        Private Owner As Range

        Friend Sub New(Owner As Range)
            Me.Owner = Owner
        End Sub

        Private ReadOnly Property AllCells As IXLFill
            Get
                Return Owner.XL.Style.Fill
            End Get
        End Property

        ' An RGB value as Excel keeps it (red in the low byte), or a System.Drawing.Color.
        Public WriteOnly Property Color As Object
            Set(value As Object)
                ' Excel's Interior.Color can also be read; this stub has only the setter.
                If TypeOf value Is System.Drawing.Color Then
                    AllCells.BackgroundColor = XLColor.FromColor(value)
                Else
                    Dim v As Integer = CInt(value)
                    AllCells.BackgroundColor = XLColor.FromArgb(v And &HFF, (v >> 8) And &HFF, (v >> 16) And &HFF)
                End If
            End Set
        End Property

        ' An index into Excel's 56-colour palette; xlColorIndexNone (-4142) for no fill.
        Public Property ColorIndex As Object
            Get
                Dim Fill = Owner.Cell.Style.Fill
                If Fill.PatternType = XLFillPatternValues.None Then Return -4142
                If Fill.BackgroundColor.ColorType = XLColorType.Indexed Then Return Fill.BackgroundColor.Indexed - 7
                For i As Integer = 1 To 56
                    If XLColor.FromIndex(i + 7).Color.ToArgb() = Fill.BackgroundColor.Color.ToArgb() Then Return i
                Next
                Return -4142
            End Get
            Set(value As Object)
                If value < 1 Then
                    AllCells.PatternType = XLFillPatternValues.None
                Else
                    AllCells.BackgroundColor = XLColor.FromIndex(value + 7)
                End If
            End Set
        End Property
    End Class

End Namespace
