Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' Asks for one of the open matrix's column names, like frmAskRowName does for rows. GlobFileMenu
''' gives the caption and GlobInsertStr the name to start with; Select hands the name back in
''' GlobInsertStr with GlobDidOK True, Cancel hands back "" with GlobDidOK False.
''' </summary>
Public Class frmAskColName
    ''' <summary>
    ''' Flag: while set, selection changes are not copied into the text box.
    ''' </summary>
    Dim DoingFormLoad As Integer

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        GlobInsertStr = txtColName.Text
        GlobDidOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobInsertStr = ""
        GlobDidOK = False
        Me.Close()
    End Sub

    Private Sub frmAskColName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SC As Short
        Dim FocusColName As String = GlobInsertStr

        DoingFormLoad = True
        ' Cleared so that closing the window without Select returns an empty name.
        GlobInsertStr = ""
        GlobDidOK = False
        If GlobFileMenu <> "" Then
            Me.Text = GlobFileMenu
        End If
        listColNames.Items.Clear()
        Dim LastCol As Short = EncoreFunctions.GetMatrixMetrics(hMatrixSales, MM_LastCol)
        For SC = 1 To LastCol
            listColNames.Items.Add(EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixSales, SC)))
        Next SC
        ' The starting name is shown, and selected in the list when it is one of the columns.
        listColNames.SelectedIndex = listColNames.FindStringExact(FocusColName)
        txtColName.Text = FocusColName
        DoingFormLoad = False
    End Sub

    Private Sub listColNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listColNames.SelectedIndexChanged
        If Not DoingFormLoad Then
            txtColName.Text = listColNames.GetItemText(listColNames.SelectedItem)
        End If
    End Sub

    Private Sub listColNames_DoubleClick(sender As Object, e As EventArgs) Handles listColNames.DoubleClick
        If listColNames.SelectedIndex >= 0 Then cmdSelect_Click(sender, e)
    End Sub
End Class
