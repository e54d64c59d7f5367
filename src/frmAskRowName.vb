Option Compare Text
Imports System.Windows.Forms
Public Class frmAskRowName
    ''' <summary>
    ''' Name passed in through GlobInsertStr; written back into the text box after the list is
    ''' filled.
    ''' </summary>
    Dim FocusRowName As String
    Dim GlobStartChar As Long
    ''' <summary>
    ''' Flag: while set, selection changes are not copied into the text box and the order buttons
    ''' leave the list alone.
    ''' </summary>
    Dim DoingFormLoad As Integer

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        GlobInsertStr = txtRowName.Text
        GlobDidOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobInsertStr = ""
        GlobDidOK = False
        Me.Close()
    End Sub

    Private Sub frmAskRowName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FocusRowName = GlobInsertStr
        DoingFormLoad = True
        ' Cleared so that closing the window without Select returns an empty name.
        GlobInsertStr = ""
        If GlobFileMenu <> "" Then
            Me.Text = GlobFileMenu
        End If
        DoingFormLoad = False
        ResetRowOrderButtons("Natural")
        optNaturalOrder.Checked = True
        txtRowName.Text = FocusRowName

    End Sub

    Private Sub listRowNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listRowNames.SelectedIndexChanged
        ' this code added so field name and selected row name in sync
        If Not DoingFormLoad Then
            txtRowName.Text = listRowNames.GetItemText(listRowNames.SelectedItem)
        End If
    End Sub

    Private Sub ResetRowOrderButtons(GlobRowOrder As String)
        Dim SR As Short
        Dim SaveRow As String = txtRowName.Text ' saves text value so it is not lost by Clear

        ' Natural must clear and reload from the matrix, because turning Sorted off does not
        ' restore the earlier order.
        Select Case GlobRowOrder  'resets row order when new row is added
            Case "Alpha"
                DoingFormLoad = True
                listRowNames.Sorted = True
                DoingFormLoad = False
            Case "Natural"
                ' set back
                listRowNames.Sorted = False
                listRowNames.Items.Clear()
                Dim LastRow As Short = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
                ' Slot 0 stays unused so indexes match row numbers: LastRow 3 gives slots 0 to 3
                ' and lists rows 1 to 3.
                Dim RowNames(LastRow) As String
                For SR = 1 To LastRow
                    RowNames(SR) = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, SR, 0))
                    listRowNames.Items.Add(CStr(RowNames(SR)))
                Next SR
        End Select

        ' Clearing or sorting can change the selection, whose handler overwrites the text box, so
        ' the saved text returns.
        txtRowName.Text = SaveRow

    End Sub

    Private Sub optNaturalOrder_CheckedChanged(sender As Object, e As EventArgs) Handles optNaturalOrder.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being checked, so
        ' both handlers run.
        If Not DoingFormLoad Then ResetRowOrderButtons("Natural")
        DoingFormLoad = False
    End Sub

    Private Sub optAlphabeticalOrder_CheckedChanged(sender As Object, e As EventArgs) Handles optAlphabeticalOrder.CheckedChanged
        If Not DoingFormLoad Then ResetRowOrderButtons("Alpha")
        DoingFormLoad = False
    End Sub


End Class
