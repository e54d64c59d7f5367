Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Module ReportingFunctions

    ''' <summary>
    ''' Shared at module level and read only by the custom case below, so it must hold the wanted
    ''' top-left corner before a call with MaxGraphsOnPage 0; left unset it is (0,0), the page
    ''' corner.
    ''' </summary>
    Public globprinterpos As PointF

    'Assumes margin on top of title
    'Graph Width and Height y Height percenage
    Public Sub GetGraphRectangleCoordinates(ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByVal GraphNumOnPage As Int16, MaxGraphsOnPage As Int16, PageWidth As Integer, PageHeight As Integer, ByVal DefaultMargin As Int16, TitleMarginPct As Double, GraphSizePct As Double)

        Dim margin As Integer = DefaultMargin
        ' The title band is a percentage of the page height and is taken off the top only; with
        ' PageHeight 1100 and TitleMarginPct 10 it is 110, leaving 990 for the grid rows.
        Dim marginbefore As Int32 = CInt(TitleMarginPct * PageHeight / 100)
        Dim ActualPageHeight As Int32 = PageHeight - marginbefore

        ' Results come back only through the four ByRef arguments; a MaxGraphsOnPage that matches
        ' no case, such as 3, leaves all four as the caller passed them.
        Select Case MaxGraphsOnPage

            Case 0 'Custom Sized and position

                ' Position comes from globprinterpos and both sides use the same percentage of the
                ' full page, so the graph keeps the page's aspect ratio; GraphNumOnPage,
                ' DefaultMargin and the title band play no part here.
                Left = CInt(globprinterpos.X)
                Top = CInt(globprinterpos.Y)
                Width = CInt(PageWidth * GraphSizePct / 100)
                Height = CInt(PageHeight * GraphSizePct / 100)

            Case 1

                ' One graph fills the page inside the margin below the title: with width 850,
                ' height 1100, margin 25 and a 110 title band it gets Left 25, Top 135, Width 800,
                ' Height 940.
                Left = margin
                Width = PageWidth - margin * 2
                Top = marginbefore + margin
                Height = ActualPageHeight - margin * 2

            Case 2

                ' Graph 1 takes the left half; any other number, not only 2, falls to the else
                ' branch and takes the right half.
                If GraphNumOnPage = 1 Then

                    Left = margin
                    Width = CInt(PageWidth / 2 - margin * 2)
                    Top = marginbefore + margin
                    Height = ActualPageHeight - margin * 2

                Else

                    Left = CInt(PageWidth / 2 + margin)
                    Width = CInt(PageWidth / 2 - margin * 2)
                    Top = marginbefore + margin
                    Height = ActualPageHeight - margin * 2

                End If

            Case 4

                ' Size is set before the position branches, so a GraphNumOnPage outside 1 to 4
                ' still gets Width and Height but keeps the Left and Top it came with.
                Width = CInt(PageWidth / 2 - margin * 2)
                Height = CInt(ActualPageHeight / 2 - margin * 2)

                ' Numbering runs down each column before moving across: 1 top-left, 2 bottom-left,
                ' 3 top-right, 4 bottom-right; with the sizes above, graph 2 gets Top CInt(110 +
                ' 25 + 495) = 630 and Width CInt(425 - 50) = 375.
                If GraphNumOnPage = 1 Then

                    Left = margin
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 2 Then
                    Left = margin
                    Top = CInt(marginbefore + margin + ActualPageHeight / 2)

                ElseIf GraphNumOnPage = 3 Then

                    Left = CInt(PageWidth / 2 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 4 Then

                    Left = CInt(PageWidth / 2 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                End If

            Case 6

                ' Three columns of two rows, numbered down each column as in the four-graph grid,
                ' with columns starting at 0, one third and two thirds of PageWidth plus the
                ' margin.
                Width = CInt(PageWidth / 3 - margin * 2)
                Height = CInt(ActualPageHeight / 2 - margin * 2)


                If GraphNumOnPage = 1 Then

                    Left = margin
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 2 Then
                    Left = margin
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                ElseIf GraphNumOnPage = 3 Then

                    Left = CInt(PageWidth / 3 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 4 Then

                    Left = CInt(PageWidth / 3 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                ElseIf GraphNumOnPage = 5 Then

                    Left = CInt(PageWidth * 2 / 3 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 6 Then

                    Left = CInt(PageWidth * 2 / 3 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                End If

            Case 8


                ' Four columns of two rows, numbered the same way; with width 850 and margin 25
                ' each graph is CInt(162.5) = 162 wide, since CInt rounds halves to the even
                ' number.
                Width = CInt(PageWidth / 4 - margin * 2)
                Height = CInt(ActualPageHeight / 2 - margin * 2)


                If GraphNumOnPage = 1 Then

                    Left = margin
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 2 Then
                    Left = margin
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                ElseIf GraphNumOnPage = 3 Then

                    Left = CInt(PageWidth / 4 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 4 Then

                    Left = CInt(PageWidth / 4 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)

                ElseIf GraphNumOnPage = 5 Then

                    Left = CInt(PageWidth * 2 / 4 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 6 Then

                    Left = CInt(PageWidth * 2 / 4 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)


                ElseIf GraphNumOnPage = 7 Then

                    ' The last column starts at three quarters of the width, so a width of 850
                    ' gives Left CInt(637.5 + 25) = 662.
                    Left = CInt(PageWidth * 3 / 4 + margin)
                    Top = marginbefore + margin

                ElseIf GraphNumOnPage = 8 Then

                    Left = CInt(PageWidth * 3 / 4 + margin)
                    Top = CInt(marginbefore + ActualPageHeight / 2 + margin)


                End If

        End Select
    End Sub


End Module
