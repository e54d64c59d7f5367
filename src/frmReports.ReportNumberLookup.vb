Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the 1-based slot of the first name matching TempRepFile, or 0 when none matches.
    ''' With duplicate names, the lowest slot wins.
    ''' </summary>
    Private Function GetRepNumFromFile(ByVal TempRepFile As String) As Short
        Dim Num As Short

        For Num = 1 To NumReps
            ' Under Option Compare Text this match ignores case, so "Sales.rep" finds "SALES.REP".
            ' The jump leaves Num at the matching slot.
            If TempRepFile = RepFile(Num) Then GoTo FoundRepNum
        Next Num

FoundRepNum:

        ' If no match is found, the loop leaves Num one past the end. With NumReps = 3, a miss
        ' leaves Num = 4, which fails this test and gives 0, while a match at slot 2 gives 2.
        If Num <= NumReps Then
            GetRepNumFromFile = Num
        Else
            GetRepNumFromFile = 0
        End If
    End Function

End Class
