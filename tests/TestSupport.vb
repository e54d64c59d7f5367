Imports System.IO
Imports System.Reflection

''' <summary>
''' What the tests share: a copy of the shipped sample model in a temp folder, the main window opened on it
''' (the recent-files list next to the program points at the copy), and answers to the modal windows a job opens.
''' </summary>
Friend Module TestSupport
    Friend ReadOnly ProgramPath As String = System.Windows.Forms.Application.StartupPath

    ''' <summary>A new temp folder.</summary>
    Friend Function NewTempFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "wa1-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>Copies the sample model to a temp folder and makes it the most recent file; returns its path.</summary>
    Friend Function CopySampleModel() As String
        Dim ModelFile As String = Path.Combine(NewTempFolder(), "Sample.MTX")
        File.Copy(Path.Combine(ProgramPath, "Sample", "Data", "Sample.MTX"), ModelFile)
        File.WriteAllText(Path.Combine(ProgramPath, "SurvWare.INI"), "[FMRecentFiles]" & vbLf & "FMRecentFiles=1" & vbLf & "FMRecentFile1=" & ModelFile & vbLf & "FMRecentModel1=Sample" & vbLf)
        Return ModelFile
    End Function

    ''' <summary>
    ''' Copies of the sample model in Folder whose cells are the sample's times each factor, but for the shipped "Count"
    ''' row of ones (the row a consolidation counts its included companies in).
    ''' </summary>
    Friend Sub MakeCompanies(Folder As String, ParamArray Factors() As Integer)
        Dim Lines As String() = File.ReadAllLines(Path.Combine(ProgramPath, "Sample", "Data", "Sample.MTX"))
        Dim CountCells As String = "Cell=" & Lines.First(Function(l) l Like "Row=*|Count|*").Split("|"c)(0).Substring(4) & "|"
        For Each Factor As Integer In Factors
            Dim Company As List(Of String) = Lines.Select(Function(l)
                                                               If Not l.StartsWith("Cell=") OrElse l.StartsWith(CountCells) Then Return l
                                                               Dim Parts() As String = l.Split("|"c)
                                                               Parts(2) = (Double.Parse(Parts(2), Globalization.CultureInfo.InvariantCulture) * Factor).ToString("R", Globalization.CultureInfo.InvariantCulture)
                                                               Return String.Join("|", Parts)
                                                           End Function).ToList()
            File.WriteAllLines(Path.Combine(Folder, "Comp" & Factor & ".MTX"), Company)
        Next
    End Sub

    ''' <summary>A cell of the open model.</summary>
    Friend Function Cell(Row As Short, Col As Short) As Double
        Dim Value As Double
        GetCell(hMatrixSales, Value, Row, Col)
        Return Value
    End Function

    ''' <summary>Puts History(c) into the history of Sales - Product A (row 1, months 1-34), runs the forecast option in
    ''' Projections and returns the projection columns (35-48); Net Income (row 12) must stay as it was (the forecast
    ''' works in the Budget row).</summary>
    Friend Function Forecast(Dashboard As frmDashboard, Opt As RadioButton, History As Func(Of Integer, Double)) As Double()
        Const SalesA As Short = 1, NetIncome As Short = 12, LastHist As Short = 34, FirstProj As Short = 35, LastProj As Short = 48
        Dashboard.cmdProjections.PerformClick()
        For c As Short = 1 To LastHist
            PutCell(hMatrixSales, History(c), SalesA, c)
        Next
        Dim NetBefore As Double() = Enumerable.Range(1, LastProj).Select(Function(c) Cell(NetIncome, CShort(c))).ToArray()
        IFMSetFocusCell(hInput, hMatrixSales, SalesA, FirstProj)
        Opt.Checked = False
        Opt.Checked = True
        Assert.Equal(NetBefore, Enumerable.Range(1, LastProj).Select(Function(c) Cell(NetIncome, CShort(c))).ToArray())
        Assert.Equal(History(LastHist), Cell(SalesA, LastHist))
        Return Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
    End Function

    ''' <summary>Clicks Item and tells whether it opened a window of type T (closed again).</summary>
    Friend Function Opens(Of T As Form)(Item As ToolStripMenuItem) As Boolean
        Dim Seen As Boolean = False
        WhenShown(Of T)(Sub(f)
                            Seen = True
                            f.Close()
                        End Sub)
        Item.PerformClick()
        Return Seen
    End Function

    ''' <summary>Clicks Item (a Find or Replace menu item) and answers the Find/Replace window: find Find, replace with ReplaceWith where given, in all, the rest or the selection.</summary>
    Friend Sub FindReplace(Item As ToolStripMenuItem, Find As String, Optional ReplaceWith As String = Nothing, Optional Rest As Boolean = False, Optional Selected As Boolean = False)
        WhenShown(Of frmFindReplace)(Sub(f)
                                         f.txtFind.Text = Find
                                         If ReplaceWith IsNot Nothing Then f.txtReplace.Text = ReplaceWith
                                         f.optAll.Checked = Not Rest And Not Selected
                                         f.optRest.Checked = Rest
                                         f.optSelected.Checked = Selected
                                         f.cmdOK.PerformClick()
                                     End Sub)
        Item.PerformClick()
    End Sub

    ''' <summary>Opens the main window (the program's own default instance) on a fresh copy of the sample model.</summary>
    Friend Function OpenDashboard() As frmDashboard
        CopySampleModel()
        Return ShowDashboard()
    End Function

    ''' <summary>Starts the main window (the program's default instance) on the most recent file, as a start or restart does.</summary>
    Friend Function ShowDashboard() As frmDashboard
        Dim Dashboard As frmDashboard = WindowsApplication1.My.MyProject.Forms.frmDashboard
        Dashboard.Show()
        System.Windows.Forms.Application.DoEvents()
        Return Dashboard
    End Function

    ''' <summary>
    ''' Puts the main window back in Actuals with its own Actuals button (where a fresh start finds it), then closes
    ''' every window and forgets the main window's default instance.
    ''' </summary>
    Friend Sub CloseDashboard()
        Dim Dashboard As frmDashboard = System.Windows.Forms.Application.OpenForms.OfType(Of frmDashboard)().FirstOrDefault()
        If Dashboard IsNot Nothing AndAlso GlobActProjBud <> "Act" Then Dashboard.cmdActuals.PerformClick()
        For Each OpenForm As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            OpenForm.Dispose()
        Next
        ' The default instances of the windows the job showed (closed dialogs stay undisposed) go too, and their
        ' finalizers run now: under Mono a form finalized at process exit fails in GDI+.
        Dim DefaultForms As Object = WindowsApplication1.My.MyProject.Forms
        For Each Field As FieldInfo In DefaultForms.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            Dim Instance As Form = TryCast(Field.GetValue(DefaultForms), Form)
            If Instance IsNot Nothing Then
                Instance.Dispose()
                Field.SetValue(DefaultForms, Nothing)
            End If
        Next
        ' Help searches last as long as the program: the next start empties their list (InitGLobalVariables), so the count goes too.
        GlobNumHelpSearches = 0
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Runs Answer on the first window of type T that opens (a modal dialog the job shows), polling from a timer.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(Answer As Action(Of T))
        Dim Poll As New Timer With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  Dim Shown As T = System.Windows.Forms.Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                  If Shown IsNot Nothing AndAlso Shown.Visible Then
                                      Poll.Stop()
                                      Answer(Shown)
                                  End If
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>
    ''' Answers the next framework dialog of a kind Mono shows as a form of its own (DialogForm: a file or print dialog;
    ''' MessageBoxForm: a message box): types FileName where given, then presses the button captioned Button; a message
    ''' box's text goes to Seen where given.
    ''' </summary>
    Friend Sub AnswerDialog(Button As String, Optional FileName As String = "", Optional Kind As String = "DialogForm", Optional Seen As List(Of String) = Nothing)
        Dim Poll As New Timer With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  Dim Dlg As Form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = Kind AndAlso f.Visible)
                                  If Dlg Is Nothing Then Return
                                  Poll.Stop()
                                  If Seen IsNot Nothing Then Seen.Add(CStr(Dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dlg)))
                                  If FileName <> "" Then AllControls(Dlg).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                                  AllControls(Dlg).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = Button).PerformClick()
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>
    ''' Runs Job and returns the exceptions that escaped the windows' event handlers meanwhile (under Mono each would
    ''' otherwise stop the job in an error window that waits for the user).
    ''' </summary>
    Friend Function WindowErrors(Job As Action) As List(Of Exception)
        Dim Errors As New List(Of Exception)
        Dim Record As Threading.ThreadExceptionEventHandler = Sub(s, e) Errors.Add(e.Exception)
        AddHandler System.Windows.Forms.Application.ThreadException, Record
        Try
            Job()
        Finally
            RemoveHandler System.Windows.Forms.Application.ThreadException, Record
        End Try
        Return Errors
    End Function

    ''' <summary>Keeps closing the message boxes a job shows (under Mono a MessageBox is an open form) until the timer is stopped.</summary>
    Friend Function CloseMessageBoxes() As Timer
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  For Each Box As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                      Box.Close()
                                  Next
                              End Sub
        Poll.Start()
        Return Poll
    End Function

    Friend Function AllControls(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Clicks a control (a picture box, a button) as the user does, through its Click handlers.</summary>
    Friend Sub ClickOn(Target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub
End Module
