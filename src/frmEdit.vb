Option Compare Text
Option Explicit On
''' <summary>
''' Edits one report specification file in rtxtCodeWindow beside a list of commands loaded from a
''' CSV list file. Values pass to and from frmFindReplace and the rest of the program only through
''' the Glob variables.
''' </summary>
Public Class frmEdit
    ''' <summary>
    ''' Search text and mode ("Selected", "Rest", or anything else meaning all) from the last Find
    ''' or Replace dialog, and in "Selected" mode the end of the selection searched. They are kept
    ''' so Find Next and Find Previous can repeat the search without the dialog.
    ''' </summary>
    Dim FindStr As String
    Dim FindStyle As String
    Dim FindSelEnd As Integer
    ''' <summary>
    ''' Unsaved-changes flag. Every TextChanged sets it, and only a save, a load or a "No" at the
    ''' save prompt clears it.
    ''' </summary>
    Dim RepChangedForSave As Boolean = False
    ''' <summary>
    ''' Whole-text snapshot taken before a Replace or a drag-drop insert. While it is non-empty,
    ''' Undo restores it instead of using the control's own undo, giving one level of undo for those
    ''' bulk edits.
    ''' </summary>
    Dim PriortoReplaceStr As String = ""
    ''' <summary>
    ''' Parallel arrays indexed 1 to NumEntries, one slot per list-file row. Slot 0 is allocated but
    ''' never filled.
    ''' </summary>
    Dim CommandName() As String
    Dim CommandGroup() As String
    Dim CommandSummary() As String
    Dim CommandExample() As String
    Dim ContextID() As Int16
    Dim TextLine() As String
    ''' <summary>
    ''' Filled by ShellSortStringArray and read here as entry indices in the sorted order of
    ''' CommandGroup, with equal groups next to each other.
    ''' </summary>
    Dim TempRank() As Int16
    Dim NumEntries As Int16
    ''' <summary>
    ''' Path of the file being edited, taken from GlobInsertStr at load and reused for every save.
    ''' </summary>
    Dim RepFileName As String
    ''' <summary>
    ''' Fills the command arrays from a CSV list file. "Command" and "Report" pick their own list
    ''' files, and any other value picks the matrix variable list.
    ''' </summary>
    Private Sub LoadCommandHelper(ActiveStr As String)
        Dim FileName As String
        If ActiveStr = "Command" Then
            FileName = GetCommandListFile(GlobModelName, "AutomatorListFile")
        ElseIf ActiveStr = "Report" Then
            FileName = GetCommandListFile(GlobModelName, "RepSpecListFile")
        Else
            FileName = GetCommandListFile(GlobModelName, "MatrixVarListFile")
        End If
        listFiles.Items.Clear()
        Dim LineItem, TempStr As String
        Dim I, FoundPos As Int16
        Using sr As New IO.StreamReader(FileName)
            ' The first line is skipped. The second line's second field holds the entry count, and
            ' an empty or non-numeric count leaves NumEntries at 0, so no rows are read.
            LineItem = sr.ReadLine
            LineItem = sr.ReadLine
            TempStr = GetCSVItem(LineItem, 2)
            NumEntries = 0
            If TempStr <> "" Then
                If IsNumeric(TempStr) Then NumEntries = CInt(TempStr)
            End If
            If NumEntries > 0 Then
                ReDim CommandName(NumEntries)
                ReDim CommandGroup(NumEntries)
                ReDim CommandSummary(NumEntries)
                ReDim CommandExample(NumEntries)
                ReDim ContextID(NumEntries)
                ReDim TextLine(NumEntries)
                ReDim TempRank(NumEntries)
                I = 0
                ' Stops at the count or at end of file, whichever comes first. Fields are 1 name,
                ' 2 group, 3 summary, 4 example and 6 help context ID; field 5 is not read.
                While (Not sr.EndOfStream) And I < NumEntries
                    LineItem = sr.ReadLine
                    I = I + 1
                    TextLine(I) = LineItem
                    CommandName(I) = GetCSVItem(LineItem, 1)
                    listFiles.Items.Add(CommandName(I))
                    CommandGroup(I) = GetCSVItem(LineItem, 2)
                    CommandSummary(I) = GetCSVItem(LineItem, 3)
                    TempStr = GetCSVItem(LineItem, 6)
                    ContextID(I) = 0 'context ID optional - 5/16/2019
                    If TempStr <> "" Then
                        If IsNumeric(TempStr) Then ContextID(I) = CInt(TempStr)
                    End If
                    TempStr = GetCSVItem(LineItem, 4)
                    ' Single quotes in the example become double quotes, so a stored example Print
                    ' 'Total' is inserted as Print "Total".
                    FoundPos = InStr(TempStr, "'")
                    While FoundPos > 0
                        Mid(TempStr, FoundPos, 1) = Chr(34)
                        FoundPos = InStr(TempStr, "'")
                    End While
                    CommandExample(I) = TempStr
                End While
                NumEntries = I
                ReDim Preserve CommandGroup(NumEntries)
                ReDim Preserve TempRank(NumEntries)
            End If
        End Using
        comboPath.Items.Clear()
        comboPath.Items.Add("All")
        Dim LastPath As String
        ' After the sort, equal groups sit together, so each group is added once by comparing it
        ' with the previous one. For example, groups B, A, A give All, A, B.
        If NumEntries > 0 Then
            ShellSortStringArray(CommandGroup, TempRank)
            LastPath = CommandGroup(TempRank(1))
            comboPath.Items.Add(LastPath)
            For I = 2 To NumEntries
                If CommandGroup(TempRank(I)) <> LastPath Then
                    LastPath = CommandGroup(TempRank(I))
                    comboPath.Items.Add(LastPath)
                End If
            Next
        End If
        ' Setting index 0 after the Clear raises SelectedIndexChanged, whose handler refills
        ' listFiles with every name and replaces the items added above.
        comboPath.SelectedIndex = 0
    End Sub
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Reads the file line by line through the late-bound FileSystemObject, where mode 1 is
    ''' reading. If the file is missing, the text, flag and title are left as they were.
    ''' </summary>
    Private Sub ReadRepFile(FileName As String)
        Dim TempStr = ""
        If FileExists(FileName) Then
            Dim objFSO = CreateObject("Scripting.FileSystemObject")
            Dim objTextStream = objFSO.GetFile(FileName)
            Dim objTr = objTextStream.openastextstream(1)
            While Not objTr.AtEndOfStream
                ' Each line is suffixed with a newline, so lines A and B become A newline B
                ' newline.
                TempStr = TempStr & objTr.ReadLine & vbNewLine
            End While
            objTr.close
            rtxtCodeWindow.Text = TempStr
            ' Setting Text above raised TextChanged and set the flag, so it is cleared again here.
            ' The snapshot is cleared so Undo cannot bring back the previous text.
            RepChangedForSave = False
            Me.Text = "Report File Editor: " + FileName
            lblFileName.Text = FileName
            PriortoReplaceStr = ""
        End If
    End Sub
    Private Sub SaveRepFile(FileName As String)
        ' Writes the box's lines as plain text ended by CR LF, where the spec reader splits them,
        ' dropping the bold and colour used to mark inserts and matches.
        IO.File.WriteAllText(FileName, Join(rtxtCodeWindow.Lines, vbCrLf))
        RepChangedForSave = False
    End Sub
    Private Sub frmEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The file path arrives in GlobInsertStr, and this form always lists the report commands.
        RepFileName = GlobInsertStr
        ReadRepFile(RepFileName)
        LoadCommandHelper("Report")
    End Sub

    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click
        ' RepNeedToSave is False unless the user cancelled the save prompt. Because the flag is
        ' then already clear, the FormClosing check raised by Close asks nothing more.
        If RepNeedToSave() = False Then
            GlobAddNewStr = "NotOK"
            Me.Close()
        End If
    End Sub

    Private Sub pictRun_Click(sender As Object, e As EventArgs) Handles pictRun.Click
        ' Saves without asking, so the FormClosing check that follows finds nothing unsaved.
        SaveRepFile(RepFileName)
        GlobAddNewStr = "OK"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Linear search that returns the first 1-based index whose name matches, or 0 when none does.
    ''' Option Compare Text makes the match case-insensitive.
    ''' </summary>
    Private Function FindCommand(CommandStr As String) As Integer
        FindCommand = 0
        For I = 1 To NumEntries
            If CommandName(I) = CommandStr Then
                FindCommand = I
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Replaces the current selection with the example of the command selected in listFiles, or
    ''' inserts it at the caret when nothing is selected. A selected list item is required.
    ''' </summary>
    Public Sub DoInsert()
        If listFiles.SelectedItem Is Nothing Then Exit Sub
        Dim FoundStr = listFiles.SelectedItem.ToString
        Dim TempInt As Int16
        TempInt = FindCommand(FoundStr)
        If TempInt > 0 Then
            Dim Str1, Str2 As String
            Str1 = ""
            ' SelectionStart is 0-based while Mid is 1-based. With text abcdef, SelectionStart 2
            ' and SelectionLength 2, Str1 is ab, Str2 is Mid(text, 5) = ef, and cd is replaced.
            Str1 = Microsoft.VisualBasic.Left(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart)
            'Start is where the space or end of line starts
            Str2 = ""
            Str2 = Mid(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength + 1)
            'Mid function is same as using mid$ or mid in VB6
            rtxtCodeWindow.Text = Str1 + CommandExample(TempInt) + Str2
            ' The inserted example is then selected and shown in bold red.
            rtxtCodeWindow.SelectionStart = Len(Str1)
            rtxtCodeWindow.SelectionLength = Len(CommandExample(TempInt))
            rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.SelectionColor = Color.Red
            rtxtCodeWindow.Refresh()
            RepChangedForSave = True
        End If
    End Sub
    Private Sub rtxtCodeWindow_DragDrop(sender As Object, e As DragEventArgs) Handles rtxtCodeWindow.DragDrop
        ' Only accepts the format produced by listFiles_MouseDown, which drags the
        ' SelectedObjectCollection. The snapshot lets Undo take the whole insert back, and the
        ' insert goes at the current selection, not at the drop point.
        If e.Data.GetDataPresent(GetType(ListBox.SelectedObjectCollection).ToString, False) Then
            PriortoReplaceStr = rtxtCodeWindow.Text
            DoInsert()
        End If
    End Sub

    ''' <summary>
    ''' Shows the summary, a blank line, "Example:" and the example for the first entry whose name
    ''' matches the selected item.
    ''' </summary>
    Private Sub DisplayHelpSample()
        Dim FoundStr As String
        Dim I As Integer
        Dim Separator = vbNewLine
        If listFiles.SelectedItem Is Nothing Then Exit Sub
        FoundStr = listFiles.SelectedItem.ToString
        For I = 1 To NumEntries
            If CommandName(I) = FoundStr Then
                rtxtHelpSample.Text = CommandSummary(I) + Separator + Separator + "Example:" + Separator + CommandExample(I)
                Exit Sub
            End If
        Next
    End Sub
    Private Sub rtxtHelpSample_Click(sender As Object, e As EventArgs) Handles rtxtHelpSample.Click

    End Sub

    ''' <summary>
    ''' Lists every command for "All", and otherwise only those whose group equals the combo text.
    ''' listFiles is Sorted, so the result is alphabetical whatever the file order.
    ''' </summary>
    Private Sub comboPath_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboPath.SelectedIndexChanged
        Dim I As Integer
        Dim LastPath As String
        LastPath = comboPath.Text
        listFiles.Items.Clear()
        If LastPath = "All" Then
            For I = 1 To NumEntries
                listFiles.Items.Add(CommandName(I))
            Next
        Else
            For I = 1 To NumEntries
                If CommandGroup(I) = LastPath Then
                    listFiles.Items.Add(CommandName(I))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the help for the current selection and starts the drag that rtxtCodeWindow_DragDrop
    ''' accepts.
    ''' </summary>
    Private Sub listFiles_MouseDown(sender As Object, e As MouseEventArgs) Handles listFiles.MouseDown
        DisplayHelpSample()
        listFiles.DoDragDrop(listFiles.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        GlobArticleNum = 82 'article for report specifications
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

    ''' <summary>
    ''' Opens the help article given by the command's context ID. Rows without a sixth field have ID
    ''' 0 and so get the message instead.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        Dim FoundStr As String
        Dim TempInt As Int16
        If listFiles.SelectedItem Is Nothing Then Exit Sub
        FoundStr = listFiles.SelectedItem.ToString
        TempInt = FindCommand(FoundStr)
        If TempInt > 0 Then
            GlobArticleNum = ContextID(TempInt)
            GlobArticleAnchor = ""
            If GlobArticleNum > 0 And GlobArticleNum < 9999 Then
                frmDisplayWebPage.Show()
            Else
                MsgBox("Detailed Help not available for: " + FoundStr)
            End If
        End If
    End Sub

    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click
        ' A pending snapshot takes precedence over the control's undo: it restores the whole text
        ' once, clears itself and disables Redo. The restore sets Text, so the file counts as
        ' changed.
        If (rtxtCodeWindow.CanUndo = True) And (PriortoReplaceStr = "") Then
            rtxtCodeWindow.Undo()
            RedoToolStripMenuItem.Enabled = True
        ElseIf PriortoReplaceStr <> "" Then
            rtxtCodeWindow.Text = PriortoReplaceStr
            PriortoReplaceStr = ""
            rtxtCodeWindow.Refresh()
            RedoToolStripMenuItem.Enabled = False
            UndoToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets Undo's enabled state when the Edit menu is pressed, which re-enables it after a
    ''' snapshot restore if the control still has undo steps.
    ''' </summary>
    Private Sub EditToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles EditToolStripMenuItem.MouseDown
        If (rtxtCodeWindow.CanUndo = True) Or (PriortoReplaceStr <> "") Then
            UndoToolStripMenuItem.Enabled = True
        Else
            UndoToolStripMenuItem.Enabled = False
        End If
    End Sub
    Private Sub RedoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedoToolStripMenuItem.Click
        rtxtCodeWindow.Redo()
    End Sub
    Private Sub FindToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindToolStripMenuItem.Click
        ' GlobFileMenu carries the dialog mode in and the search text back out. GlobInsertStr
        ' carries the style, and GlobDidOK whether OK was pressed.
        GlobFileMenu = "Find"
        'GlobInsertStr will be either "All","Rest, or "Selected"
        frmFindReplace.ShowDialog()
        FindStr = GlobFileMenu
        FindStyle = GlobInsertStr
        If GlobDidOK Then
            'DId ok
            Dim LenFind As Integer = 0
            Dim TempPos As Integer
            If FindStyle = "Selected" Then
                ' Find returns the 0-based match start or -1 and selects the match. "Selected"
                ' searches only inside the selection, while the other styles start one past the
                ' caret so a match already under the caret is skipped.
                FindSelEnd = rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength
                TempPos = rtxtCodeWindow.Find(FindStr, rtxtCodeWindow.SelectionStart + LenFind, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength, RichTextBoxFinds.None)
            ElseIf FindStyle = "Rest" Then
                LenFind = 1
                TempPos = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + LenFind, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            Else
                LenFind = 1
                TempPos = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + LenFind, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
                ' Any other style searches to the end first and then wraps, searching from the start
                ' up to the caret.
                If TempPos <= 0 Then
                    LenFind = 0
                    TempPos = rtxtCodeWindow.Find(FindStr, 0, rtxtCodeWindow.SelectionStart, RichTextBoxFinds.None)
                End If
            End If
            If TempPos < 0 Then
                Beep()
            Else
                rtxtCodeWindow.SelectionStart = TempPos
                rtxtCodeWindow.SelectionLength = Len(FindStr)
                rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                rtxtCodeWindow.Refresh()
            End If
        End If
    End Sub

    Private Sub rtxtHelpSample_TextChanged(sender As Object, e As EventArgs) Handles rtxtHelpSample.TextChanged

    End Sub

    Private Sub ReplaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReplaceToolStripMenuItem.Click
        Dim TempPos As Integer
        Dim LenFind As Integer = 0
        Dim TempStr As String
        Dim FindinRepStr As String
        ' In Replace mode the dialog also returns the replacement text, in GlobAddNewStr.
        GlobFileMenu = "Replace"
        'GlobInsertStr will be either "All","Rest, or "Selected"
        frmFindReplace.ShowDialog()
        ' Before a replace in All mode, a caret away from index 0 is moved to index 1.
        If GlobDidOK And GlobInsertStr = "All" And rtxtCodeWindow.SelectionStart <> 0 Then
            rtxtCodeWindow.SelectionStart = 1
        End If
        FindStr = GlobFileMenu
        FindStyle = GlobInsertStr
        FindinRepStr = GlobAddNewStr
        Dim ReplaceMade As Boolean
        Dim StartPos As Integer
        Dim EndPos As Integer
        Dim TextLenDiff As Int16
        If GlobDidOK Then
            'DId ok
            LenFind = 1
            TempStr = rtxtCodeWindow.Text
            PriortoReplaceStr = TempStr 'saves text string in case Undo is needed
            If FindStyle = "Selected" Then
                ' TempPos starts at 1 only to enter the loop. Each pass finds the next match
                ' inside the remaining selection and rebuilds the text around it; StartPos holds
                ' the selection length and EndPos its start.
                TempPos = 1
                LenFind = 0
                TextLenDiff = Len(FindinRepStr) - Len(FindStr)
                While TempPos > 0
                    StartPos = rtxtCodeWindow.SelectionLength
                    EndPos = rtxtCodeWindow.SelectionStart
                    TempPos = rtxtCodeWindow.Find(FindStr, rtxtCodeWindow.SelectionStart + LenFind, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength, RichTextBoxFinds.None)
                    If TempPos > 0 Then
                        ReplaceMade = True
                        ' After Find, SelectionStart is the 0-based match start p. Mid takes the
                        ' first p-1 characters, and Replace, starting at 1-based p, returns the
                        ' rest with only its first match swapped.
                        Dim StrPart1 = Mid(TempStr, 1, rtxtCodeWindow.SelectionStart - 1)  'Don't want to replace the same string if duplicates are present
                        'MIDDLE POSITION BELOW ELIMINATES FACT THAT FIRST MATCH FOUND IS REPLACED ONLY
                        'WHICH CAUSES A LOOP IF NEW STRING CONTAINS OLD ONE
                        Dim StrPart2 = Replace(TempStr, FindStr, FindinRepStr, rtxtCodeWindow.SelectionStart, 1, CompareMethod.Text)
                        rtxtCodeWindow.Text = StrPart1 + StrPart2
                        TempStr = rtxtCodeWindow.Text
                        ' The selection becomes the rest of the original range, shifted by the
                        ' length change. A range at 10 of length 20 with a match at 14, replacing
                        ' ab by abc, becomes start 14 with length 20 + 10 - 14 + 1 = 17, ending at
                        ' 31 instead of 30.
                        rtxtCodeWindow.SelectionStart = TempPos
                        rtxtCodeWindow.SelectionLength = StartPos + EndPos - TempPos + TextLenDiff
                        ' The next search starts past the inserted text.
                        LenFind = Len(FindinRepStr)
                    End If
                End While
                FindSelEnd = EndPos + StartPos
                ' EndPos holds the SelectionStart read on the final pass, and a span the length of
                ' the replacement is selected and bolded from there.
                If ReplaceMade Then
                    rtxtCodeWindow.SelectionStart = EndPos
                    rtxtCodeWindow.SelectionLength = Len(FindinRepStr)
                    rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                    rtxtCodeWindow.Refresh()
                    RepChangedForSave = True
                    UndoToolStripMenuItem.Enabled = True
                Else
                    PriortoReplaceStr = "" 'if nothing was replaced, no need to try an undo
                    Beep()
                End If
                Exit Sub
            ElseIf FindStyle = "Rest" Then
                ' Replace with a start past 1 returns only the text from that start on, so when
                ' the caret is past 0 the skipped head is added back with Mid.
                If rtxtCodeWindow.SelectionStart = 0 Then
                    rtxtCodeWindow.Text = Replace(TempStr, FindStr, FindinRepStr, rtxtCodeWindow.SelectionStart + LenFind, -1, CompareMethod.Text)
                Else
                    rtxtCodeWindow.Text = Mid(TempStr, 1, rtxtCodeWindow.SelectionStart) + Replace(TempStr, FindStr, FindinRepStr, rtxtCodeWindow.SelectionStart + LenFind, -1, CompareMethod.Text)
                End If
                'Replace all occurances in doc
                If FindinRepStr <> "" Then TempPos = rtxtCodeWindow.Find(FindinRepStr, 1, Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            Else 'ALL
                rtxtCodeWindow.Text = Replace(TempStr, FindStr, FindinRepStr, 1, -1, CompareMethod.Text) 'replaces all occurences with
                If FindinRepStr <> "" Then TempPos = rtxtCodeWindow.Find(FindinRepStr, 1, Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            End If
            If TempPos < 0 Then
                PriortoReplaceStr = "" 'if nothing was replaced, no need to try an undo
                Beep()
            Else
                'Locate section where changes are made
                rtxtCodeWindow.SelectionStart = TempPos
                rtxtCodeWindow.SelectionLength = Len(FindinRepStr)
                rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                rtxtCodeWindow.Refresh()
                RepChangedForSave = True
                UndoToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repeats the last dialog's search using the saved FindStr and FindStyle, with the same three
    ''' styles as Find. Here "Selected" starts one past the selection start and searches on to the
    ''' end of the selection the Find or Replace searched.
    ''' </summary>
    Private Sub FindNextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindNextToolStripMenuItem.Click
        Dim TempPos As Integer
        Dim LenFind As Integer = 1
        If FindStyle = "Selected" Then
            TempPos = rtxtCodeWindow.Find(FindStr, rtxtCodeWindow.SelectionStart + LenFind, FindSelEnd, RichTextBoxFinds.None)
        ElseIf FindStyle = "Rest" Then
            LenFind = 1
            TempPos = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + LenFind, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
        Else 'All
            LenFind = 1
            TempPos = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + LenFind, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            If TempPos <= 0 Then
                LenFind = 0
                TempPos = rtxtCodeWindow.Find(FindStr, 0, rtxtCodeWindow.SelectionStart, RichTextBoxFinds.None)
            End If
        End If
        If TempPos < 0 Then
            Beep()
        Else
            rtxtCodeWindow.SelectionStart = TempPos
            rtxtCodeWindow.SelectionLength = Len(FindStr)
            rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Asks only when the flag is set. Yes saves and No discards, and both clear the flag, so the
    ''' result is True only when the user chose Cancel or closed the prompt.
    ''' </summary>
    Private Function RepNeedToSave() As Boolean
        Dim ResponseStr As DialogResult
        If (RepChangedForSave = True) Then
            ResponseStr = MessageBox.Show("file has been changed.  Save changes?", "Need to Save File", MessageBoxButtons.YesNoCancel)
            If ResponseStr = DialogResult.Yes Then
                SaveRepFile(RepFileName)
            ElseIf ResponseStr = DialogResult.No Then
                RepChangedForSave = False
            End If
        End If
        RepNeedToSave = RepChangedForSave
    End Function
    ''' <summary>
    ''' Searches backwards from just before the caret to the start, so the nearest earlier match is
    ''' selected.
    ''' </summary>
    Private Sub FindPreviousToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindPreviousToolStripMenuItem.Click
        Dim TempPos As Integer
        Dim LenFind As Integer = 1
        LenFind = 1
        TempPos = rtxtCodeWindow.Find(FindStr, 0, Math.Max(rtxtCodeWindow.SelectionStart - LenFind, 0), RichTextBoxFinds.Reverse)
        If TempPos < 0 Then
            Beep()
        Else
            rtxtCodeWindow.SelectionStart = TempPos
            rtxtCodeWindow.SelectionLength = Len(FindStr)
            rtxtCodeWindow.SelectionFont = New Font(Me.rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.Refresh()

        End If
    End Sub
    ''' <summary>
    ''' Lays the form out in proportion to its size. With Width 1000 the help box is 300 wide,
    ''' pictRun sits at 24 + 300 + 80 = 404 given listFiles.Left of 24, and the code window is 1000
    ''' - 404 - 30 = 566 wide.
    ''' </summary>
    Private Sub frmEdit_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        rtxtHelpSample.Height = Me.Height * 0.2
        rtxtHelpSample.Width = Me.Width * 0.3
        comboPath.Left = EnsurePositiveLong(rtxtHelpSample.Left + rtxtHelpSample.Width - comboPath.Width)
        listFiles.Width = rtxtHelpSample.Width
        listFiles.Top = rtxtHelpSample.Top + rtxtHelpSample.Height
        ' Four button heights are left below the list and the code window, and cmdHelp sits one
        ' button height under the list.
        listFiles.Height = Me.Height - listFiles.Top - cmdHelp.Height * 4
        cmdHelp.Top = listFiles.Top + listFiles.Height + cmdHelp.Height
        pictHelp.Left = Me.Width - pictHelp.Width * 2
        pictRun.Left = listFiles.Left + listFiles.Width + Me.Width * 0.08
        lblTitle.Left = pictRun.Left + pictRun.Width * 2
        lblFileName.Left = pictRun.Left
        rtxtCodeWindow.Left = pictRun.Left
        rtxtCodeWindow.Width = Me.Width - rtxtCodeWindow.Left - Me.Width * 0.03
        rtxtCodeWindow.Height = Me.Height - rtxtCodeWindow.Top - cmdHelp.Height * 4
    End Sub

    ''' <summary>
    ''' Changes made in code by inserts, replaces, undo and loading also set the flag.
    ''' </summary>
    Private Sub rtxtCodeWindow_TextChanged(sender As Object, e As EventArgs) Handles rtxtCodeWindow.TextChanged
        RepChangedForSave = True
    End Sub
    ''' <summary>
    ''' Covers every way of closing, including the title bar. Choosing Cancel at the prompt keeps
    ''' the form open.
    ''' </summary>
    Private Sub frmEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If RepNeedToSave() Then e.Cancel = True
    End Sub

End Class
