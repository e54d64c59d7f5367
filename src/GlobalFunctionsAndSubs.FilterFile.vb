Option Compare Text

Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Evaluates every data row of the workbook against up to three configured filter rules and
    ''' records, for each file name, whether the row passed all of them. The settings are read first
    ''' from the given section of CreateListSpecFile, and each enabled rule resolves its field name
    ''' to a source through GetXLSCol on the named sheet, or on the active sheet when none is named.
    ''' Rows 2 through LastRowXLS are then walked, applying the rules in the order 1, 2, 3, with
    ''' each later rule consulted only while the row still stands at Pass or no earlier rule has
    ''' run. A rule's value comes from the row's cell when its source is positive, or from VFArray
    ''' at the row's index when its source is negative. Results go to the FilterResults section of
    ''' FilterFileName keyed by file name, and the return is 0 when no rule is enabled (nothing
    ''' written) and -1 otherwise.
    ''' </summary>
    Public Function CreateFilterFile(CreateListSpecFile As String, Section As String, FilterFileName As String, ByRef VFArray() As String, XLSFile As Object, WorkSheetName As String, FileNameCol As Int16, LastRowXLS As Integer) As Int16
        Dim Result As Int16, RowNumb As Integer


        Dim SearchVal1, Col1Val1, Col1Val2, Col1ValA, Col1ValB, FoundIt1, Col1VFVal1, Col1VFVal2, Col1Oper, FieldName1 As String

        Dim SearchVal2, Col2Val1, Col2Val2, Col2ValA, Col2ValB, FoundIt2, Col2VFVal1, Col2VFVal2, Col2Oper, FieldName2 As String

        Dim SearchVal3, Col3Val1, Col3Val2, Col3ValA, Col3ValB, FoundIt3, Col3VFVal1, Col3VFVal2, Col3Oper, FieldName3 As String

        Dim Filter1ApplyThisTest, Filter2ApplyThisTest, Filter3ApplyThisTest As String

        Dim Col1XLSSource, Col2XLSSource, Col3XLSSource As Int16
        Dim TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, FileNameVal As String

        Dim LenData, LenSearchStr As Int16

        Dim ThisStr As String

        Dim NextStr As String

        Dim QMarkInQuote, IsString As Boolean

        Dim DQuoteCnt, ColCnt, StrStart, IndexVar, StrPosition, StrEnd, NextIndexVar, FoundAtIndexVar, FoundAtIndexVarA As Int16

        Dim A, AA, B As Int16

        Dim DuplicateFound, UnknownSearchOrderFound As Boolean


        ''''''

        TextBox1 = ""
        IndexVar = Nothing

        ' With Option Compare Text the "Yes" tests below ignore case, so "yes" or "YES" also
        ' enables a rule, while any other value leaves that rule off.
        Filter1ApplyThisTest = ReadINIString(Section, "Filter1ApplyThisTest", CreateListSpecFile, IndexVar)

        Filter2ApplyThisTest = ReadINIString(Section, "Filter2ApplyThisTest", CreateListSpecFile, IndexVar)

        Filter3ApplyThisTest = ReadINIString(Section, "Filter3ApplyThisTest", CreateListSpecFile, IndexVar)

        ' Exits before touching the sheet when no rule is enabled, so the results file is left
        ' unwritten and the caller can tell this case apart from a completed run by the 0 return.
        If Filter1ApplyThisTest <> "Yes" And Filter2ApplyThisTest <> "Yes" And Filter3ApplyThisTest <> "Yes" Then
            Result = 0
            Return Result
        End If

        If Filter1ApplyThisTest = "Yes" Then
            FieldName1 = ReadINIString(Section, "Filter1Field", CreateListSpecFile, IndexVar)

            Col1Oper = ReadINIString(Section, "Filter1Operator", CreateListSpecFile, IndexVar)

            ' Val2 is read even for single-value operators; only the Range operator uses it, as
            ' the inclusive upper bound.
            Col1Val1 = ReadINIString(Section, "Filter1Val1", CreateListSpecFile, IndexVar)

            Col1Val2 = ReadINIString(Section, "Filter1Val2", CreateListSpecFile, IndexVar)

            ' The sign of this value picks the source in the row loop: positive is a column number
            ' on the sheet, negative means VFArray, and zero means the rule never runs.
            Col1XLSSource = GetXLSCol(If(WorkSheetName = "", XLSFile.ActiveSheet, XLSFile.Worksheets(WorkSheetName)), 1, FieldName1)

        End If

        ' A rule that is not enabled keeps its source at the Int16 default of 0, which the nonzero
        ' checks in the row loop rely on to skip it.
        If Filter2ApplyThisTest = "Yes" Then
            FieldName2 = ReadINIString(Section, "Filter2Field", CreateListSpecFile, IndexVar)

            Col2Oper = ReadINIString(Section, "Filter2Operator", CreateListSpecFile, IndexVar)

            Col2Val1 = ReadINIString(Section, "Filter2Val1", CreateListSpecFile, IndexVar)

            Col2Val2 = ReadINIString(Section, "Filter2Val2", CreateListSpecFile, IndexVar)

            Col2XLSSource = GetXLSCol(If(WorkSheetName = "", XLSFile.ActiveSheet, XLSFile.Worksheets(WorkSheetName)), 1, FieldName2)

        End If

        If Filter3ApplyThisTest = "Yes" Then
            FieldName3 = ReadINIString(Section, "Filter3Field", CreateListSpecFile, IndexVar)

            Col3Oper = ReadINIString(Section, "Filter3Operator", CreateListSpecFile, IndexVar)

            Col3Val1 = ReadINIString(Section, "Filter3Val1", CreateListSpecFile, IndexVar)

            Col3Val2 = ReadINIString(Section, "Filter3Val2", CreateListSpecFile, IndexVar)

            Col3XLSSource = GetXLSCol(If(WorkSheetName = "", XLSFile.ActiveSheet, XLSFile.Worksheets(WorkSheetName)), 1, FieldName3)

        End If

        ' Row 1 is never evaluated; if LastRowXLS is below 2 the loop does not run, nothing is
        ' written, and -1 is still returned.
        For RowNumb = 2 To LastRowXLS

            '# test for file name empty
            'new or changed files may exists in the source (AC log file) but not be copied into $FileInventory
            FileNameVal = CType(If(WorkSheetName = "", XLSFile.ActiveSheet, XLSFile.Worksheets(WorkSheetName)).Cells(RowNumb, FileNameCol), Excel.Range).Value

            ' Each row starts as Fail, so an operator that matches no Case below leaves the row
            ' failing.
            FoundIt1 = "Fail"

            ' Rows with an empty file-name cell get no entry at all in the results file; an empty
            ' cell's Value comes back as Nothing, which VB compares as equal to "".
            If FileNameVal <> "" Then

                ' An Int16 used as a condition is true for any nonzero value, so this matches the
                ' <> 0 tests used for rules 2 and 3.
                If Col1XLSSource Then
                    If Col1XLSSource > 0 Then
                        ' An empty WorkSheetName reads the rule value from the active sheet and
                        ' otherwise from the named sheet, as for the file name.
                        If WorkSheetName = "" Then
                            TextBox1 = CType(XLSFile.ActiveSheet.Cells(RowNumb, Col1XLSSource), Excel.Range).Value
                        Else
                            TextBox1 = CType(XLSFile.WorkSheets(WorkSheetName).Cells(RowNumb, Col1XLSSource), Excel.Range).Value
                        End If
                    ElseIf Col1XLSSource < 0 Then
                        ' VFArray is indexed by sheet row number, so it needs an entry at every
                        ' index up to LastRowXLS.
                        TextBox1 = VFArray(RowNumb)
                    End If

                    ' Operator labels are matched without regard to case because of Option Compare
                    ' Text, but the Range label must otherwise match character for character.
                    Select Case Col1Oper
                        Case "="
                            ' The numeric comparison is used only when both sides parse as
                            ' numbers; otherwise the text comparison applies, which orders
                            ' character by character, so "10" > "9" is false as text but true
                            ' after CDbl.
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) = CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                ' Text equality ignores case under Option Compare Text, so "abc"
                                ' and "ABC" count as equal here and in every text branch below.
                                If TextBox1 = Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<>"
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) <> CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <> Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">"
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) > CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 > Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">="
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) >= CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 >= Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<"
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) < CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 < Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<="
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1)) Then

                                If CDbl(TextBox1) <= CDbl(Col1Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <= Col1Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "Range (>=/<=)"
                            ' All three values must be numeric for the numeric range; with Val1 5
                            ' and Val2 10, a cell of 5 or 10 passes and 11 fails, since both ends
                            ' are inclusive.
                            If (IsNumeric(TextBox1) And IsNumeric(Col1Val1) And IsNumeric(Col1Val2)) Then

                                If CDbl(TextBox1) >= CDbl(Col1Val1) And CDbl(TextBox1) <= CDbl(Col1Val2) Then FoundIt1 = "Pass"

                            Else

                                ' If any of the three values is non-numeric the range is tested as
                                ' text, so a numeric cell checked against a text bound is ordered
                                ' by its characters.
                                If TextBox1 >= Col1Val1 And TextBox1 <= Col1Val2 Then FoundIt1 = "Pass"

                            End If
                    End Select
                End If

                ' Rule 2 runs only while the row is still at Pass or rule 1 has no source, and
                ' resets it to Fail first so the row passes only if this rule also matches; the
                ' rules therefore combine as AND.
                If (FoundIt1 = "Pass" Or Col1XLSSource = 0) And Col2XLSSource <> 0 Then
                    FoundIt1 = "Fail"
                    If Col2XLSSource > 0 Then
                        If WorkSheetName = "" Then
                            TextBox1 = CType(XLSFile.ActiveSheet.Cells(RowNumb, Col2XLSSource), Excel.Range).Value
                        Else
                            TextBox1 = CType(XLSFile.WorkSheets(WorkSheetName).Cells(RowNumb, Col2XLSSource), Excel.Range).Value
                        End If
                    ElseIf Col2XLSSource < 0 Then
                        ' A negative source reads the same VFArray entry for every rule, so two
                        ' negative rules test the same value.
                        TextBox1 = VFArray(RowNumb)
                    End If

                    Select Case Col2Oper
                        Case "="
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) = CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 = Col2Val1 Then FoundIt1 = "Pass"

                            End If

                        Case "<>"
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) <> CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <> Col2Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">"
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) > CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 > Col2Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">="
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) >= CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 >= Col2Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<"
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) < CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 < Col2Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<="
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1)) Then

                                If CDbl(TextBox1) <= CDbl(Col2Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <= Col2Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "Range (>=/<=)"
                            ' Same inclusive range logic as rule 1, with Col2Val2 as the upper
                            ' bound.
                            If (IsNumeric(TextBox1) And IsNumeric(Col2Val1) And IsNumeric(Col2Val2)) Then

                                If CDbl(TextBox1) >= CDbl(Col2Val1) And CDbl(TextBox1) <= CDbl(Col2Val2) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 >= Col2Val1 And TextBox1 <= Col2Val2 Then FoundIt1 = "Pass"

                            End If
                    End Select
                End If

                ' Rule 3 follows the same pattern and is reached only when the rules before it
                ' left the row at Pass or neither of them has a source.
                If (FoundIt1 = "Pass" Or (Col1XLSSource = 0 And Col2XLSSource = 0)) And Col3XLSSource <> 0 Then
                    FoundIt1 = "Fail"
                    If Col3XLSSource > 0 Then
                        If WorkSheetName = "" Then
                            TextBox1 = CType(XLSFile.ActiveSheet.Cells(RowNumb, Col3XLSSource), Excel.Range).Value
                        Else
                            TextBox1 = CType(XLSFile.WorkSheets(WorkSheetName).Cells(RowNumb, Col3XLSSource), Excel.Range).Value
                        End If
                    ElseIf Col3XLSSource < 0 Then
                        TextBox1 = VFArray(RowNumb)
                    End If

                    Select Case Col3Oper
                        Case "="
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) = CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 = Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<>"
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) <> CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <> Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">"
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) > CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 > Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case ">="
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) >= CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 >= Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<"
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) < CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 < Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "<="
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1)) Then

                                If CDbl(TextBox1) <= CDbl(Col3Val1) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 <= Col3Val1 Then FoundIt1 = "Pass"

                            End If
                        Case "Range (>=/<=)"
                            If (IsNumeric(TextBox1) And IsNumeric(Col3Val1) And IsNumeric(Col3Val2)) Then

                                If CDbl(TextBox1) >= CDbl(Col3Val1) And CDbl(TextBox1) <= CDbl(Col3Val2) Then FoundIt1 = "Pass"

                            Else

                                If TextBox1 >= Col3Val1 And TextBox1 <= Col3Val2 Then FoundIt1 = "Pass"

                            End If
                    End Select
                End If

                ' Writes Pass or Fail with the file name as the key; only rows with a nonempty
                ' file name reach this call.
                WriteINIString(FilterFileName, "FilterResults", FileNameVal, FoundIt1)

            End If

        Next

        ' -1 signals that the row loop ran, even if no row had a file name and nothing was
        ' written.
        Return -1

    End Function

End Module
