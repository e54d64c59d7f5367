Option Compare Text
Partial Public Class frmConsolCreateList

    ''' <summary>
    ''' Holds one consolidation-list definition in form-level fields: master workbook, sheet,
    ''' grouping, three filters and one virtual field. The fields move between four places: the
    ''' controls, INI sections, rows of the consol pak grid, and the list builder CreateSCLFile.
    ''' Every copy routine reads and writes these same fields. Loading an INI section or a pak row
    ''' therefore overwrites what the UI last captured, so callers capture the UI again when they
    ''' need it. Excel is started through late-bound COM whenever the sheet or header lists are
    ''' rebuilt, and it is quit before the routine returns.
    ''' </summary>
    Dim MasterXLSFileName As String
    Dim MasterWorkSheetName As String
    ''' <summary>
    ''' Number of grouping levels, 0, 1 or 2. It is taken from optGroup0 to optGroup2, and any value
    ''' other than 0 or 1 is shown as two levels.
    ''' </summary>
    Dim NumGroups As Int16 = 0
    Dim GroupField1 As String
    Dim GroupField2 As String
    ''' <summary>
    ''' Flag fields like this one hold the literal strings "Yes" or "No", so they pass unchanged
    ''' through INI files and grid cells. Under Option Compare Text, comparisons against them ignore
    ''' case.
    ''' </summary>
    Dim UseAdvancedStuffStr As String = "No"
    Dim Filter1ApplyThisTest As String = "No"
    Dim Filter2ApplyThisTest As String = "No"
    Dim Filter3ApplyThisTest As String = "No"
    Dim Filter1Field As String
    Dim Filter2Field As String
    Dim Filter3Field As String
    Dim Filter1Operator As String
    Dim Filter2Operator As String
    Dim Filter3Operator As String
    Dim Filter1Val1 As String
    Dim Filter2Val1 As String
    Dim Filter3Val1 As String
    Dim Filter1Val2 As String
    Dim Filter2Val2 As String
    Dim Filter3Val2 As String
    Dim VF1IncludeStr As String = "No"
    Dim VF1TypeStr As String
    Dim VF1FieldName As String
    Dim VF1StartDateField As String
    Dim VF1RowName As String
    Dim VF1ColName As String
    ''' <summary>
    ''' Quintiles is the default, matching optVF1Quintiles being checked at design time.
    ''' GetCreateListSpecsfromUI always writes VF1CustomStr as the opposite of this flag.
    ''' </summary>
    Dim VF1QuintileStr As String = "Yes"
    Dim VF1CustomStr As String = "No"
    Dim VF1Range1Str As String
    Dim VF1Range2Str As String
    Dim VF1Range3Str As String
    Dim VF1Range4Str As String
    Dim VF1Range5Str As String


    ''' <summary>
    ''' Number of per-entry spec columns in a consol pak row, indices 0 through 35, as filled by
    ''' AddUIVariablesToConsolPak and read by GetUIVariablesFromConsolPak.
    ''' </summary>
    Const MaxConsolPakCols As Integer = 36
    ''' <summary>
    ''' Zero-based index of the last data row in gridConsolPak; -1 means the pak is empty.
    ''' SaveConsolPak and cmdRun_Click loop from 0 to this value, so it must move in step with the
    ''' rows actually added.
    ''' </summary>
    Dim LastConsolPakIndex As Int16 = -1
    ''' <summary>
    ''' Path of the consol pak file, resolved from the model name at load and reused by the Save
    ''' menu item.
    ''' </summary>
    Dim GlobConsolPakFileName As String
    ''' <summary>
    ''' Operation name of the pak row loaded most recently, such as "Create". Only "Create" rows
    ''' carry a full list definition.
    ''' </summary>
    Dim GlobCPKType As String


    ''' <summary>
    ''' Fills the form-level spec fields from one INI section, using the same key names that
    ''' WriteCreateListSpecs writes. One section format therefore serves the user profile, an SCL
    ''' file and each consol pak entry.
    ''' </summary>
    Public Sub ReadInCreateListSpecs(ByVal FileName As String, ByVal Section As String)
        Dim X As Int16
        Dim NumString As String
        Dim ErrorFlag As Int16

        ' MasterXLSFileName works as a presence test. When it is empty or missing, the whole
        ' section is skipped and every field keeps its previous value.
        NumString = GlobalFunctionsandSubs.ReadINIString(Section, "MasterXLSFileName", FileName, ErrorFlag)

        If NumString <> "" Then

            GlobConsolListFileName = GlobalFunctionsandSubs.ReadINIString(Section, "GlobConsolListFileName", FileName, ErrorFlag)
            MasterXLSFileName = GlobalFunctionsandSubs.ReadINIString(Section, "MasterXLSFileName", FileName, ErrorFlag)
            MasterWorkSheetName = GlobalFunctionsandSubs.ReadINIString(Section, "MasterWorkSheetName", FileName, ErrorFlag)
            ' NumGroups is stored as text and converted implicitly. An empty value falls back to
            ' 0, so the form shows no grouping.
            NumString = GlobalFunctionsandSubs.ReadINIString(Section, "NumGroups", FileName, ErrorFlag)
            If NumString <> "" Then
                NumGroups = NumString
            Else
                NumGroups = 0
            End If
            GroupField1 = GlobalFunctionsandSubs.ReadINIString(Section, "GroupField1", FileName, ErrorFlag)
            GroupField2 = GlobalFunctionsandSubs.ReadINIString(Section, "GroupField2", FileName, ErrorFlag)
            ' Flags are taken as read, so a missing key leaves an empty string. The UI code treats
            ' that like "No", except for VF1QuintileStr, where anything but "Yes" selects custom
            ' ranges.
            UseAdvancedStuffStr = GlobalFunctionsandSubs.ReadINIString(Section, "UseAdvancedStuffStr", FileName, ErrorFlag)
            Filter1ApplyThisTest = GlobalFunctionsandSubs.ReadINIString(Section, "Filter1ApplyThisTest", FileName, ErrorFlag)
            Filter2ApplyThisTest = GlobalFunctionsandSubs.ReadINIString(Section, "Filter2ApplyThisTest", FileName, ErrorFlag)
            Filter3ApplyThisTest = GlobalFunctionsandSubs.ReadINIString(Section, "Filter3ApplyThisTest", FileName, ErrorFlag)
            Filter1Field = GlobalFunctionsandSubs.ReadINIString(Section, "Filter1Field", FileName, ErrorFlag)
            Filter2Field = GlobalFunctionsandSubs.ReadINIString(Section, "Filter2Field", FileName, ErrorFlag)
            Filter3Field = GlobalFunctionsandSubs.ReadINIString(Section, "Filter3Field", FileName, ErrorFlag)
            Filter1Operator = GlobalFunctionsandSubs.ReadINIString(Section, "Filter1Operator", FileName, ErrorFlag)
            Filter2Operator = GlobalFunctionsandSubs.ReadINIString(Section, "Filter2Operator", FileName, ErrorFlag)
            Filter3Operator = GlobalFunctionsandSubs.ReadINIString(Section, "Filter3Operator", FileName, ErrorFlag)
            Filter1Val1 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter1Val1", FileName, ErrorFlag)
            Filter2Val1 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter2Val1", FileName, ErrorFlag)
            Filter3Val1 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter3Val1", FileName, ErrorFlag)
            Filter1Val2 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter1Val2", FileName, ErrorFlag)
            Filter2Val2 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter2Val2", FileName, ErrorFlag)
            Filter3Val2 = GlobalFunctionsandSubs.ReadINIString(Section, "Filter3Val2", FileName, ErrorFlag)
            VF1IncludeStr = GlobalFunctionsandSubs.ReadINIString(Section, "VF1IncludeStr", FileName, ErrorFlag)
            VF1TypeStr = GlobalFunctionsandSubs.ReadINIString(Section, "VF1TypeStr", FileName, ErrorFlag)
            VF1FieldName = GlobalFunctionsandSubs.ReadINIString(Section, "VF1FieldName", FileName, ErrorFlag)
            VF1StartDateField = GlobalFunctionsandSubs.ReadINIString(Section, "VF1StartDateField", FileName, ErrorFlag)
            VF1RowName = GlobalFunctionsandSubs.ReadINIString(Section, "VF1RowName", FileName, ErrorFlag)
            VF1ColName = GlobalFunctionsandSubs.ReadINIString(Section, "VF1ColName", FileName, ErrorFlag)
            VF1QuintileStr = GlobalFunctionsandSubs.ReadINIString(Section, "VF1QuintileStr", FileName, ErrorFlag)
            VF1CustomStr = GlobalFunctionsandSubs.ReadINIString(Section, "VF1CustomStr", FileName, ErrorFlag)
            VF1Range1Str = GlobalFunctionsandSubs.ReadINIString(Section, "VF1Range1Str", FileName, ErrorFlag)
            VF1Range2Str = GlobalFunctionsandSubs.ReadINIString(Section, "VF1Range2Str", FileName, ErrorFlag)
            VF1Range3Str = GlobalFunctionsandSubs.ReadINIString(Section, "VF1Range3Str", FileName, ErrorFlag)
            VF1Range4Str = GlobalFunctionsandSubs.ReadINIString(Section, "VF1Range4Str", FileName, ErrorFlag)
            VF1Range5Str = GlobalFunctionsandSubs.ReadINIString(Section, "VF1Range5Str", FileName, ErrorFlag)

        End If
    End Sub
    ''' <summary>
    ''' Pushes the form-level fields into the controls, reloading the worksheet list and the header
    ''' lists from the master workbook along the way. Each of those reloads starts Excel when the
    ''' workbook exists, so this can take a while.
    ''' </summary>
    Public Sub ApplyCreateListSpecstoUI()
        txtSCLFileName.Text = GlobConsolListFileName
        txtExcelFileNameRanked.Text = MasterXLSFileName
        ' The worksheet list has to be filled before the stored sheet name can be selected in it.
        ' Filling it resets MasterWorkSheetName to the first sheet, so the stored name is kept aside.
        Dim StoredSheetName As String = MasterWorkSheetName
        UpdateWorkSheetCombo(MasterXLSFileName)
        If StoredSheetName <> "" Then comboWorkSheet.SelectedItem = StoredSheetName
        If VF1IncludeStr = "Yes" Then
            checkVF1Include.Checked = True
        Else
            checkVF1Include.Checked = False
        End If

        ' These selections rely on the lists filled by LoadOperators and UpdateRowAndColumnNAmes,
        ' which the form load runs before this method.
        comboVF1Type.SelectedItem = VF1TypeStr
        txtVF1Name.Text = VF1FieldName
        comboVF1Rowname.SelectedItem = VF1RowName
        comboVF1ColName.SelectedItem = VF1ColName
        ' Anything other than "Yes", including an empty value from a missing key, selects custom
        ' ranges. OptVF1Custom_CheckedChanged then shows the five breakpoint boxes.
        If VF1QuintileStr = "Yes" Then
            optVF1Quintiles.Checked = True
            OptVF1Custom.Checked = False
        Else
            optVF1Quintiles.Checked = False
            OptVF1Custom.Checked = True
        End If
        txtVF1Range1.Text = VF1Range1Str
        txtVF1Range2.Text = VF1Range2Str
        txtVF1Range3.Text = VF1Range3Str
        txtVF1Range4.Text = VF1Range4Str
        txtVF1Range5.Text = VF1Range5Str
        ' Must run before the group and filter selections below. It clears those lists, refills
        ' them from row 1 of the sheet and resets each to index 0, which would undo any earlier
        ' selection. The VF1 entry is added to the group lists only when VF1IncludeStr is "Yes".
        UpdateFieldCombos(MasterXLSFileName, MasterWorkSheetName, VF1IncludeStr, VF1FieldName)
        comboVF1StartDateField.SelectedItem = VF1StartDateField
        ' Checking a group option raises its CheckedChanged handler, which shows or hides the
        ' field combos. Any count above 1 is shown as two groups.
        If NumGroups = 0 Then
            optGroup0.Checked = True
            optGroup1.Checked = False
            optGroup2.Checked = False
        ElseIf NumGroups = 1 Then
            optGroup0.Checked = False
            optGroup1.Checked = True
            optGroup2.Checked = False
        Else
            optGroup0.Checked = False
            optGroup1.Checked = False
            optGroup2.Checked = True
        End If
        ' Empty names are skipped, so the index-0 default set by UpdateFieldCombos stays in place.
        If GroupField1 <> "" Then comboGroupField1.SelectedItem = GroupField1
        If GroupField2 <> "" Then comboGroupField2.SelectedItem = GroupField2

        ' Toggling this raises checkAdvanced_CheckedChanged, which shows or hides the filter and
        ' virtual-field group boxes.
        If UseAdvancedStuffStr = "Yes" Then
            checkAdvanced.Checked = True
        Else
            checkAdvanced.Checked = False
        End If

        If Filter1ApplyThisTest = "Yes" Then
            checkApplyTest1.Checked = True
        Else
            checkApplyTest1.Checked = False
        End If
        If Filter2ApplyThisTest = "Yes" Then
            checkApplyTest2.Checked = True
        Else
            checkApplyTest2.Checked = False
        End If
        If Filter3ApplyThisTest = "Yes" Then
            checkApplyTest3.Checked = True
        Else
            checkApplyTest3.Checked = False
        End If
        If Filter1Field <> "" Then comboFilter1Field.SelectedItem = Filter1Field
        If Filter2Field <> "" Then comboFilter2Field.SelectedItem = Filter2Field
        If Filter3Field <> "" Then comboFilter3Field.SelectedItem = Filter3Field
        ' The operator combos keep their own fixed items from LoadOperators. A stored operator
        ' such as "<=" can therefore be reselected whichever worksheet is loaded.
        If Filter1Operator <> "" Then comboFilter1Operator.SelectedItem = Filter1Operator
        If Filter2Operator <> "" Then comboFilter2Operator.SelectedItem = Filter2Operator
        If Filter3Operator <> "" Then comboFilter3Operator.SelectedItem = Filter3Operator

        txtFilter1Value1.Text = Filter1Val1
        txtFilter2Value1.Text = Filter2Val1
        txtFilter3Value1.Text = Filter3Val1
        txtFilter1Value2.Text = Filter1Val2
        txtFilter2Value2.Text = Filter2Val2
        txtFilter3Value2.Text = Filter3Val2


    End Sub
    ''' <summary>
    ''' Captures every control into the form-level fields, the reverse of ApplyCreateListSpecstoUI.
    ''' Callers run it before writing specs or adding a pak row so that both see the current screen.
    ''' </summary>
    Public Sub GetCreateListSpecsfromUI()
        GlobConsolListFileName = txtSCLFileName.Text
        MasterXLSFileName = txtExcelFileNameRanked.Text
        ' SelectedItem is an Object; when nothing is selected, the string field becomes Nothing.
        MasterWorkSheetName = comboWorkSheet.SelectedItem
        ' If neither the 0 nor the 1 option is checked, the count is 2, so the three radio buttons
        ' always yield 0, 1 or 2.
        If optGroup0.Checked = True Then
            NumGroups = 0
        ElseIf optGroup1.Checked = True Then
            NumGroups = 1
        Else
            NumGroups = 2
        End If
        ' Group fields are captured even when the group count leaves them unused, so they survive
        ' a later switch back to more levels.
        GroupField1 = comboGroupField1.SelectedItem
        GroupField2 = comboGroupField2.SelectedItem

        If checkAdvanced.Checked = True Then
            UseAdvancedStuffStr = "Yes"
        Else
            UseAdvancedStuffStr = "No"
        End If

        If checkApplyTest1.Checked = True Then
            Filter1ApplyThisTest = "Yes"
        Else
            Filter1ApplyThisTest = "No"
        End If
        If checkApplyTest2.Checked = True Then
            Filter2ApplyThisTest = "Yes"
        Else
            Filter2ApplyThisTest = "No"
        End If
        If checkApplyTest3.Checked = True Then
            Filter3ApplyThisTest = "Yes"
        Else
            Filter3ApplyThisTest = "No"
        End If
        Filter1Field = comboFilter1Field.SelectedItem
        Filter2Field = comboFilter2Field.SelectedItem
        Filter3Field = comboFilter3Field.SelectedItem
        Filter1Operator = comboFilter1Operator.SelectedItem
        Filter2Operator = comboFilter2Operator.SelectedItem
        Filter3Operator = comboFilter3Operator.SelectedItem

        If Filter2Operator <> "" Then comboFilter2Operator.SelectedItem = Filter2Operator
        If Filter3Operator <> "" Then comboFilter3Operator.SelectedItem = Filter3Operator

        Filter1Val1 = txtFilter1Value1.Text
        Filter2Val1 = txtFilter2Value1.Text
        Filter3Val1 = txtFilter3Value1.Text
        Filter1Val2 = txtFilter1Value2.Text
        Filter2Val2 = txtFilter2Value2.Text
        Filter3Val2 = txtFilter3Value2.Text
        If checkVF1Include.Checked = True Then
            VF1IncludeStr = "Yes"
        Else
            VF1IncludeStr = "No"
        End If
        VF1TypeStr = comboVF1Type.SelectedItem
        VF1FieldName = txtVF1Name.Text
        VF1StartDateField = comboVF1StartDateField.SelectedItem
        VF1RowName = comboVF1Rowname.SelectedItem
        VF1ColName = comboVF1ColName.SelectedItem
        ' The two virtual-field flags are always set as opposites here, although they are read
        ' back from INI and grid separately.
        If optVF1Quintiles.Checked = True Then
            VF1QuintileStr = "Yes"
            VF1CustomStr = "No"
        Else
            VF1QuintileStr = "No"
            VF1CustomStr = "Yes"
        End If
        VF1Range1Str = txtVF1Range1.Text
        VF1Range2Str = txtVF1Range2.Text
        VF1Range3Str = txtVF1Range3.Text
        VF1Range4Str = txtVF1Range4.Text
        VF1Range5Str = txtVF1Range5.Text



    End Sub
    ''' <summary>
    ''' Writes all spec fields to one INI section, using the keys that ReadInCreateListSpecs reads.
    ''' The caller picks the file and section: for example the profile's "CreateList", an SCL file's
    ''' "CreateList", or a pak's "Entry3".
    ''' </summary>
    Public Sub WriteCreateListSpecs(ByVal FileName As String, ByVal Section As String)

        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "GlobConsolListFileName", GlobConsolListFileName)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "MasterXLSFileName", MasterXLSFileName)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "MasterWorkSheetName", MasterWorkSheetName)
        ' NumGroups is the only numeric field, and it is turned into text through Format before
        ' writing.
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "NumGroups", Format(NumGroups, ""))
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "GroupField1", GroupField1)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "GroupField2", GroupField2)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "UseAdvancedStuffStr", UseAdvancedStuffStr)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter1ApplyThisTest", Filter1ApplyThisTest)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter2ApplyThisTest", Filter2ApplyThisTest)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter3ApplyThisTest", Filter3ApplyThisTest)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter1Field", Filter1Field)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter2Field", Filter2Field)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter3Field", Filter3Field)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter1Operator", Filter1Operator)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter2Operator", Filter2Operator)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter3Operator", Filter3Operator)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter1Val1", Filter1Val1)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter2Val1", Filter2Val1)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter3Val1", Filter3Val1)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter1Val2", Filter1Val2)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter2Val2", Filter2Val2)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "Filter3Val2", Filter3Val2)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1IncludeStr", VF1IncludeStr)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1TypeStr", VF1TypeStr)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1FieldName", VF1FieldName)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1StartDateField", VF1StartDateField)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1RowName", VF1RowName)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1ColName", VF1ColName)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1QuintileStr", VF1QuintileStr)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1CustomStr", VF1CustomStr)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1Range1Str", VF1Range1Str)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1Range2Str", VF1Range2Str)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1Range3Str", VF1Range3Str)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1Range4Str", VF1Range4Str)
        GlobalFunctionsandSubs.WriteINIString(FileName, Section, "VF1Range5Str", VF1Range5Str)

    End Sub
    ''' <summary>
    ''' Resets the three filter operator lists to the same eight entries and the virtual-field type
    ''' list to three, each selecting its first item. "[Not Used]" at index 0 is the default for
    ''' every filter. "Range (&gt;=/&lt;=)" is the only operator that needs a second value, which
    ''' the operator SelectedIndexChanged handlers reveal.
    ''' </summary>
    Public Sub LoadOperators()
        comboFilter1Operator.Items.Clear()
        comboFilter1Operator.Items.Add("[Not Used]")
        comboFilter1Operator.Items.Add("=")
        comboFilter1Operator.Items.Add("<>")
        comboFilter1Operator.Items.Add(">")
        comboFilter1Operator.Items.Add(">=")
        comboFilter1Operator.Items.Add("<")
        comboFilter1Operator.Items.Add("<=")
        comboFilter1Operator.Items.Add("Range (>=/<=)")
        comboFilter1Operator.SelectedIndex = 0

        comboFilter2Operator.Items.Clear()
        comboFilter2Operator.Items.Add("[Not Used]")
        comboFilter2Operator.Items.Add("=")
        comboFilter2Operator.Items.Add("<>")
        comboFilter2Operator.Items.Add(">")
        comboFilter2Operator.Items.Add(">=")
        comboFilter2Operator.Items.Add("<")
        comboFilter2Operator.Items.Add("<=")
        comboFilter2Operator.Items.Add("Range (>=/<=)")
        comboFilter2Operator.SelectedIndex = 0

        comboFilter3Operator.Items.Clear()
        comboFilter3Operator.Items.Add("[Not Used]")
        comboFilter3Operator.Items.Add("=")
        comboFilter3Operator.Items.Add("<>")
        comboFilter3Operator.Items.Add(">")
        comboFilter3Operator.Items.Add(">=")
        comboFilter3Operator.Items.Add("<")
        comboFilter3Operator.Items.Add("<=")
        comboFilter3Operator.Items.Add("Range (>=/<=)")
        comboFilter3Operator.SelectedIndex = 0

        ' These strings are stored verbatim in VF1TypeStr. comboVF1Type_SelectedIndexChanged
        ' compares against "Cell Value", which matches "CELL VALUE" because Option Compare Text
        ' makes the comparison case-insensitive.
        comboVF1Type.Items.Clear()
        comboVF1Type.Items.Add("AGE-YEARS")
        comboVF1Type.Items.Add("AGE-MONTHS")
        comboVF1Type.Items.Add("CELL VALUE")
        comboVF1Type.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Fills the virtual-field row and column lists with the names held by hMatrixSales; these
    ''' lists are shown for the cell-value type. Both loops are 1-based, taking the row count from
    ''' GetMatrixMetrics with argument 1 and the column count with argument 2.
    ''' </summary>
    Public Sub UpdateRowAndColumnNAmes()
        Dim X As Int16
        Dim Y As Int16
        Dim NumRows As Int16 = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
        Dim NumCols As Int16 = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 2)
        Dim RowName As String
        Dim ColName As String
        Dim RetVal As Int32
        comboVF1Rowname.Items.Clear()
        comboVF1ColName.Items.Clear()
        For X = 1 To NumRows
            ' GetRowName returns an Int32 that GetAPIString converts into the name text; column
            ' names below work the same way.
            RetVal = EncoreFunctions.GetRowName(hMatrixSales, X, 0)
            RowName = EncoreFunctions.GetAPIString(RetVal)
            comboVF1Rowname.Items.Add(RowName)
        Next
        ' Selecting index 0 requires at least one row name, and the column list below requires at
        ' least one column.
        comboVF1Rowname.SelectedIndex = 0
        For Y = 1 To NumCols
            RetVal = EncoreFunctions.GetColName(hMatrixSales, Y)
            ColName = EncoreFunctions.GetAPIString(RetVal)
            comboVF1ColName.Items.Add(ColName)
        Next

        comboVF1ColName.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Rebuilds the three filter lists, the two group lists and the start-date list from the header
    ''' row of the chosen sheet, opening the workbook in a new Excel instance. The parameters shadow
    ''' the form fields of the same names, so a caller can force "Yes" as cmdRefresh_Click does.
    ''' When the file does not exist nothing happens, and the lists stay as they were.
    ''' </summary>
    Public Sub UpdateFieldCombos(ByVal XLSFileName As String, ByVal WorkSheetName As String, ByVal VF1IncludeStr As String, ByVal VF1FieldName As String)
        Dim X As Int32
        Dim Y As Int32
        Dim NumCols As Int32
        Dim RangeObj As Microsoft.Office.Interop.Excel.Range
        Dim FieldVF1Name As String
        ' Headers come from row 1, and every non-blank cell there becomes a field name.
        Dim StartRow As Int32 = 1
        Dim XLSApp As Object

        If FileExists(XLSFileName) Then

            XLSApp = CreateObject("Excel.Application")
            Try
            XLSApp.Workbooks.Open(XLSFileName)
            ' An empty sheet name falls back to whichever sheet Excel opens as active.
            If WorkSheetName = "" Then
                ' -4159 is Excel's xlToLeft. Starting at column 256 and moving left finds the last
                ' filled header cell: with headers in A through F this gives 6. Headers beyond
                ' column 256 are never seen.
                NumCols = XLSApp.ActiveSheet.Cells(StartRow, 256).End(-4159).Column
            Else
                NumCols = XLSApp.Worksheets(WorkSheetName).Cells(StartRow, 256).End(-4159).Column
            End If
            comboFilter1Field.Items.Clear()
            comboFilter2Field.Items.Clear()
            comboFilter3Field.Items.Clear()
            comboGroupField1.Items.Clear()
            comboGroupField2.Items.Clear()
            comboVF1StartDateField.Items.Clear()

            For Y = 1 To NumCols
                If WorkSheetName = "" Then
                    RangeObj = XLSApp.ActiveSheet.Cells(StartRow, Y)
                Else
                    RangeObj = XLSApp.Worksheets(WorkSheetName).Cells(StartRow, Y)
                End If
                ' Blank or error cells are set to a single space so that the test below skips
                ' them. This writes into the open workbook, which is closed afterwards with alerts
                ' off.
                If XLSApp.WorksheetFunction.IsError(RangeObj) = False Then
                    If CStr(RangeObj.Value) = "" Then
                        RangeObj.Value = " "
                    End If
                Else
                    RangeObj.Value = " "
                End If

                ' Each header goes into all six lists, so their item indices line up.
                If CStr(RangeObj.Value) <> " " Then
                    comboFilter1Field.Items.Add(RangeObj.Value)
                    comboFilter2Field.Items.Add(RangeObj.Value)
                    comboFilter3Field.Items.Add(RangeObj.Value)
                    comboGroupField1.Items.Add(RangeObj.Value)
                    comboGroupField2.Items.Add(RangeObj.Value)
                    comboVF1StartDateField.Items.Add(RangeObj.Value)
                End If
            Next
            ' The virtual field is offered only for grouping, under a "VF1:" prefix; for example,
            ' a field named Age is listed as "VF1:Age". It is appended after the sheet headers.
            If VF1IncludeStr = "Yes" Then
                FieldVF1Name = "VF1:" & VF1FieldName

                comboGroupField1.Items.Add(FieldVF1Name)
                comboGroupField2.Items.Add(FieldVF1Name)

            End If
            ' Selecting index 0 requires at least one non-blank header in row 1.
            comboFilter1Field.SelectedIndex = 0
            comboFilter2Field.SelectedIndex = 0
            comboFilter3Field.SelectedIndex = 0
            comboGroupField1.SelectedIndex = 0
            comboGroupField2.SelectedIndex = 0
            comboVF1StartDateField.SelectedIndex = 0
            Finally
            ' Alerts are turned off so closing the edited workbook does not stop at a save prompt.
            ' Quit then ends the Excel instance started above.
            XLSApp.DisplayAlerts = False
            XLSApp.Workbooks.Close
            XLSApp.Application.Quit()
            XLSApp = Nothing
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Lists the workbook's worksheet names in comboWorkSheet and makes the first one current. The
    ''' list is cleared before the file check, so a missing file leaves it empty and
    ''' MasterWorkSheetName unchanged.
    ''' </summary>
    Public Sub UpdateWorkSheetCombo(ByVal XLSFileName As String)

        Dim X As Int16 = 0
        Dim XLSApp As Object
        Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        comboWorkSheet.Items.Clear()
        If FileExists(XLSFileName) Then
            XLSApp = CreateObject("Excel.Application")
            Try
            XLSApp.Workbooks.Open(XLSFileName)

            ' X counts sheets only to learn whether there is one to select.
            For Each objWorkSheet In XLSApp.Worksheets
                X = X + 1
                comboWorkSheet.Items.Add(objWorkSheet.Name)
            Next

            If X > 0 Then
                ' Moving the index from -1 to 0 raises comboWorkSheet_SelectedIndexChanged, which
                ' reloads the field lists for the first sheet. MasterWorkSheetName is set to that
                ' sheet as well.
                comboWorkSheet.SelectedIndex = 0
                MasterWorkSheetName = comboWorkSheet.SelectedItem
            End If

            Finally
            XLSApp.DisplayAlerts = False
            XLSApp.Workbooks.Close
            XLSApp.Application.Quit()
            XLSApp = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The operator and matrix-name lists are filled before any stored
    ''' selection is applied. The pak loads before the profile, because GetConsolPak reads each
    ''' entry into the same fields, which ReadInCreateListSpecs then overwrites with the profile's
    ''' "CreateList" section. The tree finally shows the list file named there.
    ''' </summary>
    Private Sub frmConsolCreateList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim UserSpecFile As String = GlobalFunctionsandSubs.GetUserProfileFile(GlobModelName, GlobUserName)
        LoadOperators()
        UpdateRowAndColumnNAmes()

        GlobConsolPakFileName = GlobalFunctionsandSubs.GetGLobConsolPakFileName(GlobModelName)
        GetConsolPak(GlobConsolPakFileName)
        ReadInCreateListSpecs(UserSpecFile, "CreateList")
        ApplyCreateListSpecstoUI()
        GlobalFunctionsandSubs.GetConsolListFile(GlobConsolListFileName, treeConsol)


    End Sub
    ''' <summary>
    ''' Lets the user pick or name the SCL file to create. A save dialog is used so a new name can
    ''' be typed. An existing file is loaded into treeConsol, while a new name only updates
    ''' GlobConsolListFileName and the text box.
    ''' </summary>
    Public Sub DoTheFileOpen()
        Dim FName As String
        Dim SFD As New SaveFileDialog()

        SFD.DefaultExt = "*.SCL"
        SFD.Filter = "SCL Files|*.SCL"
        If SFD.ShowDialog() = DialogResult.OK And SFD.FileName.Length > 0 Then

            FName = SFD.FileName
            If FName <> "" Then
                GlobConsolListFileName = FName
                ' GlobConsolListFileName is set before SetGlobSCLFileName is called with the model
                ' name.
                GlobalFunctionsandSubs.SetGlobSCLFileName(GlobModelName)
                If FileExists(FName) Then
                    GlobalFunctionsandSubs.GetConsolListFile(FName, treeConsol)

                End If
                txtSCLFileName.Text = FName
            End If
        End If
    End Sub
    Private Sub cmdBrowseSCLFileName_Click(sender As Object, e As EventArgs) Handles cmdBrowseSCLFileName.Click

        DoTheFileOpen()

    End Sub

    ''' <summary>
    ''' Choosing a master workbook first reloads the sheet list, which resets MasterWorkSheetName to
    ''' the first sheet. The header lists for that sheet are then reloaded.
    ''' </summary>
    Private Sub cmdBrowseExcelFileRanked_Click(sender As Object, e As EventArgs) Handles cmdBrowseExcelFileRanked.Click
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "Excel Files (*.XLSX)|*.XLSX"
        openFileDialog1.RestoreDirectory = True

        If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
            Me.Cursor = Cursors.WaitCursor
            MasterXLSFileName = openFileDialog1.FileName
            txtExcelFileNameRanked.Text = MasterXLSFileName

            UpdateWorkSheetCombo(MasterXLSFileName)
            ' The checkbox and name text are read here rather than the stored fields, so the VF1
            ' grouping entry matches what is on screen.
            If checkVF1Include.Checked = True Then
                VF1IncludeStr = "Yes"
                VF1FieldName = txtVF1Name.Text
            Else
                VF1IncludeStr = "No"
            End If

            UpdateFieldCombos(MasterXLSFileName, MasterWorkSheetName, VF1IncludeStr, VF1FieldName)
            Me.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Fires both when the user picks a sheet and when code changes the selection, as
    ''' UpdateWorkSheetCombo and ApplyCreateListSpecstoUI do. Each time, UpdateFieldCombos starts
    ''' Excel again.
    ''' </summary>
    Private Sub comboWorkSheet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboWorkSheet.SelectedIndexChanged
        MasterWorkSheetName = comboWorkSheet.SelectedItem
        Me.Cursor = Cursors.WaitCursor
        UpdateFieldCombos(MasterXLSFileName, MasterWorkSheetName, VF1IncludeStr, VF1FieldName)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows or hides the filter and virtual-field boxes together. Hiding them does not clear their
    ''' values, and GetCreateListSpecsfromUI still captures them.
    ''' </summary>
    Private Sub checkAdvanced_CheckedChanged(sender As Object, e As EventArgs) Handles checkAdvanced.CheckedChanged
        If checkAdvanced.Checked = True Then
            gboxFiltering.Visible = True
            gboxVF1.Visible = True
        Else
            gboxFiltering.Visible = False
            gboxVF1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One group level shows only field #1. The refresh button appears only when a virtual field is
    ''' included, since refreshing is what adds it to the group lists.
    ''' </summary>
    Private Sub optGroup1_CheckedChanged(sender As Object, e As EventArgs) Handles optGroup1.CheckedChanged
        If optGroup1.Checked = True Then
            lblField1.Visible = True
            comboGroupField1.Visible = True
            lblField2.Visible = False
            comboGroupField2.Visible = False
            If checkVF1Include.Checked = True Then
                cmdRefresh.Visible = True
            Else
                cmdRefresh.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' No grouping hides both field combos and the refresh button; the selected fields are kept.
    ''' </summary>
    Private Sub optGroup0_CheckedChanged(sender As Object, e As EventArgs) Handles optGroup0.CheckedChanged
        If optGroup0.Checked = True Then
            lblField1.Visible = False
            comboGroupField1.Visible = False
            lblField2.Visible = False
            comboGroupField2.Visible = False
            cmdRefresh.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Two levels show both field combos, with the same refresh-button rule as one level.
    ''' </summary>
    Private Sub optGroup2_CheckedChanged(sender As Object, e As EventArgs) Handles optGroup2.CheckedChanged
        If optGroup2.Checked = True Then
            lblField1.Visible = True
            comboGroupField1.Visible = True
            lblField2.Visible = True
            comboGroupField2.Visible = True
            If checkVF1Include.Checked = True Then
                cmdRefresh.Visible = True
            Else
                cmdRefresh.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the range operator needs the second value box, because it takes a lower and an upper
    ''' bound.
    ''' </summary>
    Private Sub comboFilter1Operator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFilter1Operator.SelectedIndexChanged
        If comboFilter1Operator.SelectedItem = "Range (>=/<=)" Then
            txtFilter1Value2.Visible = True
        Else
            txtFilter1Value2.Visible = False
        End If
    End Sub

    Private Sub comboFilter2Operator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFilter2Operator.SelectedIndexChanged
        If comboFilter2Operator.SelectedItem = "Range (>=/<=)" Then
            txtFilter2Value2.Visible = True
        Else
            txtFilter2Value2.Visible = False
        End If

    End Sub

    Private Sub comboFilter3Operator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFilter3Operator.SelectedIndexChanged
        If comboFilter3Operator.SelectedItem = "Range (>=/<=)" Then
            txtFilter3Value2.Visible = True
        Else
            txtFilter3Value2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The cell-value type picks a row and a column of hMatrixSales, while the two age types need a
    ''' start-date column from the sheet instead.
    ''' </summary>
    Private Sub comboVF1Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboVF1Type.SelectedIndexChanged
        If comboVF1Type.SelectedItem = "Cell Value" Then
            comboVF1StartDateField.Visible = False
            lblStartDateField.Visible = False
            comboVF1Rowname.Visible = True
            comboVF1ColName.Visible = True
        Else
            comboVF1StartDateField.Visible = True
            lblStartDateField.Visible = True
            comboVF1Rowname.Visible = False
            comboVF1ColName.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Only the newly checked button acts. The unchecked button's event changes nothing, so each
    ''' state is set by exactly one handler.
    ''' </summary>
    Private Sub optVF1Quintiles_CheckedChanged(sender As Object, e As EventArgs) Handles optVF1Quintiles.CheckedChanged
        If optVF1Quintiles.Checked = True Then
            lblVF1LE.Visible = False
            txtVF1Range1.Visible = False
            txtVF1Range2.Visible = False
            txtVF1Range3.Visible = False
            txtVF1Range4.Visible = False
            txtVF1Range5.Visible = False


        End If
    End Sub

    Private Sub OptVF1Custom_CheckedChanged(sender As Object, e As EventArgs) Handles OptVF1Custom.CheckedChanged
        If OptVF1Custom.Checked = True Then
            lblVF1LE.Visible = True
            txtVF1Range1.Visible = True
            txtVF1Range2.Visible = True
            txtVF1Range3.Visible = True
            txtVF1Range4.Visible = True
            txtVF1Range5.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Builds one SCL file from the current screen. It captures the UI, saves it to the user
    ''' profile and calls CreateSCLFile. On "OK" it reloads the tree and reports elapsed time; any
    ''' other return string is shown as the message.
    ''' </summary>
    Private Sub cmdCreateList_Click(sender As Object, e As EventArgs) Handles cmdCreateList.Click
        Dim UserSpecFile As String
        Dim ErrorMsg As String
        Dim AsOfDateStr As String
        Dim ActMon As Int16
        Dim RetVal As Int32
        Dim ColName As String
        Dim AsOfDate As DateTime
        Dim StartTime As DateTime = Now()
        Dim ElapsedTime As TimeSpan


        Me.Cursor = Cursors.WaitCursor

        ' The as-of date is the name of the matrix column at CYActMon, parsed with CDate and
        ' reformatted as M/d/yyyy, with no leading zeros on month or day. A column name that CDate
        ' cannot parse throws here.
        ActMon = EncoreFunctions.GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
        RetVal = EncoreFunctions.GetColName(hMatrixSales, ActMon)
        ColName = EncoreFunctions.GetAPIString(RetVal)
        AsOfDate = CDate(ColName)
        AsOfDateStr = Format(AsOfDate, "M/d/yyyy")
        UserSpecFile = GlobalFunctionsandSubs.GetUserProfileFile(GlobModelName, GlobUserName)
        GetCreateListSpecsfromUI()
        ' Writing the profile first means the file and section passed to CreateSCLFile hold the
        ' current filter and virtual-field settings.
        WriteCreateListSpecs(UserSpecFile, "CreateList")
        ErrorMsg = GlobalFunctionsandSubs.CreateSCLFile(MasterXLSFileName, MasterWorkSheetName, NumGroups, GroupField1, GroupField2, GlobConsolListFileName, UserSpecFile, "CreateList", AsOfDateStr)
        If ErrorMsg = "OK" Then
            ' The same specs are stored in the new SCL file itself, so the list carries the
            ' definition that produced it.
            WriteCreateListSpecs(GlobConsolListFileName, "CreateList")
            If GlobalFunctionsandSubs.FileExists(GlobConsolListFileName) Then
                GlobalFunctionsandSubs.GetConsolListFile(GlobConsolListFileName, treeConsol)

            End If
            Me.Cursor = Cursors.Default
            ElapsedTime = Now.Subtract(StartTime)
            MsgBox("Elapsed time: " & GlobalFunctionsandSubs.FormatSeconds(ElapsedTime.TotalSeconds))
        Else
            Me.Cursor = Cursors.Default
            MsgBox(ErrorMsg)
        End If

    End Sub

    ''' <summary>
    ''' Updates VF1IncludeStr at once, so later field-list refreshes add or drop the VF1 grouping
    ''' entry.
    ''' </summary>
    Private Sub checkVF1Include_CheckedChanged(sender As Object, e As EventArgs) Handles checkVF1Include.CheckedChanged
        If checkVF1Include.Checked = True Then
            VF1IncludeStr = "Yes"
            cmdRefresh.Visible = True
        Else
            VF1IncludeStr = "No"
            cmdRefresh.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Forces the VF1 entry into the group lists, using the current name text, and then reapplies
    ''' the stored specs. ApplyCreateListSpecstoUI works from the form-level fields, not the
    ''' controls, so uncaptured edits elsewhere revert to the last loaded or captured values. The
    ''' workbook is also read again.
    ''' </summary>
    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        VF1FieldName = txtVF1Name.Text
        Me.Cursor = Cursors.WaitCursor
        UpdateFieldCombos(MasterXLSFileName, MasterWorkSheetName, "Yes", VF1FieldName)
        ApplyCreateListSpecstoUI()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Appends one pak row from the form-level fields, tagged "Create", in the column order that
    ''' GetUIVariablesFromConsolPak and GetConsolPak's headers use. LastConsolPakIndex is advanced
    ''' to address the new row; on an empty grid it goes from -1 to 0, so row 0 is written.
    ''' </summary>
    Public Sub AddUIVariablesToConsolPak()
        gridConsolPak.Rows.Add
        LastConsolPakIndex += 1
        gridConsolPak.Rows(LastConsolPakIndex).Cells(0).Value = "Create"
        gridConsolPak.Rows(LastConsolPakIndex).Cells(1).Value = GlobConsolListFileName
        gridConsolPak.Rows(LastConsolPakIndex).Cells(2).Value = MasterXLSFileName
        gridConsolPak.Rows(LastConsolPakIndex).Cells(3).Value = MasterWorkSheetName
        gridConsolPak.Rows(LastConsolPakIndex).Cells(4).Value = NumGroups
        gridConsolPak.Rows(LastConsolPakIndex).Cells(5).Value = GroupField1
        gridConsolPak.Rows(LastConsolPakIndex).Cells(6).Value = GroupField2
        gridConsolPak.Rows(LastConsolPakIndex).Cells(7).Value = UseAdvancedStuffStr
        ' Filter and virtual-field columns 8 to 35 are filled only when advanced settings are on.
        ' Otherwise they stay empty and read back as Nothing.
        If UseAdvancedStuffStr = "Yes" Then
            gridConsolPak.Rows(LastConsolPakIndex).Cells(8).Value = Filter1ApplyThisTest
            gridConsolPak.Rows(LastConsolPakIndex).Cells(9).Value = Filter2ApplyThisTest
            gridConsolPak.Rows(LastConsolPakIndex).Cells(10).Value = Filter3ApplyThisTest
            gridConsolPak.Rows(LastConsolPakIndex).Cells(11).Value = Filter1Field
            gridConsolPak.Rows(LastConsolPakIndex).Cells(12).Value = Filter2Field
            gridConsolPak.Rows(LastConsolPakIndex).Cells(13).Value = Filter3Field
            gridConsolPak.Rows(LastConsolPakIndex).Cells(14).Value = Filter1Operator
            gridConsolPak.Rows(LastConsolPakIndex).Cells(15).Value = Filter2Operator
            gridConsolPak.Rows(LastConsolPakIndex).Cells(16).Value = Filter3Operator
            gridConsolPak.Rows(LastConsolPakIndex).Cells(17).Value = Filter1Val1
            gridConsolPak.Rows(LastConsolPakIndex).Cells(18).Value = Filter2Val1
            gridConsolPak.Rows(LastConsolPakIndex).Cells(19).Value = Filter3Val1
            gridConsolPak.Rows(LastConsolPakIndex).Cells(20).Value = Filter1Val2
            gridConsolPak.Rows(LastConsolPakIndex).Cells(21).Value = Filter2Val2
            gridConsolPak.Rows(LastConsolPakIndex).Cells(22).Value = Filter3Val2
            gridConsolPak.Rows(LastConsolPakIndex).Cells(23).Value = VF1IncludeStr
            gridConsolPak.Rows(LastConsolPakIndex).Cells(24).Value = VF1TypeStr
            gridConsolPak.Rows(LastConsolPakIndex).Cells(25).Value = VF1FieldName
            gridConsolPak.Rows(LastConsolPakIndex).Cells(26).Value = VF1StartDateField
            gridConsolPak.Rows(LastConsolPakIndex).Cells(27).Value = VF1RowName
            gridConsolPak.Rows(LastConsolPakIndex).Cells(28).Value = VF1ColName
            gridConsolPak.Rows(LastConsolPakIndex).Cells(29).Value = VF1QuintileStr
            gridConsolPak.Rows(LastConsolPakIndex).Cells(30).Value = VF1CustomStr
            gridConsolPak.Rows(LastConsolPakIndex).Cells(31).Value = VF1Range1Str
            gridConsolPak.Rows(LastConsolPakIndex).Cells(32).Value = VF1Range2Str
            gridConsolPak.Rows(LastConsolPakIndex).Cells(33).Value = VF1Range3Str
            gridConsolPak.Rows(LastConsolPakIndex).Cells(34).Value = VF1Range4Str
            gridConsolPak.Rows(LastConsolPakIndex).Cells(35).Value = VF1Range5Str
        End If



    End Sub
    ''' <summary>
    ''' Loads pak row CPKNum, counted from 0, into the form-level fields. Only rows whose column 0
    ''' is "Create" carry a full definition. Other rows set just the type and list file name, and
    ''' every other field keeps whatever the previous row or the UI left there.
    ''' </summary>
    Public Sub GetUIVariablesFromConsolPak(ByVal CPKNum As Int16)

        GlobCPKType = gridConsolPak.Rows(CPKNum).Cells(0).Value
        GlobConsolListFileName = gridConsolPak.Rows(CPKNum).Cells(1).Value
        If GlobCPKType = "Create" Then
            MasterXLSFileName = gridConsolPak.Rows(CPKNum).Cells(2).Value
            MasterWorkSheetName = gridConsolPak.Rows(CPKNum).Cells(3).Value
            ' The cell holds an Object, which is converted implicitly when assigned to the Int16
            ' field.
            NumGroups = gridConsolPak.Rows(CPKNum).Cells(4).Value
            GroupField1 = gridConsolPak.Rows(CPKNum).Cells(5).Value
            GroupField2 = gridConsolPak.Rows(CPKNum).Cells(6).Value
            UseAdvancedStuffStr = gridConsolPak.Rows(CPKNum).Cells(7).Value
            Filter1ApplyThisTest = gridConsolPak.Rows(CPKNum).Cells(8).Value
            Filter2ApplyThisTest = gridConsolPak.Rows(CPKNum).Cells(9).Value
            Filter3ApplyThisTest = gridConsolPak.Rows(CPKNum).Cells(10).Value
            Filter1Field = gridConsolPak.Rows(CPKNum).Cells(11).Value
            Filter2Field = gridConsolPak.Rows(CPKNum).Cells(12).Value
            Filter3Field = gridConsolPak.Rows(CPKNum).Cells(13).Value
            Filter1Operator = gridConsolPak.Rows(CPKNum).Cells(14).Value
            Filter2Operator = gridConsolPak.Rows(CPKNum).Cells(15).Value
            Filter3Operator = gridConsolPak.Rows(CPKNum).Cells(16).Value
            Filter1Val1 = gridConsolPak.Rows(CPKNum).Cells(17).Value
            Filter2Val1 = gridConsolPak.Rows(CPKNum).Cells(18).Value
            Filter3Val1 = gridConsolPak.Rows(CPKNum).Cells(19).Value
            Filter1Val2 = gridConsolPak.Rows(CPKNum).Cells(20).Value
            Filter2Val2 = gridConsolPak.Rows(CPKNum).Cells(21).Value
            Filter3Val2 = gridConsolPak.Rows(CPKNum).Cells(22).Value
            VF1IncludeStr = gridConsolPak.Rows(CPKNum).Cells(23).Value

            VF1TypeStr = gridConsolPak.Rows(CPKNum).Cells(24).Value
            VF1FieldName = gridConsolPak.Rows(CPKNum).Cells(25).Value
            VF1StartDateField = gridConsolPak.Rows(CPKNum).Cells(26).Value
            VF1RowName = gridConsolPak.Rows(CPKNum).Cells(27).Value
            VF1ColName = gridConsolPak.Rows(CPKNum).Cells(28).Value
            VF1QuintileStr = gridConsolPak.Rows(CPKNum).Cells(29).Value
            VF1CustomStr = gridConsolPak.Rows(CPKNum).Cells(30).Value
            VF1Range1Str = gridConsolPak.Rows(CPKNum).Cells(31).Value
            VF1Range2Str = gridConsolPak.Rows(CPKNum).Cells(32).Value
            VF1Range3Str = gridConsolPak.Rows(CPKNum).Cells(33).Value
            VF1Range4Str = gridConsolPak.Rows(CPKNum).Cells(34).Value
            VF1Range5Str = gridConsolPak.Rows(CPKNum).Cells(35).Value
        End If

    End Sub

    ''' <summary>
    ''' Captures the screen first, because AddUIVariablesToConsolPak reads only the form-level
    ''' fields.
    ''' </summary>
    Private Sub cmdAddToConsolPak_Click(sender As Object, e As EventArgs) Handles cmdAddToConsolPak.Click
        GetCreateListSpecsfromUI()
        AddUIVariablesToConsolPak()

    End Sub
    ''' <summary>
    ''' Writes the pak as an INI file. An "Overall" section holds NumEntries, then one "EntryN"
    ''' section per row holds its Operation and the full spec. With two rows, it writes NumEntries 2
    ''' and sections Entry1 and Entry2, the layout GetConsolPak reads.
    ''' </summary>
    Public Sub SaveConsolPak(ByVal ConsolPakFileName As String)
        Dim EntryType As String
        Dim Sec As String
        Dim EntryNum As Integer
        Dim K As Integer
        Sec = "Overall"
        For K = 0 To LastConsolPakIndex
            EntryType = gridConsolPak.Rows(K).Cells(0).Value
            GlobalFunctionsandSubs.WriteINIString(ConsolPakFileName, "Entry" & Format(K + 1, ""), "Operation", EntryType)
        Next
        GlobalFunctionsandSubs.WriteINIString(ConsolPakFileName, Sec, "NumEntries", Format(LastConsolPakIndex + 1, ""))

        For EntryNum = 0 To LastConsolPakIndex
            ' Loading each row overwrites the shared spec fields, which is why the UI is captured
            ' again after the loop.
            GetUIVariablesFromConsolPak(EntryNum)
            Sec = "Entry" & Format(EntryNum + 1, "")
            WriteCreateListSpecs(ConsolPakFileName, Sec)
        Next
        GetCreateListSpecsfromUI()
    End Sub
    ''' <summary>
    ''' Sets up the pak grid columns and, when the file exists, fills rows for the count in
    ''' "Overall"/"NumEntries". "Calculate" and "Mediate" entries keep only their operation and SCL
    ''' file name. Every other entry is read by ReadInCreateListSpecs into the shared fields and
    ''' then appended through AddUIVariablesToConsolPak.
    ''' </summary>
    Public Sub GetConsolPak(ByVal ConsolPakFilename As String)
        Dim NumEntriesStr As String
        Dim NumEntriesNum As Int16
        Dim ErrorFlag As Int16
        Dim I As Int16
        Dim EntryNum As Int16
        Dim Sec As String
        Dim EntryOperation As String
        Dim ConsolListFileName As String

        ' Column names are display labels only; code always addresses the cells by index 0 to 35.
        gridConsolPak.ColumnCount = 37
        gridConsolPak.Columns(0).Name = "Operation"
        gridConsolPak.Columns(1).Name = "Consol List File"
        gridConsolPak.Columns(2).Name = "Master List"
        gridConsolPak.Columns(3).Name = "GlobBSWorkSheetName"
        gridConsolPak.Columns(4).Name = "NumGroups"
        gridConsolPak.Columns(5).Name = "Field1"
        gridConsolPak.Columns(6).Name = "Field2"
        gridConsolPak.Columns(7).Name = "UseAdvancedStuff?"
        gridConsolPak.Columns(8).Name = "ApplyFilter1"
        gridConsolPak.Columns(9).Name = "ApplyFilter2"
        gridConsolPak.Columns(10).Name = "ApplyFilter3"
        gridConsolPak.Columns(11).Name = "Filter1Field"
        gridConsolPak.Columns(12).Name = "Filter2Field"
        gridConsolPak.Columns(13).Name = "Filter3Field"
        gridConsolPak.Columns(14).Name = "Operator1"
        gridConsolPak.Columns(15).Name = "Operator2"
        gridConsolPak.Columns(16).Name = "Operator3"
        gridConsolPak.Columns(17).Name = "Filter1Val1"
        gridConsolPak.Columns(18).Name = "Filter2Val1"
        gridConsolPak.Columns(19).Name = "Filter3Val1"
        gridConsolPak.Columns(20).Name = "Filter1Val2"
        gridConsolPak.Columns(21).Name = "Filter2Val2"
        gridConsolPak.Columns(22).Name = "Filter3Val2"
        gridConsolPak.Columns(23).Name = "VirtualField?"
        gridConsolPak.Columns(24).Name = "VFType"
        gridConsolPak.Columns(25).Name = "VFFieldName"
        gridConsolPak.Columns(26).Name = "StartDateField"
        gridConsolPak.Columns(27).Name = "VFRowName"
        gridConsolPak.Columns(28).Name = "VFColName"
        gridConsolPak.Columns(29).Name = "Quintiles?"
        gridConsolPak.Columns(30).Name = "CustomRanges"
        gridConsolPak.Columns(31).Name = "BreakPoint1"
        gridConsolPak.Columns(32).Name = "BreakPoint2"
        gridConsolPak.Columns(33).Name = "BreakPoint3"
        gridConsolPak.Columns(34).Name = "BreakPoint4"
        gridConsolPak.Columns(35).Name = "BreakPoint5"

        If FileExists(ConsolPakFilename) Then
            Sec = "Overall"
            NumEntriesStr = GlobalFunctionsandSubs.ReadINIString(Sec, "NumEntries", ConsolPakFilename, ErrorFlag)
            If NumEntriesStr <> "" Then
                NumEntriesNum = NumEntriesStr
                LastConsolPakIndex = -1
                gridConsolPak.Rows.Clear
                ' Sections are numbered from 1 (Entry1, Entry2, and so on) while grid rows start
                ' at 0, hence EntryNum - 1.
                For EntryNum = 1 To NumEntriesNum
                    Sec = "Entry" & Format(EntryNum, "")
                    EntryOperation = GlobalFunctionsandSubs.ReadINIString(Sec, "Operation", ConsolPakFilename, ErrorFlag)
                    If EntryOperation = "Calculate" Or EntryOperation = "Mediate" Then
                        gridConsolPak.Rows.Add()
                        LastConsolPakIndex += 1
                        gridConsolPak.Rows(EntryNum - 1).Cells(0).Value = EntryOperation
                        ConsolListFileName = GlobalFunctionsandSubs.ReadINIString(Sec, "GlobConsolListFileName", ConsolPakFilename, ErrorFlag)
                        gridConsolPak.Rows(EntryNum - 1).Cells(1).Value = ConsolListFileName
                    Else
                        ' This uses the same fields as the UI, so after a pak loads they hold its
                        ' last "Create" entry until the form load reads the user profile.
                        ReadInCreateListSpecs(ConsolPakFilename, Sec)
                        AddUIVariablesToConsolPak
                    End If

                Next

            End If
            If NumEntriesNum > 0 Then gridConsolPak.Rows(1).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Saves to the pak path resolved at load, under a wait cursor.
    ''' </summary>
    Private Sub SaveConsolidationPakToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConsolidationPakToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        SaveConsolPak(GlobConsolPakFileName)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Walks only treeConsol.Nodes, the root-level collection; this For Each does not descend into
    ''' child nodes.
    ''' </summary>
    Private Sub optCollapse_CheckedChanged(sender As Object, e As EventArgs) Handles optCollapse.CheckedChanged
        If optCollapse.Checked = True Then
            For Each node As TreeNode In treeConsol.Nodes

                If node.IsExpanded Then node.Collapse()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Expands each closed root-level node; child nodes keep their own expanded state.
    ''' </summary>
    Private Sub optExpand_CheckedChanged(sender As Object, e As EventArgs) Handles optExpand.CheckedChanged
        If optExpand.Checked = True Then
            For Each node As TreeNode In treeConsol.Nodes

                If node.IsExpanded = False Then node.Expand()

            Next

        End If
    End Sub

    ''' <summary>
    ''' Runs every pak row in order, through the same steps as cmdCreateList_Click. It loads each row
    ''' into the shared fields; for a "Create" row it writes them to the profile and calls
    ''' CreateSCLFile, and on "OK" it stores the specs in the resulting SCL file. A result other
    ''' than "OK" is not shown, and the loop goes on to the next row.
    ''' </summary>
    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Dim UserSpecFile As String
        Dim AsOfDateStr As String
        Dim ActMon As Int16
        Dim RetVal As Int32
        Dim ColName As String
        Dim AsOfDate As DateTime
        Dim StartTime As DateTime = Now()
        Dim X As Int16
        Dim NumEntries As Int16
        Dim ResultsStr As String
        Dim IncrementVal As Integer

        Me.Cursor = Cursors.WaitCursor

        ' The as-of date is computed once for the whole run, so every list in the pak uses the
        ' same date.
        ActMon = EncoreFunctions.GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
        RetVal = EncoreFunctions.GetColName(hMatrixSales, ActMon)
        ColName = EncoreFunctions.GetAPIString(RetVal)
        AsOfDate = CDate(ColName)
        AsOfDateStr = Format(AsOfDate, "M/d/yyyy")
        UserSpecFile = GlobalFunctionsandSubs.GetUserProfileFile(GlobModelName, GlobUserName)
        NumEntries = LastConsolPakIndex + 1
        ' 1 / NumEntries is a Double rounded into an Integer. One entry gives 1, two give 0 (0.5
        ' rounds to even), and three or more give 0. An empty pak leaves it 0.
        If NumEntries > 0 Then IncrementVal = 1 / NumEntries
        For X = 1 To NumEntries
            ConsolPakRunProgressBar.Increment(IncrementVal)
            ' X counts from 1, while grid rows start at 0.
            GetUIVariablesFromConsolPak(X - 1)
            ' Only "Create" rows carry a list definition; the others would build from stale specs.
            If GlobCPKType <> "Create" Then Continue For
            ' Each row's specs go into the profile's "CreateList" section before the build, as in
            ' cmdCreateList_Click, so the profile ends up holding the last row run.
            WriteCreateListSpecs(UserSpecFile, "CreateList")
            ResultsStr = GlobalFunctionsandSubs.CreateSCLFile(MasterXLSFileName, MasterWorkSheetName, NumGroups, GroupField1, GroupField2, GlobConsolListFileName, UserSpecFile, "CreateList", AsOfDateStr)
            If ResultsStr = "OK" Then
                WriteCreateListSpecs(GlobConsolListFileName, "CreateList")
            End If
        Next

        ConsolPakRunProgressBar.Increment(IncrementVal)

        Me.Cursor = Cursors.Default
    End Sub
End Class
