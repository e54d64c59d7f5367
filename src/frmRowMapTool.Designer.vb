Partial Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRowMapTool))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.gboxFileSelection = New System.Windows.Forms.GroupBox()
        Me.comboBSWorksheet = New System.Windows.Forms.ComboBox()
        Me.comboPLWorkSheet = New System.Windows.Forms.ComboBox()
        Me.lblBSWorkSheet = New System.Windows.Forms.Label()
        Me.lblPLWorkSheet = New System.Windows.Forms.Label()
        Me.cmdBrowseRowMap = New System.Windows.Forms.Button()
        Me.txtRowMapFileName = New System.Windows.Forms.TextBox()
        Me.lblRowMapFile = New System.Windows.Forms.Label()
        Me.cmdBrowseBS = New System.Windows.Forms.Button()
        Me.txtBSFileName = New System.Windows.Forms.TextBox()
        Me.lblBalanceSheet = New System.Windows.Forms.Label()
        Me.cmdBrowsePL = New System.Windows.Forms.Button()
        Me.txtPLFileName = New System.Windows.Forms.TextBox()
        Me.lblProfitAndLoss = New System.Windows.Forms.Label()
        Me.gboxFileFormat = New System.Windows.Forms.GroupBox()
        Me.optDailyStats = New System.Windows.Forms.RadioButton()
        Me.optSage = New System.Windows.Forms.RadioButton()
        Me.optOther = New System.Windows.Forms.RadioButton()
        Me.comboMonthYear = New System.Windows.Forms.ComboBox()
        Me.lblImportMonth = New System.Windows.Forms.Label()
        Me.optMas90 = New System.Windows.Forms.RadioButton()
        Me.optQuickBooks = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.txtFindRow = New System.Windows.Forms.TextBox()
        Me.cmdUnMap = New System.Windows.Forms.Button()
        Me.cmdMap = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.cmdFindRow = New System.Windows.Forms.Button()
        Me.gboxExpandCollapseBS = New System.Windows.Forms.GroupBox()
        Me.optCollapse = New System.Windows.Forms.RadioButton()
        Me.optExpand = New System.Windows.Forms.RadioButton()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.gboxLineItemsBS = New System.Windows.Forms.GroupBox()
        Me.optOmitted = New System.Windows.Forms.RadioButton()
        Me.optUnmapped = New System.Windows.Forms.RadioButton()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.listQBRowNames = New System.Windows.Forms.ListBox()
        Me.cmdOmit = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtLoadStatus = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeRowmapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintRowmapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPLDataFileNameMain = New System.Windows.Forms.Label()
        Me.lblBSFileNameMain = New System.Windows.Forms.Label()
        Me.lblSourceDataMain = New System.Windows.Forms.Label()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.pictLoadData = New System.Windows.Forms.PictureBox()
        Me.pictModelLogo = New System.Windows.Forms.PictureBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.gboxFileSelection.SuspendLayout()
        Me.gboxFileFormat.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gboxExpandCollapseBS.SuspendLayout()
        Me.gboxLineItemsBS.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLoadData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(23, 118)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1299, 611)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.gboxFileSelection)
        Me.TabPage1.Controls.Add(Me.gboxFileFormat)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1291, 580)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "File Selection"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'gboxFileSelection
        '
        Me.gboxFileSelection.Controls.Add(Me.comboBSWorksheet)
        Me.gboxFileSelection.Controls.Add(Me.comboPLWorkSheet)
        Me.gboxFileSelection.Controls.Add(Me.lblBSWorkSheet)
        Me.gboxFileSelection.Controls.Add(Me.lblPLWorkSheet)
        Me.gboxFileSelection.Controls.Add(Me.cmdBrowseRowMap)
        Me.gboxFileSelection.Controls.Add(Me.txtRowMapFileName)
        Me.gboxFileSelection.Controls.Add(Me.lblRowMapFile)
        Me.gboxFileSelection.Controls.Add(Me.cmdBrowseBS)
        Me.gboxFileSelection.Controls.Add(Me.txtBSFileName)
        Me.gboxFileSelection.Controls.Add(Me.lblBalanceSheet)
        Me.gboxFileSelection.Controls.Add(Me.cmdBrowsePL)
        Me.gboxFileSelection.Controls.Add(Me.txtPLFileName)
        Me.gboxFileSelection.Controls.Add(Me.lblProfitAndLoss)
        Me.gboxFileSelection.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxFileSelection.Location = New System.Drawing.Point(408, 32)
        Me.gboxFileSelection.Name = "gboxFileSelection"
        Me.gboxFileSelection.Size = New System.Drawing.Size(833, 367)
        Me.gboxFileSelection.TabIndex = 10
        Me.gboxFileSelection.TabStop = False
        Me.gboxFileSelection.Text = "File Selection"
        '
        'comboBSWorksheet
        '
        Me.comboBSWorksheet.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBSWorksheet.FormattingEnabled = True
        Me.comboBSWorksheet.Location = New System.Drawing.Point(159, 197)
        Me.comboBSWorksheet.Name = "comboBSWorksheet"
        Me.comboBSWorksheet.Size = New System.Drawing.Size(227, 27)
        Me.comboBSWorksheet.TabIndex = 15
        Me.comboBSWorksheet.Visible = False
        '
        'comboPLWorkSheet
        '
        Me.comboPLWorkSheet.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboPLWorkSheet.FormattingEnabled = True
        Me.comboPLWorkSheet.Location = New System.Drawing.Point(159, 89)
        Me.comboPLWorkSheet.Name = "comboPLWorkSheet"
        Me.comboPLWorkSheet.Size = New System.Drawing.Size(227, 27)
        Me.comboPLWorkSheet.TabIndex = 14
        Me.comboPLWorkSheet.Visible = False
        '
        'lblBSWorkSheet
        '
        Me.lblBSWorkSheet.AutoSize = True
        Me.lblBSWorkSheet.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBSWorkSheet.Location = New System.Drawing.Point(47, 197)
        Me.lblBSWorkSheet.Name = "lblBSWorkSheet"
        Me.lblBSWorkSheet.Size = New System.Drawing.Size(82, 19)
        Me.lblBSWorkSheet.TabIndex = 13
        Me.lblBSWorkSheet.Text = "Worksheet:"
        Me.lblBSWorkSheet.Visible = False
        '
        'lblPLWorkSheet
        '
        Me.lblPLWorkSheet.AutoSize = True
        Me.lblPLWorkSheet.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLWorkSheet.Location = New System.Drawing.Point(47, 86)
        Me.lblPLWorkSheet.Name = "lblPLWorkSheet"
        Me.lblPLWorkSheet.Size = New System.Drawing.Size(82, 19)
        Me.lblPLWorkSheet.TabIndex = 12
        Me.lblPLWorkSheet.Text = "Worksheet:"
        Me.lblPLWorkSheet.Visible = False
        '
        'cmdBrowseRowMap
        '
        Me.cmdBrowseRowMap.Location = New System.Drawing.Point(639, 281)
        Me.cmdBrowseRowMap.Name = "cmdBrowseRowMap"
        Me.cmdBrowseRowMap.Size = New System.Drawing.Size(86, 30)
        Me.cmdBrowseRowMap.TabIndex = 11
        Me.cmdBrowseRowMap.Text = "Browse"
        Me.cmdBrowseRowMap.UseVisualStyleBackColor = True
        '
        'txtRowMapFileName
        '
        Me.txtRowMapFileName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRowMapFileName.Location = New System.Drawing.Point(31, 285)
        Me.txtRowMapFileName.Name = "txtRowMapFileName"
        Me.txtRowMapFileName.Size = New System.Drawing.Size(584, 27)
        Me.txtRowMapFileName.TabIndex = 10
        '
        'lblRowMapFile
        '
        Me.lblRowMapFile.AutoSize = True
        Me.lblRowMapFile.Location = New System.Drawing.Point(31, 264)
        Me.lblRowMapFile.Name = "lblRowMapFile"
        Me.lblRowMapFile.Size = New System.Drawing.Size(118, 23)
        Me.lblRowMapFile.TabIndex = 9
        Me.lblRowMapFile.Text = "Row Map File"
        '
        'cmdBrowseBS
        '
        Me.cmdBrowseBS.Location = New System.Drawing.Point(638, 162)
        Me.cmdBrowseBS.Name = "cmdBrowseBS"
        Me.cmdBrowseBS.Size = New System.Drawing.Size(86, 27)
        Me.cmdBrowseBS.TabIndex = 8
        Me.cmdBrowseBS.Text = "Browse"
        Me.cmdBrowseBS.UseVisualStyleBackColor = True
        '
        'txtBSFileName
        '
        Me.txtBSFileName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBSFileName.Location = New System.Drawing.Point(34, 162)
        Me.txtBSFileName.Name = "txtBSFileName"
        Me.txtBSFileName.Size = New System.Drawing.Size(585, 27)
        Me.txtBSFileName.TabIndex = 6
        '
        'lblBalanceSheet
        '
        Me.lblBalanceSheet.AutoSize = True
        Me.lblBalanceSheet.Location = New System.Drawing.Point(31, 141)
        Me.lblBalanceSheet.Name = "lblBalanceSheet"
        Me.lblBalanceSheet.Size = New System.Drawing.Size(163, 23)
        Me.lblBalanceSheet.TabIndex = 4
        Me.lblBalanceSheet.Text = "Balance Sheet Data"
        '
        'cmdBrowsePL
        '
        Me.cmdBrowsePL.Location = New System.Drawing.Point(643, 57)
        Me.cmdBrowsePL.Name = "cmdBrowsePL"
        Me.cmdBrowsePL.Size = New System.Drawing.Size(86, 26)
        Me.cmdBrowsePL.TabIndex = 3
        Me.cmdBrowsePL.Text = "Browse"
        Me.cmdBrowsePL.UseVisualStyleBackColor = True
        '
        'txtPLFileName
        '
        Me.txtPLFileName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLFileName.Location = New System.Drawing.Point(35, 57)
        Me.txtPLFileName.Name = "txtPLFileName"
        Me.txtPLFileName.Size = New System.Drawing.Size(586, 27)
        Me.txtPLFileName.TabIndex = 2
        '
        'lblProfitAndLoss
        '
        Me.lblProfitAndLoss.AutoSize = True
        Me.lblProfitAndLoss.Location = New System.Drawing.Point(32, 36)
        Me.lblProfitAndLoss.Name = "lblProfitAndLoss"
        Me.lblProfitAndLoss.Size = New System.Drawing.Size(167, 23)
        Me.lblProfitAndLoss.TabIndex = 1
        Me.lblProfitAndLoss.Text = "Profit and Loss Data"
        '
        'gboxFileFormat
        '
        Me.gboxFileFormat.Controls.Add(Me.optDailyStats)
        Me.gboxFileFormat.Controls.Add(Me.optSage)
        Me.gboxFileFormat.Controls.Add(Me.optOther)
        Me.gboxFileFormat.Controls.Add(Me.comboMonthYear)
        Me.gboxFileFormat.Controls.Add(Me.lblImportMonth)
        Me.gboxFileFormat.Controls.Add(Me.optMas90)
        Me.gboxFileFormat.Controls.Add(Me.optQuickBooks)
        Me.gboxFileFormat.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxFileFormat.Location = New System.Drawing.Point(3, 32)
        Me.gboxFileFormat.Name = "gboxFileFormat"
        Me.gboxFileFormat.Size = New System.Drawing.Size(387, 367)
        Me.gboxFileFormat.TabIndex = 9
        Me.gboxFileFormat.TabStop = False
        Me.gboxFileFormat.Text = "File Format"
        '
        'optDailyStats
        '
        Me.optDailyStats.AutoSize = True
        Me.optDailyStats.Location = New System.Drawing.Point(39, 217)
        Me.optDailyStats.Name = "optDailyStats"
        Me.optDailyStats.Size = New System.Drawing.Size(112, 27)
        Me.optDailyStats.TabIndex = 6
        Me.optDailyStats.TabStop = True
        Me.optDailyStats.Text = "Daily Stats"
        Me.optDailyStats.UseVisualStyleBackColor = True
        '
        'optSage
        '
        Me.optSage.AutoSize = True
        Me.optSage.Location = New System.Drawing.Point(39, 160)
        Me.optSage.Name = "optSage"
        Me.optSage.Size = New System.Drawing.Size(70, 27)
        Me.optSage.TabIndex = 5
        Me.optSage.TabStop = True
        Me.optSage.Text = "SAGE"
        Me.optSage.UseVisualStyleBackColor = True
        '
        'optOther
        '
        Me.optOther.AutoSize = True
        Me.optOther.Location = New System.Drawing.Point(39, 281)
        Me.optOther.Name = "optOther"
        Me.optOther.Size = New System.Drawing.Size(75, 27)
        Me.optOther.TabIndex = 4
        Me.optOther.TabStop = True
        Me.optOther.Text = "Other"
        Me.optOther.UseVisualStyleBackColor = True
        '
        'comboMonthYear
        '
        Me.comboMonthYear.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboMonthYear.FormattingEnabled = True
        Me.comboMonthYear.Location = New System.Drawing.Point(245, 101)
        Me.comboMonthYear.Name = "comboMonthYear"
        Me.comboMonthYear.Size = New System.Drawing.Size(136, 23)
        Me.comboMonthYear.TabIndex = 3
        '
        'lblImportMonth
        '
        Me.lblImportMonth.AutoSize = True
        Me.lblImportMonth.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportMonth.Location = New System.Drawing.Point(148, 109)
        Me.lblImportMonth.Name = "lblImportMonth"
        Me.lblImportMonth.Size = New System.Drawing.Size(86, 15)
        Me.lblImportMonth.TabIndex = 2
        Me.lblImportMonth.Text = "Import Month:"
        '
        'optMas90
        '
        Me.optMas90.AutoSize = True
        Me.optMas90.Location = New System.Drawing.Point(39, 101)
        Me.optMas90.Name = "optMas90"
        Me.optMas90.Size = New System.Drawing.Size(86, 27)
        Me.optMas90.TabIndex = 1
        Me.optMas90.TabStop = True
        Me.optMas90.Text = "MAS90"
        Me.optMas90.UseVisualStyleBackColor = True
        '
        'optQuickBooks
        '
        Me.optQuickBooks.AutoSize = True
        Me.optQuickBooks.Checked = True
        Me.optQuickBooks.Location = New System.Drawing.Point(39, 39)
        Me.optQuickBooks.Name = "optQuickBooks"
        Me.optQuickBooks.Size = New System.Drawing.Size(121, 27)
        Me.optQuickBooks.TabIndex = 0
        Me.optQuickBooks.TabStop = True
        Me.optQuickBooks.Text = "QuickBooks"
        Me.optQuickBooks.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtFindRow)
        Me.TabPage3.Controls.Add(Me.cmdUnMap)
        Me.TabPage3.Controls.Add(Me.cmdMap)
        Me.TabPage3.Controls.Add(Me.TreeView1)
        Me.TabPage3.Controls.Add(Me.cmdFindRow)
        Me.TabPage3.Controls.Add(Me.gboxExpandCollapseBS)
        Me.TabPage3.Controls.Add(Me.lblStatus)
        Me.TabPage3.Controls.Add(Me.gboxLineItemsBS)
        Me.TabPage3.Controls.Add(Me.listQBRowNames)
        Me.TabPage3.Controls.Add(Me.cmdOmit)
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1291, 580)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Mapping"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'txtFindRow
        '
        Me.txtFindRow.Location = New System.Drawing.Point(896, 32)
        Me.txtFindRow.Name = "txtFindRow"
        Me.txtFindRow.Size = New System.Drawing.Size(253, 26)
        Me.txtFindRow.TabIndex = 34
        '
        'cmdUnMap
        '
        Me.cmdUnMap.Location = New System.Drawing.Point(770, 476)
        Me.cmdUnMap.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.cmdUnMap.Name = "cmdUnMap"
        Me.cmdUnMap.Size = New System.Drawing.Size(101, 32)
        Me.cmdUnMap.TabIndex = 33
        Me.cmdUnMap.Text = "Un-Map"
        Me.cmdUnMap.UseVisualStyleBackColor = True
        '
        'cmdMap
        '
        Me.cmdMap.Location = New System.Drawing.Point(646, 476)
        Me.cmdMap.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.cmdMap.Name = "cmdMap"
        Me.cmdMap.Size = New System.Drawing.Size(101, 32)
        Me.cmdMap.TabIndex = 32
        Me.cmdMap.Text = "Map"
        Me.cmdMap.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(646, 71)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(508, 397)
        Me.TreeView1.TabIndex = 31
        '
        'cmdFindRow
        '
        Me.cmdFindRow.Location = New System.Drawing.Point(1149, 31)
        Me.cmdFindRow.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.cmdFindRow.Name = "cmdFindRow"
        Me.cmdFindRow.Size = New System.Drawing.Size(83, 32)
        Me.cmdFindRow.TabIndex = 30
        Me.cmdFindRow.Text = "Find"
        Me.cmdFindRow.UseVisualStyleBackColor = True
        '
        'gboxExpandCollapseBS
        '
        Me.gboxExpandCollapseBS.Controls.Add(Me.optCollapse)
        Me.gboxExpandCollapseBS.Controls.Add(Me.optExpand)
        Me.gboxExpandCollapseBS.Location = New System.Drawing.Point(701, 15)
        Me.gboxExpandCollapseBS.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gboxExpandCollapseBS.Name = "gboxExpandCollapseBS"
        Me.gboxExpandCollapseBS.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gboxExpandCollapseBS.Size = New System.Drawing.Size(170, 47)
        Me.gboxExpandCollapseBS.TabIndex = 28
        Me.gboxExpandCollapseBS.TabStop = False
        '
        'optCollapse
        '
        Me.optCollapse.AutoSize = True
        Me.optCollapse.Location = New System.Drawing.Point(87, 17)
        Me.optCollapse.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.optCollapse.Name = "optCollapse"
        Me.optCollapse.Size = New System.Drawing.Size(79, 22)
        Me.optCollapse.TabIndex = 14
        Me.optCollapse.Text = "Collapse"
        Me.optCollapse.UseVisualStyleBackColor = True
        '
        'optExpand
        '
        Me.optExpand.AutoSize = True
        Me.optExpand.Checked = True
        Me.optExpand.Location = New System.Drawing.Point(9, 16)
        Me.optExpand.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.optExpand.Name = "optExpand"
        Me.optExpand.Size = New System.Drawing.Size(71, 22)
        Me.optExpand.TabIndex = 13
        Me.optExpand.TabStop = True
        Me.optExpand.Text = "Expand"
        Me.optExpand.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblStatus.Location = New System.Drawing.Point(6, 512)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(500, 29)
        Me.lblStatus.TabIndex = 27
        Me.lblStatus.Text = "         "
        '
        'gboxLineItemsBS
        '
        Me.gboxLineItemsBS.Controls.Add(Me.optOmitted)
        Me.gboxLineItemsBS.Controls.Add(Me.optUnmapped)
        Me.gboxLineItemsBS.Controls.Add(Me.optAll)
        Me.gboxLineItemsBS.Location = New System.Drawing.Point(5, 13)
        Me.gboxLineItemsBS.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gboxLineItemsBS.Name = "gboxLineItemsBS"
        Me.gboxLineItemsBS.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gboxLineItemsBS.Size = New System.Drawing.Size(501, 49)
        Me.gboxLineItemsBS.TabIndex = 26
        Me.gboxLineItemsBS.TabStop = False
        Me.gboxLineItemsBS.Text = "Line Items Shown"
        '
        'optOmitted
        '
        Me.optOmitted.AutoSize = True
        Me.optOmitted.Location = New System.Drawing.Point(263, 20)
        Me.optOmitted.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.optOmitted.Name = "optOmitted"
        Me.optOmitted.Size = New System.Drawing.Size(78, 22)
        Me.optOmitted.TabIndex = 12
        Me.optOmitted.Text = "Omitted"
        Me.optOmitted.UseVisualStyleBackColor = True
        '
        'optUnmapped
        '
        Me.optUnmapped.AutoSize = True
        Me.optUnmapped.Location = New System.Drawing.Point(122, 20)
        Me.optUnmapped.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.optUnmapped.Name = "optUnmapped"
        Me.optUnmapped.Size = New System.Drawing.Size(99, 22)
        Me.optUnmapped.TabIndex = 11
        Me.optUnmapped.Text = "Un-Mapped"
        Me.optUnmapped.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(19, 20)
        Me.optAll.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(43, 22)
        Me.optAll.TabIndex = 10
        Me.optAll.TabStop = True
        Me.optAll.Text = "All"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'listQBRowNames
        '
        Me.listQBRowNames.FormattingEnabled = True
        Me.listQBRowNames.ItemHeight = 18
        Me.listQBRowNames.Location = New System.Drawing.Point(6, 68)
        Me.listQBRowNames.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.listQBRowNames.Name = "listQBRowNames"
        Me.listQBRowNames.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listQBRowNames.Size = New System.Drawing.Size(500, 400)
        Me.listQBRowNames.TabIndex = 25
        '
        'cmdOmit
        '
        Me.cmdOmit.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOmit.Location = New System.Drawing.Point(6, 476)
        Me.cmdOmit.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.cmdOmit.Name = "cmdOmit"
        Me.cmdOmit.Size = New System.Drawing.Size(101, 32)
        Me.cmdOmit.TabIndex = 24
        Me.cmdOmit.Text = "Omit"
        Me.cmdOmit.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtLoadStatus)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(1291, 580)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "Load Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtLoadStatus
        '
        Me.txtLoadStatus.ForeColor = System.Drawing.Color.Red
        Me.txtLoadStatus.Location = New System.Drawing.Point(101, 17)
        Me.txtLoadStatus.Multiline = True
        Me.txtLoadStatus.Name = "txtLoadStatus"
        Me.txtLoadStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLoadStatus.Size = New System.Drawing.Size(1089, 509)
        Me.txtLoadStatus.TabIndex = 3
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1335, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ToolsToolStripMenuItem.Text = "New Rowmap"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.OpenToolStripMenuItem.Text = "Open.."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As.."
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolsToolStripMenuItem1
        '
        Me.ToolsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MergeRowmapToolStripMenuItem, Me.PrintRowmapToolStripMenuItem})
        Me.ToolsToolStripMenuItem1.Name = "ToolsToolStripMenuItem1"
        Me.ToolsToolStripMenuItem1.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem1.Text = "Tools"
        '
        'MergeRowmapToolStripMenuItem
        '
        Me.MergeRowmapToolStripMenuItem.Name = "MergeRowmapToolStripMenuItem"
        Me.MergeRowmapToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.MergeRowmapToolStripMenuItem.Text = "Merge Rowmap.."
        '
        'PrintRowmapToolStripMenuItem
        '
        Me.PrintRowmapToolStripMenuItem.Name = "PrintRowmapToolStripMenuItem"
        Me.PrintRowmapToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.PrintRowmapToolStripMenuItem.Text = "Print Rowmap.."
        '
        'lblPLDataFileNameMain
        '
        Me.lblPLDataFileNameMain.AutoSize = True
        Me.lblPLDataFileNameMain.Location = New System.Drawing.Point(635, 31)
        Me.lblPLDataFileNameMain.Name = "lblPLDataFileNameMain"
        Me.lblPLDataFileNameMain.Size = New System.Drawing.Size(48, 18)
        Me.lblPLDataFileNameMain.TabIndex = 5
        Me.lblPLDataFileNameMain.Text = "PL File"
        '
        'lblBSFileNameMain
        '
        Me.lblBSFileNameMain.AutoSize = True
        Me.lblBSFileNameMain.Location = New System.Drawing.Point(635, 58)
        Me.lblBSFileNameMain.Name = "lblBSFileNameMain"
        Me.lblBSFileNameMain.Size = New System.Drawing.Size(49, 18)
        Me.lblBSFileNameMain.TabIndex = 6
        Me.lblBSFileNameMain.Text = "BS File"
        '
        'lblSourceDataMain
        '
        Me.lblSourceDataMain.AutoSize = True
        Me.lblSourceDataMain.Location = New System.Drawing.Point(541, 31)
        Me.lblSourceDataMain.Name = "lblSourceDataMain"
        Me.lblSourceDataMain.Size = New System.Drawing.Size(88, 18)
        Me.lblSourceDataMain.TabIndex = 7
        Me.lblSourceDataMain.Text = "Source Data: "
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(0, 27)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(57, 59)
        Me.pictHome.TabIndex = 4
        Me.pictHome.TabStop = False
        '
        'pictLoadData
        '
        Me.pictLoadData.Image = CType(resources.GetObject("pictLoadData.Image"), System.Drawing.Image)
        Me.pictLoadData.Location = New System.Drawing.Point(83, 27)
        Me.pictLoadData.Name = "pictLoadData"
        Me.pictLoadData.Size = New System.Drawing.Size(56, 70)
        Me.pictLoadData.TabIndex = 3
        Me.pictLoadData.TabStop = False
        '
        'pictModelLogo
        '
        Me.pictModelLogo.Location = New System.Drawing.Point(305, 29)
        Me.pictModelLogo.Name = "pictModelLogo"
        Me.pictModelLogo.Size = New System.Drawing.Size(200, 80)
        Me.pictModelLogo.TabIndex = 2
        Me.pictModelLogo.TabStop = False
        '
        'pictHelp
        '
        Me.pictHelp.Image = CType(resources.GetObject("pictHelp.Image"), System.Drawing.Image)
        Me.pictHelp.Location = New System.Drawing.Point(1276, 31)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 8
        Me.pictHelp.TabStop = False
        '
        'frmRowMapTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1335, 742)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.lblSourceDataMain)
        Me.Controls.Add(Me.lblBSFileNameMain)
        Me.Controls.Add(Me.lblPLDataFileNameMain)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.pictLoadData)
        Me.Controls.Add(Me.pictModelLogo)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmRowMapTool"
        Me.Text = "Row Map Tool"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.gboxFileSelection.ResumeLayout(False)
        Me.gboxFileSelection.PerformLayout()
        Me.gboxFileFormat.ResumeLayout(False)
        Me.gboxFileFormat.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.gboxExpandCollapseBS.ResumeLayout(False)
        Me.gboxExpandCollapseBS.PerformLayout()
        Me.gboxLineItemsBS.ResumeLayout(False)
        Me.gboxLineItemsBS.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLoadData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
