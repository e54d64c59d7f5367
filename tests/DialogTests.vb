Imports System.IO

''' <summary>
''' The small dialogs and the windows of the Modules menu: Set Last Actual Month, Find and Replace in the
''' report editor, Prior Forecasts with none saved, the team logo of User Settings, the Consolidation List
''' Creator and its pak, the Mediator, My Applets, and every form opening without a resource error.
''' </summary>
Public Class DialogTests

    ''' <summary>Closes the message boxes a job shows (under Mono a MessageBox is an open form).</summary>
    Private Shared Function CloseMessageBoxes() As Timer
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  For Each Box As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                      Box.Close()
                                  Next
                              End Sub
        Poll.Start()
        Return Poll
    End Function

    ''' <summary>Copies of the sample model whose cells are the sample's times each factor, in Folder.</summary>
    Private Shared Sub MakeCompanies(Folder As String, ParamArray Factors() As Integer)
        Dim Lines() As String = File.ReadAllLines(Path.Combine(ProgramPath, "Sample", "Data", "Sample.MTX"))
        For Each Factor As Integer In Factors
            File.WriteAllLines(Path.Combine(Folder, "Comp" & Factor & ".MTX"), Lines.Select(Function(l)
                                                                                                If Not l.StartsWith("Cell=") Then Return l
                                                                                                Dim Parts() As String = l.Split("|"c)
                                                                                                Parts(2) = (Double.Parse(Parts(2), Globalization.CultureInfo.InvariantCulture) * Factor).ToString("R", Globalization.CultureInfo.InvariantCulture)
                                                                                                Return String.Join("|", Parts)
                                                                                            End Function))
        Next
    End Sub

    <Fact>
    Public Sub SetLastActualMonthWithChosenColumnChangesLastActMonth()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            WhenShown(Of frmAskColName)(Sub(f)
                                            f.listColNames.SelectedItem = "Mar 2026"
                                            f.cmdSelect.PerformClick()
                                        End Sub)
            Dashboard.SetLastActualMonthToolStripMenuItem.PerformClick()
            Assert.Equal("3", GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth", "")))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FindAndReplaceInReportEditorReplacesText()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim RepFile As String = Path.Combine(NewTempFolder(), "Test.Rep")
            File.WriteAllText(RepFile, "Print 'Sales'" & vbLf & "Print 'Sales total'" & vbLf)
            GlobInsertStr = RepFile
            Dim Editor As New frmEdit
            Editor.Show()
            WhenShown(Of frmFindReplace)(Sub(f)
                                             f.txtFind.Text = "Sales"
                                             f.txtReplace.Text = "Revenue"
                                             f.optAll.Checked = True
                                             f.cmdOK.PerformClick()
                                         End Sub)
            Editor.ReplaceToolStripMenuItem.PerformClick()
            Assert.Equal(vbLf & "Print 'Revenue'" & vbLf & "Print 'Revenue total'", Editor.rtxtCodeWindow.Text.Replace(vbCr, ""))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PriorForecastsWithNoneSavedShowsTheMessageWindow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Shown As String = Nothing
            WhenShown(Of frmCustomMsgBox)(Sub(f)
                                              Shown = f.lblMessage.Text
                                              f.cmdOK.PerformClick()
                                          End Sub)
            Dashboard.cmdPriorFcsts.PerformClick()
            Assert.StartsWith("No prior forecasts found.", Shown)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub TeamLogoSavedInUserSettingsIsReadBackFromTheProfile()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Profile As String = Path.Combine(NewTempFolder(), "UserProfile-Admin.ini")
        File.Copy(Path.Combine(ProgramPath, "Sample", "UserProfile-Admin.ini"), Profile)
        GlobSpecialProfileFileName = Profile
        GlobDoingSpecialProfileFile = True
        Try
            WhenShown(Of frmUserPref)(Sub(f)
                                          f.txtDefaultLogoFileforAlmaMater.Text = "/tmp/team-logo.png"
                                          f.cmdOK.PerformClick()
                                      End Sub)
            Dashboard.UserSettingsToolStripMenuItem.PerformClick()
            GlobAlmaLogoFileName = ""
            ReadUserPreferences(GlobUserName)
            Assert.Equal("/tmp/team-logo.png", GlobAlmaLogoFileName)
        Finally
            GlobDoingSpecialProfileFile = False
            GlobSpecialProfileFileName = ""
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ConsolListCreatorMakesSclFromWorkbookAndPakKeepsEntries()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        Dim Xlsx As String = Path.Combine(Folder, "Companies.xlsx")
        Dim Scl As String = Path.Combine(Folder, "Regions.SCL")
        Dim Pak As String = Path.Combine(Folder, "Test.CPK")
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Book As Object = Excel.Workbooks.Add()
        Dim Rows(,) As String = {{"FileName", "Region"}, {"", ""}, {"Comp1.MTX", "East"}, {"Comp2.MTX", "West"}, {"Comp3.MTX", "East"}}
        For r As Integer = 0 To 4
            Book.ActiveSheet.Cells(r + 1, 1).Value = Rows(r, 0)
            Book.ActiveSheet.Cells(r + 1, 2).Value = Rows(r, 1)
        Next
        Book.SaveAs(Xlsx)
        Excel.Quit()
        Dim Timer As Timer = CloseMessageBoxes()
        Dim Reloaded As Integer = -1
        Try
            WhenShown(Of frmConsolCreateList)(Sub(f)
                                                  f.txtExcelFileNameRanked.Text = Xlsx
                                                  f.UpdateWorkSheetCombo(Xlsx)
                                                  f.UpdateFieldCombos(Xlsx, "", "No", "")
                                                  f.txtSCLFileName.Text = Scl
                                                  f.optGroup1.Checked = True
                                                  f.comboGroupField1.SelectedItem = "Region"
                                                  f.cmdCreateList.PerformClick()
                                                  f.cmdAddToConsolPak.PerformClick()
                                                  f.cmdAddToConsolPak.PerformClick()
                                                  f.SaveConsolPak(Pak)
                                                  f.gridConsolPak.Rows.Clear()
                                                  f.GetConsolPak(Pak)
                                                  Reloaded = f.gridConsolPak.Rows.Cast(Of DataGridViewRow)().Count(Function(row) CStr(row.Cells(0).Value) = "Create" AndAlso CStr(row.Cells(2).Value) = Xlsx)
                                                  f.Close()
                                              End Sub)
            Dashboard.ConsolCreateListToolStripMenuItem.PerformClick()
            Assert.Equal("East.CON.MTX", ReadINIString("Regions.Con.Mtx", "Childname1", Scl))
            Assert.Equal("2", ReadINIString("East.CON.MTX", "NumChildren", Scl))
            Assert.Equal("Comp3.MTX", ReadINIString("East.CON.MTX", "ChildName2", Scl))
            Assert.Equal(2, Reloaded)
        Finally
            Timer.Stop()
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub MediatorCalculatesPercentilesForEachConsolidatedNode()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        MakeCompanies(Folder, 1, 2, 4)
        Dim Scl As String = Path.Combine(Folder, "Small.SCL")
        File.WriteAllText(Scl, "[Root]" & vbLf & "Name=Small.Con.Mtx" & vbLf & "[Small.Con.Mtx]" & vbLf & "NumChildren=3" & vbLf &
                          "ChildName1=Comp1.MTX" & vbLf & "ChildName2=Comp2.MTX" & vbLf & "ChildName3=Comp4.MTX" & vbLf)
        Dim SavedDataPath As String = GlobDataPath
        GlobDataPath = Folder & "\"
        Try
            WhenShown(Of frmMediator)(Sub(f)
                                          f.txtSCLFileName.Text = Scl
                                          f.cmdCalc.PerformClick()
                                          f.Close()
                                      End Sub)
            Dashboard.MediatorToolStripMenuItem.PerformClick()
            Dim Median As Integer = CreateMatrix(1, 0, 0)
            GetMatrix(Median, Path.Combine(Folder, "Small-" & GlobPercentileCode(11) & ".DPF"))
            Assert.Equal(2 * GetCleanCellVal(hMatrixSales, 1, 1), GetCleanCellVal(Median, 1, 1))
            DestroyMatrix(Median)
        Finally
            GlobDataPath = SavedDataPath
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub EachPictureOfMyAppletsOpensItsWindow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            Dim Applets As New frmMyApplets
            Applets.Show()
            Dim Expected As New Dictionary(Of String, Type) From {
                {"imgAskColName", GetType(frmAskColName)}, {"imgAskRowName", GetType(frmAskRowName)}, {"imgAskWorksheet", GetType(frmAskWorkSheet)},
                {"imgCompanySelector", GetType(frmCompanySelector)}, {"imgCompanySetup", GetType(frmCompanySetup)}, {"imgDisplayHelp", GetType(frmDisplayHelp)},
                {"imgDisplayWebpage", GetType(frmDisplayWebPage)}, {"imgEdit", GetType(frmEdit)}, {"imgRowMapTool", GetType(frmRowMapTool)},
                {"imgReports", GetType(frmReports)}, {"imgSelectMonthYear", GetType(frmSelectMonthYear)}, {"imgShowPrompts", GetType(frmShowPrompts)},
                {"imgUserSetup", GetType(frmUserPreferences)}}
            For Each Applet In Expected
                Dim Picture As PictureBox = Applets.Controls.Find(Applet.Key, True).OfType(Of PictureBox)().Single()
                Dim Click As Reflection.MethodInfo = GetType(frmMyApplets).GetMethod(Applet.Key & "_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Click.Invoke(Applets, {Picture, EventArgs.Empty})
                Assert.True(System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType() Is Applet.Value), Applet.Key)
            Next
            Applets.LinkLabel1.Links(0).Visited = False
            Dim Link As Reflection.MethodInfo = GetType(frmMyApplets).GetMethod("LinkLabel1_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Link.Invoke(Applets, {Applets.LinkLabel1, New LinkLabelLinkClickedEventArgs(Applets.LinkLabel1.Links(0))})
            Assert.True(System.Windows.Forms.Application.OpenForms.OfType(Of frmAddNewApplet)().Any())
        Finally
            Timer.Stop()
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub EveryFormOfTheProgramIsCreatedAndShownWithoutResourceError()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Timer As Timer = CloseMessageBoxes()
        Dim Failed As New List(Of String)
        Try
            For Each FormType As Type In GetType(frmDashboard).Assembly.GetTypes().Where(Function(t) t.IsSubclassOf(GetType(Form)) AndAlso Not t.IsAbstract AndAlso t IsNot GetType(frmDashboard))
                Try
                    Dim Window As Form = CType(Activator.CreateInstance(FormType), Form)
                    Window.Show()
                    Window.Dispose()
                Catch ex As Exception
                    Failed.Add(FormType.Name & ": " & ex.GetBaseException().Message)
                End Try
            Next
            Assert.Empty(Failed)
        Finally
            Timer.Stop()
            CloseDashboard()
        End Try
    End Sub
End Class
