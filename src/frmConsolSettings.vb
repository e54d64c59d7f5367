''' <summary>
''' Loads the shared global consolidation preferences into the dialog's controls and writes them
''' back only when OK is clicked; Cancel closes without changing any global. Text preferences map
''' onto check boxes: "Both" or "Consol" for averages, "All" or "Non-Zero" for counting, and
''' "ConsolNodesFirst" or "ConsolNodesLast" for column order. Browse only fills the text box, so a
''' chosen list file is saved only if OK follows.
''' </summary>
Public Class frmConsolSettings
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmConsolSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any stored value other than "Both" leaves averages unchecked.
        If GlobConsolPref = "Both" Then
            checkCalcCountAvg.Checked = True
        Else
            checkCalcCountAvg.Checked = False
        End If
        ' Any value other than "All", including an empty one, shows as checked (non-zero only).
        If GlobConsolCountPref = "All" Then
            checkNonZeroOnly.Checked = False
        Else
            checkNonZeroOnly.Checked = True
        End If
        checkSetConsolNodeNames.Checked = GlobConsolCreateNodeNames
        checkFullCompanyNames.Checked = GlobUseByrowLongNames
        ' The spinner keeps the default 0 to 100 range, so a stored value outside it throws here.
        spinByRowDecimals.Value = GlobByRowDecimals
        If GlobByColPref = "ConsolNodesFirst" Then
            checkConsolNodesFirst.Checked = True
        Else
            checkConsolNodesFirst.Checked = False
        End If
        txtDefaultConsolidationList.Text = GlobConsolListFileName
    End Sub

    Private Sub cmdBrowseDefConsolList_Click(sender As Object, e As EventArgs) Handles cmdBrowseDefConsolList.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.InitialDirectory = GlobDataPath
        OpenFileDialog1.Filter = "Consolidation List files (*.SCL)|*.SCL"
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim InputFileName As String = OpenFileDialog1.FileName
            If Not InputFileName = "" Then
                txtDefaultConsolidationList.Text = InputFileName
            Else : Exit Sub
            End If
        Else : Exit Sub
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If checkCalcCountAvg.Checked = True Then
            GlobConsolPref = "Both"
        Else
            GlobConsolPref = "Consol"
        End If
        If checkNonZeroOnly.Checked = False Then
            GlobConsolCountPref = "All"
        Else
            GlobConsolCountPref = "Non-Zero"
        End If
        GlobConsolCreateNodeNames = checkSetConsolNodeNames.Checked
        GlobUseByrowLongNames = checkFullCompanyNames.Checked
        GlobByRowDecimals = spinByRowDecimals.Value
        If checkConsolNodesFirst.Checked = True Then
            GlobByColPref = "ConsolNodesFirst"
        Else
            GlobByColPref = "ConsolNodesLast"
        End If
        GlobConsolListFileName = txtDefaultConsolidationList.Text
        ' Runs after every global above is written, so anything it reads sees the new choices.
        SetGlobSCLFileName(GlobModelName)
        Me.Close()
    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        ' The article globals are set before the page form is shown; the empty anchor replaces any
        ' earlier one.
        GlobArticleNum = 15
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

End Class
