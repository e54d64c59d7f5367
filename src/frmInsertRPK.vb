Imports System.ComponentModel
Imports System.Runtime
Public Class frmInsertRPK
    ''' <summary>
    ''' Each branch stores a tag for the chosen kind in GlobAddNewStr and, where needed, a value in
    ''' GlobInsertStr: the default package name, a chosen file's name and extension, or "DescOnly".
    ''' </summary>
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
        ' Set only when a file picker is dismissed; the form then stays open so the user can
        ' choose again.
        Dim blnCancel As Boolean = False
        ' One picker serves all three file branches, each giving it its own start folder and
        ' filter.
        Dim OpenFileDialog1 As New OpenFileDialog()
        If optTitlePage.Checked Then
            GlobAddNewStr = "TITLE PAGE"
            GlobInsertStr = GlobDefReportPackage
            ' GlobInsertStr is set before this modal dialog opens, so it starts from the default
            ' report package.
            My.Forms.frmInsertTitlePage.ShowDialog()
        ElseIf optMatrixFile.Checked Then
            GlobAddNewStr = "Matrix"
            OpenFileDialog1.InitialDirectory = GlobDataPath
            OpenFileDialog1.Filter = "Matrix files (*.MTX)|*.MTX"
            OpenFileDialog1.RestoreDirectory = True
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Only the result of GetFileAndExtension is stored, not the full path the picker
                ' returned.
                GlobInsertStr = GetFileAndExtension(OpenFileDialog1.FileName)
            Else
                blnCancel = True
            End If
        ElseIf optAutomator.Checked Then
            GlobAddNewStr = "Automator"
            OpenFileDialog1.InitialDirectory = GlobUserPath
            OpenFileDialog1.Filter = "Automator files (*.RCL)|*.RCL"
            OpenFileDialog1.RestoreDirectory = True
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                GlobInsertStr = GetFileAndExtension(OpenFileDialog1.FileName)
            Else
                blnCancel = True
            End If
        ElseIf optTOC.Checked Then
            ' GlobInsertStr is left as it was, holding whatever an earlier action last put there.
            GlobAddNewStr = "TOC"
        ElseIf optDescription.Checked Then
            GlobInsertStr = "DescOnly"
            My.Forms.frmNewRPK.ShowDialog()
            ' Cleared after frmNewRPK returns, so this branch always ends with an empty tag.
            GlobAddNewStr = ""
        ElseIf optStandAloneReport.Checked Then
            ' Like the TOC branch, this sets only the tag.
            GlobAddNewStr = "CURRENT REPORT"
        ElseIf optGraphControl.Checked Then
            GlobAddNewStr = "GRAPH CONTROL"
            GlobInsertStr = GlobDefReportPackage
            My.Forms.frmInsertGraphFormatControl.ShowDialog()
        ElseIf optInsertRPK.Checked Then
            GlobAddNewStr = "Insert"
            OpenFileDialog1.InitialDirectory = GlobUserPath
            OpenFileDialog1.Filter = "Report Package Files (*.RPK)|*.RPK"
            OpenFileDialog1.RestoreDirectory = True
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                GlobInsertStr = GetFileAndExtension(OpenFileDialog1.FileName)
            Else
                blnCancel = True
            End If
        End If
        ' Reached after every branch, so the form closes unless a picker was cancelled.
        If blnCancel <> True Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub optDivider_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub frmInsertRPK_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmInsertRPK_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub optMatrixFile_CheckedChanged(sender As Object, e As EventArgs) Handles optMatrixFile.CheckedChanged

    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        ' The help icon opens article 145 with no anchor in a non-modal page window.
        GlobArticleNum = 145
        GlobArticleAnchor = ""
        My.Forms.frmDisplayWebPage.Show()
    End Sub
End Class
