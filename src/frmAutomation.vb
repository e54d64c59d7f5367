Option Compare Text
Imports System.IO
Imports System.Drawing.Printing

''' <summary>
''' Edits, saves and runs automation script (.RCL) and report specification files in a rich text
''' box, with a switchable helper panel beside it. Load reads the per-user recent-file list, reopens
''' the newest file and fills the helper from a command list file. The helper radio buttons set
''' ActiveHelperStr, and every list, combo and insert routine branches on it. Items dragged from a
''' helper list are spliced into the code by DoInsert. The RCLChangedForSave flag, checked by
''' RCLNeedToSave, guards every path that closes or replaces the text. Run and Debug reset shared
''' Glob* state before calling DoBatchRunFile, and PrintDocument1_PrintPage then works through the
''' report queue one page at a time.
''' </summary>
Public Class frmAutomation
    ''' <summary>
    ''' Search text returned by frmFindReplace. Find Next and Find Previous reuse it, so a Find or
    ''' Replace must have set it first.
    ''' </summary>
    Dim FindStr As String
    ''' <summary>
    ''' Search scope from the dialog: "Selected" searches inside the current selection, "Rest"
    ''' searches from the caret to the end, and any other value searches to the end and then wraps
    ''' to the top.
    ''' </summary>
    Dim FindStyle As String
    ''' <summary>
    ''' End of the selection that the last "Selected" Find or Replace searched, where Find Next stops.
    ''' </summary>
    Dim FindSelEnd As Integer
    ''' <summary>
    ''' Path of the document in the editor. An empty string makes SaveRCLFile ask for a name; Run,
    ''' Debug and the recent list all use this path.
    ''' </summary>
    Dim BatchFileName As String
    ''' <summary>
    ''' Dirty flag. Every text change sets it, including the programmatic ones in DoInsert and
    ''' Replace. It is cleared only after a successful save, after a file load, or when the user
    ''' answers No in RCLNeedToSave.
    ''' </summary>
    Dim RCLChangedForSave As Boolean
    ''' <summary>
    ''' Number of filled slots in RCLRecentFile, counted from slot 1 and capped at
    ''' RCLMaxRecentFiles.
    ''' </summary>
    Dim RCLNumRecentFiles As Short
    ''' <summary>
    ''' One-based list of recent paths, with slot 1 the newest; slot 0 is never read. Load sizes it
    ''' to 0..RCLMaxRecentFiles before anything writes into it.
    ''' </summary>
    Dim RCLRecentFile() As String

    ''' <summary>
    ''' Parallel one-based arrays filled by LoadCommandHelper, one slot per list-file entry, so an
    ''' index returned by FindCommand is valid for all of them.
    ''' </summary>
    Dim CommandName() As String
    Dim CommandGroup() As String
    Dim CommandSummary() As String
    Dim CommandExample() As String
    Dim ContextID() As Short
    Dim TextLine() As String
    ''' <summary>
    ''' Receives the sort order of CommandGroup from ShellSortStringArray. It is read back as
    ''' CommandGroup(TempRank(I)) in ascending I, so it holds entry indexes, not group names.
    ''' </summary>
    Dim TempRank() As Short
    ''' <summary>
    ''' Holds 0 while a helper list is being filled and -1 once filling is done. The row-order and
    ''' path handlers skip their reload while it is 0, so setting radio buttons or SelectedIndex
    ''' during a load does not start a second load.
    ''' </summary>
    Dim DoneLoad As Short = 0
    ''' <summary>
    ''' While this is nonzero, DoTheResize leaves the code window height alone; the output box still
    ''' copies whatever height the code window has.
    ''' </summary>
    Dim ViewingRunLog As Short = 0
    ''' <summary>
    ''' Entry count taken from the list file's header; loops over the command arrays run from 1 to
    ''' this value.
    ''' </summary>
    Dim NumEntries As Short
    ''' <summary>
    ''' Names the active helper: "Command", "Report", "SystemVar", "File" or "RowName". Under Option
    ''' Compare Text every comparison against it ignores case, so the "Rowname" tests elsewhere also
    ''' match "RowName".
    ''' </summary>
    Dim ActiveHelperStr As String = "Command"

    ''' <summary>
    ''' Folder that LoadFileList searches, including its trailing separator; comboPath sets it while
    ''' the file helper is active. An empty value makes Dir search the current directory.
    ''' </summary>
    Dim CurrPathName As String = ""
    ''' <summary>
    ''' One-based file names filled by LoadFileNames. NumFiles is their count, and FileIndex is the
    ''' one-based position of the open document, or 0 when the document is not in that folder.
    ''' </summary>
    Dim FileNameList() As String
    Dim NumFiles As Short
    Dim FileIndex As Short
    Dim TimesCalled As Short = 0
    Dim TimesExited As Short = 0
    ''' <summary>
    ''' True when the progress button offers to show the output box, False when it offers to go back
    ''' to the code window.
    ''' </summary>
    Dim DisplayButtonAsShow = True
    ''' <summary>
    ''' Whole editor text saved before a Replace or a drop insert. While it is non-empty, Undo
    ''' restores it in one step instead of using the rich text box's own undo.
    ''' </summary>
    Dim PriorToReplaceStr As String = ""

    ''' <summary>
    ''' Matches the ten Recent menu items that UpdateRecentMenuItems fills.
    ''' </summary>
    Const RCLMaxRecentFiles = 10

    ''' <summary>
    ''' Lays out both panels using the code window's left offset as the margin; it runs on form
    ''' resize and whenever the splitter moves.
    ''' </summary>
    Private Sub DoTheResize()
        Dim OrigListFileLeft, OrigListFileTop


        ' Holds the code window's Left, 12 in the designer layout, in an untyped local that serves
        ' as the margin unit below.
        OrigListFileLeft = rtxtCodeWindow.Left   'RichTextBox left is same as original Combo box left
        ' Leaves one margin on the left and two on the right: with Panel1 770 wide and a margin of
        ' 12, the width is 770 - 36 = 734.
        rtxtCodeWindow.Width = EnsurePositive(SplitContainer1.Panel1.Width - 3 * OrigListFileLeft)
        ' comboPath sits in Panel2, but Panel1.Left is 0 while the first panel is at the split
        ' container's left edge, so this gives the same 12-pixel margin inside the second panel.
        comboPath.Left = SplitContainer1.Panel1.Left + OrigListFileLeft
        listFiles.Left = comboPath.Left
        ' Fills the space from the list top down to the form bottom, leaving room for the help
        ' button and 1.3 home-icon heights. With the designer sizes, 621 - 254 - 83.2 - 37 gives
        ' about 247.
        listFiles.Height = EnsurePositiveLong(Me.ClientSize.Height - listFiles.Top - pictHome.Height * 1.3 - cmdHelp.Height)

        ' Panel2's width less a margin on each side. With the form 1240 wide, the splitter at 770
        ' and 3 wide, this is 467 - 24 = 443.
        listFiles.Width = EnsurePositiveLong(SplitContainer1.Panel2.Width - 2 * OrigListFileLeft)
        txtCurrPath.Left = comboPath.Left
        txtCurrPath.Width = listFiles.Width
        rtxtHelpSample.Width = txtCurrPath.Width

        cmdHelp.Left = listFiles.Left
        ' Places the help button just under the file list, with a gap of a tenth of the home icon
        ' height (6.4 pixels for a 64-pixel icon).
        cmdHelp.Top = listFiles.Top + listFiles.Height + pictHome.Height * 0.1

        ' Puts the file type combo to the right of the path combo, one margin apart.
        comboFileType.Left = listFiles.Left + comboPath.Width + OrigListFileLeft

        If ViewingRunLog = 0 Then
            ' Stretches the editor to the bottom less one margin: with the designer sizes, 621 -
            ' 12 - 152 = 457.
            rtxtCodeWindow.Height = EnsurePositiveLong(Me.ClientSize.Height - OrigListFileLeft - rtxtCodeWindow.Top)
        End If
        ' The output box exactly covers the code window, so the progress button only has to toggle
        ' its visibility to switch views.
        txtRCLOutput.Top = rtxtCodeWindow.Top
        txtRCLOutput.Left = rtxtCodeWindow.Left
        txtRCLOutput.Width = rtxtCodeWindow.Width
        txtRCLOutput.Height = rtxtCodeWindow.Height

        ' The row-name order frame and the row list take the place of the path combo and the file
        ' list, because ToggleRowFinderDisplay shows only one of the two sets at a time.
        frameRowNameOrder.Left = comboPath.Left
        frameRowNameOrder.Top = comboPath.Top
        frameRowNameOrder.Width = listFiles.Width

        listRowNames.Left = listFiles.Left
        listRowNames.Top = listFiles.Top
        listRowNames.Width = listFiles.Width
        listRowNames.Height = listFiles.Height

        ' Keeps the help icon flush with the right edge of the list.
        pictHelp.Left = listRowNames.Left + listRowNames.Width - pictHelp.Width
    End Sub
    ''' <summary>
    ''' Fills comboPath with the folder names the file helper offers.
    ''' </summary>
    Private Sub LoadcomboPath()
        'combo listing the paths to use:
        comboPath.Items.Clear()
        ' These names must match the branches in comboPath_SelectedIndexChanged, or the chosen
        ' folder resolves to an empty path.
        comboPath.Items.Add("UserPath")
        comboPath.Items.Add("DataPath")
        comboPath.Items.Add("ImportPath")
        comboPath.Items.Add("ArchivePath")
        comboPath.Items.Add("ModelPath")
        comboPath.Items.Add("AppPath")
        comboPath.Items.Add("SystemAppletsPath")

        ' Clearing the items dropped the selection, so this assignment always raises
        ' SelectedIndexChanged; when the file helper is active, that handler loads the UserPath
        ' folder.
        comboPath.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Lists the .RCL files of a folder into FileNameList and records where the open document is
    ''' among them. The folder must end with a separator, because each name is joined straight onto
    ''' it. On Error Resume Next ignores errors, so an unreadable folder just leaves the count at 0.
    ''' </summary>
    Private Sub LoadFileNames(ByVal CurrRCLPathName As String, ByVal CurrFileName As String)
        'presumes NumFiles, and FileNameList nay and are the Array length, File count
        'and File names
        'fileindex tells which file in list gets treated as selected
        'So find it, or set it to 0 if none are Catalyst Files 

        On Error Resume Next
        Dim result As String
        Dim M As Integer = 0

        ' Dir with a pattern starts a new enumeration; each later Dir() without arguments returns
        ' the next match and ends with an empty string. Any other patterned Dir call in between
        ' would restart it.
        result = Dir(CurrRCLPathName & "*.RCL", FileAttribute.Normal)
        FileIndex = 0
        Do While result <> ""
            M = M + 1
            ' Compares full paths, ignoring case under Option Compare Text. For folder "C:\Work\"
            ' and document "C:\WORK\A.RCL" found as the third file, FileIndex becomes 3.
            If CurrRCLPathName & result = CurrFileName Then
                FileIndex = M
            End If
            ' ReDim Preserve grows the array by one slot per file and leaves slot 0 empty, so the
            ' indexes match M.
            ReDim Preserve FileNameList(M)
            FileNameList(M) = result
            result = Dir()  'get next file in this dir
        Loop
        ' When the folder has no .RCL files, NumFiles is 0 and FileNameList keeps its earlier
        ' contents.
        NumFiles = CShort(M)

    End Sub
    ''' <summary>
    ''' Fills listFiles with the files in CurrPathName that match the pattern part of the file type
    ''' combo's text. The list box is sorted, so names appear alphabetically whatever order Dir
    ''' returns them in.
    ''' </summary>
    Private Sub LoadFileList(ByVal PathName As String)
        On Error Resume Next
        Dim FileTypeStr As String = comboFileType.Text
        Dim Extension As String
        Dim FileStr As String
        Dim Limiter As Integer
        Dim result As String
        Dim M As Integer
        Dim TempComboStr = comboFileType.Text
        ' The pattern is everything before " - ". For "*.CSV - Comma Separated Value", InStr
        ' returns 6 and Mid(…, 1, 5) gives "*.CSV". Text without " - " leaves the list empty.
        Limiter = InStr(TempComboStr, " - ")
        listFiles.Items.Clear()
        If Limiter > 0 Then
            Extension = Trim(Mid(TempComboStr, 1, Limiter - 1))

            ' The folder searched is CurrPathName, which comboPath_SelectedIndexChanged sets.
            result = Dir(CurrPathName & Extension, FileAttribute.Normal)
            M = 0
            Do While result <> ""
                M = M + 1
                listFiles.Items.Add(result)
                result = Dir()  'get next file in this dir
            Loop
        End If
        ' Selecting the first file raises listFiles_SelectedIndexChanged; with no files, nothing
        ' is selected.
        If M > 0 Then listFiles.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Maps an extension such as ".CSV" to the description shown in the file helper's quick help.
    ''' Select Case follows Option Compare Text, so ".csv" matches too. An unlisted extension leaves
    ''' LongFile as Nothing, which joins into the help text as an empty string.
    ''' </summary>
    Private Function GetLongFileType(ByVal Extension As String) As String
        'get long file info name
        Dim LongFile As String, HoldStr As String

        HoldStr = Extension
        Select Case HoldStr
            Case ".CSV"
                LongFile = "CSV - Comma Separated Value"
            Case ".GIF"
                LongFile = "GIF - GIF Image"
            Case ".INI"
                LongFile = "INI - Configuration File"
            Case ".INP"
                LongFile = "INP - Input Form file (controls the Grid View)"
            Case ".JPG"
                LongFile = "JPG - JPEG Image"
            Case ".LOG"
                LongFile = "LOG - Logic File (Text)"
            Case ".MTX"
                LongFile = "MTX - Matrix File (Basic company data file)"
            Case ".RCL"
                LongFile = "RCL - Automator program file"
            Case ".REP"
                LongFile = "REP - Report Specifications"
            Case ".RPK"
                LongFile = "RPK - Report and Graph Package"
            Case ".SCL"
                LongFile = "SCL - BrisaTra Consolidation List"
            Case ".SRM"
                LongFile = "SRM - BrisaTra Row Map"
            Case ".XLS"
                LongFile = "XLS - Old Excel"
            Case ".XLSX"
                LongFile = "XLSX - New Excel"
            Case ".ZIP"
                LongFile = "ZIP - Zip file (Compressed)"
        End Select
        GetLongFileType = LongFile
    End Function
    ''' <summary>
    ''' Each entry has the form "pattern - description", because LoadFileList splits on " - " to get
    ''' the Dir pattern.
    ''' </summary>
    Private Sub LoadFileTypeCombo()
        'FileList box shows command information if set to command list 
        'else will list following types of disk files

        comboFileType.Items.Clear()
        comboFileType.Items.Add("*.*   - All Files")
        comboFileType.Items.Add("*.CSV - Comma Separated Value")
        comboFileType.Items.Add("*.GIF - GIF Images")
        comboFileType.Items.Add("*.INI - Configuration File")
        comboFileType.Items.Add("*.INP - Input Form")
        comboFileType.Items.Add("*.JPG - JPEG Images")
        comboFileType.Items.Add("*.LOG - Logic Source")
        comboFileType.Items.Add("*.MTX - BrisaTra Matrix")
        comboFileType.Items.Add("*.RCL - Automator Command Language")
        comboFileType.Items.Add("*.REP - Report Specification")
        comboFileType.Items.Add("*.RPK - Report Package")
        comboFileType.Items.Add("*.SCL - BrisaTra Consolidation List")
        comboFileType.Items.Add("*.SRM - BrisaTra RowMap")
        comboFileType.Items.Add("*.XLS - Old Excel")
        comboFileType.Items.Add("*.XLSX - Excel")
        comboFileType.Items.Add("*.ZIP - Zip file")
        ' Raises comboFileType_SelectedIndexChanged, which reloads the file list for all files.
        comboFileType.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Fills listRowNames with the sales matrix row names in one of three orders: "Not Sorted"
    ''' keeps matrix order, "KeyLines" uses LoadKeyLines, and any other value sorts alphabetically.
    ''' Each name is wrapped in double quotes so it is inserted as a quoted literal;
    ''' DisplayHelpSample strips the quotes again.
    ''' </summary>
    Public Sub LoadRowNames(ByVal HowOrdered As String)
        'fill rowname listbox based on present sales matrix if RowRowIndex if zero
        'otherwise if >0 use only those rows in the sales matrix.
        'ok, load up KeyLines, Sorted, or NotSorted the rownames into the right hander
        'row name list box.

        Dim UseMatrix As Integer
        Dim BudgetRowNum As Short, MetricsNumRows As Short, I As Short
        Dim RowNameString As String
        Dim PtrStr As Integer
        Dim SortArray() As String        ' setup an array
        Dim SortIndex() As Short         'this holds properly sorted indexes
        Dim keyLinestr() As String        ' setup an array
        Dim NumKeyLines As Short
        Dim SelectStr As String = ""

        listRowNames.Items.Clear()
        UseMatrix = hMatrixSales
        SelectStr = "Budget"
        ' Lists only the rows before the "Budget" row: with Budget at row 40 the count is 39. When
        ' there is no Budget row, or Budget is row 1, the result is 0 or less and the full row
        ' count from GetMatrixMetrics is used instead.
        BudgetRowNum = CShort(GetRowNum(UseMatrix, SelectStr) - 1)
        If BudgetRowNum <= 0 Then BudgetRowNum = CShort(GetMatrixMetrics(hMatrixSales, 1)) 'no budget row, so this is the actual number of rows

        If HowOrdered = "Not Sorted" Then
            'do it in order of appearance in the rowname dictionary

            For I = 1 To BudgetRowNum
                ' GetRowName returns a value that GetAPIString turns into the name text; the third
                ' argument is always 0 here.
                PtrStr = GetRowName(hMatrixSales, I, 0)
                RowNameString = GetAPIString(PtrStr)
                listRowNames.Items.Add(Chr(34) & RowNameString & Chr(34))
            Next I
        ElseIf HowOrdered = "KeyLines" Then
            ' LoadKeyLines fills keyLinestr and returns how many key lines it found; they are read
            ' from index 1 up to that count.
            ReDim keyLinestr(1)
            NumKeyLines = LoadKeyLines(keyLinestr, "")

            'copy key line list of strings into list box
            For I = 1 To NumKeyLines
                RowNameString = keyLinestr(I)
                listRowNames.Items.Add(Chr(34) & RowNameString & Chr(34))
            Next I

        Else

            ' Both arrays are one-based. SortIndex starts as 1, 2, 3 … so each name keeps a record
            ' of its row.
            ReDim SortArray(BudgetRowNum)        ' setup an array
            ReDim SortIndex(BudgetRowNum)

            'grabs all rowname numbers and row strings and put them into a Variant
            'we'll put the row names in order
            'array is Rowname(Rownum) which is a string, and the rownum for those rows
            For I = 1 To BudgetRowNum
                PtrStr = GetRowName(hMatrixSales, I, 0)
                RowNameString = GetAPIString(PtrStr)
                SortArray(I) = RowNameString
                SortIndex(I) = I
            Next I

            'now ShellSort the variant array by rowname

            Call ShellSortStringArray(SortArray, SortIndex)

            'ok, now the array is in order
            'now load up the sorted rownames into the matrix
            For I = 1 To BudgetRowNum
                ' Names are read through SortIndex, so the sort is relied on to order the
                ' positions rather than the names. For names C, A, B, it has to leave SortIndex as
                ' 2, 3, 1.
                RowNameString = SortArray(SortIndex(I))
                listRowNames.Items.Add(Chr(34) & RowNameString & Chr(34))
            Next I
        End If

        ' Selecting index 0 assumes at least one name was added; on an empty list this assignment
        ' raises an error.
        listRowNames.SelectedIndex = 0

    End Sub
    Private Sub LoadCommandHelper(ByVal ActiveStr As String)
        ' load command names from file Fill list box with the proper help line name

        Dim CurrFileName As String
        Dim CSVString As String, CommandNumStr As String
        Dim tempStr As String
        Dim kkk As Short
        Dim I As Short
        Dim x As Short
        Dim y As Short

        If ActiveStr = "Command" Then
            CurrFileName = GetCommandListFile(GlobModelName, "AutomatorListFile")
        ElseIf ActiveStr = "Report" Then
            CurrFileName = GetCommandListFile(GlobModelName, "RepSpecListFile")
        Else
            ' Any other ActiveStr, which the shown callers pass as "SystemVar", reads the
            ' "MatrixVarListFile" list.
            CurrFileName = GetCommandListFile(GlobModelName, "MatrixVarListFile")
        End If
        listFiles.Items.Clear()
        ' A missing list file makes the StreamReader constructor throw, and nothing in this method
        ' catches it.
        Using sr As New StreamReader(CurrFileName)
            ' The first line is read and discarded; only the count on the second line is used.
            CSVString = sr.ReadLine()
            CSVString = sr.ReadLine()
            CommandNumStr = GetCSVItem(CSVString, 2)
            NumEntries = 0
            If CommandNumStr <> "" Then
                If IsNumeric(CommandNumStr) Then
                    ' NumEntries is a Short, so a count above 32767 overflows. A blank or
                    ' non-numeric count leaves it at 0 and skips reading the entries.
                    NumEntries = CInt(CommandNumStr)
                End If
            End If
            If NumEntries > 0 Then
                'ok, open file and pull in the other entries.
                ReDim CommandName(NumEntries), CommandGroup(NumEntries), CommandSummary(NumEntries), CommandExample(NumEntries), ContextID(NumEntries), TextLine(NumEntries), TempRank(NumEntries)

                kkk = 0
                ' Stops at the stated count or at end of file, whichever comes first. If the file
                ' has fewer lines than stated, the remaining slots stay empty.
                Do While Not sr.EndOfStream And kkk < NumEntries

                    CSVString = sr.ReadLine()
                    kkk = CShort(kkk + 1)
                    TextLine(kkk) = CSVString
                    CommandName(kkk) = GetCSVItem(CSVString, 1)
                    ' listFiles is sorted, so the names appear alphabetically while the arrays
                    ' keep file order.
                    listFiles.Items.Add(CommandName(kkk))
                    CommandGroup(kkk) = GetCSVItem(CSVString, 2)
                    CommandSummary(kkk) = GetCSVItem(CSVString, 3)
                    tempStr = GetCSVItem(CSVString, 6)
                    ContextID(kkk) = 0
                    If tempStr <> "" Then
                        ' A non-numeric article field leaves ContextID at 0, which cmdHelp_Click
                        ' reports as having no detailed help.
                        If IsNumeric(tempStr) Then ContextID(kkk) = CInt(tempStr)
                    End If
                    tempStr = GetCSVItem(CSVString, 4)
                    'substitute any embedded apostrophes in the command example to quotes
                    x = InStr(tempStr, "'")
                    ' Turns every single quote in the example into a double quote, so Print
                    ' 'Sales' becomes Print "Sales" in the inserted example.
                    Do While x > 0
                        Mid(tempStr, x, 1) = Chr(34)
                        x = InStr(tempStr, "'")
                    Loop


                    CommandExample(kkk) = tempStr
                Loop
            End If
        End Using

        ' After the sort, equal groups are adjacent in TempRank order, which lets the loop below
        ' add each group once. That loop reads TempRank(1), so it needs at least one entry.
        Call ShellSortStringArray(CommandGroup, TempRank)
        comboPath.Items.Clear()
        comboPath.Items.Add("All")
        tempStr = CommandGroup(TempRank(1))
        comboPath.Items.Add(tempStr)

        ' Groups File, Print, Print in sorted order give the combo items All, File, Print.
        For I = 2 To NumEntries
            If CommandGroup(TempRank(I)) <> tempStr Then
                tempStr = CommandGroup(TempRank(I))
                comboPath.Items.Add(tempStr)
            End If
        Next I
        ' Choosing "All" raises comboPath_SelectedIndexChanged, which for the command and
        ' system-variable helpers refills listFiles with every name.
        comboPath.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Saves the editor text to FileName, asking for a name first when it is empty. Saving as plain
    ''' text drops the bold and red highlighting. If the dialog is cancelled, the method returns
    ''' with RCLChangedForSave still True, which is how RCLNeedToSave learns the save did not
    ''' happen.
    ''' </summary>
    Private Sub SaveRCLFile(ByVal FileName As String)
        If FileName = "" Then
            Dim SaveFileDialog1 As New SaveFileDialog()
            SaveFileDialog1.DefaultExt = "*.RCL"
            SaveFileDialog1.Filter = "RCL Files|*.rcl"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName.Length > 0 Then
                ' The chosen path becomes the document path before saving, so later saves go there
                ' without a dialog.
                BatchFileName = SaveFileDialog1.FileName
                FileName = BatchFileName
            Else
                Exit Sub
            End If
        End If
        rtxtCodeWindow.SaveFile(FileName, RichTextBoxStreamType.PlainText)
        ' UpdateRecentFileList also shows or hides the Run icon according to the saved name's
        ' extension.
        Call UpdateRecentFileList(FileName)
        Me.Text = "Automator: " & FileName
        ' Cleared only after SaveFile returns, so a write that throws leaves the document marked
        ' as changed.
        RCLChangedForSave = False
    End Sub
    ''' <summary>
    ''' Loads a file into the editor with lines joined by CRLF and marks it unchanged. The parameter
    ''' hides the BatchFileName field of the same name, so callers set the field themselves. A
    ''' missing file is ignored and the editor keeps its text.
    ''' </summary>
    Private Sub ReadRCLFile(ByVal BatchFileName As String)
        Dim TextStream As Object, CodeLine As String, ObjFile As Object
        CodeLine = ""

        If FileExists(BatchFileName) Then
            ' BatchFileName() gets altered
            ObjFile = CreateObject("Scripting.FileSystemObject")
            ' Uses the file system object late-bound; OpenAsTextStream with mode 1 opens the file
            ' for reading.
            TextStream = ObjFile.GetFile(BatchFileName)
            TextStream = TextStream.openastextstream(1)
            ' The first line is read before the loop so that separators go only between lines: a
            ' two-line file gives "line1" & vbCrLf & "line2" with no trailing break.
            If Not TextStream.AtEndOfStream Then CodeLine = TextStream.ReadLine
            Do While Not TextStream.AtEndOfStream
                CodeLine = CodeLine & vbCrLf & TextStream.ReadLine ' read each line and add line feed to separate lines
            Loop
            TextStream.Close()
            ' Assigning the text raises TextChanged, which sets RCLChangedForSave, so the flag has
            ' to be cleared after this line, not before it.
            rtxtCodeWindow.Text = CodeLine
            RCLChangedForSave = False
            Me.Text = "Automator: " & BatchFileName
            ' Clears the replace snapshot so Undo cannot bring back text from the previously open
            ' document.
            PriorToReplaceStr = ""
        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Opens an .RCL or .REP file picked from the user folder; RestoreDirectory puts the current
    ''' directory back afterwards.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim OpenFileDialog1 As New OpenFileDialog

        OpenFileDialog1.InitialDirectory = GlobUserPath
        OpenFileDialog1.Filter = "RCL Files (*.RCL)|*.RCL|Report Specification Files (*.REP)|*.REP"
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BatchFileName = OpenFileDialog1.FileName
            ' BatchFileName is set first because ReadRCLFile does not set it, while Save, Run and
            ' Debug use it.
            Call ReadRCLFile(BatchFileName)
            ' Moves the file to the top of the recent list and shows the Run icon only for .RCL
            ' files.
            Call UpdateRecentFileList(BatchFileName)
        End If

    End Sub

    Private Sub frmAutomation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the recent list on every close from Exit or the home icon; the automatic run in
        ' Load never reads the list, so it leaves the saved list alone.
        If RCLRecentFile IsNot Nothing Then Call WriteRecentRCLFileList()
    End Sub

    ''' <summary>
    ''' Either runs a script passed in GlobInsertStr and closes at once, or restores the recent
    ''' list, reopens the newest file and loads the matching helper.
    ''' </summary>
    Private Sub frmAutomation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call InitGLobalVariables()

        Dim repnum As Short, dodebug As Short
        txtRCLOutput.Visible = False
        DisplayButtonAsShow = True
        cmdShowHideProgressWindow.Text = "Show Progress Window"
        ' A non-empty GlobInsertStr is taken as the path of a script to run unattended. The same
        ' global also carries the find scope back from frmFindReplace.
        If GlobInsertStr <> "" Then

            'ok, autorun this macro file then exit.
            GlobDoingDebug = False
            ' Same reset as imgRun_Click: the queue starts at report 1, and the stop flag starts
            ' at 0 so Cancel can set it to -1 during the run.
            GlobReportMtxNum = 0
            txtRCLOutput.Visible = True
            GlobRCLOutputLineNum = 0
            GlobNumDisplayItems = 0
            GlobRCLOutputStr = ""
            GlobContinuePrint = 0
            GlobQueueRepNum = 1
            cmdShowHideProgressWindow.Text = "Cancel"
            GlobStopAlready = 0

            BatchFileName = GlobInsertStr

            ' The last actual month and the fiscal year fill the script's <Mon>, <MM>, <YYYY> ... placeholders.
            Call DoBatchRunFile(Me.PrintDocument1, Me, BatchFileName, GlobLastActMonth, GlobCurrFiscalYear, txtDisplay, Me.rtxtCodeWindow, Me.txtRCLOutput)
            ' Closing inside Load ends the form once the run returns; Exit Sub keeps the editor
            ' setup below from running on a closing form.
            Me.Close()
            Exit Sub
        End If
        RCLNumRecentFiles = 0
        ' Creates slots 0 to 10; this must happen before ReadRecentRCLFileList writes into the
        ' array.
        ReDim RCLRecentFile(RCLMaxRecentFiles)

        Call ReadRecentRCLFileList()

        If RCLNumRecentFiles > 0 Then
            ' Slot 1 is the newest entry, so the editor reopens the last file used.
            BatchFileName = RCLRecentFile(1)    'this is the most recently opened or switched to rcl file
        End If

        ' With wrapping off, each script line stays on one screen line, and the forced scroll bars
        ' keep long lines reachable.
        rtxtCodeWindow.WordWrap = False
        rtxtCodeWindow.ScrollBars = RichTextBoxScrollBars.ForcedBoth
        rtxtCodeWindow.AllowDrop = True
        RedoToolStripMenuItem.Enabled = False
        'set up for rich text code entry/edit
        txtRCLOutput.WordWrap = False
        txtRCLOutput.ScrollBars = RichTextBoxScrollBars.ForcedBoth
        ' With no recent files, BatchFileName is empty and the editor starts blank.
        If BatchFileName <> "" Then Call ReadRCLFile(BatchFileName)
        ' The comparison ignores case under Option Compare Text. Anything that is not .RCL,
        ' including an empty path, is treated as a report specification. Checking optRepSpecs
        ' raises its CheckedChanged handler, which loads the report helper before the call below
        ' loads it again.
        If GetExtensionOnly(BatchFileName) = ".RCL" Then
            imgRun.Visible = True
            ActiveHelperStr = "Command"
        Else
            imgRun.Visible = False
            ActiveHelperStr = "Report"
            optRepSpecs.Checked = True
        End If
        Call LoadCommandHelper(ActiveHelperStr)
        ' Applies the shared button colours.
        Call ResetButtons()
        ' Lays the panels out for the size the form has once loaded.
        Call DoTheResize()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        ' With an empty BatchFileName this prompts for a name, as for a new file.
        Call SaveRCLFile(BatchFileName)
    End Sub

    ''' <summary>
    ''' Asks for a new name, saves there, and makes that name the document path.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog1 As New SaveFileDialog()
        SaveFileDialog1.DefaultExt = "*.RCL"
        SaveFileDialog1.Filter = "RCL Files|*.rcl"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName.Length > 0 Then
            BatchFileName = SaveFileDialog1.FileName
            Call SaveRCLFile(BatchFileName)
            ' SaveRCLFile has already put the name in slot 1, so this second call finds it at I =
            ' 1, leaves J at 0 and changes nothing.
            Call UpdateRecentFileList(BatchFileName) 'saverclfile will add to recentfilelist
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' RCLNeedToSave returns False when the text is unchanged, was saved, or the user chose No.
        ' It returns True after Cancel or a cancelled save dialog, which keeps the form open.
        If Not RCLNeedToSave() Then
            Me.Close()
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        If Not RCLNeedToSave() Then
            Me.rtxtCodeWindow.Text = ""
            BatchFileName = ""
            ' Marked as changed so that leaving a new file, even a blank one, asks whether to
            ' save; the empty BatchFileName makes that save ask for a name.
            RCLChangedForSave = True
            Me.Text = "Automator: [New File]"
        End If
    End Sub

    ''' <summary>
    ''' Asks Yes/No/Cancel when the text has changed. Yes saves, and the flag can stay set if the
    ''' save dialog is cancelled; No discards by clearing the flag; Cancel leaves the flag set. The
    ''' result is the flag's value afterwards, so True means the caller must not go on.
    ''' </summary>
    Private Function RCLNeedToSave() As Boolean
        'query if need to save current file flag is set and if save is desired
        If RCLChangedForSave = True Then
            Dim SaveResponse As DialogResult = MessageBox.Show("file has been changed.  Save changes?", "Need to Save File",
                    MessageBoxButtons.YesNoCancel)
            If SaveResponse = Windows.Forms.DialogResult.Yes Then
                SaveRCLFile(BatchFileName)
            ElseIf SaveResponse = Windows.Forms.DialogResult.No Then
                RCLChangedForSave = False
            End If

        End If
        RCLNeedToSave = RCLChangedForSave

    End Function
    Private Sub rtxtCodeWindow_TextChanged(sender As Object, e As EventArgs) Handles rtxtCodeWindow.TextChanged
        ' Also fires for programmatic changes, so loading, inserting and replacing all pass
        ' through here.
        RCLChangedForSave = True
    End Sub

    ''' <summary>
    ''' Runs the saved script after the save check. RCLNeedToSave returns False only when the text
    ''' is unchanged, saved, or discarded, so the file at BatchFileName matches the editor unless
    ''' the user chose No.
    ''' </summary>
    Private Sub imgRun_Click(sender As Object, e As EventArgs) Handles imgRun.Click
        'code window has been put in "Run" mode and right now user has clicked on the Run icon
        'save file, then run it
        'clear output window
        Dim RepNum As Short
        Dim DoDebug As Short
        'is file changed?  Check before running
        If Not RCLNeedToSave() Then
            ' Reset before every run: the output line counter and text, the display items, the
            ' print queue position and the stop flag. The queue position is 1 so
            ' PrintDocument1_PrintPage starts at the first queued report.
            GlobDoingDebug = False
            GlobReportMtxNum = 0
            txtRCLOutput.Visible = True
            GlobRCLOutputLineNum = 0
            GlobNumDisplayItems = 0
            GlobRCLOutputStr = ""
            GlobContinuePrint = 0
            GlobQueueRepNum = 1
            ' The button reads "Cancel" while the run is in progress, and clicking it with that
            ' text makes cmdShowHideProgressWindow_Click set GlobStopAlready to -1.
            cmdShowHideProgressWindow.Text = "Cancel"
            GlobStopAlready = 0
            Call DoBatchRunFile(Me.PrintDocument1, Me, BatchFileName, GlobLastActMonth, GlobCurrFiscalYear, txtDisplay, Me.rtxtCodeWindow, Me.txtRCLOutput)
            ' After the run, the button becomes the view toggle with the output box showing, so
            ' DisplayButtonAsShow is set to False to match.
            DisplayButtonAsShow = False
            cmdShowHideProgressWindow.Text = "Show CODE Window"
            ' Copies the output collected in GlobRCLOutputStr during the run into the output box.
            txtRCLOutput.Text = GlobRCLOutputStr

        End If
    End Sub
    ''' <summary>
    ''' Loads the recent-file list from the profile file GetUserProfileFile returns for GlobUserName. The
    ''' count sits under key "RCLRecentFiles" and each path under "RCLRecentFile1", "RCLRecentFile2"
    ''' and so on, all in section "RCLRecentFiles".
    ''' </summary>
    Private Sub ReadRecentRCLFileList()
        'read initialization files for list of recently opened rcl or rep files
        Dim UserFile As String    'file path
        Dim ListName As String    'name of item to search for and replace
        Dim CRef As Integer
        Dim ItemStr As String
        Dim TempStr As String
        Dim I As Integer

        UserFile = GetUserProfileFile(Module2.GlobModelName, GlobUserName)
        ListName = "RCLRecentFiles"
        ' ReadINIString takes section, key, file, while WriteINIString takes file, section, key,
        ' value; the two argument orders must not be mixed up.
        ItemStr = ReadINIString(ListName, "RCLRecentFiles", UserFile, CRef)

        ' A blank or "0" count leaves the list empty. The stored count must not exceed
        ' RCLMaxRecentFiles, because the array ends at slot 10. A non-numeric count makes CInt
        ' fail.
        If ItemStr <> "" And ItemStr <> "0" Then
            RCLNumRecentFiles = CInt(ItemStr)

            For I = 1 To RCLNumRecentFiles
                TempStr = ReadINIString(ListName, "RCLRecentFile" & Format(I), UserFile, CRef)
                RCLRecentFile(I) = TempStr
            Next I
        End If
        ' Refreshes the menu even when nothing was read, which hides all ten items.
        Call UpdateRecentMenuItems()

    End Sub

    ''' <summary>
    ''' Writes the count and each path under the section and key names that ReadRecentRCLFileList
    ''' reads, into the profile GetUserProfileFile returns for GlobUserName.
    ''' </summary>
    Private Sub WriteRecentRCLFileList()
        'save list of recent automator rcl files into initialization file
        Dim UserFile As String    'file path
        Dim ListName As String    'name of item to search for and replace
        Dim I As Integer          'which file
        Dim TempStr As String
        UserFile = GetUserProfileFile(GlobModelName, GlobUserName)   'get file path
        ListName = "RCLRecentFiles"

        'write how many selected sources have been saved away
        WriteINIString(UserFile, ListName, "RCLRecentFiles", Format(RCLNumRecentFiles))
        ' Only slots 1 to the count are written, and reading stops at the same count.
        For I = 1 To RCLNumRecentFiles
            TempStr = RCLRecentFile(I)
            WriteINIString(UserFile, ListName, "RCLRecentFile" & Format(I), TempStr)
        Next I

    End Sub

    ''' <summary>
    ''' Moves FileName to the top of the recent list. A new name goes into slot 1 and everything
    ''' shifts down, dropping slot 10 when the list is full. A name already in the list moves to
    ''' slot 1, and only the entries above it shift. Names compare without case under Option Compare
    ''' Text.
    ''' </summary>
    Private Sub UpdateRecentFileList(ByVal FileName As String)
        'add a new filename to the recently opened rcl file list
        'if already at max, ignore last one

        Dim I As Integer
        If RCLNumRecentFiles = 0 Then
            RCLNumRecentFiles = 1
            RCLRecentFile(1) = FileName
        Else
            Dim Limiter As Integer = 0, J As Integer


            For I = 1 To RCLNumRecentFiles
                If FileName = RCLRecentFile(I) Then
                    'already in the list, don't add it again
                    Limiter = -1
                    Exit For
                End If
            Next I
            J = 0
            If Limiter = 0 Then
                ' List A, B, C (count 3) plus a new D gives count 4 and, after shifting down from
                ' slot 10, D, A, B, C. At 10 entries the count stays 10 and slot 9 overwrites the
                ' old slot 10.
                If RCLNumRecentFiles < RCLMaxRecentFiles Then RCLNumRecentFiles = CShort(RCLNumRecentFiles + 1)
                J = 1
            ElseIf I > 1 Then
                J = I
            End If
            'so if J > 0, not reached max items yet and not already in list, add to list in 1st place
            'or FileName is in list, add to list in 1st place
            If J > 0 Then
                Dim ShiftFrom As Integer = RCLMaxRecentFiles
                ' For an existing name only slots 1..J shift. For A, B, C with B added again,
                ' ShiftFrom is 2: slot 2 takes A and slot 1 becomes B, giving B, A, C.
                If Limiter <> 0 Then ShiftFrom = J
                For I = ShiftFrom To 2 Step -1
                    RCLRecentFile(I) = RCLRecentFile(I - 1)
                Next I
                RCLRecentFile(1) = FileName

            End If

        End If
        ' Shows the Run icon only for .RCL files; the comparison ignores case.
        If GetExtensionOnly(FileName) = ".RCL" Then
            imgRun.Visible = True
        Else
            imgRun.Visible = False
        End If
        Call UpdateRecentMenuItems()
    End Sub

    Private Sub UpdateRecentMenuItems()
        Dim I As Integer

        For I = 1 To RCLMaxRecentFiles
            If I = 1 Then
                Recent1ToolStripMenuItem.Text = RCLRecentFile(1)
                Recent1ToolStripMenuItem.Enabled = True
                If RCLRecentFile(1) <> "" Then
                    Recent1ToolStripMenuItem.Visible = True
                Else
                    Recent1ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 2 Then
                Recent2ToolStripMenuItem.Text = RCLRecentFile(2)
                Recent2ToolStripMenuItem.Enabled = True
                If RCLRecentFile(2) <> "" Then
                    Recent2ToolStripMenuItem.Visible = True
                Else
                    Recent2ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 3 Then
                Recent3ToolStripMenuItem.Text = RCLRecentFile(3)
                Recent3ToolStripMenuItem.Enabled = True
                If RCLRecentFile(3) <> "" Then
                    Recent3ToolStripMenuItem.Visible = True
                Else
                    Recent3ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 4 Then
                Recent4ToolStripMenuItem.Text = RCLRecentFile(4)
                Recent4ToolStripMenuItem.Enabled = True
                If RCLRecentFile(4) <> "" Then
                    Recent4ToolStripMenuItem.Visible = True
                Else
                    Recent4ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 5 Then
                Recent5ToolStripMenuItem.Text = RCLRecentFile(5)
                Recent5ToolStripMenuItem.Enabled = True
                If RCLRecentFile(5) <> "" Then
                    Recent5ToolStripMenuItem.Visible = True
                Else
                    Recent5ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 6 Then
                Recent6ToolStripMenuItem.Text = RCLRecentFile(6)
                Recent6ToolStripMenuItem.Enabled = True
                If RCLRecentFile(6) <> "" Then
                    Recent6ToolStripMenuItem.Visible = True
                Else
                    Recent6ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 7 Then
                Recent7ToolStripMenuItem.Text = RCLRecentFile(7)
                Recent7ToolStripMenuItem.Enabled = True
                If RCLRecentFile(7) <> "" Then
                    Recent7ToolStripMenuItem.Visible = True
                Else
                    Recent7ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 8 Then
                Recent8ToolStripMenuItem.Text = RCLRecentFile(8)
                Recent8ToolStripMenuItem.Enabled = True
                If RCLRecentFile(8) <> "" Then
                    Recent8ToolStripMenuItem.Visible = True
                Else
                    Recent8ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 9 Then
                Recent9ToolStripMenuItem.Text = RCLRecentFile(9)
                Recent9ToolStripMenuItem.Enabled = True
                If RCLRecentFile(9) <> "" Then
                    Recent9ToolStripMenuItem.Visible = True
                Else
                    Recent9ToolStripMenuItem.Visible = False
                End If

            ElseIf I = 10 Then
                Recent10ToolStripMenuItem.Text = RCLRecentFile(10)
                Recent10ToolStripMenuItem.Enabled = True
                If RCLRecentFile(10) <> "" Then
                    Recent10ToolStripMenuItem.Visible = True
                Else
                    Recent10ToolStripMenuItem.Visible = False
                End If

            End If
        Next I
    End Sub
    ''' <summary>
    ''' Switches Panel2 between the row-name controls and the list-and-combo controls, which occupy
    ''' the same place. Under Option Compare Text, "Rowname" also matches the "RowName" the row
    ''' helper passes. Callers set some of these visibilities again afterwards, so the caller's last
    ''' assignment wins.
    ''' </summary>
    Private Sub ToggleRowFinderDisplay(ByVal HelperStr As String)
        'For the row name and column name finding, turn on/off special sort options to display

        If HelperStr = "Rowname" Then
            comboPath.Visible = False
            comboFileType.Visible = False
            txtCurrPath.Visible = False
            listFiles.Visible = False
            cmdHelp.Visible = False
            frameRowNameOrder.Visible = True
            listRowNames.Visible = True
        Else
            ' The help button is only turned on here, for Command and Report; other helpers leave
            ' it as it was, and optFileHelper hides it itself.
            If HelperStr = "Command" Or HelperStr = "Report" Then cmdHelp.Visible = True
            txtCurrPath.Visible = False
            comboPath.Visible = True
            ' Shows the file type combo for every helper except row names; the command,
            ' system-variable and report handlers hide it again after this call.
            comboFileType.Visible = True
            If HelperStr = "File" Then txtCurrPath.Visible = True
            listFiles.Visible = True
            rtxtHelpSample.Visible = True
            frameRowNameOrder.Visible = False
            listRowNames.Visible = False


        End If
        ' Resets the quick help box whatever helper is chosen, so help from the previous helper is
        ' not left showing.
        rtxtHelpSample.Text = "Quick Help"
    End Sub

    Private Sub SplitContainer1_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click
        ' Same close path as Exit: the form stays open when the user cancels or a save is not
        ' completed.
        If Not RCLNeedToSave() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The menu text is the full path, as set by UpdateRecentMenuItems.
    ''' </summary>
    Private Sub Recent1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent1ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent1ToolStripMenuItem.Text)
    End Sub

    ''' <summary>
    ''' Opens a recent file after the save check. A file that no longer exists is skipped without a
    ''' message and stays in the list; a file that opens moves to slot 1.
    ''' </summary>
    Private Sub ReadRecentFileIfExists(ByVal FileName As String)
        'if present ok file is saved (or user does not choose to save it before unloading it)
        'Check if file exists, if so read it
        If Not RCLNeedToSave() Then
            If FileExists(FileName) Then
                BatchFileName = FileName
                Call ReadRCLFile(FileName)
                Call UpdateRecentFileList(BatchFileName)
            End If
        End If
    End Sub
    Private Sub Recent2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent2ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent2ToolStripMenuItem.Text)

    End Sub

    Private Sub Recent3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent3ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent3ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent4ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent4ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent5ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent5ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent5ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent6ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent6ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent7ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent7ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent8ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent8ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent8ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent9ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent9ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent9ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent10ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent10ToolStripMenuItem.Click
        'unload current file and read this one
        Call ReadRecentFileIfExists(Recent10ToolStripMenuItem.Text)
    End Sub

    Private Sub frmAutomation_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Recomputes the layout on every size change.
        Call DoTheResize()
    End Sub


    ''' <summary>
    ''' CheckedChanged fires for both the newly checked and the newly unchecked button, so only the
    ''' checked one acts. The list loads first so comboPath holds the groups before the controls are
    ''' shown.
    ''' </summary>
    Private Sub optCommandHelper_CheckedChanged(sender As Object, e As EventArgs) Handles optCommandHelper.CheckedChanged
        If optCommandHelper.Checked Then
            ActiveHelperStr = "Command"
            Call LoadCommandHelper(ActiveHelperStr)
            comboPath.Visible = True
            Call ToggleRowFinderDisplay(ActiveHelperStr)
            ' ToggleRowFinderDisplay showed the file type combo, which the command helper does not
            ' use.
            comboFileType.Visible = False
        End If
    End Sub
    Private Sub optAlphabetic_CheckedChanged(sender As Object, e As EventArgs) Handles optAlphabetic.CheckedChanged
        If optAlphabetic.Checked Then
            ' Skipped while LoadRowNameHelper is filling the list, so the check it makes there
            ' does not trigger a reload.
            If DoneLoad <> 0 Then
                Call LoadRowNames("Sorted")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the one-based index of the first entry whose name equals CommandStr, ignoring case
    ''' under Option Compare Text, or 0 when no entry matches.
    ''' </summary>
    Private Function FindCommand(ByVal CommandStr As String) As Integer
        Dim CommandIndex As Integer = 0
        For I As Integer = 1 To NumEntries
            If CommandName(I) = CommandStr Then
                CommandIndex = I
                Exit For
            End If
        Next I
        FindCommand = CommandIndex
    End Function
    ''' <summary>
    ''' Replaces the editor's current selection, or inserts at the caret, with text from the active
    ''' helper, then selects the new text and shows it bold red. Left takes the part before the
    ''' selection and Mid the part after it: for "ABCDE" with "BC" selected, start 1 and length 2
    ''' give "A" and Mid(…, 4) = "DE". Assigning Text rebuilds the whole content, so earlier
    ''' highlights are not kept.
    ''' </summary>
    Private Sub DoInsert()
        'rowname
        Dim TempStr As String = "", FirstStr As String, Lastr As String, FileFolderStr As String, Rname As String
        Dim pstr As String, xyz As Short
        'find in codeview window, insert selected rowname as raw Rowname in code window
        'determine if command, command argument, file, or rowname.
        'whichever it is, do tha insert

        If ActiveHelperStr = "File" Then
            'insert file and path as new line

            Rname = listFiles.SelectedItem.ToString
            ' A file must be selected, because SelectedItem is used without a Nothing check.
            FileFolderStr = comboPath.Text
            ' Produces "<folder name>file", for example "<DataPath>SALES.CSV". With "User Defined"
            ' chosen, TempStr stays empty and nothing is inserted.
            If FileFolderStr <> "User Defined" Then TempStr = "<" & FileFolderStr & ">" & Rname

            FirstStr = ""
            FirstStr = Strings.Left(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart)
            FirstStr = FirstStr

            Lastr = ""
            Lastr = Mid(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength + 1)
            Lastr = Lastr
            rtxtCodeWindow.Text = FirstStr & TempStr & Lastr
            ' SelectionStart is zero-based, so Len(FirstStr) is exactly where the insert begins.
            rtxtCodeWindow.SelectionStart = Len(FirstStr)
            rtxtCodeWindow.SelectionLength = Len(TempStr)
            rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.SelectionColor = Color.Red
            rtxtCodeWindow.Refresh()

        ElseIf ActiveHelperStr = "Command" Or ActiveHelperStr = "Report" Then
            'insert command example starting new line
            pstr = listFiles.SelectedItem.ToString
            ' Inserts the example text of the selected entry; a name not found in the arrays
            ' inserts nothing.
            xyz = FindCommand(pstr)
            If xyz > 0 Then
                FirstStr = ""
                FirstStr = Strings.Left(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart)


                Lastr = ""
                Lastr = Mid(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength + 1)

                rtxtCodeWindow.Text = FirstStr & CommandExample(xyz) & Lastr
                rtxtCodeWindow.SelectionStart = Len(FirstStr)
                rtxtCodeWindow.SelectionLength = Len(CommandExample(xyz))
                rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                rtxtCodeWindow.SelectionColor = Color.Red
                rtxtCodeWindow.Refresh()
            End If
        ElseIf ActiveHelperStr = "Rowname" Then
            TempStr = ""
            ' Adds every selected name, each after a CRLF. Selecting "Sales" and "Costs" inserts a
            ' new line "Sales" followed by a new line "Costs", quotes included.
            For I As Integer = 0 To listRowNames.Items.Count - 1
                If listRowNames.GetSelected(I) Then
                    TempStr = TempStr & vbCrLf & listRowNames.Items(I).ToString
                End If
            Next I

            FirstStr = ""
            FirstStr = Strings.Left(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart)
            FirstStr = FirstStr

            Lastr = ""
            Lastr = Mid(rtxtCodeWindow.Text, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength + 1)
            Lastr = Lastr
            rtxtCodeWindow.Text = FirstStr & TempStr & Lastr
            rtxtCodeWindow.SelectionStart = Len(FirstStr)
            rtxtCodeWindow.SelectionLength = Len(TempStr)
            rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.SelectionColor = Color.Red
            rtxtCodeWindow.Refresh()
        End If

        ' Sets the flag whichever branch ran, including when no branch matched ActiveHelperStr.
        RCLChangedForSave = True
    End Sub

    ''' <summary>
    ''' Sets up the file helper, and ActiveHelperStr must already be "File". LoadcomboPath's
    ''' selection change sets CurrPathName to the user folder and loads its files.
    ''' LoadFileTypeCombo's selection change then reloads them for all file types, before the calls
    ''' below load the list once more and locate the open document.
    ''' </summary>
    Private Sub LoadFileHelper()
        'helper for files
        'fill combo box with types of files
        'set path to be standard default path, "all" picked
        'fill file box with the files (so it automatically shows all file starting at X:\)

        Call LoadcomboPath()
        Call LoadFileTypeCombo()
        comboFileType.Visible = True

        Call LoadFileList(GlobUserPath)
        ' Finds the open document among the .RCL files of the user folder, setting FileIndex and
        ' NumFiles.
        Call LoadFileNames(GlobUserPath, BatchFileName)

    End Sub

    Private Sub LoadRowNameHelper()
        DoneLoad = 0    'since this uses same list box as file help, disable file list display until all done.
        'fill RowName box with list of Rowname from model
        Call LoadRowNames("Sorted")
        ' DoneLoad is still 0 here, so the Alphabetic handler does not run its reload and the list
        ' keeps the alphabetical order loaded just above.
        optAlphabetic.Checked = True
        ' From here on, the order buttons reload the list when clicked.
        DoneLoad = -1
    End Sub
    Private Sub optRowNameHelper_CheckedChanged(sender As Object, e As EventArgs) Handles optRowNameHelper.CheckedChanged
        'helper command
        If optRowNameHelper.Checked Then

            ' Set before loading so DoInsert, DisplayHelpSample and the drag-drop handler treat
            ' the list as row names.
            ActiveHelperStr = "RowName"
            Call LoadRowNameHelper()
            comboFileType.Visible = False
            comboPath.Visible = False
            Call ToggleRowFinderDisplay(ActiveHelperStr)
        End If

    End Sub


    Private Sub cmdInsert_Click(sender As Object, e As EventArgs)
        Call rtxtHelpSample_Click(sender, e)
    End Sub

    ''' <summary>
    ''' comboPath has two meanings. In the file helper it picks a folder and reloads listFiles from
    ''' it; in the command and system-variable helpers it filters the loaded entries by group. For
    ''' the report helper neither branch runs, so the list stays as LoadCommandHelper filled it.
    ''' </summary>
    Private Sub comboPath_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboPath.SelectedIndexChanged
        Dim CurrPathStr As String = ""
        Dim Pathstr As String, I As Integer
        'Which path selected?

        Pathstr = comboPath.Text
        If ActiveHelperStr = "File" Then
            'combo listing the paths to use:
            If Pathstr = "DataPath" Then
                ' Each name maps to a folder ending in a separator, so LoadFileList can append the
                ' pattern directly. A name without a branch leaves CurrPathStr empty.
                CurrPathStr = GlobDataPath
            ElseIf Pathstr = "ImportPath" Then
                CurrPathStr = GlobImportPath
            ElseIf Pathstr = "CustIconPath" Then
                CurrPathStr = GlobCustIconPath
            ElseIf Pathstr = "ArchivePath" Then
                CurrPathStr = GlobArchivePath
            ElseIf Pathstr = "UserPath" Then
                CurrPathStr = GlobUserPath
            ElseIf Pathstr = "LogoPath" Then
                CurrPathStr = GlobLogoPath
            ElseIf Pathstr = "ComparisonGroupPath" Then
                CurrPathStr = GlobComparisonGroupPath
            ElseIf Pathstr = "ModelPath" Then
                CurrPathStr = GetModelPath(GlobModelName)
            ElseIf Pathstr = "AppPath" Then
                CurrPathStr = AppPath & "\"
            ElseIf Pathstr = "SurvWareImagesPath" Then
                CurrPathStr = AppPath & "\images\"
            ElseIf Pathstr = "SystemAppletsPath" Then
                CurrPathStr = AppPath & "\SystemApplets\"
            ElseIf Pathstr = "User Defined" Then
                CurrPathStr = AppPath & "\"
            End If
            CurrPathName = CurrPathStr
            txtCurrPath.Text = CurrPathName

            ' Runs only after LoadFileHelper has finished. Resetting to all files raises
            ' comboFileType_SelectedIndexChanged, which loads the list before the call below loads
            ' it again.
            If DoneLoad = -1 Then
                comboFileType.SelectedIndex = 0
            End If
            Call LoadFileList(CurrPathName)

        ElseIf ActiveHelperStr = "Command" Or ActiveHelperStr = "SystemVar" Then

            Pathstr = comboPath.Text

            listFiles.Items.Clear()

            ' "All" lists every entry; any other text lists the entries whose group equals it,
            ' ignoring case, so "Print" shows only the Print commands.
            If Pathstr = "All" Then
                For I = 1 To NumEntries
                    listFiles.Items.Add(CommandName(I))
                Next I
            Else
                For I = 1 To NumEntries
                    If CommandGroup(I) = Pathstr Then
                        listFiles.Items.Add(CommandName(I))
                    End If
                Next I
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the two buttons the shared GoColor and GoTextColor colours.
    ''' </summary>
    Private Sub ResetButtons()
        cmdHelp.BackColor = GoColor
        cmdHelp.ForeColor = GoTextColor
        cmdShowHideProgressWindow.BackColor = GoColor
        cmdShowHideProgressWindow.ForeColor = GoTextColor
    End Sub
    Private Sub optFileHelper_CheckedChanged(sender As Object, e As EventArgs) Handles optFileHelper.CheckedChanged
        If optFileHelper.Checked Then
            ' Must be set before LoadFileHelper, because the selection-change handlers it triggers
            ' branch on this value.
            ActiveHelperStr = "File"
            ' Held at 0 while loading so comboPath's handler does not reset the file type, and set
            ' to -1 afterwards.
            DoneLoad = 0
            Call LoadFileHelper()
            DoneLoad = -1
            comboFileType.Visible = True
            cmdHelp.Visible = False
            comboPath.Visible = True
            ' The assignments after this call take effect: the file type combo is shown, and the
            ' help button and path box are hidden.
            Call ToggleRowFinderDisplay(ActiveHelperStr)
            comboFileType.Visible = True
            txtCurrPath.Visible = False
        End If
    End Sub

    Private Sub optSystemVariableHelper_CheckedChanged(sender As Object, e As EventArgs) Handles optSystemVariableHelper.CheckedChanged
        If optSystemVariableHelper.Checked Then
            ActiveHelperStr = "SystemVar"
            Call LoadCommandHelper(ActiveHelperStr)
            comboPath.Visible = True
            Call ToggleRowFinderDisplay(ActiveHelperStr)
            comboFileType.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the summary and example of the selected command or system variable in the quick help
    ''' box, in the same layout DisplayHelpSample uses.
    ''' </summary>
    Private Sub listFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listFiles.SelectedIndexChanged
        'get size and date, etc then toss into help sample
        Dim FullPathStr As String    'file path 
        Dim FilterName As String        'name of item to search for and replace
        Dim FolderName As String, RepNum As Integer, CRLF As String
        Dim RetStr As String
        CRLF = vbCrLf

        If ActiveHelperStr = "File" Then
            FilterName = listFiles.SelectedItem.ToString
            FolderName = comboPath.Text
            If FolderName <> "User Defined" Then
                FullPathStr = "<" & FolderName & ">" & FilterName
            End If
        ElseIf ActiveHelperStr = "Command" Then
            RetStr = listFiles.SelectedItem.ToString
            For RepNum = 1 To NumEntries
                If CommandName(RepNum) = RetStr Then
                    rtxtHelpSample.Text = CommandSummary(RepNum) & CRLF & CRLF & "Example:" & CRLF & CommandExample(RepNum)
                    Exit Sub
                End If
            Next RepNum
        ElseIf ActiveHelperStr = "SystemVar" Then
            RetStr = listFiles.SelectedItem.ToString
            For RepNum = 1 To NumEntries
                If CommandName(RepNum) = RetStr Then
                    rtxtHelpSample.Text = CommandSummary(RepNum) & CRLF & CRLF & "Example:" & CRLF & CommandExample(RepNum)
                    Exit Sub
                End If
            Next RepNum

        End If
    End Sub

    ''' <summary>
    ''' Reloads listFiles for the new file type, in the folder chosen last.
    ''' </summary>
    Private Sub comboFileType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFileType.SelectedIndexChanged
        'update list of files
        'get the files named in this path
        Call LoadFileList(CurrPathName)
    End Sub


    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub


    Private Sub PrintDocument1_BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint

    End Sub

    Private Sub PrintDocument1_EndPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.EndPrint

    End Sub

    ''' <summary>
    ''' Prints one page per call. It takes the next report queue entry, loading any .MTX entries on
    ''' the way without using a page, then prints a report or chart. Shared by-column and by-row
    ''' state then decides whether the same report needs another page, whether the saved sales
    ''' matrix is restored, and whether more pages follow.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim ReportNameStr As String = ""
        Dim FilterType As String = ""
        Dim FilterColAttr As String = ""
        Dim FilterRowAttr As String = ""
        Dim Filter As String = ""
        Dim VarType As String = ""
        Dim ByRowDecimals As Short
        Dim ReportTime As String = ""
        Dim ReportDate As String = ""
        Dim ShowTitles As String = ""
        Dim ShowHeadingColumns As Short
        Dim TempNumOutRows As Short
        Dim TempNumOutCols As Short
        Dim TempNumLabelRows As Short
        Dim TempNumColsPerGroup As Short
        Dim RowSource As String = ""
        Dim GotQueueItem As Boolean = True
        Dim TempScaleByColScalefactors As Short, TempScaleByColOnColumnNum As Short

        ' Loops only to step past matrix loads; it ends once the first report has been sent to
        ' DoPrintReport.
        Do While GotQueueItem = True
            ' When the queue is exhausted, no page is drawn and printing stops.
            If GlobQueueRepNum > GlobLastRepInQueue Then
                e.HasMorePages = False
                Exit Sub
            End If

            'get all parameters for next report in queue
            If GetReportQueueItem(GlobQueueRepNum, ReportNameStr, GlobComparisonGroup, FocusCol,
                              GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar,
                              TempScaleByColScalefactors, TempScaleByColOnColumnNum,
                              VarType, ReportTime, ReportDate, ShowTitles, ShowHeadingColumns, FilterColAttr, TempNumOutCols,
                              FilterRowAttr, TempNumOutRows, False, ByRowDecimals, TempNumColsPerGroup, TempNumLabelRows,
                              FilterType, RowSource) = False Then
                ' A queue entry that cannot be read also ends printing.
                e.HasMorePages = False
                Exit Sub
            End If
            ' An .MTX entry loads a matrix for the reports that follow. The queue advances and the
            ' loop reads the next entry for the same page; a missing matrix file is skipped.
            If GetExtensionOnly(ReportNameStr) = ".MTX" Then
                GlobQueueRepNum = CShort(GlobQueueRepNum + 1)
                If FileExists(ReportNameStr) Then
                    Call DoGetMatrixBatch(ReportNameStr, "")
                End If
            Else
                ' Ends the loop after this report.
                GotQueueItem = False
                Call DoPrintReport(ReportNameStr, FocusCol, GlobColumnsPerPage,
                       GlobByColWidth, VarType, ReportTime, ReportDate, ShowTitles,
                       ShowHeadingColumns, FilterColAttr, TempNumOutCols, FilterRowAttr, TempNumOutRows, Filter,
                       ByRowDecimals, TempNumColsPerGroup, TempNumLabelRows, FilterType, RowSource)
            End If
        Loop
        ' Counts the report as done; the by-column branch below may step back so it prints again.
        GlobQueueRepNum = CShort(GlobQueueRepNum + 1)
        'note, for bar and ave graphs (don't do charts), the yes are handled in DoPrintGraph in ReportingFunctions.
        'to see if there's a block to repeat the graphing for each column of the report (or row if averaging
        'then repeat printing until all columns (rows for average) are printed

        'ok, repeat until done when  graph (due to use of "#" as stub for column name) or a report liens up more columns than will fit on a single page

        'ReportingFunctions.DrawChart sets COntinuePrint when all the print data has been massaged and stored, but not drawn.
        'ContinuePrint is reset to 0 when time to do the ChartArea.drawTO(amd then initiates more pages to draw on Draw command)

        'Output lines are for: CC bycolumns (which can do many many columns on lots of pages (We'll need to massage those params
        'NumOutLines-Number of Columns in sales matrix output to printer
        'NumColumns-Number of columns per group 
        'NumLabelRows- fixed number of label rows (CC will always only have one
        'NumOutCols - MaxByColumn - First By column + 1 - 
        'that final number is the number of auto generated columns.
        'Filter is "CC columns for selected target time periods	Column = 2 (or we could leave it blank and 2 is column name for CC target name, or filter based on Rank or value


        'New logic adds loop for graphs so we do one column or one row per page
        'note, for bar and ave graphs (don't do charts), show these after heading, on every page of every printout of the graph....
        'to see if there's a block to repeat the graphing for each column of the report (or row if averaging
        'then repeat printing until all columns (rows for average) are printed

        GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)

        ' ProcessRepSpecData draws the page contents on the charts and the print page and returns
        ' the continue flag; when that flag is 0, the continued-line indent is reset as well.
        If GlobContinuePrint = 0 Then GlobContinueNextLine = 0    'reset to not indented
        ' By-column mode prints a window of GlobColumnsPerPage columns per page until
        ' GlobLastByCol reaches GlobMaxByCol.
        If GlobDidCCInReport <> 0 Then
            If GlobLastByCol >= GlobMaxByCol Then
                'print rows by columns, done yet?
                If DoingLastFormFeed = True Then 'this test catches lastformfeed for CC bycolumns mode
                    'ok, add the leftost column, restore sales mtx and all goes back to normal
                    DestroyMatrix(hMatrix)
                    'keep acct matrices
                    hMatrix = GlobSavehMatrixSales
                    ' The working matrix is destroyed before both handles point back at the saved
                    ' sales matrix; doing it the other way round would destroy the saved matrix.
                    hMatrixSales = GlobSavehMatrixSales
                    ' Refreshes the last column and last row from the restored matrix.
                    VLastCol = CShort(GetMatrixMetrics(hMatrix, 2))
                    VLastRow = CShort(GetMatrixMetrics(hMatrix, 1))

                    ' Clears the by-column, by-row and rank modes so later reports print normally.
                    GlobDoingCC = 0
                    GlobDidCCInReport = 0 '- this id destroyonly 
                    GlobDoingByrow = 0  '- this id destroyonly  
                    GlobDoingRankRep = 0    '- this id destroyonly 
                    'reset bc rank values for new, larger matrix
                    Call SetExecVariable("DoingColumnComparison", "0")
                    GlobCompName = GlobSaveCompName
                    StillMoreColumnsToPrint = 0
                    GlobContinuePrint = 0
                End If

            Else
                If DoingPrintHeading = False Then
                    ' Moves the column window on by one page and clamps it at the last column:
                    ' columns 2 to 7 at 6 per page become 8 to 13, and with 10 columns in all, 8
                    ' to 10.
                    GlobFirstByCol = CShort(GlobFirstByCol + GlobColumnsPerPage)
                    GlobLastByCol = CShort(GlobLastByCol + GlobColumnsPerPage)
                    If GlobLastByCol > GlobMaxByCol Then GlobLastByCol = GlobMaxByCol
                End If
                ' Tells the reporting code that columns remain. Decrementing GlobQueueRepNum
                ' undoes the advance above so the same report prints again on the next page,
                ' unless this page printed only the heading.
                StillMoreColumnsToPrint = -1
                'don't count this for print done for this report if doing print heading only on a different page
                If DoingPrintHeading = False Then GlobQueueRepNum = CShort(GlobQueueRepNum - 1)
            End If
        ElseIf GlobDoingByrow <> 0 Then

            ' By-row mode leaves the queue position alone; once StillMoreRowsToPrint is 0, the
            ' saved sales matrix is restored the same way as in by-column mode.
            If StillMoreRowsToPrint = 0 Then
                DestroyMatrix(hMatrix)
                'keep acct matrices
                hMatrix = GlobSavehMatrixSales
                hMatrixSales = GlobSavehMatrixSales
                VLastCol = CShort(GetMatrixMetrics(hMatrix, 2))
                VLastRow = CShort(GetMatrixMetrics(hMatrix, 1))

                GlobDoingCC = 0
                GlobDidCCInReport = 0 '- this is destroyonly
                GlobDoingByrow = 0 '- this is destroyonly 
                GlobDoingRankRep = 0    '- this is destroyonly
                'reset bc rank values for new, larger matrix
                Call SetExecVariable("DoingColumnComparison", "0")
                GlobCompName = GlobSaveCompName
                GlobContinuePrint = 0
            End If
        Else
            ' A plain report leaves no columns pending.
            StillMoreColumnsToPrint = 0

        End If


        GlobJustDoingReport = 0
        ' Past the end of the queue, printing stops after the last form feed. A pending form feed
        ' gets one more page and is cleared, so the next call stops. With neither, HasMorePages
        ' keeps its default of False. Before the end of the queue, another page always follows.
        If GlobQueueRepNum > GlobLastRepInQueue Then
            If DoingLastFormFeed <> 0 Then
                e.HasMorePages = False
                Exit Sub
            ElseIf GlobDoingFormFeed <> 0 Then
                GlobDoingFormFeed = 0
                e.HasMorePages = True
                Exit Sub
            End If
        Else
            'keep printing on subsequent pages
            e.HasMorePages = True
        End If


    End Sub

    ''' <summary>
    ''' The button has three roles, chosen by its text. During a run, "Cancel" sets the stop flag;
    ''' otherwise it toggles between the output box and the code window, which share the same place.
    ''' </summary>
    Private Sub cmdShowHideProgressWindow_Click(sender As Object, e As EventArgs) Handles cmdShowHideProgressWindow.Click
        If cmdShowHideProgressWindow.Text = "Cancel" Then
            GlobStopAlready = -1
        Else
            If DisplayButtonAsShow = True Then
                txtRCLOutput.Visible = True
                DisplayButtonAsShow = False
                cmdShowHideProgressWindow.Text = "Show CODE Window"
            Else
                txtRCLOutput.Visible = False
                DisplayButtonAsShow = True
                cmdShowHideProgressWindow.Text = "Show Progress Window"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers two kinds of undo: the rich text box's own undo while there is no replace snapshot,
    ''' or a one-step restore of the whole text saved before the last Replace or drop insert. The
    ''' restore raises TextChanged and so marks the document as changed.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click
        'if normal undo is available, try that first
        If rtxtCodeWindow.CanUndo = True And PriorToReplaceStr = "" Then
            rtxtCodeWindow.Undo()
            RedoToolStripMenuItem.Enabled = True
        ElseIf PriorToReplaceStr <> "" Then
            rtxtCodeWindow.Text = PriorToReplaceStr
            PriorToReplaceStr = ""
            rtxtCodeWindow.Refresh()
            ' After a snapshot restore there is nothing left to undo or redo, so both items stay
            ' disabled until the Edit menu is opened again.
            RedoToolStripMenuItem.Enabled = False
            UndoToolStripMenuItem.Enabled = False

        End If
    End Sub

    Private Sub EditToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles EditToolStripMenuItem.MouseDown
        ' Runs when the Edit menu is pressed, so Undo's enabled state matches the editor each time
        ' the menu opens.
        If rtxtCodeWindow.CanUndo = True Or PriorToReplaceStr <> "" Then
            UndoToolStripMenuItem.Enabled = True
        Else
            UndoToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub RedoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedoToolStripMenuItem.Click
        ' Redo is enabled only after a rich text undo.
        rtxtCodeWindow.Redo()

    End Sub

    ''' <summary>
    ''' Shows frmFindReplace in find mode and selects the first match in the chosen scope.
    ''' GlobFileMenu goes in as the mode and comes back as the search text, GlobInsertStr comes back
    ''' as the scope, and GlobDidOK is nonzero when the user pressed OK. Without MatchCase, Find
    ''' ignores case.
    ''' </summary>
    Private Sub FindToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindToolStripMenuItem.Click
        GlobFileMenu = "Find"

        frmFindReplace.ShowDialog()
        FindStr = GlobFileMenu
        FindStyle = GlobInsertStr

        If GlobDidOK <> 0 Then
            'so Selected, Rest, or All
            Dim findthisindex As Integer = 0
            Dim dostartindex As Integer = 0
            If FindStyle = "Selected" Then

                ' "Selected" searches from the start of the selection to its end.
                FindSelEnd = rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength
                findthisindex = rtxtCodeWindow.Find(FindStr, rtxtCodeWindow.SelectionStart + dostartindex, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength, RichTextBoxFinds.None)
            ElseIf FindStyle = "Rest" Then
                dostartindex = 1
                ' Starting one character past the selection start skips the match already
                ' selected, so repeated finds move forward. In "PRINT A PRINT B" with the first
                ' PRINT selected, the search starts at 1 and finds index 8.
                findthisindex = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + dostartindex, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            Else

                dostartindex = 1
                findthisindex = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + dostartindex, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
                ' In wrap-around mode, a miss searches again from index 0 up to the old selection
                ' start.
                If findthisindex < 0 Then
                    'start from beginning of code text
                    dostartindex = 0
                    findthisindex = rtxtCodeWindow.Find(FindStr, 0, rtxtCodeWindow.SelectionStart, RichTextBoxFinds.None)
                End If

            End If
            If findthisindex < 0 Then
                Beep()
            Else
                'found it OK
                rtxtCodeWindow.SelectionStart = findthisindex
                ' Find has already selected the match; setting its length again and making it bold
                ' marks it in the text. The bold is formatting only and is not saved, because
                ' files are saved as plain text.
                rtxtCodeWindow.SelectionLength = Len(FindStr)    'selects special color
                rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                rtxtCodeWindow.Refresh()
            End If
        End If

    End Sub

    Private Sub pictBikeTrail_Click(sender As Object, e As EventArgs) Handles pictBikeTrail.Click

    End Sub

    ''' <summary>
    ''' Replaces text in one of three scopes, keeping the whole earlier text in PriorToReplaceStr so
    ''' Undo can restore it. GlobAddNewStr brings back the replacement text. Replace with
    ''' CompareMethod.Text and Find without MatchCase both ignore case.
    ''' </summary>
    Private Sub ReplaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReplaceToolStripMenuItem.Click
        'This call will collect the FindStr and ReplaceWithStr variables from the user and return to
        'what the user types in from this dialog box
        'PriorToReplaceStr holds the text before replace is done
        'means we can have unlimited undos until we exit the program or the user selects something and
        'replaces it.  Also, when this code is called to a code file, we call it empty so the user
        'can save the code file without being asked if they want to save it.  If there is text in it
        'they will be asked to save it indicating the UndoToolStripMenu can be set to enabled so they can
        'undo any replacements they didn't like.


        Dim TestIndex As Integer, FirstIndex As Integer, I As Integer, Delayed As Boolean
        Dim OldStr As String, NewStr As String
        Dim TestLen As Short = 0, GotIndex As Integer, Hittest As Integer
        Delayed = False
        GlobFileMenu = "Replace"
        frmFindReplace.ShowDialog()
        FindStr = GlobFileMenu
        FindStyle = GlobInsertStr
        NewStr = GlobAddNewStr


        If GlobDidOK <> 0 Then
            TestIndex = 1

            'user clicks Go
            OldStr = rtxtCodeWindow.Text
            PriorToReplaceStr = OldStr

            'so Selected, Rest, or All
            If FindStyle = "Selected" Then
                I = 1
                TestIndex = 0
                ' Difference in length between the replacement and the search text, used to keep
                ' the selection covering the rest of the original block.
                TestLen = CShort(Len(NewStr) - Len(FindStr))
                Do While I > 0

                    Hittest = rtxtCodeWindow.SelectionLength   'the original search string
                    GotIndex = rtxtCodeWindow.SelectionStart  'where the original search string is at
                    'find the next occurrence of Findstr in the highlighted block.
                    I = rtxtCodeWindow.Find(FindStr, rtxtCodeWindow.SelectionStart + TestIndex, rtxtCodeWindow.SelectionStart + rtxtCodeWindow.SelectionLength, RichTextBoxFinds.None)
                    ' Find selects the match it returns, so from here SelectionStart is the match
                    ' position used in the splice below.
                    If I > 0 Then
                        Delayed = True
                        'do the replacement of the SUBSTRING
                        Dim FirstStr As String = Mid(OldStr, 1, rtxtCodeWindow.SelectionStart - 1)    'only space is highlighted space
                        Dim Lastr As String = Replace(OldStr, FindStr, NewStr, rtxtCodeWindow.SelectionStart, 1, CompareMethod.Text)
                        rtxtCodeWindow.Text = FirstStr & Lastr
                        OldStr = rtxtCodeWindow.Text
                        'now place cursor on selected section
                        rtxtCodeWindow.SelectionStart = I
                        'Select the proper length of text - starting at each instance of the string and going
                        'to end of the original selection (adjusted for longer or shorter contents of replaceStr from FindStr, 
                        rtxtCodeWindow.SelectionLength = GotIndex + Hittest - I + TestLen

                        ' Starts the next search past the replacement just made.
                        TestIndex = Len(NewStr)
                    End If
                Loop
                FindSelEnd = GotIndex + Hittest
                ' After at least one replacement, the start of the block is highlighted and Undo
                ' is enabled. With none, the snapshot is dropped so Undo falls back to the rich
                ' text box's own undo.
                If Delayed = True Then
                    rtxtCodeWindow.SelectionStart = GotIndex
                    rtxtCodeWindow.SelectionLength = Len(NewStr)

                    rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                    rtxtCodeWindow.Refresh()
                    RCLChangedForSave = True
                    UndoToolStripMenuItem.Enabled = True
                Else
                    PriorToReplaceStr = ""
                    Beep()
                End If
                Exit Sub

            Else
                If FindStyle = "Rest" Then
                    ' Keeps the text up to the caret and replaces every match from there on. For
                    ' "A A A" with the caret at 2 and "A" to "B", "A " & "B B" gives "A B B".
                    rtxtCodeWindow.Text = Mid(OldStr, 1, rtxtCodeWindow.SelectionStart) & Replace(OldStr, FindStr, NewStr, rtxtCodeWindow.SelectionStart + TestIndex, -1, CompareMethod.Text)
                    If NewStr <> "" Then I = rtxtCodeWindow.Find(NewStr, 1, Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
                Else

                    ' Replaces every match in the whole text.
                    rtxtCodeWindow.Text = Replace(OldStr, FindStr, NewStr, 1, -1, CompareMethod.Text)
                    ' Then finds the first occurrence of the new text so the highlight shows where
                    ' a change landed.
                    If NewStr <> "" Then I = rtxtCodeWindow.Find(NewStr, 1, Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
                End If
            End If

            If I < 0 Then
                PriorToReplaceStr = ""
                Beep()
            Else
                'found it OK
                rtxtCodeWindow.SelectionStart = I
                ' The highlight uses the length of the search text.
                rtxtCodeWindow.SelectionLength = Len(FindStr)

                rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
                rtxtCodeWindow.Refresh()
                RCLChangedForSave = True
                UndoToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the saved script like imgRun_Click, but with GlobDoingDebug True for the run and reset
    ''' once DoBatchRunFile returns.
    ''' </summary>
    Private Sub DebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebugToolStripMenuItem.Click
        'debug current code
        Dim RepNum As Short
        Dim DoDebug As Short
        'is file changed?  Check before running
        If Not RCLNeedToSave() Then
            'ok, run code in debug mode
            GlobDoingDebug = True
            GlobReportMtxNum = 0
            txtRCLOutput.Visible = True
            GlobRCLOutputLineNum = 0
            GlobNumDisplayItems = 0
            GlobRCLOutputStr = ""
            ' The output box is shown during the run, so the button is set to offer the code
            ' window.
            DisplayButtonAsShow = False
            cmdShowHideProgressWindow.Text = "Show CODE Window"
            GlobContinuePrint = 0
            GlobQueueRepNum = 1

            Call DoBatchRunFile(Me.PrintDocument1, Me, BatchFileName, GlobLastActMonth, GlobCurrFiscalYear, txtDisplay, Me.rtxtCodeWindow, Me.txtRCLOutput)
            txtRCLOutput.Text = GlobRCLOutputStr
            GlobDoingDebug = False
        End If
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Repeats the last Find or Replace search with the same scope, starting one character past the
    ''' current selection so the match already selected is skipped. "Selected" searches on to the end
    ''' of the selection the Find or Replace searched.
    ''' </summary>
    Private Sub FindNextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindNextToolStripMenuItem.Click
        Dim ItemFoundAt As Integer
        Dim dostartindex As Integer = 1

        'use globally defined Findstr to continue search pattern using same selection mode
        If FindStyle = "Selected" Then
            'don't restart search when reach end of selected text
            ItemFoundAt = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + dostartindex, Len(rtxtCodeWindow.Text)), FindSelEnd, RichTextBoxFinds.None)
        ElseIf FindStyle = "Rest" Then
            dostartindex = 1
            ItemFoundAt = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + dostartindex, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
        Else
            dostartindex = 1
            ItemFoundAt = rtxtCodeWindow.Find(FindStr, Math.Min(rtxtCodeWindow.SelectionStart + dostartindex, Len(rtxtCodeWindow.Text)), Len(rtxtCodeWindow.Text), RichTextBoxFinds.None)
            If ItemFoundAt <= 0 Then
                'go back to top of routine
                dostartindex = 0
                ItemFoundAt = rtxtCodeWindow.Find(FindStr, 0, rtxtCodeWindow.SelectionStart, RichTextBoxFinds.None)
            End If

        End If
        If ItemFoundAt < 0 Then
            Beep()
        Else
            rtxtCodeWindow.SelectionStart = ItemFoundAt
            rtxtCodeWindow.SelectionLength = Len(FindStr)
            rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Searches backwards, ending at the character before the selection, so the selected match is
    ''' not found again. With matches at 3 and 10 and the one at 10 selected, the range ends at 9
    ''' and index 3 is selected.
    ''' </summary>
    Private Sub FindPreviousToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindPreviousToolStripMenuItem.Click
        Dim ItemFoundAt As Integer
        Dim dostartindex As Integer = 1
        dostartindex = 1
        'use globally defined Findstr tofind previous occurance of search pattern
        ItemFoundAt = rtxtCodeWindow.Find(FindStr, 1, rtxtCodeWindow.SelectionStart - dostartindex, RichTextBoxFinds.Reverse)
        If ItemFoundAt < 0 Then
            Beep()
        Else
            rtxtCodeWindow.SelectionStart = ItemFoundAt
            rtxtCodeWindow.SelectionLength = Len(FindStr)
            rtxtCodeWindow.SelectionFont = New Font(rtxtCodeWindow.SelectionFont, FontStyle.Bold)
            rtxtCodeWindow.Refresh()
        End If
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Lays out both panels again when the splitter moves, because the widths depend on the
        ' panel sizes.
        Call DoTheResize()
    End Sub

    Private Sub listFiles_DragDrop(sender As Object, e As DragEventArgs) Handles listFiles.DragDrop

    End Sub

    ''' <summary>
    ''' Opens the detailed help article for the selected command or report entry, then refreshes the
    ''' quick help.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        'show help document for this command
        Dim pstr As String
        Dim xyz As Short


        If (optCommandHelper.Checked = True Or optRepSpecs.Checked) AndAlso listFiles.SelectedItem IsNot Nothing Then
            pstr = listFiles.SelectedItem.ToString
            xyz = FindCommand(pstr)
            If xyz > 0 Then
                ' ContextID becomes the article number for frmDisplayWebPage. Values from 1 to
                ' 9998 open the page; anything else, including the 0 left by a missing field,
                ' shows a message.
                GlobArticleNum = ContextID(xyz)
                GlobArticleAnchor = ""
                'show article
                If GlobArticleNum > 0 And GlobArticleNum < 9999 Then
                    frmDisplayWebPage.Show()
                Else
                    MsgBox("Detailed Help not available for: " & pstr)
                End If
            End If
            Call rtxtHelpSample_Click(sender, e)

        End If

    End Sub

    ''' <summary>
    ''' Accepts only drops that carry a list box's selected-items collection, which is what both
    ''' helper lists start on mouse down. The text is saved first so one Undo removes the insert.
    ''' DoInsert puts the text at the editor's current selection, not at the drop point.
    ''' </summary>
    Private Sub rtxtCodeWindow_DragDrop(sender As Object, e As DragEventArgs) Handles rtxtCodeWindow.DragDrop
        If ActiveHelperStr = "RowName" Then
            If e.Data.GetDataPresent(GetType(ListBox.SelectedObjectCollection).ToString(), False) = True Then
                PriorToReplaceStr = rtxtCodeWindow.Text
                Call DoInsert()
            End If
        ElseIf e.Data.GetDataPresent(GetType(ListBox.SelectedObjectCollection).ToString(), False) = True Then
            PriorToReplaceStr = rtxtCodeWindow.Text
            Call DoInsert()
        End If
    End Sub

    Private Sub listFiles_MouseDown(sender As Object, e As MouseEventArgs) Handles listFiles.MouseDown
        ' Shows quick help for the selected item, then starts a drag of the selected items;
        ' DoDragDrop returns when the drag ends.
        If listFiles.SelectedItem IsNot Nothing Then Call DisplayHelpSample()
        listFiles.DoDragDrop(listFiles.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub rtxtHelpSample_DragDrop(sender As Object, e As DragEventArgs) Handles rtxtHelpSample.DragDrop
        If e.Data.GetDataPresent(GetType(ListBox.SelectedObjectCollection).ToString(), False) = True Then

            'need to prevent this from resetting what has been selected
        End If
    End Sub

    ''' <summary>
    ''' Fills the quick help box for the active helper. A file gets its path, file type and file
    ''' date; a command, system variable or report entry gets its summary and example; a row name
    ''' gets its line of logic from ShowLineOfLogic.
    ''' </summary>
    Private Sub DisplayHelpSample()   ' to text sample or code window as appopriate
        Dim RetStr As String    'file path
        Dim FilterName As String        'name of item to search for and replace
        Dim FolderName As String, FullPathStr As String
        Dim Extension As String, LongFile As String, RepNum As Integer, CRLF As String
        CRLF = vbCrLf
        If ActiveHelperStr = "File" Then
            FilterName = listFiles.SelectedItem.ToString
            Extension = GetExtensionOnly(FilterName)
            FolderName = txtCurrPath.Text
            ' txtCurrPath holds the folder chosen in comboPath, ending in a separator, so the full
            ' path is the folder text followed directly by the file name.
            FullPathStr = FolderName & FilterName
            RetStr = FullPathStr
            'show file type
            LongFile = GetLongFileType(Extension)
            RetStr = RetStr & vbCrLf & vbCrLf & "File Type: " & LongFile
            'show file info - date/time created
            rtxtHelpSample.Text = RetStr & vbCrLf & "File Date: " & GetFileDateTime(FullPathStr, "")
        ElseIf ActiveHelperStr = "Command" Then
            RetStr = listFiles.SelectedItem.ToString
            For RepNum = 1 To NumEntries
                If CommandName(RepNum) = RetStr Then
                    rtxtHelpSample.Text = CommandSummary(RepNum) & CRLF & CRLF & "Example:" & CRLF & CommandExample(RepNum)
                    Exit Sub
                End If
            Next RepNum
        ElseIf ActiveHelperStr = "SystemVar" Then
            RetStr = listFiles.SelectedItem.ToString
            For RepNum = 1 To NumEntries
                If CommandName(RepNum) = RetStr Then
                    rtxtHelpSample.Text = CommandSummary(RepNum) & CRLF & CRLF & "Example:" & CRLF & CommandExample(RepNum)
                    Exit Sub
                End If
            Next RepNum
        ElseIf ActiveHelperStr = "Report" Then
            RetStr = listFiles.SelectedItem.ToString
            For RepNum = 1 To NumEntries
                If CommandName(RepNum) = RetStr Then
                    rtxtHelpSample.Text = CommandSummary(RepNum) & CRLF & CRLF & "Example:" & CRLF & CommandExample(RepNum)
                    Exit Sub
                End If
            Next RepNum
        ElseIf ActiveHelperStr = "RowName" Then
            ' Removes the quotes LoadRowNames added before looking up the row; with several names
            ' selected, SelectedItem is the first of them.
            RetStr = StripQuotes(listRowNames.SelectedItem.ToString)

            ShowLineOfLogic(rtxtHelpSample, RetStr)

        End If
    End Sub

    Private Sub rtxtHelpSample_Click(sender As Object, e As EventArgs) Handles rtxtHelpSample.Click
        If listFiles.SelectedItem IsNot Nothing Or ActiveHelperStr = "RowName" Then Call DisplayHelpSample()

    End Sub

    ''' <summary>
    ''' Loads the report-specification list into the command arrays; the report helper shares
    ''' listFiles, FindCommand and the help button with the command helper.
    ''' </summary>
    Private Sub optRepSpecs_CheckedChanged(sender As Object, e As EventArgs) Handles optRepSpecs.CheckedChanged
        If optRepSpecs.Checked Then
            ActiveHelperStr = "Report"
            Call LoadCommandHelper(ActiveHelperStr)
            cmdHelp.Visible = True
            comboPath.Visible = True
            Call ToggleRowFinderDisplay(ActiveHelperStr)
            comboFileType.Visible = False
        End If
    End Sub

    Private Sub listRowNames_MouseDown(sender As Object, e As MouseEventArgs) Handles listRowNames.MouseDown
        ' Drags every selected row name; the list allows extended selection, so DoInsert can
        ' insert several names at once.
        listRowNames.DoDragDrop(listRowNames.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub optNaturalOrder_CheckedChanged(sender As Object, e As EventArgs) Handles optNaturalOrder.CheckedChanged
        If optNaturalOrder.Checked Then
            ' Reloads only after the helper has finished loading.
            If DoneLoad <> 0 Then
                Call LoadRowNames("Not Sorted")
            End If
        End If

    End Sub

    Private Sub optKeyLines_CheckedChanged(sender As Object, e As EventArgs) Handles optKeyLines.CheckedChanged
        If optKeyLines.Checked Then
            If DoneLoad <> 0 Then
                Call LoadRowNames("KeyLines")
            End If
        End If
    End Sub

    Private Sub optRowNameHelper_Click(sender As Object, e As EventArgs) Handles optRowNameHelper.Click

    End Sub

    Private Sub rtxtHelpSample_TextChanged(sender As Object, e As EventArgs) Handles rtxtHelpSample.TextChanged

    End Sub

    Private Sub cmdHelp_ClientSizeChanged(sender As Object, e As EventArgs) Handles cmdHelp.ClientSizeChanged

    End Sub

    Private Sub pictHome_MouseHover(sender As Object, e As EventArgs) Handles pictHome.MouseHover
        ' SetToolTip registers the text, and Show displays it at once.
        Dim ToolStr As String = "Home"
        ToolTip1.SetToolTip(Me.pictHome, ToolStr)
        ToolTip1.Show(ToolStr, Me.pictHome)
    End Sub

    Private Sub imgRun_MouseHover(sender As Object, e As EventArgs) Handles imgRun.MouseHover
        Dim ToolStr As String = "Run current document"
        ToolTip1.SetToolTip(Me.imgRun, ToolStr)
        ToolTip1.Show(ToolStr, Me.imgRun)
    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        ' Opens frmDisplayWebPage on the fixed article number set here.
        GlobArticleNum = 4
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

    Private Sub CutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CutToolStripMenuItem.Click

    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click

    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click

    End Sub
End Class
