' Drives the script editor window and the script interpreter against the sample model that
' OpenDashboard opens. Editor tests go through OpenAutomator and CloseAutomator. OpenAutomator
' writes the script into a fresh temp folder, points the Admin profile's recent list at it and
' shows the window. CloseAutomator closes the windows and writes the saved profile text back. Both
' use the Shared Profile and SavedProfile fields, so every test that opens the editor calls
' CloseAutomator in Finally. Interpreter tests either run a file unattended through RunScriptFile,
' which flattens its output to one string, or call the parsing and expression routines directly
' after resetting the global variable arrays. Dialogs raised during a run are answered by
' callbacks registered beforehand with WhenShown or AnswerDialog.
Imports System.IO

''' <summary>
''' The Automator (frmAutomation): write, save, reopen, search and run a script (.RCL) on the sample model, with the
''' script's menu (frmBatchMenu) and prompts (frmShowPrompts); then the interpreter's rules the jobs rest on.
''' </summary>
Public Class AutomatorTests
    ''' <summary>The user profile (holding the Automator's recent list) as it was before the test.</summary>
    Private Shared Profile As String, SavedProfile As String

    ''' <summary>Writes the script, makes it the Automator's most recent file and opens the Automator, which loads it.</summary>
    Private Shared Function OpenAutomator(Script As String, Lines As String) As frmAutomation
        ' The script is written to disk first because the window loads its text from the file
        ' named in the recent list, not from this string.
        File.WriteAllText(Script, Lines)
        Profile = GetUserProfileFile(GlobModelName, "Admin")
        ' The profile is captured only on the first call in a test. A second call, for a reopen,
        ' would otherwise capture the already altered profile, and CloseAutomator could no longer
        ' restore the original.
        If SavedProfile Is Nothing Then SavedProfile = File.ReadAllText(Profile)
        ' A count of 1 with this script as entry 1 makes it the only recent file, which the new
        ' window then opens.
        WriteINIString(Profile, "RCLRecentFiles", "RCLRecentFiles", "1")
        WriteINIString(Profile, "RCLRecentFiles", "RCLRecentFile1", Script)
        ' Cleared so the window opens for editing.
        ' ScriptOpensFromRecentListIsEditedSavedAndReopened sets it to a script path to get a
        ' window that runs the script unattended.
        GlobInsertStr = ""
        Dim Automator As New frmAutomation
        Automator.Show()
        ' Lets the queued window messages from Show run, so the loaded text and the caption are in
        ' place before the caller asserts on them.
        Application.DoEvents()
        Return Automator
    End Function

    ''' <summary>Closes the windows and puts the profile back.</summary>
    Private Shared Sub CloseAutomator()
        CloseDashboard()
        If SavedProfile IsNot Nothing Then File.WriteAllText(Profile, SavedProfile)
        SavedProfile = Nothing
    End Sub

    ''' <summary>Clicks the Run icon (a picture box) and returns the run output.</summary>
    Private Shared Function RunScript(Automator As frmAutomation) As String
        ' The output is read straight after the click, so this relies on the whole run, dialogs
        ' included, finishing inside the click.
        ClickOn(Automator.imgRun)
        Return Automator.txtRCLOutput.Text
    End Function

    ''' <summary>Runs a script file unattended on the open sample and returns its Display output, each line ending in "|".</summary>
    Private Shared Function RunScriptFile(Script As String) As String
        OpenDashboard()
        Try
            ' Output and the stop flag are globals; clearing them keeps an earlier run's text or
            ' stop from reaching this run.
            GlobRCLOutputStr = ""
            GlobStopAlready = 0
            ' New controls that are never shown are passed, so the run needs no Automator window.
            DoBatchRunFile(New Drawing.Printing.PrintDocument, New Form, Script, 0, 0, New TextBox, New RichTextBox, New RichTextBox)
            ' Line breaks are flattened so one string can be compared: "a" CR LF "b" CR LF becomes
            ' "a|b|".
            Return GlobRCLOutputStr.Replace(vbCr, "").Replace(vbLf, "|")
        Finally
            ' Closes the dashboard even when the run throws, so the next test starts from a fresh
            ' open.
            CloseDashboard()
        End Try
    End Function

    ''' <summary>
    ''' Reads one cell of the sales matrix by row name; the value comes back through the Value
    ''' argument given to GetCell.
    ''' </summary>
    Private Shared Function CellValue(RowName As String, Col As Integer) As Double
        Dim Value As Double
        GetCell(hMatrixSales, Value, GetRowNum(hMatrixSales, RowName), Col)
        Return Value
    End Function

    <Fact>
    Public Sub ScriptOpensFromRecentListIsEditedSavedAndReopened()
        OpenDashboard()
        Dim Script As String = Path.Combine(NewTempFolder(), "Job.RCL")
        Try
            ' The file ends in a line break, yet the editor shows just the one line, so loading
            ' drops the trailing break.
            Dim Automator As frmAutomation = OpenAutomator(Script, "Display one" & vbCrLf)
            Assert.Equal("Automator: " & Script, Automator.Text)
            Assert.Equal("Display one", Automator.rtxtCodeWindow.Text)
            Assert.True(Automator.imgRun.Visible)
            ' The lines are joined with a bare LF here, and the saved file still reads back as two
            ' lines.
            Automator.rtxtCodeWindow.Text = "Display one" & vbLf & "Display two"
            Automator.SaveToolStripMenuItem.PerformClick()
            Assert.Equal({"Display one", "Display two"}, File.ReadAllLines(Script))
            Automator.Close()
            ' Passing the file's own text back leaves the saved script unchanged while the profile
            ' is pointed at it again.
            Dim Reopened As frmAutomation = OpenAutomator(Script, File.ReadAllText(Script))
            Assert.Equal(Script, Reopened.Recent1ToolStripMenuItem.Text)
            ' CRs are removed before comparing because the editor may hold CR LF where vbLf was
            ' set.
            Assert.Equal("Display one" & vbLf & "Display two", Reopened.rtxtCodeWindow.Text.Replace(vbCr, ""))
            ' A blank script opens as an empty editor.
            File.WriteAllText(Script, "")
            ' Clicking the recent entry reads the file from disk again, and the file now holds
            ' nothing.
            Reopened.Recent1ToolStripMenuItem.PerformClick()
            Assert.Equal("", Reopened.rtxtCodeWindow.Text)
            ' A script run unattended leaves the recent list as it was.
            Reopened.Close()
            GlobInsertStr = Script
            Dim Unattended As New frmAutomation
            Unattended.Show()
            Assert.Equal("1", ReadINIString("RCLRecentFiles", "RCLRecentFiles", Profile, 0))
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub HelperListsTheInterpretersCommandsAndShowsTheirExample()
        OpenDashboard()
        Try
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Job.RCL"), "Display one")
            ' With no category chosen, the command list includes PutCell.
            Assert.Contains("PutCell", Automator.listFiles.Items.Cast(Of String)())
            ' Choosing the Matrix category narrows the list so that Display is no longer in it.
            Automator.comboPath.SelectedItem = "Matrix"
            Assert.All(Automator.listFiles.Items.Cast(Of String)(), Sub(Name) Assert.NotEqual("Display", Name))
            Automator.listFiles.SelectedItem = "PutCell"
            ' Selecting a command shows its example, which uses a row name from the sample model.
            Assert.Contains("PutCell 100, ""Sales - Product A"", 1", Automator.rtxtHelpSample.Text)
            ' The option buttons switch the list to system variables, report settings and files in
            ' turn; each assert checks one entry known to be in the sample.
            Automator.optSystemVariableHelper.Checked = True
            Assert.Contains("<DataPath>", Automator.listFiles.Items.Cast(Of String)())
            Automator.optRepSpecs.Checked = True
            Assert.Contains("Colnames", Automator.listFiles.Items.Cast(Of String)())
            Automator.optFileHelper.Checked = True
            Assert.Contains("Sample.MTX", Automator.listFiles.Items.Cast(Of String)())
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub FindSelectsTheMatchAndReplaceChangesEveryOne()
        OpenDashboard()
        Try
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Job.RCL"), "Display a" & vbCrLf & "PutCell 1, 1, 1" & vbCrLf & "PutCell 2, 1, 2")
            ' Search ignores case: the lower-case text finds and selects "PutCell".
            FindReplace(Automator.FindToolStripMenuItem, "putcell")
            Assert.Equal("PutCell", Automator.rtxtCodeWindow.SelectedText)
            ' Replace changes every match, both PutCell lines here, and leaves the Display line
            ' alone.
            FindReplace(Automator.ReplaceToolStripMenuItem, "PutCell", "PostCell")
            Assert.Equal("Display a|PostCell 1, 1, 1|PostCell 2, 1, 2", Automator.rtxtCodeWindow.Text.Replace(vbCr, "").Replace(vbLf, "|"))
            ' One undo brings back at least the second line's PutCell.
            Automator.UndoToolStripMenuItem.PerformClick()
            Assert.Contains("PutCell 2", Automator.rtxtCodeWindow.Text)
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub RunScriptChangesTheModelAndWritesFiles()
        OpenDashboard()
        Dim Folder As String = NewTempFolder()
        Try
            ' Read before the run so the expected Display and file text can be computed from the
            ' untouched value.
            Dim Before As Double = CellValue("Sales - Product A", 2)
            ' Taken before the run: two cells inside the ExtractAdd block (rows 7 to 8, columns 2
            ' to 3), one just below it and one just to its right.
            Dim Block As Double() = {Cell(7, 2), Cell(8, 3), Cell(9, 2), Cell(7, 4)}
            ' SaveMatrix runs after PutCell and PostCell, so the saved copy holds 1240. ExtractAdd
            ' then adds that copy, which equals the model as it stands, back onto the open model,
            ' which is why the block's cells double.
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(Folder, "Job.RCL"),
                "<Sales> = GetCell ""Sales - Product A"", 2" & vbCrLf &
                "<Twice> = <Sales> * 2" & vbCrLf &
                "Display Twice is <Twice>" & vbCrLf &
                "Display Period <MM>/<YYYY>" & vbCrLf &
                "PutCell 1234, ""Sales - Product A"", 1" & vbCrLf &
                "PostCell 6, ""Sales - Product A"", 1" & vbCrLf &
                "SetMatrixVar CompanyName, Automated" & vbCrLf &
                "SaveMatrix " & Folder & "\Saved.MTX" & vbCrLf &
                "ExtractAdd " & Folder & "\Saved.MTX, 7, , 8, 2, , 3" & vbCrLf &
                "OpenTextFile " & Folder & "\Out.txt, Write, 1" & vbCrLf &
                "WriteLine <Sales>, 1" & vbCrLf &
                "CloseTextFile All" & vbCrLf)
            Dim Output As String = RunScript(Automator)
            ' PutCell sets 1234 and PostCell adds 6 to it: 1234 + 6 = 1240.
            Assert.Equal(1240, CellValue("Sales - Product A", 1))
            Assert.Equal("Automated", GetAPIString(GetMatrixVar(hMatrixSales, "CompanyName", "")))
            ' ExtractAdd adds the saved rows 7 to 8, columns 2 to 3, once, and nothing past them.
            Assert.Equal({Block(0) * 2, Block(1) * 2, Block(2), Block(3)}, {Cell(7, 2), Cell(8, 3), Cell(9, 2), Cell(7, 4)})
            ' Display formats numbers with thousands separators and no decimals, so 12345.6
            ' doubled to 24691.2 shows as "24,691".
            Assert.Contains("Twice is " & Format(Before * 2, "#,##0"), Output)
            ' <MM> gives the last actual month padded to two digits, and <YYYY> gives the current
            ' fiscal year.
            Assert.Contains("Period " & Format(GlobLastActMonth, "00") & "/" & GlobCurrFiscalYear, Output)
            ' WriteLine writes the variable, formatted as Display formats it, to the file opened
            ' as number 1; Trim drops the line break.
            Assert.Equal(Format(Before, "#,##0"), File.ReadAllText(Path.Combine(Folder, "Out.txt")).Trim())
            Dim Saved As Integer = CreateMatrix(1, 0, 0)
            ' A nonzero result from GetMatrix is taken as a successful load of the saved file into
            ' the new matrix.
            Assert.NotEqual(0S, GetMatrix(Saved, Path.Combine(Folder, "Saved.MTX")))
            Dim SavedValue As Double
            GetCell(Saved, SavedValue, GetRowNum(Saved, "Sales - Product A"), 1)
            Assert.Equal(1240, SavedValue)
            DestroyMatrix(Saved)
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptReadsTheVersionNumberAndGoesOn()
        OpenDashboard()
        Try
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Version.RCL"),
                "<Version> = GetVersionNumber" & vbCrLf & "Display Version <Version>" & vbCrLf & "Display after")
            ' GetVersionNumber returns the program's version as text, and the run carries on to
            ' the following Display.
            Assert.Equal("Version 2023.1.21|after|", RunScript(Automator).Replace(vbCr, "").Replace(vbLf, "|"))
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptWritesAWorkbookSavesItAndSavesItAgain()
        OpenDashboard()
        Dim Book As String = Path.Combine(NewTempFolder(), "Book.xlsx")
        Try
            ' The same workbook path is saved twice. The second save must overwrite the file,
            ' keeping the first cell and adding the second.
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Job.RCL"),
                "NewXLSFile" & vbCrLf &
                "WriteCellXLS 11, 1, 1" & vbCrLf &
                "SaveXLSFile " & Book & vbCrLf &
                "WriteCellXLS 22, 2, 1" & vbCrLf &
                "SaveXLSFile " & Book & vbCrLf &
                "CloseXLSFile" & vbCrLf)
            RunScript(Automator)
            Using Saved As New ClosedXML.Excel.XLWorkbook(Book)
                ' GetString reads each cell as text, so the numbers compare as "11" and "22".
                Assert.Equal({"11", "22"}, {Saved.Worksheet(1).Cell(1, 1).GetString(), Saved.Worksheet(1).Cell(2, 1).GetString()})
            End Using
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptMenuRunsTheChosenItem()
        OpenDashboard()
        Try
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Menu.RCL"),
                "StartMenu ""Pick a job""" & vbCrLf &
                "MenuItem 1" & vbCrLf & "SetShortText ""First""" & vbCrLf & "Display one" & vbCrLf & "ExitMenu" & vbCrLf &
                "MenuItem 2" & vbCrLf & "SetShortText ""Second""" & vbCrLf & "Display two" & vbCrLf & "ExitMenu" & vbCrLf &
                "EndMenu" & vbCrLf & "Display after")
            Dim Shown As New List(Of String)
            ' The callback runs when the menu window appears during the run. It records the title
            ' and the item texts, picks the second item and presses OK.
            WhenShown(Of frmBatchMenu)(Sub(Menu)
                                           Dim Items = Menu.Controls.OfType(Of RadioButton)().ToList()
                                           Shown.Add(Menu.lblMenuTitle.Text & ":" & String.Join(",", Items.Select(Function(b) b.Text)))
                                           ' The radio buttons follow MenuItem order, so index 1
                                           ' is item 2: only Display two runs, and the run then
                                           ' continues after EndMenu.
                                           Items(1).Checked = True
                                           Menu.cmdOK.PerformClick()
                                       End Sub)
            Dim Output As String = RunScript(Automator)
            ' A single entry shows the menu was opened once.
            Assert.Equal({"Pick a job:First,Second"}, Shown)
            Assert.Equal("two|after|", Output.Replace(vbCr, "").Replace(vbLf, "|"))
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptMenuKeepsEachItemsTextWhenTheTextsAreSetByNumberOutOfOrder()
        OpenDashboard()
        Try
            ' The texts are set after both items are defined and in reverse order, each naming its
            ' item by number, so each text must reach that item rather than the last one defined.
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Menu.RCL"),
                "StartMenu ""Pick a job""" & vbCrLf &
                "MenuItem 1" & vbCrLf & "Display one" & vbCrLf & "ExitMenu" & vbCrLf &
                "MenuItem 2" & vbCrLf & "Display two" & vbCrLf & "ExitMenu" & vbCrLf &
                "SetShortText ""Second"", 2" & vbCrLf & "SetShortText ""First"", 1" & vbCrLf &
                "EndMenu")
            Dim Shown As New List(Of String)
            WhenShown(Of frmBatchMenu)(Sub(Menu)
                                           Shown.Add(String.Join(",", Menu.Controls.OfType(Of RadioButton)().Select(Function(b) b.Text)))
                                           ' OK is pressed with no item changed, and the expected
                                           ' output shows item 1 runs in that case.
                                           Menu.cmdOK.PerformClick()
                                       End Sub)
            Assert.Equal("one|", RunScript(Automator).Replace(vbCr, "").Replace(vbLf, "|"))
            Assert.Equal({"First,Second"}, Shown)
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptPromptsPutTheAnswersInTheirVariables()
        OpenDashboard()
        Try
            ' SetPrompt ties prompt 1 to <Who> with Bob as its default. ShowPrompts returns the
            ' pressed button's result into <Answer>.
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Ask.RCL"),
                "SetPrompt 1, Who, ""Prepared by"", Text, Bob" & vbCrLf &
                "<Answer> = ShowPrompts ""Report settings""" & vbCrLf &
                "Display <Answer> <Who>")
            WhenShown(Of frmShowPrompts)(Sub(Prompts)
                                             ' The first visible text box is taken as prompt 1's
                                             ' field; hidden boxes are skipped.
                                             Dim Field As TextBox = Prompts.Controls.OfType(Of TextBox)().First(Function(t) t.Visible)
                                             Assert.Equal("Bob", Field.Text)
                                             Field.Text = "Carol"
                                             Prompts.cmdOK.PerformClick()
                                         End Sub)
            ' "OK" is the ShowPrompts result after the OK button, and "Carol" is the edited
            ' answer; Trim drops the trailing line break.
            Assert.Equal("OK Carol", RunScript(Automator).Trim())
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub UnknownCommandIsReportedAndUnknownFunctionCanStopTheRun()
        OpenDashboard()
        Try
            Dim Automator As frmAutomation = OpenAutomator(Path.Combine(NewTempFolder(), "Bad.RCL"),
                "Display a" & vbCrLf & "Frobnicate 1" & vbCrLf & "Display b" & vbCrLf & "<x> = Frobnicate 1" & vbCrLf & "Display c")
            Dim Seen As New List(Of String)
            ' The first dialog is answered OK, and its text is recorded in Seen.
            AnswerDialog("OK", "", "MessageBoxForm", Seen)
            ' A form timer ticks on the UI thread while a modal dialog runs its message loop, so
            ' it can change the answer between dialogs.
            Dim Stopper As New Timer With {.Interval = 200}
            AddHandler Stopper.Tick, Sub()
                                         ' Once one dialog has been seen, the next one is answered
                                         ' No instead.
                                         If Seen.Count = 1 Then Stopper.Stop() : AnswerDialog("No", "", "MessageBoxForm", Seen)
                                     End Sub
            Stopper.Start()
            Dim Output As String = RunScript(Automator)
            ' The bad-function report is the first dialog, and the unrecognized command the
            ' second.
            Assert.EndsWith("bad function name: Frobnicate", Seen(0))
            Assert.StartsWith("Command not recognized: Frobnicate", Seen(1))
            ' The expected output stops at b, so Display c never runs.
            Assert.Equal("a|b|", Output.Replace(vbCr, "").Replace(vbLf, "|"))
        Finally
            CloseAutomator()
        End Try
    End Sub

    <Fact>
    Public Sub ArgumentsSplitOnCommasOutsideQuotesAndExpandVariables()
        ' A holds the ten argument slots that BatchParse fills.
        Dim Command As String = "", A(9) As String
        ' Arguments are split on this separator, so it is set before parsing.
        CSVSeparator = ","
        GlobNumBatchVars = 0
        ' The variable arrays are reset to eleven slots and the count to zero, so Count gets a
        ' fresh slot.
        ReDim BatchVarName(10), BatchTxtVal(10), BatchCellVal(10), BatchDateVal(10), BatchDominantType(10)
        BatchTxtVal(GetBatchVarNum("Count")) = "7"
        ' Worked through with Count = 7: <Count-1> becomes 6; the quoted argument keeps its comma
        ' and loses its quotes; <Count>th becomes 7th; "  x  " is trimmed to x; the unused fifth
        ' slot is empty.
        BatchParse("PutCell <Count-1>, ""Row, with comma"", <Count>th,  x  ", Command, A(0), A(1), A(2), A(3), A(4), A(5), A(6), A(7), A(8), A(9), 3, 2023)
        Assert.Equal("PutCell", Command)
        Assert.Equal({"6", "Row, with comma", "7th", "x", ""}, A.Take(5).ToArray())
        ' A command with no arguments leaves the first slot empty, overwriting the earlier 6.
        BatchParse("Calc", Command, A(0), A(1), A(2), A(3), A(4), A(5), A(6), A(7), A(8), A(9), 3, 2023)
        Assert.Equal("Calc", Command)
        Assert.Equal("", A(0))
        ' With month 3, <MM> is padded to 03, and <YY> gives the year's last two digits.
        Assert.Equal("2023 03 23", ExpandArgument("<YYYY> <MM> <YY>", 3, 2023))
    End Sub

    <Fact>
    Public Sub LoaderJoinsContinuedLinesSkipsCommentBlocksAndFollowsIfAndWhile()
        Dim Folder As String = NewTempFolder()
        Dim Script As String = Path.Combine(Folder, "Rules.RCL")
        ' Worked through: the braces hide Display hidden. The trailing & joins the next line with
        ' its leading spaces dropped. The loop takes i through 1, 2 and 3, giving "not 1", "two"
        ' and "not 3". Exit ends the run before Display never.
        File.WriteAllText(Script,
            "{ a comment block" & vbCrLf & "Display hidden }" & vbCrLf &
            "Display joined &" & vbCrLf & "  line" & vbCrLf &
            "<i> = 1" & vbCrLf &
            "WHILE <i> <= 3" & vbCrLf &
            "IF <i> = 2" & vbCrLf & "Display two" & vbCrLf & "END" & vbCrLf & "ELSE" & vbCrLf & "Display not <i>" & vbCrLf & "END" & vbCrLf &
            "<i> = <i> + 1" & vbCrLf &
            "EndWhile" & vbCrLf &
            "Exit" & vbCrLf & "Display never")
        Assert.Equal("joined line|not 1|two|not 3|", RunScriptFile(Script))
    End Sub

    <Fact>
    Public Sub JumpKeepsTheTextFileOpenForReading()
        Dim Folder As String = NewTempFolder()
        File.WriteAllText(Path.Combine(Folder, "Data.txt"), "first" & vbCrLf & "second")
        ' Next.RCL reads the second line into <b> while <a> still holds the first line from
        ' Start.RCL, so the open file and the variables both carry across the Jump.
        File.WriteAllText(Path.Combine(Folder, "Next.RCL"), "<b> = ReadLine" & vbCrLf & "Display <a> <b>" & vbCrLf & "Display <a> &" & vbCrLf & "  and &" & vbCrLf & "  <b>" & vbCrLf & "CloseTextFile Read")
        Dim Script As String = Path.Combine(Folder, "Start.RCL")
        File.WriteAllText(Script, "OpenTextFile " & Path.Combine(Folder, "Data.txt") & ", Read" & vbCrLf & "<a> = ReadLine" & vbCrLf & "Jump " & Path.Combine(Folder, "Next.RCL"))
        ' The jumped-to script joins a line continued over three lines, as the first load does.
        Assert.Equal("first second|first and second|", RunScriptFile(Script))
    End Sub

    <Fact>
    Public Sub TextFilesLeftOpenAreClosedAtTheEndOfTheRun()
        Dim Folder As String = NewTempFolder()
        File.WriteAllText(Path.Combine(Folder, "Data.txt"), "first")
        Dim Script As String = Path.Combine(Folder, "Open.RCL")
        ' One file is left open for reading and one for writing, with no CloseTextFile.
        File.WriteAllText(Script,
            "OpenTextFile " & Path.Combine(Folder, "Data.txt") & ", Read" & vbCrLf &
            "OpenTextFile " & Path.Combine(Folder, "Out1.txt") & ", Write, 1" & vbCrLf &
            "WriteLine one, 1" & vbCrLf & "WriteLine two, 1")
        RunScriptFile(Script)
        ' Both written lines are on disk once the run ends, and the reading flag below is back to
        ' 0.
        Assert.Equal({"one", "two"}, File.ReadAllLines(Path.Combine(Folder, "Out1.txt")))
        Assert.Equal(0S, GlobReadingTextFile)
    End Sub

    <Fact>
    Public Sub FormatOfATextVariableKeepsItsText()
        ' Resets the variable tables so the three names get fresh slots.
        GlobNumBatchVars = 0
        ReDim BatchVarName(10), BatchTxtVal(10), BatchCellVal(10), BatchDateVal(10), BatchDominantType(10)
        Dim Name As Short = GetBatchVarNum("Name"), Pattern As Short = GetBatchVarNum("Pattern"), Shown As Short = GetBatchVarNum("Shown")
        ' Type T marks a text value; Format then returns the text unchanged and ignores the
        ' pattern.
        BatchTxtVal(Name) = "West" : BatchDominantType(Name) = "T"
        BatchTxtVal(Pattern) = "0.00" : BatchDominantType(Pattern) = "T"
        EvaluateExpression(Shown, 0, Name, "Format", 0, Pattern)
        Assert.Equal("West", BatchTxtVal(Shown))
        ' Type N marks a number: 2.5 with the pattern 0.00 gives "2.50".
        BatchCellVal(Name) = 2.5 : BatchDominantType(Name) = "N"
        EvaluateExpression(Shown, 0, Name, "Format", 0, Pattern)
        Assert.Equal("2.50", BatchTxtVal(Shown))
    End Sub

    ''' <summary>The script function ComputeGoalSeek on one cell: Sales - Product A in month 3 from 100 to 150.</summary>
    <Fact>
    Public Sub GoalSeekComparesWithTheOriginalValuesItKeeps()
        OpenDashboard()
        Try
            ' The last row before the seek; the results go into the four rows after it.
            Dim Last As Integer = GetMatrixMetrics(hMatrixSales, MM_LastRow)
            ' Row 1, column 3 is set to 100 so the seek starts from a known value.
            PutCell(hMatrixSales, 100, 1, 3)
            ' Target and source are the same cell, so raising it from 100 to 150 meets the goal
            ' exactly; the change is (150 - 100) / 100 = 50 percent.
            Assert.Equal("150.00", ComputeGoalSeek("Sales - Product A", 3, 150, "Sales - Product A", 3, 3, 0, 0, "0.00"))
            ' The rows after the last: the target's original value and its change in percent, then the source's.
            Assert.Equal({100.0, 50.0, 100.0, 50.0}, Enumerable.Range(Last + 1, 4).Select(Function(r) Math.Round(Cell(r, 3), 6)))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ReplaceTextFromListRewritesTheFileLineForLine()
        Dim Folder As String = NewTempFolder()
        Dim Target As String = Path.Combine(Folder, "Target.txt"), Book As String = Path.Combine(Folder, "List.xlsx")
        ' Each of the two lines holds East once; the Pairs sheet maps East in column 1 to West in
        ' column 2.
        File.WriteAllText(Target, "Sales East" & vbCrLf & "Costs East")
        Using List As New ClosedXML.Excel.XLWorkbook()
            List.AddWorksheet("Pairs").Cell(1, 1).Value = "East"
            List.Worksheet("Pairs").Cell(1, 2).Value = "West"
            List.SaveAs(Book)
        End Using
        Dim Script As String = Path.Combine(Folder, "Replace.RCL")
        File.WriteAllText(Script, "ReplaceTextFromList " & Target & ", " & Book & ", Pairs, 1, 2, 1" & vbCrLf)
        OpenDashboard()
        Try
            ' Cleared before the run, as RunScriptFile does.
            GlobStopAlready = 0
            DoBatchRunFile(New Drawing.Printing.PrintDocument, New Form, Script, 0, 0, New TextBox, New RichTextBox, New RichTextBox)
            ' Every East became West, and the line order stayed the same.
            Assert.Equal({"Sales West", "Costs West"}, File.ReadAllLines(Target))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FalseIfEndingOnTheLastLineSkipsItsBodyAfterAnEarlierIfWithElse()
        Dim Script As String = Path.Combine(NewTempFolder(), "Last.RCL")
        ' i is 1, so the first IF displays one and its ELSE is skipped, leaving i at 1. The last
        ' IF, whose END is the final line, is then false, and Display three must not run.
        File.WriteAllText(Script,
            "<i> = 1" & vbCrLf &
            "IF <i> = 1" & vbCrLf & "Display one" & vbCrLf & "END" & vbCrLf & "ELSE" & vbCrLf & "<i> = 3" & vbCrLf & "END" & vbCrLf &
            "IF <i> = 3" & vbCrLf & "Display three" & vbCrLf & "END")
        Assert.Equal("one|", RunScriptFile(Script))
    End Sub
End Class
