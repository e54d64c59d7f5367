Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' Find and Replace dialog of the script editor (frmAutomation) and the report specification
''' editor (frmEdit). GlobFileMenu brings the mode in, "Find" or "Replace", and takes the search
''' text back out; GlobInsertStr takes back the scope ("Selected", "Rest" or "All"), in Replace
''' mode GlobAddNewStr the replacement text, and GlobDidOK is True only when OK was pressed.
''' </summary>
Public Class frmFindReplace
    ''' <summary>
    ''' Search text and scope of the last OK. The callers copy GlobFileMenu and GlobInsertStr into
    ''' their saved search whichever way the dialog closes, so Cancel hands these back unchanged
    ''' and Find Next keeps working on the last search.
    ''' </summary>
    Dim LastFindStr As String = ""
    Dim LastScope As String = "All"
    ''' <summary>
    ''' True in Replace mode; only then is GlobAddNewStr handed back.
    ''' </summary>
    Dim DoReplace As Boolean

    Private Sub frmFindReplace_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DoReplace = (GlobFileMenu = "Replace")
        Me.Text = GlobFileMenu
        cmdOK.Text = GlobFileMenu
        lblReplace.Visible = DoReplace
        txtReplace.Visible = DoReplace

        txtFind.Text = LastFindStr
        If LastScope = "Selected" Then
            optSelected.Checked = True
        ElseIf LastScope = "Rest" Then
            optRest.Checked = True
        Else
            optAll.Checked = True
        End If
        cmdOK.Enabled = (txtFind.Text <> "")

        ' Closing with the window's X returns the same as Cancel.
        GlobFileMenu = LastFindStr
        GlobInsertStr = LastScope
        GlobDidOK = False
        txtFind.SelectAll()
        Me.ActiveControl = txtFind
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        LastFindStr = txtFind.Text
        If optSelected.Checked Then
            LastScope = "Selected"
        ElseIf optRest.Checked Then
            LastScope = "Rest"
        Else
            LastScope = "All"
        End If
        GlobFileMenu = LastFindStr
        GlobInsertStr = LastScope
        If DoReplace Then GlobAddNewStr = txtReplace.Text
        GlobDidOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobDidOK = False
        Me.Close()
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged
        cmdOK.Enabled = (txtFind.Text <> "")
    End Sub
End Class
