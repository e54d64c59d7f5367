Option Compare Text

Imports System.Drawing.Printing
Imports System.Linq.Expressions
Imports System.Drawing
Imports System.Windows.Forms

Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Math

Imports System.IO.Pipes

Partial Module ReportingFunctions

    ''' <summary>
    ''' Names match by prefix (InStr = 1), and Option Compare Text makes them case-insensitive, so
    ''' "blue" and "Blueish" both give Blue while "Light Blue" does not, since "Blue" sits at
    ''' position 7 there. Any text matching no branch returns the Black set first.
    ''' </summary>
    Function GetColorFromString(ColorString As String) As Color
        Dim redpart, greenpart, bluepart, colorpart As String
        Dim l As Short

        colorpart = "" : redpart = "" : greenpart = "" : bluepart = ""

        GetColorFromString = Color.Black
        If Mid(ColorString, 1, 1) = "&" Then
            ' The number goes to Color.FromArgb(Int32), so its top byte is alpha: "&HFF0000" gives
            ' red with alpha 0, which is fully transparent.
            GetColorFromString = Color.FromArgb(CInt(CLng(ColorString)))
        ElseIf InStr(ColorString, "Black") = 1 Then
            GetColorFromString = Color.Black
        ElseIf InStr(ColorString, "Blue") = 1 Then
            GetColorFromString = Color.Blue
        ElseIf InStr(ColorString, "Green") = 1 Then
            GetColorFromString = Color.Green
        ElseIf InStr(ColorString, "Cyan") = 1 Then
            GetColorFromString = Color.Cyan
        ElseIf InStr(ColorString, "Red") = 1 Then
            GetColorFromString = Color.Red
        ElseIf InStr(ColorString, "Magenta") = 1 Then
            GetColorFromString = Color.Magenta
        ElseIf InStr(ColorString, "Yellow") = 1 Then
            GetColorFromString = Color.Yellow
        ElseIf InStr(ColorString, "White") = 1 Then
            GetColorFromString = Color.White

        ElseIf InStr(ColorString, "Gray") = 1 Then
            GetColorFromString = Color.Gray
        ElseIf InStr(ColorString, "Light Blue") = 1 Then
            GetColorFromString = Color.LightBlue
        ElseIf InStr(ColorString, "Light Green") = 1 Then
            GetColorFromString = Color.LightGreen
        ElseIf InStr(ColorString, "Light Cyan") = 1 Then
            GetColorFromString = Color.LightCyan
        ElseIf InStr(ColorString, "Light Red") = 1 Then
            GetColorFromString = Color.LightPink
        ElseIf InStr(ColorString, "Light Magenta") = 1 Then
            GetColorFromString = Color.LightSalmon
        ElseIf InStr(ColorString, "Light Yellow") = 1 Then
            GetColorFromString = Color.LightGoldenrodYellow
        ElseIf InStr(ColorString, "Bright White") = 1 Then
            GetColorFromString = Color.White
        ElseIf InStr(ColorString, "Dark Yellow") = 1 Then
            GetColorFromString = Color.FromArgb(128, 128, 0)
        ElseIf InStr(ColorString, "Pastel Yellow") = 1 Then
            GetColorFromString = Color.FromArgb(255, 255, 0)
        ElseIf InStr(ColorString, "Dark Red") = 1 Then
            GetColorFromString = Color.FromArgb(128, 0, 0)
        ElseIf InStr(ColorString, "Pastel Red") = 1 Then
            GetColorFromString = Color.FromArgb(255, 159, 159)
        ElseIf InStr(ColorString, "Dark Green") = 1 Then
            GetColorFromString = Color.FromArgb(0, 128, 0)
        ElseIf InStr(ColorString, "Pastel Green") = 1 Then
            GetColorFromString = Color.FromArgb(159, 255, 159)
        ElseIf InStr(ColorString, "Dark Blue") = 1 Then
            GetColorFromString = Color.FromArgb(0, 0, 128)
        ElseIf InStr(ColorString, "Pastel Blue") = 1 Then
            GetColorFromString = Color.FromArgb(207, 207, 255)
        ElseIf InStr(ColorString, "Dark Cyan") = 1 Then
            GetColorFromString = Color.FromArgb(0, 128, 128)
        ElseIf InStr(ColorString, "Pastel Cyan") = 1 Then
            GetColorFromString = Color.FromArgb(207, 255, 255)
        ElseIf InStr(ColorString, "Dark Magenta") = 1 Then
            GetColorFromString = Color.FromArgb(128, 0, 128)
        ElseIf InStr(ColorString, "Pastel Magenta") = 1 Then
            GetColorFromString = Color.FromArgb(255, 191, 255)
        ElseIf InStr(ColorString, "Light Gray") = 1 Then
            GetColorFromString = Color.FromArgb(233, 233, 233)
        ElseIf InStr(ColorString, "Dark Gray") = 1 Then
            GetColorFromString = Color.FromArgb(128, 128, 128)
        ElseIf InStr(ColorString, "Olive") = 1 Then
            GetColorFromString = Color.FromArgb(128, 128, 0)
        ElseIf InStr(ColorString, "Teal") = 1 Then
            GetColorFromString = Color.FromArgb(0, 170, 170)
        ElseIf InStr(ColorString, "Purple") = 1 Then
            GetColorFromString = Color.FromArgb(170, 0, 170)
        ElseIf InStr(ColorString, "Pink") = 1 Then
            GetColorFromString = Color.FromArgb(255, 159, 255)
        ElseIf InStr(ColorString, "Orange") = 1 Then
            GetColorFromString = Color.FromArgb(255, 165, 0)

        ElseIf InStr(ColorString, "RGB") = 1 Then
            ' Worked example: "RGB(10, 20, 30)" becomes "10, 20, 30" once the parentheses are
            ' stripped, then red "10", green " 20" and blue " 30"; IsNumeric accepts the spaces.
            colorpart = Trim(Mid(ColorString, 4))
            If InStr(colorpart, "(") = 1 Then
                colorpart = Mid(colorpart, 2)
                ' The closing parenthesis is removed only when it is the last character.
                If InStr(colorpart, ")") = Len(colorpart) Then
                    colorpart = Mid(colorpart, 1, Len(colorpart) - 1)
                End If
            End If
            l = InStr(colorpart, ",")
            ' A part is taken only if at least one character comes before the comma and something
            ' comes after it; otherwise that part stays empty.
            If l > 1 And Len(colorpart) > l Then
                redpart = Mid(colorpart, 1, l - 1)
                colorpart = Mid(colorpart, l + 1)
            End If
            l = InStr(colorpart, ",")
            If l > 1 And Len(colorpart) > l Then
                greenpart = Mid(colorpart, 1, l - 1)
                bluepart = Mid(colorpart, l + 1)
            End If
            ' Malformed RGB text falls through to black.
            GetColorFromString = Color.FromArgb(0, 0, 0)
            If redpart <> "" And greenpart <> "" And bluepart <> "" Then
                If IsNumeric(redpart) And IsNumeric(greenpart) And IsNumeric(bluepart) Then
                    ' The strings convert implicitly to Integer, and a value outside 0 to 255
                    ' makes FromArgb throw.
                    GetColorFromString = Color.FromArgb(redpart, greenpart, bluepart)
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Val(RepSpecArg) picks the box: 0 or empty text closes boxes 1 through BoxLastEntry, n closes
    ''' only box n, and a number above BoxLastEntry does nothing.
    ''' </summary>
    Sub PrintEndBoxColumns(ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RepSpecArg As String)

        Dim printformat As System.Drawing.StringFormat
        Dim tmppos As System.Drawing.PointF
        Dim tmpstr As String
        Dim tmpx, tmpy As Short
        Dim bx, by, bx2, by2, linewidth As Short
        Dim solidexpos, solidwidth, solidypos, solidlength As Short
        Dim BoxNum, BoxNumEnd, BoxNumCtr, j As Short
        Dim shadercolor As Color
        Dim linewidthsng As Single

        BoxNum = Val(RepSpecArg)
        If BoxNum > BoxLastEntry Then
            Exit Sub
        End If

        tmpx = CShort(globprinterpos.X)
        tmpy = CShort(globprinterpos.Y)

        If BoxNum = 0 Then
            BoxNum = 1 : BoxNumEnd = BoxLastEntry
        Else
            BoxNumEnd = BoxNum
        End If

        For BoxNumCtr = BoxNum To BoxNumEnd

            ' The Excel branch below also tests BoxActiveFlag, so it shades only open boxes in the
            ' range.
            If DoingPrintToExcel = 0 Then
                If BoxActiveFlag(BoxNumCtr) = -1 Then
                    ' Left edge example: LM 100, TwipsPerChar 10, NameWidth 20, RafterCol 0, first
                    ' column 3, ColWidth(1) 8 and ColWidth(2) 6 give 100 + 222 + 80 + 60 = 462.
                    bx = BoxFirstColumn(BoxNumCtr)
                    ' First column 0 starts the box at the name area, or just after the RafterCol
                    ' columns when those exist.
                    If BoxFirstColumn(BoxNumCtr) = 0 Then
                        If RafterCol > 0 Then
                            bx = LM
                            For j = 1 To RafterCol
                                bx = bx + ColWidth(j) * TwipsPerChar
                            Next
                            bx = bx + 2.2 * TwipsPerChar
                        Else
                            bx = LM
                        End If
                    Else
                        If RafterCol = 0 Then
                            bx = LM + (NameWidth + 2.2) * TwipsPerChar
                        Else
                            bx = LM
                        End If
                        If BoxFirstColumn(BoxNumCtr) > 1 Then
                            For j = 1 To BoxFirstColumn(BoxNumCtr) - 1
                                bx = bx + ColWidth(j) * TwipsPerChar
                            Next
                            If BoxFirstColumn(BoxNumCtr) > RafterCol And RafterCol > 0 Then
                                bx = bx + (NameWidth + 2.2) * TwipsPerChar
                            End If
                        End If
                    End If
                    ' The box runs from where it was opened down to the current line.
                    by = BoxStartY(BoxNumCtr) : bx2 = bx : by2 = tmpy

                    ' The right edge adds the name area for a column-0 box, then the widths of
                    ' columns BoxFirstColumn through BoxLastColumn - 1; when first equals last,
                    ' bx2 stays at bx plus any 2.2-character step.
                    If BoxFirstColumn(BoxNumCtr) = 0 Then
                        bx2 = bx + (NameWidth + 2.2) * TwipsPerChar
                    Else
                        bx2 = bx
                    End If
                    If RafterCol > 0 And BoxFirstColumn(BoxNumCtr) <= RafterCol Then
                        bx2 = bx2 + 2.2 * TwipsPerChar
                    End If
                    If BoxLastColumn(BoxNumCtr) > BoxFirstColumn(BoxNumCtr) Then
                        If BoxLastColumn(BoxNumCtr) > 1 Then
                            For j = BoxFirstColumn(BoxNumCtr) To BoxLastColumn(BoxNumCtr) - 1
                                bx2 = bx2 + ColWidth(j) * TwipsPerChar
                            Next
                        End If
                    End If

                    If BoxShadeFactor(BoxNumCtr) > 0 Then
                        ' The shade factor is a percentage turned into alpha: 50 gives 127.5, and
                        ' CInt rounds to even, giving 128. A factor above 100 gives alpha over
                        ' 255, which FromArgb rejects.
                        shadercolor = Color.FromArgb(CInt(BoxShadeFactor(BoxNumCtr) / 100 * 255), GetColorFromString(BoxColorStr(BoxNumCtr)))
                        Dim solidBrush As New System.Drawing.SolidBrush(shadercolor)
                        ev.Graphics.FillRectangle(solidBrush, CInt(bx), CInt(by), CInt(bx2 - bx), CInt(by2 - by))
                        solidBrush.Dispose()
                    End If

                    If BoxLineWidth(BoxNumCtr) > 0 Then
                        ' Half of BoxLineWidth, rounded to even by CShort: 3 gives 2, and 1 gives
                        ' 0, which the next check raises to 1. Zero or negative widths use 2.
                        linewidthsng = CShort(BoxLineWidth(BoxNumCtr) / 2)
                    Else
                        linewidthsng = 2
                    End If
                    If linewidthsng < 1 Then linewidthsng = 1
                    Dim dotPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 0, 0, 0), linewidthsng)
                    ev.Graphics.DrawRectangle(dotPen, CInt(bx), CInt(by), CInt(bx2 - bx), CInt(by2 - by))
                    dotPen.Dispose()
                    If BoxLastColumn(BoxNumCtr) = BoxFirstColumn(BoxNumCtr) Then
                        bx2 = bx2 + linewidthsng
                    End If

                    globprinterpos.X = tmpx : globprinterpos.Y = tmpy

                End If
            ElseIf BoxActiveFlag(BoxNumCtr) = -1 Then
                shadercolor = Color.White
                If BoxShadeFactor(BoxNumCtr) > 0 Then
                    shadercolor = Color.FromArgb(CInt(BoxShadeFactor(BoxNumCtr) / 100 * 255), GetColorFromString(BoxColorStr(BoxNumCtr)))
                End If

                ' Example: first column 2, start row 5, last column 4 and GlobExcelPrintRow 12
                ' give GetExcelColLetter(3) & "5:" & GetExcelColLetter(4) & "12". The +1 moves the
                ' start one sheet column right.
                Dim filllocstr As String = GetExcelColLetter(BoxFirstColumn(BoxNumCtr) + 1) & Format(BoxStartY(BoxNumCtr), "") & ":" & GetExcelColLetter(BoxLastColumn(BoxNumCtr)) & Format(GlobExcelPrintRow, "")
                XLSRepFile.ActiveSheet.Range(filllocstr).Interior.Color = ColorTranslator.ToOle(shadercolor)

            End If
            ' Clearing the flag means a box is drawn only once.
            BoxActiveFlag(BoxNumCtr) = 0
        Next

    End Sub

    ''' <summary>
    ''' Draws a rule from 0.2 character left of the margin, moved right by RepSpecArg characters, to
    ''' the right edge of column TotCols.
    ''' </summary>
    Sub PrintThinLine(ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        Dim linestart, lineend As Object
        Dim linewidth As Int16
        Dim linestartshift As Int16
        Dim linewidthsng As Single
        Dim j As Short

        linestartshift = 0
        If RepSpecArg <> "" Then
            If IsNumeric(RepSpecArg) Then
                ' Non-numeric text leaves the shift at 0, and fractions round to even on
                ' conversion to Int16.
                linestartshift = RepSpecArg
            End If
        End If
        linestart = LM - 0.2 * TwipsPerChar + linestartshift * TwipsPerChar
        lineend = LM + (NameWidth + 2.2) * TwipsPerChar
        For j = 1 To TotCols
            lineend = lineend + ColWidth(j) * TwipsPerChar
        Next

        Dim tmpx, tmpy As Object
        tmpx = globprinterpos.X : tmpy = globprinterpos.Y

        linewidthsng = GlobGridLineWidth
        Dim dotPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 0, 0, 0), linewidthsng)
        Dim yposition, yposition2 As Object
        ' Raises the rule by half the extra line spacing: spacing 1.5 and font height 20 give
        ' Int(0.25 * 20) = 5 units above the cursor.
        yposition = tmpy - Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)

        yposition2 = yposition

        ev.Graphics.DrawLine(dotPen, linestart, yposition, lineend, yposition2)
        dotPen.Dispose()

    End Sub

    ''' <summary>
    ''' RepSpecArg holds an optional line count followed by a quoted position phrase, such as
    ''' 10'After Column 2'; either kind of quote may be used.
    ''' </summary>
    Sub PrintTheVerticalLine(ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RepSpecArg As String,
                                    ByVal DoingThickOne As Short)

        Dim verticalheight As Short
        Dim positioningstring As String
        Dim positioningcode As Short
        Dim tmpstr As String
        Dim tmppos As System.Drawing.PointF
        Dim tmpx, tmpy As Short
        Dim xpos As Single
        Dim yposend, ypos As Object
        Dim termchar1, termchar2 As Int16
        Dim tmpobj As Object
        Dim j, positioningcode2 As Int16
        Dim magicnum As Single
        Dim tmpbounds As Rectangle
        Dim linewidth As Single

        verticalheight = 0

        xpos = 0

        termchar1 = InStr(RepSpecArg, "'", CompareMethod.Text)
        termchar2 = InStr(RepSpecArg, """", CompareMethod.Text)
        ' Uses whichever quote character appears first.
        If termchar2 < termchar1 And termchar2 <> 0 Or termchar2 > 0 And termchar1 = 0 Then
            termchar1 = termchar2
        End If

        verticalheight = 0

        If termchar1 > 1 Then
            tmpstr = Mid(RepSpecArg, 1, termchar1 - 1)
            If tmpstr <> "" Then
                If IsNumeric(tmpstr) Then
                    verticalheight = CInt(tmpstr)
                End If
            End If
            ' Skips the opening quote and drops the last character: for "10'After Column 2'"
            ' (length 18, quote at 3), Mid(s, 4, 14) gives "After Column 2".
            positioningstring = Mid(RepSpecArg, termchar1 + 1, Len(RepSpecArg) - termchar1 - 1)
        Else
            ' With no count, the text is taken to start with a quote at position 1 and end with
            ' one.
            positioningstring = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
        End If

        ' A count of 0 fills to the bottom margin: page height 1100, 3 margin lines and font
        ' height 20 give 1040; from Y 400 with spacing 1.5, Int(640 / 30) = 21 lines.
        If verticalheight = 0 Then
            tmpbounds = ev.PageBounds
            tmpobj = tmpbounds.Height - BottomMarginLines * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height
            verticalheight = Int((tmpobj - globprinterpos.Y) / (GlobLineSpacing * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height))
        End If
        tmpx = CShort(globprinterpos.X) : tmpy = CShort(globprinterpos.Y)

        ' True converts to -1 here, so only -1 doubles the width; passing 1 gives a thin line.
        If DoingThickOne = True Then
            magicnum = GlobGridLineWidth * 2
        Else
            magicnum = GlobGridLineWidth
        End If

        tmpstr = positioningstring
        ' The phrase may appear anywhere, but the number is read from the text after its length.
        ' "Before Column" with no number gives code 0, which lands at column 1's left edge.
        If InStr(tmpstr, "Before Column") <> 0 Then
            positioningstring = "Before Column" : positioningcode = 0
            If Len(tmpstr) > Len(positioningstring) Then
                tmpstr = Mid(tmpstr, Len(positioningstring) + 1)
                If IsNumeric(tmpstr) Then
                    positioningcode = tmpstr
                End If
            End If
        ElseIf InStr(tmpstr, "After Column") <> 0 Then
            ' "After Column n" becomes "Before Column n+1", so both share the x calculation below.
            positioningstring = "Before Column" : positioningcode = 0
            If Len(tmpstr) > Len("After Column") Then
                tmpstr = Mid(tmpstr, Len("After Column") + 1)
                If IsNumeric(tmpstr) Then
                    positioningcode = CShort(tmpstr) + 1
                End If
            End If
        End If
        ypos = globprinterpos.Y
        ' Each line counts Int((spacing - 1) / 2 * height) * 2 + height: spacing 1.5 and height 20
        ' give 30 per line, so 21 lines span 630.
        yposend = ypos + verticalheight * (Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height) * 2 + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)

        ' Option Compare Text makes these matches case-insensitive; a phrase matching no case
        ' leaves xpos at 0, the page's left edge.
        Select Case positioningstring
            Case "Before LineNumber"
                ' One character before the end of the name area.
                xpos = LM + (NameWidth - 1) * TwipsPerChar
            Case "Before LeftMargin", "After LeftMargin"
                xpos = LM - 0.2 * TwipsPerChar
            Case "Before Indent", "After Indent"
                xpos = LM + (Sname - 0.2) * TwipsPerChar
            Case "Before Column"
                xpos = LM + (NameWidth + 2.2) * TwipsPerChar
                If positioningcode > 1 Then
                    For j = 1 To positioningcode - 1
                        xpos = xpos + ColWidth(j) * TwipsPerChar
                    Next
                End If
            Case "After LastColumn"
                xpos = LM + (NameWidth + 2.2) * TwipsPerChar
                For j = 1 To TotCols
                    xpos = xpos + ColWidth(j) * TwipsPerChar
                Next

        End Select

        linewidth = magicnum
        Dim dotPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 0, 0, 0), linewidth)
        ev.Graphics.DrawLine(dotPen, xpos, ypos, xpos, yposend)
        dotPen.Dispose()

        globprinterpos.X = tmpx : globprinterpos.Y = tmpy
    End Sub

    ''' <summary>
    ''' Same span as PrintThinLine but with a doubled pen width, and it is placed from
    ''' globprinterpos.Y directly.
    ''' </summary>
    Sub PrintThickLine(ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RepSpecArg As String)

        Dim linestart, lineend As Object
        Dim linewidth As Int16
        Dim linestartshift As Int16
        Dim tmpx, tmpy As Object
        Dim linewidthsng As Single
        Dim j As Short

        linestartshift = 0
        If RepSpecArg <> "" Then
            If IsNumeric(RepSpecArg) Then
                linestartshift = RepSpecArg
            End If
        End If
        linestart = LM - 0.2 * TwipsPerChar + linestartshift * TwipsPerChar
        lineend = LM + (NameWidth + 2.2) * TwipsPerChar
        For j = 1 To TotCols
            lineend = lineend + ColWidth(j) * TwipsPerChar
        Next

        tmpx = globprinterpos.X : tmpy = globprinterpos.Y
        linewidthsng = GlobGridLineWidth * 2
        Dim yposition, yposition2 As Object
        yposition = globprinterpos.Y - Int((GlobLineSpacing - 1) / 2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)


        yposition2 = yposition
        Dim dotPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 0, 0, 0), linewidthsng)
        ev.Graphics.DrawLine(dotPen, linestart, yposition, lineend, yposition2)
        dotPen.Dispose()
        globprinterpos.X = tmpx : globprinterpos.Y = tmpy

    End Sub

    ''' <summary>
    ''' Val reads the leading number, so "12abc" gives 12; empty or non-numeric text gives 0.
    ''' </summary>
    Sub PrintPageNum(ByVal RepSpecArg As String)
        If RepSpecArg <> "" Then
            PageNum = Val(RepSpecArg)
        Else
            PageNum = 0
        End If
    End Sub


#Region "Reporting Variables"

#End Region
End Module
