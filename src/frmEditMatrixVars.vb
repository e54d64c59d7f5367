Public Class frmEditMatrixVars
    ''' <summary>
    ''' Fills the list box with every variable name in hMatrixSales by walking indices 1 through the
    ''' count, converting each returned pointer to text with GetAPIString; because the list box is
    ''' Sorted, names appear alphabetically rather than in matrix order.
    ''' </summary>
    Private Sub LoadMatrixVarNames()
        ' Clear the list of matrix vars currently displayed in listbox.
        listMatrixVarNames.Items.Clear()

        Dim MatrixVarIndex As Short
        Dim MatrixVarName As String
        Dim MatrixVarCount As Short = GetMatrixVarCount(hMatrixSales)

        ' With a count of zero the loop never runs, nothing gets selected, and both text boxes
        ' stay empty.
        For MatrixVarIndex = 1 To MatrixVarCount
            Dim pointerMatrixVarName As Integer
            pointerMatrixVarName = GetMatrixVarName(hMatrixSales, MatrixVarIndex)
            MatrixVarName = GetAPIString(pointerMatrixVarName)
            listMatrixVarNames.Items.Add(MatrixVarName)
        Next MatrixVarIndex

        ' Set the first varibale to be selected (Events will take care
        ' of the populating the rest of the controls for the first variable).
        If listMatrixVarNames.Items.Count > 0 Then
            listMatrixVarNames.SelectedIndex = 0
        End If

    End Sub

    Private Sub frmEditMatrixVars_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Show the form and load the simulation variables
        LoadMatrixVarNames()
    End Sub

    ''' <summary>
    ''' The value is looked up by name, not position, so the sorted order of the list does not
    ''' matter here.
    ''' </summary>
    Private Sub listMatrixVarNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listMatrixVarNames.SelectedIndexChanged
        ' Refresh the display fields in the form with the currently selected variable info.
        Dim MatrixVarName As String = listMatrixVarNames.SelectedItem
        txtMatrixVarName.Text = MatrixVarName

        txtVarValue.Text = GetAPIString(GetMatrixVar(hMatrixSales, MatrixVarName, ""))
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Writes to whatever name is in txtMatrixVarName, so editing that box saves under the
        ' typed name rather than the selected one.
        SetMatrixVar(hMatrixSales, (txtMatrixVarName.Text), (txtVarValue.Text))
        ' The program's settings are read back from the matrix, so Save writes the new value.
        GetMatrixVarsFromFile(hMatrixSales)
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Closes without writing anything back to the matrix.
        Close()
    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs)
        GlobArticleNum = 8
        GlobArticleAnchor = "EditMatrixVars"
        frmDisplayWebPage.Show()
    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        ' Both globals are set before frmDisplayWebPage is shown.
        GlobArticleNum = 8
        GlobArticleAnchor = "EditMatrixVars"
        frmDisplayWebPage.Show()
    End Sub
End Class
