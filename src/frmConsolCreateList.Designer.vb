<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsolCreateList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsolCreateList))
        Me.cmdBrowseExcelFileRanked = New System.Windows.Forms.Button()
        Me.txtExcelFileNameRanked = New System.Windows.Forms.TextBox()
        Me.lblExcelFileRanked = New System.Windows.Forms.Label()
        Me.lblConsolidationList = New System.Windows.Forms.Label()
        Me.cmdBrowseSCLFileName = New System.Windows.Forms.Button()
        Me.txtSCLFileName = New System.Windows.Forms.TextBox()
        Me.gboxGrouping = New System.Windows.Forms.GroupBox()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.checkAdvanced = New System.Windows.Forms.CheckBox()
        Me.optGroup2 = New System.Windows.Forms.RadioButton()
        Me.optGroup1 = New System.Windows.Forms.RadioButton()
        Me.optGroup0 = New System.Windows.Forms.RadioButton()
        Me.comboGroupField2 = New System.Windows.Forms.ComboBox()
        Me.comboGroupField1 = New System.Windows.Forms.ComboBox()
        Me.lblField2 = New System.Windows.Forms.Label()
        Me.lblField1 = New System.Windows.Forms.Label()
        Me.pictGroup2 = New System.Windows.Forms.PictureBox()
        Me.pictGroup1 = New System.Windows.Forms.PictureBox()
        Me.pictGroup0 = New System.Windows.Forms.PictureBox()
        Me.gboxFiltering = New System.Windows.Forms.GroupBox()
        Me.txtFilter3Value2 = New System.Windows.Forms.TextBox()
        Me.txtFilter2Value2 = New System.Windows.Forms.TextBox()
        Me.txtFilter1Value2 = New System.Windows.Forms.TextBox()
        Me.txtFilter3Value1 = New System.Windows.Forms.TextBox()
        Me.txtFilter2Value1 = New System.Windows.Forms.TextBox()
        Me.txtFilter1Value1 = New System.Windows.Forms.TextBox()
        Me.comboFilter3Operator = New System.Windows.Forms.ComboBox()
        Me.comboFilter2Operator = New System.Windows.Forms.ComboBox()
        Me.comboFilter1Operator = New System.Windows.Forms.ComboBox()
        Me.comboFilter3Field = New System.Windows.Forms.ComboBox()
        Me.comboFilter2Field = New System.Windows.Forms.ComboBox()
        Me.comboFilter1Field = New System.Windows.Forms.ComboBox()
        Me.checkApplyTest3 = New System.Windows.Forms.CheckBox()
        Me.checkApplyTest2 = New System.Windows.Forms.CheckBox()
        Me.checkApplyTest1 = New System.Windows.Forms.CheckBox()
        Me.treeConsol = New System.Windows.Forms.TreeView()
        Me.cmdCreateList = New System.Windows.Forms.Button()
        Me.cmdAddToConsolPak = New System.Windows.Forms.Button()
        Me.gboxVF1 = New System.Windows.Forms.GroupBox()
        Me.lblStartDateField = New System.Windows.Forms.Label()
        Me.lblVF1Name = New System.Windows.Forms.Label()
        Me.comboVF1ColName = New System.Windows.Forms.ComboBox()
        Me.comboVF1Rowname = New System.Windows.Forms.ComboBox()
        Me.lblVF1LE = New System.Windows.Forms.Label()
        Me.txtVF1Range5 = New System.Windows.Forms.TextBox()
        Me.txtVF1Range4 = New System.Windows.Forms.TextBox()
        Me.txtVF1Range3 = New System.Windows.Forms.TextBox()
        Me.txtVF1Range2 = New System.Windows.Forms.TextBox()
        Me.txtVF1Range1 = New System.Windows.Forms.TextBox()
        Me.OptVF1Custom = New System.Windows.Forms.RadioButton()
        Me.optVF1Quintiles = New System.Windows.Forms.RadioButton()
        Me.comboVF1StartDateField = New System.Windows.Forms.ComboBox()
        Me.comboVF1Type = New System.Windows.Forms.ComboBox()
        Me.txtVF1Name = New System.Windows.Forms.TextBox()
        Me.checkVF1Include = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.comboWorkSheet = New System.Windows.Forms.ComboBox()
        Me.gridConsolPak = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewConsolidationPakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenConsolidationPakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveConsolidationPakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Recent1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gboxExpandCollapse = New System.Windows.Forms.GroupBox()
        Me.optExpand = New System.Windows.Forms.RadioButton()
        Me.optCollapse = New System.Windows.Forms.RadioButton()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.ConsolPakRunProgressBar = New System.Windows.Forms.ProgressBar()
        Me.gboxGrouping.SuspendLayout()
        CType(Me.pictGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictGroup0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxFiltering.SuspendLayout()
        Me.gboxVF1.SuspendLayout()
        CType(Me.gridConsolPak, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.gboxExpandCollapse.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBrowseExcelFileRanked
        '
        Me.cmdBrowseExcelFileRanked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseExcelFileRanked.Location = New System.Drawing.Point(721, 49)
        Me.cmdBrowseExcelFileRanked.Name = "cmdBrowseExcelFileRanked"
        Me.cmdBrowseExcelFileRanked.Size = New System.Drawing.Size(85, 29)
        Me.cmdBrowseExcelFileRanked.TabIndex = 13
        Me.cmdBrowseExcelFileRanked.Text = "Browse"
        Me.cmdBrowseExcelFileRanked.UseVisualStyleBackColor = True
        '
        'txtExcelFileNameRanked
        '
        Me.txtExcelFileNameRanked.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcelFileNameRanked.Location = New System.Drawing.Point(202, 55)
        Me.txtExcelFileNameRanked.Name = "txtExcelFileNameRanked"
        Me.txtExcelFileNameRanked.Size = New System.Drawing.Size(508, 23)
        Me.txtExcelFileNameRanked.TabIndex = 12
        '
        'lblExcelFileRanked
        '
        Me.lblExcelFileRanked.AutoSize = True
        Me.lblExcelFileRanked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExcelFileRanked.Location = New System.Drawing.Point(31, 55)
        Me.lblExcelFileRanked.Name = "lblExcelFileRanked"
        Me.lblExcelFileRanked.Size = New System.Drawing.Size(166, 18)
        Me.lblExcelFileRanked.TabIndex = 11
        Me.lblExcelFileRanked.Text = "Master List of companies:"
        '
        'lblConsolidationList
        '
        Me.lblConsolidationList.AutoSize = True
        Me.lblConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsolidationList.Location = New System.Drawing.Point(17, 23)
        Me.lblConsolidationList.Name = "lblConsolidationList"
        Me.lblConsolidationList.Size = New System.Drawing.Size(180, 18)
        Me.lblConsolidationList.TabIndex = 16
        Me.lblConsolidationList.Text = "Consolidation List to create:"
        '
        'cmdBrowseSCLFileName
        '
        Me.cmdBrowseSCLFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseSCLFileName.Location = New System.Drawing.Point(721, 16)
        Me.cmdBrowseSCLFileName.Name = "cmdBrowseSCLFileName"
        Me.cmdBrowseSCLFileName.Size = New System.Drawing.Size(85, 25)
        Me.cmdBrowseSCLFileName.TabIndex = 15
        Me.cmdBrowseSCLFileName.Text = "Browse"
        Me.cmdBrowseSCLFileName.UseVisualStyleBackColor = True
        '
        'txtSCLFileName
        '
        Me.txtSCLFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSCLFileName.Location = New System.Drawing.Point(202, 19)
        Me.txtSCLFileName.Name = "txtSCLFileName"
        Me.txtSCLFileName.Size = New System.Drawing.Size(508, 26)
        Me.txtSCLFileName.TabIndex = 14
        '
        'gboxGrouping
        '
        Me.gboxGrouping.Controls.Add(Me.cmdRefresh)
        Me.gboxGrouping.Controls.Add(Me.checkAdvanced)
        Me.gboxGrouping.Controls.Add(Me.optGroup2)
        Me.gboxGrouping.Controls.Add(Me.optGroup1)
        Me.gboxGrouping.Controls.Add(Me.optGroup0)
        Me.gboxGrouping.Controls.Add(Me.comboGroupField2)
        Me.gboxGrouping.Controls.Add(Me.comboGroupField1)
        Me.gboxGrouping.Controls.Add(Me.lblField2)
        Me.gboxGrouping.Controls.Add(Me.lblField1)
        Me.gboxGrouping.Controls.Add(Me.pictGroup2)
        Me.gboxGrouping.Controls.Add(Me.pictGroup1)
        Me.gboxGrouping.Controls.Add(Me.pictGroup0)
        Me.gboxGrouping.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxGrouping.Location = New System.Drawing.Point(27, 119)
        Me.gboxGrouping.Name = "gboxGrouping"
        Me.gboxGrouping.Size = New System.Drawing.Size(820, 182)
        Me.gboxGrouping.TabIndex = 17
        Me.gboxGrouping.TabStop = False
        Me.gboxGrouping.Text = "Fields to use for grouping:"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(141, 151)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(107, 25)
        Me.cmdRefresh.TabIndex = 11
        Me.cmdRefresh.Text = "Refresh Fields"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'checkAdvanced
        '
        Me.checkAdvanced.AutoSize = True
        Me.checkAdvanced.Location = New System.Drawing.Point(14, 156)
        Me.checkAdvanced.Name = "checkAdvanced"
        Me.checkAdvanced.Size = New System.Drawing.Size(119, 22)
        Me.checkAdvanced.TabIndex = 10
        Me.checkAdvanced.Text = "Advanced stuff"
        Me.checkAdvanced.UseVisualStyleBackColor = True
        '
        'optGroup2
        '
        Me.optGroup2.AutoSize = True
        Me.optGroup2.Location = New System.Drawing.Point(585, 48)
        Me.optGroup2.Name = "optGroup2"
        Me.optGroup2.Size = New System.Drawing.Size(33, 22)
        Me.optGroup2.TabIndex = 9
        Me.optGroup2.TabStop = True
        Me.optGroup2.Text = "2"
        Me.optGroup2.UseVisualStyleBackColor = True
        '
        'optGroup1
        '
        Me.optGroup1.AutoSize = True
        Me.optGroup1.Location = New System.Drawing.Point(324, 48)
        Me.optGroup1.Name = "optGroup1"
        Me.optGroup1.Size = New System.Drawing.Size(33, 22)
        Me.optGroup1.TabIndex = 8
        Me.optGroup1.TabStop = True
        Me.optGroup1.Text = "1"
        Me.optGroup1.UseVisualStyleBackColor = True
        '
        'optGroup0
        '
        Me.optGroup0.AutoSize = True
        Me.optGroup0.Checked = True
        Me.optGroup0.Location = New System.Drawing.Point(102, 48)
        Me.optGroup0.Name = "optGroup0"
        Me.optGroup0.Size = New System.Drawing.Size(33, 22)
        Me.optGroup0.TabIndex = 7
        Me.optGroup0.TabStop = True
        Me.optGroup0.Text = "0"
        Me.optGroup0.UseVisualStyleBackColor = True
        '
        'comboGroupField2
        '
        Me.comboGroupField2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboGroupField2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboGroupField2.FormattingEnabled = True
        Me.comboGroupField2.Location = New System.Drawing.Point(563, 148)
        Me.comboGroupField2.Name = "comboGroupField2"
        Me.comboGroupField2.Size = New System.Drawing.Size(165, 26)
        Me.comboGroupField2.TabIndex = 6
        Me.comboGroupField2.Visible = False
        '
        'comboGroupField1
        '
        Me.comboGroupField1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboGroupField1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboGroupField1.FormattingEnabled = True
        Me.comboGroupField1.Location = New System.Drawing.Point(318, 152)
        Me.comboGroupField1.Name = "comboGroupField1"
        Me.comboGroupField1.Size = New System.Drawing.Size(147, 26)
        Me.comboGroupField1.TabIndex = 5
        Me.comboGroupField1.Visible = False
        '
        'lblField2
        '
        Me.lblField2.AutoSize = True
        Me.lblField2.Location = New System.Drawing.Point(497, 156)
        Me.lblField2.Name = "lblField2"
        Me.lblField2.Size = New System.Drawing.Size(60, 18)
        Me.lblField2.TabIndex = 4
        Me.lblField2.Text = "Field #2:"
        Me.lblField2.Visible = False
        '
        'lblField1
        '
        Me.lblField1.AutoSize = True
        Me.lblField1.Location = New System.Drawing.Point(254, 156)
        Me.lblField1.Name = "lblField1"
        Me.lblField1.Size = New System.Drawing.Size(60, 18)
        Me.lblField1.TabIndex = 3
        Me.lblField1.Text = "Field #1:"
        Me.lblField1.Visible = False
        '
        'pictGroup2
        '
        Me.pictGroup2.Image = CType(resources.GetObject("pictGroup2.Image"), System.Drawing.Image)
        Me.pictGroup2.Location = New System.Drawing.Point(624, 25)
        Me.pictGroup2.Name = "pictGroup2"
        Me.pictGroup2.Size = New System.Drawing.Size(104, 114)
        Me.pictGroup2.TabIndex = 2
        Me.pictGroup2.TabStop = False
        '
        'pictGroup1
        '
        Me.pictGroup1.Image = CType(resources.GetObject("pictGroup1.Image"), System.Drawing.Image)
        Me.pictGroup1.Location = New System.Drawing.Point(363, 25)
        Me.pictGroup1.Name = "pictGroup1"
        Me.pictGroup1.Size = New System.Drawing.Size(102, 117)
        Me.pictGroup1.TabIndex = 1
        Me.pictGroup1.TabStop = False
        '
        'pictGroup0
        '
        Me.pictGroup0.Image = CType(resources.GetObject("pictGroup0.Image"), System.Drawing.Image)
        Me.pictGroup0.Location = New System.Drawing.Point(141, 25)
        Me.pictGroup0.Name = "pictGroup0"
        Me.pictGroup0.Size = New System.Drawing.Size(105, 117)
        Me.pictGroup0.TabIndex = 0
        Me.pictGroup0.TabStop = False
        '
        'gboxFiltering
        '
        Me.gboxFiltering.Controls.Add(Me.txtFilter3Value2)
        Me.gboxFiltering.Controls.Add(Me.txtFilter2Value2)
        Me.gboxFiltering.Controls.Add(Me.txtFilter1Value2)
        Me.gboxFiltering.Controls.Add(Me.txtFilter3Value1)
        Me.gboxFiltering.Controls.Add(Me.txtFilter2Value1)
        Me.gboxFiltering.Controls.Add(Me.txtFilter1Value1)
        Me.gboxFiltering.Controls.Add(Me.comboFilter3Operator)
        Me.gboxFiltering.Controls.Add(Me.comboFilter2Operator)
        Me.gboxFiltering.Controls.Add(Me.comboFilter1Operator)
        Me.gboxFiltering.Controls.Add(Me.comboFilter3Field)
        Me.gboxFiltering.Controls.Add(Me.comboFilter2Field)
        Me.gboxFiltering.Controls.Add(Me.comboFilter1Field)
        Me.gboxFiltering.Controls.Add(Me.checkApplyTest3)
        Me.gboxFiltering.Controls.Add(Me.checkApplyTest2)
        Me.gboxFiltering.Controls.Add(Me.checkApplyTest1)
        Me.gboxFiltering.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxFiltering.Location = New System.Drawing.Point(25, 307)
        Me.gboxFiltering.Name = "gboxFiltering"
        Me.gboxFiltering.Size = New System.Drawing.Size(822, 128)
        Me.gboxFiltering.TabIndex = 18
        Me.gboxFiltering.TabStop = False
        Me.gboxFiltering.Text = "Filtering"
        Me.gboxFiltering.Visible = False
        '
        'txtFilter3Value2
        '
        Me.txtFilter3Value2.Location = New System.Drawing.Point(588, 98)
        Me.txtFilter3Value2.Name = "txtFilter3Value2"
        Me.txtFilter3Value2.Size = New System.Drawing.Size(97, 26)
        Me.txtFilter3Value2.TabIndex = 15
        Me.txtFilter3Value2.Visible = False
        '
        'txtFilter2Value2
        '
        Me.txtFilter2Value2.Location = New System.Drawing.Point(588, 61)
        Me.txtFilter2Value2.Name = "txtFilter2Value2"
        Me.txtFilter2Value2.Size = New System.Drawing.Size(97, 26)
        Me.txtFilter2Value2.TabIndex = 14
        Me.txtFilter2Value2.Visible = False
        '
        'txtFilter1Value2
        '
        Me.txtFilter1Value2.Location = New System.Drawing.Point(588, 25)
        Me.txtFilter1Value2.Name = "txtFilter1Value2"
        Me.txtFilter1Value2.Size = New System.Drawing.Size(97, 26)
        Me.txtFilter1Value2.TabIndex = 13
        Me.txtFilter1Value2.Visible = False
        '
        'txtFilter3Value1
        '
        Me.txtFilter3Value1.Location = New System.Drawing.Point(471, 98)
        Me.txtFilter3Value1.Name = "txtFilter3Value1"
        Me.txtFilter3Value1.Size = New System.Drawing.Size(86, 26)
        Me.txtFilter3Value1.TabIndex = 12
        '
        'txtFilter2Value1
        '
        Me.txtFilter2Value1.Location = New System.Drawing.Point(471, 59)
        Me.txtFilter2Value1.Name = "txtFilter2Value1"
        Me.txtFilter2Value1.Size = New System.Drawing.Size(86, 26)
        Me.txtFilter2Value1.TabIndex = 11
        '
        'txtFilter1Value1
        '
        Me.txtFilter1Value1.Location = New System.Drawing.Point(472, 25)
        Me.txtFilter1Value1.Name = "txtFilter1Value1"
        Me.txtFilter1Value1.Size = New System.Drawing.Size(85, 26)
        Me.txtFilter1Value1.TabIndex = 10
        '
        'comboFilter3Operator
        '
        Me.comboFilter3Operator.FormattingEnabled = True
        Me.comboFilter3Operator.Location = New System.Drawing.Point(320, 98)
        Me.comboFilter3Operator.Name = "comboFilter3Operator"
        Me.comboFilter3Operator.Size = New System.Drawing.Size(116, 26)
        Me.comboFilter3Operator.TabIndex = 9
        '
        'comboFilter2Operator
        '
        Me.comboFilter2Operator.FormattingEnabled = True
        Me.comboFilter2Operator.Location = New System.Drawing.Point(320, 59)
        Me.comboFilter2Operator.Name = "comboFilter2Operator"
        Me.comboFilter2Operator.Size = New System.Drawing.Size(116, 26)
        Me.comboFilter2Operator.TabIndex = 8
        '
        'comboFilter1Operator
        '
        Me.comboFilter1Operator.FormattingEnabled = True
        Me.comboFilter1Operator.Location = New System.Drawing.Point(318, 25)
        Me.comboFilter1Operator.Name = "comboFilter1Operator"
        Me.comboFilter1Operator.Size = New System.Drawing.Size(118, 26)
        Me.comboFilter1Operator.TabIndex = 7
        '
        'comboFilter3Field
        '
        Me.comboFilter3Field.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboFilter3Field.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboFilter3Field.FormattingEnabled = True
        Me.comboFilter3Field.Location = New System.Drawing.Point(136, 96)
        Me.comboFilter3Field.Name = "comboFilter3Field"
        Me.comboFilter3Field.Size = New System.Drawing.Size(162, 26)
        Me.comboFilter3Field.TabIndex = 6
        '
        'comboFilter2Field
        '
        Me.comboFilter2Field.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboFilter2Field.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboFilter2Field.FormattingEnabled = True
        Me.comboFilter2Field.Location = New System.Drawing.Point(135, 59)
        Me.comboFilter2Field.Name = "comboFilter2Field"
        Me.comboFilter2Field.Size = New System.Drawing.Size(163, 26)
        Me.comboFilter2Field.TabIndex = 5
        '
        'comboFilter1Field
        '
        Me.comboFilter1Field.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboFilter1Field.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboFilter1Field.FormattingEnabled = True
        Me.comboFilter1Field.Location = New System.Drawing.Point(135, 23)
        Me.comboFilter1Field.Name = "comboFilter1Field"
        Me.comboFilter1Field.Size = New System.Drawing.Size(163, 26)
        Me.comboFilter1Field.TabIndex = 4
        '
        'checkApplyTest3
        '
        Me.checkApplyTest3.AutoSize = True
        Me.checkApplyTest3.Location = New System.Drawing.Point(15, 98)
        Me.checkApplyTest3.Name = "checkApplyTest3"
        Me.checkApplyTest3.Size = New System.Drawing.Size(114, 22)
        Me.checkApplyTest3.TabIndex = 3
        Me.checkApplyTest3.Text = "apply this test"
        Me.checkApplyTest3.UseVisualStyleBackColor = True
        '
        'checkApplyTest2
        '
        Me.checkApplyTest2.AutoSize = True
        Me.checkApplyTest2.Location = New System.Drawing.Point(15, 61)
        Me.checkApplyTest2.Name = "checkApplyTest2"
        Me.checkApplyTest2.Size = New System.Drawing.Size(114, 22)
        Me.checkApplyTest2.TabIndex = 2
        Me.checkApplyTest2.Text = "apply this test"
        Me.checkApplyTest2.UseVisualStyleBackColor = True
        '
        'checkApplyTest1
        '
        Me.checkApplyTest1.AutoSize = True
        Me.checkApplyTest1.Location = New System.Drawing.Point(15, 25)
        Me.checkApplyTest1.Name = "checkApplyTest1"
        Me.checkApplyTest1.Size = New System.Drawing.Size(114, 22)
        Me.checkApplyTest1.TabIndex = 1
        Me.checkApplyTest1.Text = "apply this test"
        Me.checkApplyTest1.UseVisualStyleBackColor = True
        '
        'treeConsol
        '
        Me.treeConsol.Location = New System.Drawing.Point(872, 88)
        Me.treeConsol.Name = "treeConsol"
        Me.treeConsol.Size = New System.Drawing.Size(244, 270)
        Me.treeConsol.TabIndex = 19
        '
        'cmdCreateList
        '
        Me.cmdCreateList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreateList.Location = New System.Drawing.Point(933, 12)
        Me.cmdCreateList.Name = "cmdCreateList"
        Me.cmdCreateList.Size = New System.Drawing.Size(130, 33)
        Me.cmdCreateList.TabIndex = 20
        Me.cmdCreateList.Text = "Create List"
        Me.cmdCreateList.UseVisualStyleBackColor = True
        '
        'cmdAddToConsolPak
        '
        Me.cmdAddToConsolPak.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddToConsolPak.Location = New System.Drawing.Point(872, 379)
        Me.cmdAddToConsolPak.Name = "cmdAddToConsolPak"
        Me.cmdAddToConsolPak.Size = New System.Drawing.Size(130, 37)
        Me.cmdAddToConsolPak.TabIndex = 21
        Me.cmdAddToConsolPak.Text = "Add to Consol Pak"
        Me.cmdAddToConsolPak.UseVisualStyleBackColor = True
        '
        'gboxVF1
        '
        Me.gboxVF1.Controls.Add(Me.lblStartDateField)
        Me.gboxVF1.Controls.Add(Me.lblVF1Name)
        Me.gboxVF1.Controls.Add(Me.comboVF1ColName)
        Me.gboxVF1.Controls.Add(Me.comboVF1Rowname)
        Me.gboxVF1.Controls.Add(Me.lblVF1LE)
        Me.gboxVF1.Controls.Add(Me.txtVF1Range5)
        Me.gboxVF1.Controls.Add(Me.txtVF1Range4)
        Me.gboxVF1.Controls.Add(Me.txtVF1Range3)
        Me.gboxVF1.Controls.Add(Me.txtVF1Range2)
        Me.gboxVF1.Controls.Add(Me.txtVF1Range1)
        Me.gboxVF1.Controls.Add(Me.OptVF1Custom)
        Me.gboxVF1.Controls.Add(Me.optVF1Quintiles)
        Me.gboxVF1.Controls.Add(Me.comboVF1StartDateField)
        Me.gboxVF1.Controls.Add(Me.comboVF1Type)
        Me.gboxVF1.Controls.Add(Me.txtVF1Name)
        Me.gboxVF1.Controls.Add(Me.checkVF1Include)
        Me.gboxVF1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxVF1.Location = New System.Drawing.Point(24, 433)
        Me.gboxVF1.Name = "gboxVF1"
        Me.gboxVF1.Size = New System.Drawing.Size(407, 176)
        Me.gboxVF1.TabIndex = 23
        Me.gboxVF1.TabStop = False
        Me.gboxVF1.Text = "Virtual Fields"
        Me.gboxVF1.Visible = False
        '
        'lblStartDateField
        '
        Me.lblStartDateField.AutoSize = True
        Me.lblStartDateField.Location = New System.Drawing.Point(110, 56)
        Me.lblStartDateField.Name = "lblStartDateField"
        Me.lblStartDateField.Size = New System.Drawing.Size(105, 14)
        Me.lblStartDateField.TabIndex = 18
        Me.lblStartDateField.Text = "Field for Start Date:"
        '
        'lblVF1Name
        '
        Me.lblVF1Name.AutoSize = True
        Me.lblVF1Name.Location = New System.Drawing.Point(14, 57)
        Me.lblVF1Name.Name = "lblVF1Name"
        Me.lblVF1Name.Size = New System.Drawing.Size(67, 14)
        Me.lblVF1Name.TabIndex = 17
        Me.lblVF1Name.Text = "Field Name:"
        '
        'comboVF1ColName
        '
        Me.comboVF1ColName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboVF1ColName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboVF1ColName.FormattingEnabled = True
        Me.comboVF1ColName.Location = New System.Drawing.Point(15, 142)
        Me.comboVF1ColName.Name = "comboVF1ColName"
        Me.comboVF1ColName.Size = New System.Drawing.Size(158, 22)
        Me.comboVF1ColName.TabIndex = 16
        Me.comboVF1ColName.Visible = False
        '
        'comboVF1Rowname
        '
        Me.comboVF1Rowname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboVF1Rowname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboVF1Rowname.FormattingEnabled = True
        Me.comboVF1Rowname.Location = New System.Drawing.Point(13, 110)
        Me.comboVF1Rowname.Name = "comboVF1Rowname"
        Me.comboVF1Rowname.Size = New System.Drawing.Size(202, 22)
        Me.comboVF1Rowname.TabIndex = 15
        Me.comboVF1Rowname.Visible = False
        '
        'lblVF1LE
        '
        Me.lblVF1LE.AutoSize = True
        Me.lblVF1LE.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVF1LE.Location = New System.Drawing.Point(309, 18)
        Me.lblVF1LE.Name = "lblVF1LE"
        Me.lblVF1LE.Size = New System.Drawing.Size(22, 18)
        Me.lblVF1LE.TabIndex = 14
        Me.lblVF1LE.Text = "<="
        '
        'txtVF1Range5
        '
        Me.txtVF1Range5.Location = New System.Drawing.Point(335, 128)
        Me.txtVF1Range5.Name = "txtVF1Range5"
        Me.txtVF1Range5.Size = New System.Drawing.Size(61, 22)
        Me.txtVF1Range5.TabIndex = 13
        Me.txtVF1Range5.Visible = False
        '
        'txtVF1Range4
        '
        Me.txtVF1Range4.Location = New System.Drawing.Point(335, 102)
        Me.txtVF1Range4.Name = "txtVF1Range4"
        Me.txtVF1Range4.Size = New System.Drawing.Size(62, 22)
        Me.txtVF1Range4.TabIndex = 12
        Me.txtVF1Range4.Visible = False
        '
        'txtVF1Range3
        '
        Me.txtVF1Range3.Location = New System.Drawing.Point(335, 74)
        Me.txtVF1Range3.Name = "txtVF1Range3"
        Me.txtVF1Range3.Size = New System.Drawing.Size(63, 22)
        Me.txtVF1Range3.TabIndex = 11
        Me.txtVF1Range3.Visible = False
        '
        'txtVF1Range2
        '
        Me.txtVF1Range2.Location = New System.Drawing.Point(335, 46)
        Me.txtVF1Range2.Name = "txtVF1Range2"
        Me.txtVF1Range2.Size = New System.Drawing.Size(62, 22)
        Me.txtVF1Range2.TabIndex = 10
        Me.txtVF1Range2.Visible = False
        '
        'txtVF1Range1
        '
        Me.txtVF1Range1.Location = New System.Drawing.Point(335, 18)
        Me.txtVF1Range1.Name = "txtVF1Range1"
        Me.txtVF1Range1.Size = New System.Drawing.Size(63, 22)
        Me.txtVF1Range1.TabIndex = 9
        Me.txtVF1Range1.Visible = False
        '
        'OptVF1Custom
        '
        Me.OptVF1Custom.AutoSize = True
        Me.OptVF1Custom.Location = New System.Drawing.Point(230, 55)
        Me.OptVF1Custom.Name = "OptVF1Custom"
        Me.OptVF1Custom.Size = New System.Drawing.Size(101, 18)
        Me.OptVF1Custom.TabIndex = 8
        Me.OptVF1Custom.Text = "Custom Ranges"
        Me.OptVF1Custom.UseVisualStyleBackColor = True
        '
        'optVF1Quintiles
        '
        Me.optVF1Quintiles.AutoSize = True
        Me.optVF1Quintiles.Checked = True
        Me.optVF1Quintiles.Location = New System.Drawing.Point(230, 21)
        Me.optVF1Quintiles.Name = "optVF1Quintiles"
        Me.optVF1Quintiles.Size = New System.Drawing.Size(69, 18)
        Me.optVF1Quintiles.TabIndex = 7
        Me.optVF1Quintiles.TabStop = True
        Me.optVF1Quintiles.Text = "Quintiles"
        Me.optVF1Quintiles.UseVisualStyleBackColor = True
        '
        'comboVF1StartDateField
        '
        Me.comboVF1StartDateField.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboVF1StartDateField.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboVF1StartDateField.FormattingEnabled = True
        Me.comboVF1StartDateField.Location = New System.Drawing.Point(123, 74)
        Me.comboVF1StartDateField.Name = "comboVF1StartDateField"
        Me.comboVF1StartDateField.Size = New System.Drawing.Size(92, 22)
        Me.comboVF1StartDateField.TabIndex = 5
        '
        'comboVF1Type
        '
        Me.comboVF1Type.FormattingEnabled = True
        Me.comboVF1Type.Location = New System.Drawing.Point(120, 19)
        Me.comboVF1Type.Name = "comboVF1Type"
        Me.comboVF1Type.Size = New System.Drawing.Size(95, 22)
        Me.comboVF1Type.TabIndex = 4
        '
        'txtVF1Name
        '
        Me.txtVF1Name.Location = New System.Drawing.Point(12, 74)
        Me.txtVF1Name.Name = "txtVF1Name"
        Me.txtVF1Name.Size = New System.Drawing.Size(83, 22)
        Me.txtVF1Name.TabIndex = 3
        '
        'checkVF1Include
        '
        Me.checkVF1Include.AutoSize = True
        Me.checkVF1Include.Location = New System.Drawing.Point(12, 23)
        Me.checkVF1Include.Name = "checkVF1Include"
        Me.checkVF1Include.Size = New System.Drawing.Size(103, 18)
        Me.checkVF1Include.TabIndex = 0
        Me.checkVF1Include.Text = "include this one"
        Me.checkVF1Include.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calisto MT", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(128, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 15)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Worksheet:"
        '
        'comboWorkSheet
        '
        Me.comboWorkSheet.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWorkSheet.FormattingEnabled = True
        Me.comboWorkSheet.Location = New System.Drawing.Point(203, 84)
        Me.comboWorkSheet.Name = "comboWorkSheet"
        Me.comboWorkSheet.Size = New System.Drawing.Size(232, 26)
        Me.comboWorkSheet.TabIndex = 25
        '
        'gridConsolPak
        '
        Me.gridConsolPak.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridConsolPak.Location = New System.Drawing.Point(874, 433)
        Me.gridConsolPak.Name = "gridConsolPak"
        Me.gridConsolPak.Size = New System.Drawing.Size(250, 164)
        Me.gridConsolPak.TabIndex = 26
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1144, 24)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewConsolidationPakToolStripMenuItem, Me.OpenConsolidationPakToolStripMenuItem, Me.SaveConsolidationPakToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem1, Me.Recent1ToolStripMenuItem, Me.Recent2ToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewConsolidationPakToolStripMenuItem
        '
        Me.NewConsolidationPakToolStripMenuItem.Name = "NewConsolidationPakToolStripMenuItem"
        Me.NewConsolidationPakToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.NewConsolidationPakToolStripMenuItem.Text = "New Consolidation Pak"
        '
        'OpenConsolidationPakToolStripMenuItem
        '
        Me.OpenConsolidationPakToolStripMenuItem.Name = "OpenConsolidationPakToolStripMenuItem"
        Me.OpenConsolidationPakToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.OpenConsolidationPakToolStripMenuItem.Text = "Open Consolidation Pak"
        '
        'SaveConsolidationPakToolStripMenuItem
        '
        Me.SaveConsolidationPakToolStripMenuItem.Name = "SaveConsolidationPakToolStripMenuItem"
        Me.SaveConsolidationPakToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SaveConsolidationPakToolStripMenuItem.Text = "Save Consolidation Pak"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(199, 6)
        '
        'Recent1ToolStripMenuItem
        '
        Me.Recent1ToolStripMenuItem.Name = "Recent1ToolStripMenuItem"
        Me.Recent1ToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.Recent1ToolStripMenuItem.Text = "Recent1"
        '
        'Recent2ToolStripMenuItem
        '
        Me.Recent2ToolStripMenuItem.Name = "Recent2ToolStripMenuItem"
        Me.Recent2ToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.Recent2ToolStripMenuItem.Text = "Recent2"
        '
        'gboxExpandCollapse
        '
        Me.gboxExpandCollapse.Controls.Add(Me.optExpand)
        Me.gboxExpandCollapse.Controls.Add(Me.optCollapse)
        Me.gboxExpandCollapse.Location = New System.Drawing.Point(874, 58)
        Me.gboxExpandCollapse.Name = "gboxExpandCollapse"
        Me.gboxExpandCollapse.Size = New System.Drawing.Size(241, 30)
        Me.gboxExpandCollapse.TabIndex = 28
        Me.gboxExpandCollapse.TabStop = False
        '
        'optExpand
        '
        Me.optExpand.AutoSize = True
        Me.optExpand.Checked = True
        Me.optExpand.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExpand.Location = New System.Drawing.Point(145, 7)
        Me.optExpand.Name = "optExpand"
        Me.optExpand.Size = New System.Drawing.Size(71, 22)
        Me.optExpand.TabIndex = 1
        Me.optExpand.TabStop = True
        Me.optExpand.Text = "Expand"
        Me.optExpand.UseVisualStyleBackColor = True
        '
        'optCollapse
        '
        Me.optCollapse.AutoSize = True
        Me.optCollapse.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCollapse.Location = New System.Drawing.Point(6, 7)
        Me.optCollapse.Name = "optCollapse"
        Me.optCollapse.Size = New System.Drawing.Size(79, 22)
        Me.optCollapse.TabIndex = 0
        Me.optCollapse.Text = "Collapse"
        Me.optCollapse.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRun.Location = New System.Drawing.Point(1053, 381)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(62, 35)
        Me.cmdRun.TabIndex = 29
        Me.cmdRun.Text = "RUN"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'ConsolPakRunProgressBar
        '
        Me.ConsolPakRunProgressBar.Location = New System.Drawing.Point(874, 603)
        Me.ConsolPakRunProgressBar.Name = "ConsolPakRunProgressBar"
        Me.ConsolPakRunProgressBar.Size = New System.Drawing.Size(243, 24)
        Me.ConsolPakRunProgressBar.TabIndex = 30
        '
        'frmConsolCreateList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1144, 644)
        Me.Controls.Add(Me.ConsolPakRunProgressBar)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.gboxExpandCollapse)
        Me.Controls.Add(Me.gridConsolPak)
        Me.Controls.Add(Me.comboWorkSheet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gboxVF1)
        Me.Controls.Add(Me.cmdAddToConsolPak)
        Me.Controls.Add(Me.cmdCreateList)
        Me.Controls.Add(Me.treeConsol)
        Me.Controls.Add(Me.gboxFiltering)
        Me.Controls.Add(Me.gboxGrouping)
        Me.Controls.Add(Me.lblConsolidationList)
        Me.Controls.Add(Me.cmdBrowseSCLFileName)
        Me.Controls.Add(Me.txtSCLFileName)
        Me.Controls.Add(Me.cmdBrowseExcelFileRanked)
        Me.Controls.Add(Me.txtExcelFileNameRanked)
        Me.Controls.Add(Me.lblExcelFileRanked)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmConsolCreateList"
        Me.Text = "SurvivalWare.NET Consolidation List Creator"
        Me.gboxGrouping.ResumeLayout(False)
        Me.gboxGrouping.PerformLayout()
        CType(Me.pictGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictGroup0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxFiltering.ResumeLayout(False)
        Me.gboxFiltering.PerformLayout()
        Me.gboxVF1.ResumeLayout(False)
        Me.gboxVF1.PerformLayout()
        CType(Me.gridConsolPak, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.gboxExpandCollapse.ResumeLayout(False)
        Me.gboxExpandCollapse.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseExcelFileRanked As System.Windows.Forms.Button
    Friend WithEvents txtExcelFileNameRanked As System.Windows.Forms.TextBox
    Friend WithEvents lblExcelFileRanked As System.Windows.Forms.Label
    Friend WithEvents lblConsolidationList As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseSCLFileName As System.Windows.Forms.Button
    Friend WithEvents txtSCLFileName As System.Windows.Forms.TextBox
    Friend WithEvents gboxGrouping As System.Windows.Forms.GroupBox
    Friend WithEvents gboxFiltering As System.Windows.Forms.GroupBox
    Friend WithEvents treeConsol As System.Windows.Forms.TreeView
    Friend WithEvents comboGroupField2 As System.Windows.Forms.ComboBox
    Friend WithEvents comboGroupField1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblField2 As System.Windows.Forms.Label
    Friend WithEvents lblField1 As System.Windows.Forms.Label
    Friend WithEvents pictGroup2 As System.Windows.Forms.PictureBox
    Friend WithEvents pictGroup1 As System.Windows.Forms.PictureBox
    Friend WithEvents pictGroup0 As System.Windows.Forms.PictureBox
    Friend WithEvents optGroup2 As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup1 As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup0 As System.Windows.Forms.RadioButton
    Friend WithEvents txtFilter3Value2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter2Value2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter1Value2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter3Value1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter2Value1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter1Value1 As System.Windows.Forms.TextBox
    Friend WithEvents comboFilter3Operator As System.Windows.Forms.ComboBox
    Friend WithEvents comboFilter2Operator As System.Windows.Forms.ComboBox
    Friend WithEvents comboFilter1Operator As System.Windows.Forms.ComboBox
    Friend WithEvents comboFilter3Field As System.Windows.Forms.ComboBox
    Friend WithEvents comboFilter2Field As System.Windows.Forms.ComboBox
    Friend WithEvents comboFilter1Field As System.Windows.Forms.ComboBox
    Friend WithEvents checkApplyTest3 As System.Windows.Forms.CheckBox
    Friend WithEvents checkApplyTest2 As System.Windows.Forms.CheckBox
    Friend WithEvents checkApplyTest1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCreateList As System.Windows.Forms.Button
    Friend WithEvents cmdAddToConsolPak As System.Windows.Forms.Button
    Friend WithEvents gboxVF1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptVF1Custom As System.Windows.Forms.RadioButton
    Friend WithEvents optVF1Quintiles As System.Windows.Forms.RadioButton
    Friend WithEvents comboVF1StartDateField As System.Windows.Forms.ComboBox
    Friend WithEvents comboVF1Type As System.Windows.Forms.ComboBox
    Friend WithEvents txtVF1Name As System.Windows.Forms.TextBox
    Friend WithEvents checkVF1Include As System.Windows.Forms.CheckBox
    Friend WithEvents comboVF1ColName As System.Windows.Forms.ComboBox
    Friend WithEvents comboVF1Rowname As System.Windows.Forms.ComboBox
    Friend WithEvents lblVF1LE As System.Windows.Forms.Label
    Friend WithEvents txtVF1Range5 As System.Windows.Forms.TextBox
    Friend WithEvents txtVF1Range4 As System.Windows.Forms.TextBox
    Friend WithEvents txtVF1Range3 As System.Windows.Forms.TextBox
    Friend WithEvents txtVF1Range2 As System.Windows.Forms.TextBox
    Friend WithEvents txtVF1Range1 As System.Windows.Forms.TextBox
    Friend WithEvents checkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboWorkSheet As System.Windows.Forms.ComboBox
    Friend WithEvents lblVF1Name As System.Windows.Forms.Label
    Friend WithEvents gridConsolPak As System.Windows.Forms.DataGridView
    Friend WithEvents lblStartDateField As System.Windows.Forms.Label
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewConsolidationPakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenConsolidationPakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveConsolidationPakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Recent1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gboxExpandCollapse As System.Windows.Forms.GroupBox
    Friend WithEvents optExpand As System.Windows.Forms.RadioButton
    Friend WithEvents optCollapse As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents ConsolPakRunProgressBar As System.Windows.Forms.ProgressBar
End Class
