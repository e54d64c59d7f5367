''' <summary>
''' Fills the month list and clears the shared insert string on load, so closing with Cancel leaves
''' it empty. OK then stores the first three letters of the month text, a space and the typed year,
''' or the year alone when no month is chosen.
''' </summary>
Public Class frmSelectMonthYear
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim ActYecSel As String
        Dim XXXMonthSel As String

        ActYecSel = txtYear.Text
        XXXMonthSel = comboLastAct.Text
        ' Text shorter than three characters is kept whole; "January" becomes "Jan".
        If Len(XXXMonthSel) >= 3 Then
            XXXMonthSel = Mid$(XXXMonthSel, 1, 3)
        End If
        ' Blank text, or text starting "<Se", counts as no month chosen.
        If XXXMonthSel = "<Se" Or XXXMonthSel = "" Then
            GlobInsertStr = ActYecSel
        Else
            GlobInsertStr = XXXMonthSel + " " + ActYecSel
        End If
        Me.Close()
    End Sub
    Private Sub frmSelectMonthYear_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim I As Integer
        Dim SelectMonth As Integer

        SelectMonth = GlobImportmonth
        For I = 1 To 12
            comboLastAct.Items.Add(DateAndTime.MonthName(I))
        Next I
        txtYear.Text = Format(GlobImportYear, "")
        If GlobFYEnd <> 12 Then
            SelectMonth = GlobImportmonth Mod (12 - GlobFYEnd)
        End If
        GlobInsertStr = ""
    End Sub

End Class
