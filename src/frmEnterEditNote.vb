''' <summary>
''' Lets the user edit either the note of the focused sales-grid cell or the graph-level note,
''' exchanging data through shared globals rather than return values. Load reads the focus row and
''' column, fetches that cell's note, and picks graph mode only when GlobIsLiked and
''' GlobDoingBoomerMode both hold. OK sets GlobDidOK to -1 and writes either the graph note and its
''' colour back to globals or the cell note through UpdateNote; Cancel, or closing any other way,
''' leaves GlobDidOK at the 0 that Load set. The arrow pictures step the focus column through
''' DoNextCol, which saves the shown note first, so RowName and ColName keep naming the cell the
''' text box belongs to.
''' </summary>
Public Class frmEnterEditNote
    ''' <summary>
    ''' Row and column names of the cell whose note is shown; RowName is set only in Load, while
    ''' ColName also changes when DoNextCol moves the focus column.
    ''' </summary>
    Dim RowName As String
    Dim ColName As String
    ''' <summary>
    ''' Cell note text as last read from GetNote or saved by DoNextCol.
    ''' </summary>
    Dim NoteStr As String

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        'Close the form and signal that Cancel was pressed
        GlobDidOK = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any argument other than "GraphNote" gives the cell layout, which hides the colour box.
    ''' </summary>
    Private Sub SetNoteLabels(LabelTypeStr As String)
        'set the left side label and note label visible based on 
        'whether we are dealing with a cell note or graph note.
        If LabelTypeStr = "GraphNote" Then
            lblGraphNote.Visible = True
            txtGraphNote.Visible = True
            lblNote.Visible = False
            txtNote.Visible = False
            ' Set the left side labels and tests to the graphnote before exiting
            lblGraphNote.Left = lblNote.Left
            lblGraphNote.Top = lblNote.Top
            txtGraphNote.Top = txtNote.Top
            ' The graph text box goes just right of its label plus a tenth of the label width:
            ' with lblNote at left 52 and a label width of 93, that is 52 + 93 + 9.3, rounded to
            ' 154.
            txtGraphNote.Left = lblGraphNote.Left + lblGraphNote.Width + lblGraphNote.Width * 0.1
            'set up the note color display
            gboxNoteColor.Visible = True
            gboxNoteColor.Left = optGraphLevel.Left
            ' The colour box sits two option heights below optGraphLevel: 150 + 2 × 23 = 196.
            gboxNoteColor.Top = optGraphLevel.Top + optGraphLevel.Height * 2
        Else
            'Set the left side labels and tests to the cell note before exiting
            lblGraphNote.Visible = False
            txtGraphNote.Visible = False
            gboxNoteColor.Visible = False
            lblNote.Visible = True
            txtNote.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' After a known value the three options and the text colour agree; setting Checked from code
    ''' raises no Click, so the colour is set here rather than left to the Click handlers. An empty
    ''' string counts as Neutral, and any other string leaves options and colour as they were.
    ''' </summary>
    Private Sub SetNoteColor(ColorStr As String)
        Select Case ColorStr
            Case "Good"
                optGood.Checked = True
                optBad.Checked = False
                optNeutral.Checked = False
                txtGraphNote.ForeColor = Color.Green
            Case "Bad"
                optGood.Checked = False
                optBad.Checked = True
                optNeutral.Checked = False
                txtGraphNote.ForeColor = Color.Red
            Case "Neutral", ""
                optGood.Checked = False
                optBad.Checked = False
                optNeutral.Checked = True
                txtGraphNote.ForeColor = Color.Black
            Case Else

        End Select
    End Sub

    Private Sub frmEnterEditNote_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load up a dialog box to get the note for the current graph
        ' Get the existing note and place it in the dialog box.
        'where the note String will be Updated and add the note
        'to the note Object
        Me.Show() 'display the form
        ' Get the currently displayed range
        GlobDidOK = 0
        ' These names, taken from the focused cell of the sales matrix, are the key passed to
        ' GetNote and UpdateNote.
        RowName = GetAPIString(GetRowName(hMatrixSales, FocusRow, 1))
        ColName = GetAPIString(GetColName(hMatrixSales, FocusCol))
        NoteStr = GetNote(RowName, ColName)
        ' Set up two modes, note for the graph and  note for the current cell.  If the Graph is 
        ' color coded as lked (last year sales data consistently evaluated against the current graph)
        ' then Put the input form in the mode gor entering/editing graph level notes.  otherwise
        ' put it in note entry mode.
        lblRowName.Text = "Row: " & RowName
        lblColName.Text = ColName

        ' Changing Checked below raises the level options' CheckedChanged handlers, which redo the
        ' layout; the calls in each branch still set the final state.
        If GlobIsLiked And GlobDoingBoomerMode = True Then
            SetNoteLabels("GraphNote")
            SetNoteColor(GLobGraphNoteColorStr)
            optGraphLevel.Enabled = True
            optGraphLevel.Checked = True
            optCellLevel.Checked = False
            gboxColumnSelector.Enabled = False
            txtGraphNote.Text = GlobGraphLevelNoteStr
            txtGraphNote.Select()
        Else
            SetNoteLabels("CellNote")
            ' With the graph option disabled in cell mode, the user can reach the graph note only
            ' when Load chose graph mode.
            optGraphLevel.Enabled = False
            optGraphLevel.Checked = False
            optCellLevel.Checked = True
            gboxColumnSelector.Enabled = True
            ' place the word processing cursor in the Note text box.
            txtNote.Text = NoteStr
            txtNote.Select()
        End If
    End Sub



    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Set teh dialog OK flag to true.
        GlobDidOK = -1
        ' The colour string is built so SetNoteColor maps it back to the same option: anything not
        ' Good or Bad is saved as Neutral.
        If optGraphLevel.Checked Then
            GlobGraphLevelNoteStr = txtGraphNote.Text
            If optGood.Checked Then
                GLobGraphNoteColorStr = "Good"
            ElseIf optBad.Checked Then
                GLobGraphNoteColorStr = "Bad"
            Else
                GLobGraphNoteColorStr = "Neutral"
            End If
        Else
            'update the note value in the note object and 
            'the database
            UpdateNote(RowName, ColName, txtNote.Text)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Offset is +1 or -1 from the arrow pictures. The new column number must lie from 1 to the
    ''' row's column count from IFMGetNumCols; at column 5 of 5, a right step gives 6, so it only
    ''' beeps and nothing is saved. On a valid step the note is saved under the old ColName before
    ''' ColName is replaced, then the focus moves and the new cell's note is loaded.
    ''' </summary>
    Private Sub DoNextCol(Offset As Short)
        Dim Ret As Integer
        Dim RowNum As Short
        Dim ColNum As Short
        ' Get the Row and Col number from the Input Form
        Ret = FocusCol
        Ret = IFMGetFocusCell(hInput * -1, RowNum, ColNum)
        ColNum = ColNum + Offset
        Ret = IFMGetNumCols(hInput, RowNum)
        If (ColNum > 0 And ColNum <= Ret) Then
            NoteStr = txtNote.Text
            UpdateNote(RowName, ColName, NoteStr)
            FocusCol = 0
            Ret = IFMGetCellAddress(hInput, RowNum, ColNum, FocusRow, FocusCol)
            Ret = IFMSetFocusCell(hInput, hMatrixSales, FocusRow, FocusCol)
            ColName = GetAPIString(GetColName(hMatrixSales, FocusCol))
            lblColName.Text = ColName
            NoteStr = GetNote(RowName, ColName)
            txtNote.Text = NoteStr
        Else
            Beep()
        End If

    End Sub


    Private Sub pictRight_Click(sender As Object, e As EventArgs) Handles pictRight.Click
        DoNextCol(1)

    End Sub

    Private Sub pictLeft_Click(sender As Object, e As EventArgs) Handles pictLeft.Click
        DoNextCol(-1)
    End Sub

    ''' <summary>
    ''' optGraphLevel and optCellLevel share the form as container, so one switch unchecks the other
    ''' and both handlers run the same branch, reloading the note text each time.
    ''' </summary>
    Private Sub optGraphLevel_CheckedChanged(sender As Object, e As EventArgs) Handles optGraphLevel.CheckedChanged
        If optGraphLevel.Checked = True Then
            'Put the current graphnote in the text box
            txtNote.Text = GlobGraphLevelNoteStr
            'Create the displays for the graphNote
            SetNoteLabels("GraphNote")
            gboxColumnSelector.Enabled = False
        Else
            'user has switched to a cell level note.
            'Get teh Note Data, For the user selected cell and place it in the text box.
            NoteStr = GetNote(RowName, ColName)
            txtNote.Text = NoteStr
            'Establish the displays for the cell note
            SetNoteLabels("CellNote")
            gboxColumnSelector.Enabled = True
        End If
    End Sub

    Private Sub optCellLevel_CheckedChanged(sender As Object, e As EventArgs) Handles optCellLevel.CheckedChanged
        If optCellLevel.Checked = False Then
            'Put the current graphnote in the text box
            txtNote.Text = GlobGraphLevelNoteStr
            'Create the displays for the graphNote
            SetNoteLabels("GraphNote")
            gboxColumnSelector.Enabled = False
        Else
            'user has switched to a cell level note.
            'Get teh Note Data, For the user selected cell and place it in the text box.
            NoteStr = GetNote(RowName, ColName)
            txtNote.Text = NoteStr
            'Establish the displays for the cell note
            SetNoteLabels("CellNote")
            gboxColumnSelector.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Click fires only on user clicks, so these handlers recolour the graph note for user choices
    ''' while SetNoteColor covers changes made in code.
    ''' </summary>
    Private Sub optGood_Click(sender As Object, e As EventArgs) Handles optGood.Click
        If optGood.Checked = True Then
            txtGraphNote.ForeColor = Color.Green
        End If
    End Sub

    Private Sub optBad_Click(sender As Object, e As EventArgs) Handles optBad.Click
        If optBad.Checked = True Then
            txtGraphNote.ForeColor = Color.Red
        End If
    End Sub

    Private Sub optNeutral_Click(sender As Object, e As EventArgs) Handles optNeutral.Click
        If optNeutral.Checked = True Then
            txtGraphNote.ForeColor = Color.Black
        End If
    End Sub

    Private Sub optGood_CheckedChanged(sender As Object, e As EventArgs) Handles optGood.CheckedChanged

    End Sub

    Private Sub optBad_CheckedChanged(sender As Object, e As EventArgs) Handles optBad.CheckedChanged

    End Sub

    Private Sub optNeutral_CheckedChanged(sender As Object, e As EventArgs) Handles optNeutral.CheckedChanged

    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        ' The help article number and anchor are passed through shared globals, set before the
        ' page form is shown.
        GlobArticleNum = 150
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
