Partial Class frmReports
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReports))
        Dim ChartArea5 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend5 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea6 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend6 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdEditColSetList = New System.Windows.Forms.Button()
        Me.cmdEditRepList = New System.Windows.Forms.Button()
        Me.lblToContainFont = New System.Windows.Forms.Label()
        Me.cmdBrowseRPK = New System.Windows.Forms.Button()
        Me.cmdSaveAs = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.comboRPK = New System.Windows.Forms.ComboBox()
        Me.lblNumReports = New System.Windows.Forms.Label()
        Me.cmdNatural = New System.Windows.Forms.Button()
        Me.cmdAlpha = New System.Windows.Forms.Button()
        Me.gboxByRow = New System.Windows.Forms.GroupBox()
        Me.comboAsOfMonthByRow = New System.Windows.Forms.ComboBox()
        Me.lblAsOfMonthByRow = New System.Windows.Forms.Label()
        Me.cmdRunByRow = New System.Windows.Forms.Button()
        Me.spinFirstLevelByRow = New System.Windows.Forms.NumericUpDown()
        Me.lblSCLFileByRow = New System.Windows.Forms.Label()
        Me.lblLevelToByRow = New System.Windows.Forms.Label()
        Me.lblLevelsByRow = New System.Windows.Forms.Label()
        Me.spinLastLevelByRow = New System.Windows.Forms.NumericUpDown()
        Me.optNodesLastByRow = New System.Windows.Forms.RadioButton()
        Me.optNodesFirstByROw = New System.Windows.Forms.RadioButton()
        Me.cmdBrowseSCLFileNameByRow = New System.Windows.Forms.Button()
        Me.txtSCLFileNameByRow = New System.Windows.Forms.TextBox()
        Me.gboxNormal = New System.Windows.Forms.GroupBox()
        Me.comboAsOfMonth = New System.Windows.Forms.ComboBox()
        Me.lblAsOfMonth = New System.Windows.Forms.Label()
        Me.cmdByCol = New System.Windows.Forms.Button()
        Me.cmdByRow = New System.Windows.Forms.Button()
        Me.cmdNormal = New System.Windows.Forms.Button()
        Me.cmdCancelRepFile = New System.Windows.Forms.Button()
        Me.gBoxByCol = New System.Windows.Forms.GroupBox()
        Me.cmdRunByCol = New System.Windows.Forms.Button()
        Me.gboxColumnsPerPage = New System.Windows.Forms.GroupBox()
        Me.spinColumnWidthByCol = New System.Windows.Forms.NumericUpDown()
        Me.spinColumnsPerPageByCol = New System.Windows.Forms.NumericUpDown()
        Me.lclColumnWidthByCol = New System.Windows.Forms.Label()
        Me.lblColumnsPerPageByCol = New System.Windows.Forms.Label()
        Me.gboxWhichCol = New System.Windows.Forms.GroupBox()
        Me.comboAnyTimePeriodByCol = New System.Windows.Forms.ComboBox()
        Me.comboMonthByCol = New System.Windows.Forms.ComboBox()
        Me.optSelectAnyTimePeriodByCol = New System.Windows.Forms.RadioButton()
        Me.optSelectMonthByCol = New System.Windows.Forms.RadioButton()
        Me.lblSCLFileByCol = New System.Windows.Forms.Label()
        Me.lblLevelsToByCol = New System.Windows.Forms.Label()
        Me.lblLevelsByCol = New System.Windows.Forms.Label()
        Me.spinFirstLevelByCol = New System.Windows.Forms.NumericUpDown()
        Me.spinLastLevelByCol = New System.Windows.Forms.NumericUpDown()
        Me.optNodesLastByCol = New System.Windows.Forms.RadioButton()
        Me.optNodesFirstByCol = New System.Windows.Forms.RadioButton()
        Me.cmdBrowseSCLFileNameByCol = New System.Windows.Forms.Button()
        Me.txtSCLFileNameByCol = New System.Windows.Forms.TextBox()
        Me.cmdSaveRepFile = New System.Windows.Forms.Button()
        Me.cmdSaveAndEdit = New System.Windows.Forms.Button()
        Me.rtxtRepFile = New System.Windows.Forms.RichTextBox()
        Me.pictDownArrow = New System.Windows.Forms.PictureBox()
        Me.pictUpArrow = New System.Windows.Forms.PictureBox()
        Me.lblDivider = New System.Windows.Forms.Label()
        Me.cmdRunRPK = New System.Windows.Forms.Button()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.cmdInsertDividerRPK = New System.Windows.Forms.Button()
        Me.cmdDeleteRPK = New System.Windows.Forms.Button()
        Me.listReports = New System.Windows.Forms.ListBox()
        Me.lblColSets = New System.Windows.Forms.Label()
        Me.gridReportPackage = New System.Windows.Forms.DataGridView()
        Me.lblReports = New System.Windows.Forms.Label()
        Me.lblColSetFile = New System.Windows.Forms.Label()
        Me.txtColSetFile = New System.Windows.Forms.TextBox()
        Me.listColSet = New System.Windows.Forms.ListBox()
        Me.lblRepBodyFile = New System.Windows.Forms.Label()
        Me.txtRepBodyFile = New System.Windows.Forms.TextBox()
        Me.pictHelpRep = New System.Windows.Forms.PictureBox()
        Me.pictExitFullScreen = New System.Windows.Forms.PictureBox()
        Me.pictFullScreen = New System.Windows.Forms.PictureBox()
        Me.chkSuppressColor = New System.Windows.Forms.CheckBox()
        Me.dvchartanchor = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.dvchart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.pictPrintToExcel = New System.Windows.Forms.PictureBox()
        Me.pictPrint = New System.Windows.Forms.PictureBox()
        Me.pictMinus = New System.Windows.Forms.PictureBox()
        Me.pictPlus = New System.Windows.Forms.PictureBox()
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.gboxByRow.SuspendLayout()
        CType(Me.spinFirstLevelByRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinLastLevelByRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxNormal.SuspendLayout()
        Me.gBoxByCol.SuspendLayout()
        Me.gboxColumnsPerPage.SuspendLayout()
        CType(Me.spinColumnWidthByCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinColumnsPerPageByCol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxWhichCol.SuspendLayout()
        CType(Me.spinFirstLevelByCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinLastLevelByCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridReportPackage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelpRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictExitFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictPrintToExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Silver
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.ForeColor = System.Drawing.Color.Silver
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdEditColSetList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdEditRepList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblToContainFont)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBrowseRPK)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSaveAs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSave)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboRPK)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblNumReports)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdNatural)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdAlpha)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxByRow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxNormal)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdByCol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdByRow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdNormal)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCancelRepFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gBoxByCol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSaveRepFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSaveAndEdit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rtxtRepFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictDownArrow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictUpArrow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDivider)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdRunRPK)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictHome)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdInsertDividerRPK)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdDeleteRPK)
        Me.SplitContainer1.Panel1.Controls.Add(Me.listReports)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblColSets)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gridReportPackage)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblReports)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblColSetFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtColSetFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.listColSet)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblRepBodyFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRepBodyFile)
        Me.SplitContainer1.Panel1.ForeColor = System.Drawing.Color.Black
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictHelpRep)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictExitFullScreen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictFullScreen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkSuppressColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dvchartanchor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dvchart)
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictPrintToExcel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictPrint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictMinus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictPlus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PrintPreviewControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1147, 731)
        Me.SplitContainer1.SplitterDistance = 598
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 0
        '
        'cmdEditColSetList
        '
        Me.cmdEditColSetList.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEditColSetList.Location = New System.Drawing.Point(423, 65)
        Me.cmdEditColSetList.Name = "cmdEditColSetList"
        Me.cmdEditColSetList.Size = New System.Drawing.Size(80, 27)
        Me.cmdEditColSetList.TabIndex = 57
        Me.cmdEditColSetList.Text = "Edit List"
        Me.cmdEditColSetList.UseVisualStyleBackColor = True
        '
        'cmdEditRepList
        '
        Me.cmdEditRepList.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEditRepList.Location = New System.Drawing.Point(427, 17)
        Me.cmdEditRepList.Name = "cmdEditRepList"
        Me.cmdEditRepList.Size = New System.Drawing.Size(80, 27)
        Me.cmdEditRepList.TabIndex = 56
        Me.cmdEditRepList.Text = "Edit List"
        Me.cmdEditRepList.UseVisualStyleBackColor = True
        '
        'lblToContainFont
        '
        Me.lblToContainFont.AutoSize = True
        Me.lblToContainFont.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToContainFont.Location = New System.Drawing.Point(342, 668)
        Me.lblToContainFont.Name = "lblToContainFont"
        Me.lblToContainFont.Size = New System.Drawing.Size(48, 18)
        Me.lblToContainFont.TabIndex = 55
        Me.lblToContainFont.Text = "Label1"
        Me.lblToContainFont.Visible = False
        '
        'cmdBrowseRPK
        '
        Me.cmdBrowseRPK.Location = New System.Drawing.Point(261, 355)
        Me.cmdBrowseRPK.Name = "cmdBrowseRPK"
        Me.cmdBrowseRPK.Size = New System.Drawing.Size(76, 21)
        Me.cmdBrowseRPK.TabIndex = 54
        Me.cmdBrowseRPK.Text = "Browse"
        Me.cmdBrowseRPK.UseVisualStyleBackColor = True
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdSaveAs.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAs.ForeColor = System.Drawing.Color.White
        Me.cmdSaveAs.Location = New System.Drawing.Point(506, 529)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.Size = New System.Drawing.Size(89, 36)
        Me.cmdSaveAs.TabIndex = 53
        Me.cmdSaveAs.Text = "Save As"
        Me.cmdSaveAs.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdSave.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.White
        Me.cmdSave.Location = New System.Drawing.Point(506, 472)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(89, 36)
        Me.cmdSave.TabIndex = 52
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'comboRPK
        '
        Me.comboRPK.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboRPK.FormattingEnabled = True
        Me.comboRPK.Location = New System.Drawing.Point(0, 429)
        Me.comboRPK.Name = "comboRPK"
        Me.comboRPK.Size = New System.Drawing.Size(472, 26)
        Me.comboRPK.TabIndex = 51
        '
        'lblNumReports
        '
        Me.lblNumReports.AutoSize = True
        Me.lblNumReports.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumReports.Location = New System.Drawing.Point(290, 355)
        Me.lblNumReports.Name = "lblNumReports"
        Me.lblNumReports.Size = New System.Drawing.Size(19, 20)
        Me.lblNumReports.TabIndex = 50
        Me.lblNumReports.Text = "0"
        '
        'cmdNatural
        '
        Me.cmdNatural.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNatural.Location = New System.Drawing.Point(173, 38)
        Me.cmdNatural.Name = "cmdNatural"
        Me.cmdNatural.Size = New System.Drawing.Size(87, 27)
        Me.cmdNatural.TabIndex = 46
        Me.cmdNatural.Text = "Natural Order"
        Me.cmdNatural.UseVisualStyleBackColor = True
        Me.cmdNatural.Visible = False
        '
        'cmdAlpha
        '
        Me.cmdAlpha.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAlpha.Location = New System.Drawing.Point(94, 38)
        Me.cmdAlpha.Name = "cmdAlpha"
        Me.cmdAlpha.Size = New System.Drawing.Size(73, 27)
        Me.cmdAlpha.TabIndex = 45
        Me.cmdAlpha.Text = "Alpha"
        Me.cmdAlpha.UseVisualStyleBackColor = True
        Me.cmdAlpha.Visible = False
        '
        'gboxByRow
        '
        Me.gboxByRow.BackColor = System.Drawing.Color.LightCyan
        Me.gboxByRow.Controls.Add(Me.comboAsOfMonthByRow)
        Me.gboxByRow.Controls.Add(Me.lblAsOfMonthByRow)
        Me.gboxByRow.Controls.Add(Me.cmdRunByRow)
        Me.gboxByRow.Controls.Add(Me.spinFirstLevelByRow)
        Me.gboxByRow.Controls.Add(Me.lblSCLFileByRow)
        Me.gboxByRow.Controls.Add(Me.lblLevelToByRow)
        Me.gboxByRow.Controls.Add(Me.lblLevelsByRow)
        Me.gboxByRow.Controls.Add(Me.spinLastLevelByRow)
        Me.gboxByRow.Controls.Add(Me.optNodesLastByRow)
        Me.gboxByRow.Controls.Add(Me.optNodesFirstByROw)
        Me.gboxByRow.Controls.Add(Me.cmdBrowseSCLFileNameByRow)
        Me.gboxByRow.Controls.Add(Me.txtSCLFileNameByRow)
        Me.gboxByRow.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxByRow.Location = New System.Drawing.Point(19, 98)
        Me.gboxByRow.Name = "gboxByRow"
        Me.gboxByRow.Size = New System.Drawing.Size(583, 91)
        Me.gboxByRow.TabIndex = 42
        Me.gboxByRow.TabStop = False
        Me.gboxByRow.Text = "By Row"
        '
        'comboAsOfMonthByRow
        '
        Me.comboAsOfMonthByRow.FormattingEnabled = True
        Me.comboAsOfMonthByRow.Location = New System.Drawing.Point(202, 9)
        Me.comboAsOfMonthByRow.Name = "comboAsOfMonthByRow"
        Me.comboAsOfMonthByRow.Size = New System.Drawing.Size(102, 22)
        Me.comboAsOfMonthByRow.TabIndex = 36
        '
        'lblAsOfMonthByRow
        '
        Me.lblAsOfMonthByRow.AutoSize = True
        Me.lblAsOfMonthByRow.Location = New System.Drawing.Point(54, 12)
        Me.lblAsOfMonthByRow.Name = "lblAsOfMonthByRow"
        Me.lblAsOfMonthByRow.Size = New System.Drawing.Size(140, 14)
        Me.lblAsOfMonthByRow.TabIndex = 35
        Me.lblAsOfMonthByRow.Text = """As Of"" Month for Report"
        '
        'cmdRunByRow
        '
        Me.cmdRunByRow.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdRunByRow.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRunByRow.ForeColor = System.Drawing.Color.White
        Me.cmdRunByRow.Location = New System.Drawing.Point(515, 19)
        Me.cmdRunByRow.Name = "cmdRunByRow"
        Me.cmdRunByRow.Size = New System.Drawing.Size(63, 43)
        Me.cmdRunByRow.TabIndex = 34
        Me.cmdRunByRow.Text = "Preview"
        Me.cmdRunByRow.UseVisualStyleBackColor = False
        '
        'spinFirstLevelByRow
        '
        Me.spinFirstLevelByRow.Location = New System.Drawing.Point(308, 59)
        Me.spinFirstLevelByRow.Name = "spinFirstLevelByRow"
        Me.spinFirstLevelByRow.Size = New System.Drawing.Size(46, 22)
        Me.spinFirstLevelByRow.TabIndex = 33
        '
        'lblSCLFileByRow
        '
        Me.lblSCLFileByRow.AutoSize = True
        Me.lblSCLFileByRow.Location = New System.Drawing.Point(54, 37)
        Me.lblSCLFileByRow.Name = "lblSCLFileByRow"
        Me.lblSCLFileByRow.Size = New System.Drawing.Size(54, 14)
        Me.lblSCLFileByRow.TabIndex = 32
        Me.lblSCLFileByRow.Text = "SCL File: "
        '
        'lblLevelToByRow
        '
        Me.lblLevelToByRow.AutoSize = True
        Me.lblLevelToByRow.Location = New System.Drawing.Point(362, 61)
        Me.lblLevelToByRow.Name = "lblLevelToByRow"
        Me.lblLevelToByRow.Size = New System.Drawing.Size(21, 14)
        Me.lblLevelToByRow.TabIndex = 31
        Me.lblLevelToByRow.Text = "to:"
        '
        'lblLevelsByRow
        '
        Me.lblLevelsByRow.AutoSize = True
        Me.lblLevelsByRow.Location = New System.Drawing.Point(263, 61)
        Me.lblLevelsByRow.Name = "lblLevelsByRow"
        Me.lblLevelsByRow.Size = New System.Drawing.Size(44, 14)
        Me.lblLevelsByRow.TabIndex = 30
        Me.lblLevelsByRow.Text = "Levels:"
        '
        'spinLastLevelByRow
        '
        Me.spinLastLevelByRow.Location = New System.Drawing.Point(389, 61)
        Me.spinLastLevelByRow.Name = "spinLastLevelByRow"
        Me.spinLastLevelByRow.Size = New System.Drawing.Size(41, 22)
        Me.spinLastLevelByRow.TabIndex = 29
        '
        'optNodesLastByRow
        '
        Me.optNodesLastByRow.AutoSize = True
        Me.optNodesLastByRow.Location = New System.Drawing.Point(194, 59)
        Me.optNodesLastByRow.Name = "optNodesLastByRow"
        Me.optNodesLastByRow.Size = New System.Drawing.Size(47, 18)
        Me.optNodesLastByRow.TabIndex = 28
        Me.optNodesLastByRow.TabStop = True
        Me.optNodesLastByRow.Text = "Last"
        Me.optNodesLastByRow.UseVisualStyleBackColor = True
        '
        'optNodesFirstByROw
        '
        Me.optNodesFirstByROw.AutoSize = True
        Me.optNodesFirstByROw.Location = New System.Drawing.Point(25, 59)
        Me.optNodesFirstByROw.Name = "optNodesFirstByROw"
        Me.optNodesFirstByROw.Size = New System.Drawing.Size(127, 18)
        Me.optNodesFirstByROw.TabIndex = 27
        Me.optNodesFirstByROw.TabStop = True
        Me.optNodesFirstByROw.Text = "Consol Nodes First"
        Me.optNodesFirstByROw.UseVisualStyleBackColor = True
        '
        'cmdBrowseSCLFileNameByRow
        '
        Me.cmdBrowseSCLFileNameByRow.Location = New System.Drawing.Point(434, 32)
        Me.cmdBrowseSCLFileNameByRow.Name = "cmdBrowseSCLFileNameByRow"
        Me.cmdBrowseSCLFileNameByRow.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowseSCLFileNameByRow.TabIndex = 26
        Me.cmdBrowseSCLFileNameByRow.Text = "Browse"
        Me.cmdBrowseSCLFileNameByRow.UseVisualStyleBackColor = True
        '
        'txtSCLFileNameByRow
        '
        Me.txtSCLFileNameByRow.Location = New System.Drawing.Point(106, 34)
        Me.txtSCLFileNameByRow.Name = "txtSCLFileNameByRow"
        Me.txtSCLFileNameByRow.Size = New System.Drawing.Size(324, 22)
        Me.txtSCLFileNameByRow.TabIndex = 25
        '
        'gboxNormal
        '
        Me.gboxNormal.BackColor = System.Drawing.Color.LightCyan
        Me.gboxNormal.Controls.Add(Me.comboAsOfMonth)
        Me.gboxNormal.Controls.Add(Me.lblAsOfMonth)
        Me.gboxNormal.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxNormal.Location = New System.Drawing.Point(42, 71)
        Me.gboxNormal.Name = "gboxNormal"
        Me.gboxNormal.Size = New System.Drawing.Size(302, 67)
        Me.gboxNormal.TabIndex = 41
        Me.gboxNormal.TabStop = False
        Me.gboxNormal.Text = "Normal"
        '
        'comboAsOfMonth
        '
        Me.comboAsOfMonth.FormattingEnabled = True
        Me.comboAsOfMonth.Location = New System.Drawing.Point(181, 24)
        Me.comboAsOfMonth.Name = "comboAsOfMonth"
        Me.comboAsOfMonth.Size = New System.Drawing.Size(102, 26)
        Me.comboAsOfMonth.TabIndex = 1
        '
        'lblAsOfMonth
        '
        Me.lblAsOfMonth.AutoSize = True
        Me.lblAsOfMonth.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAsOfMonth.Location = New System.Drawing.Point(9, 27)
        Me.lblAsOfMonth.Name = "lblAsOfMonth"
        Me.lblAsOfMonth.Size = New System.Drawing.Size(163, 18)
        Me.lblAsOfMonth.TabIndex = 0
        Me.lblAsOfMonth.Text = """As Of"" Month for Report"
        '
        'cmdByCol
        '
        Me.cmdByCol.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdByCol.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdByCol.ForeColor = System.Drawing.Color.White
        Me.cmdByCol.Location = New System.Drawing.Point(243, 4)
        Me.cmdByCol.Name = "cmdByCol"
        Me.cmdByCol.Size = New System.Drawing.Size(94, 28)
        Me.cmdByCol.TabIndex = 38
        Me.cmdByCol.Text = "By Column"
        Me.cmdByCol.UseVisualStyleBackColor = False
        '
        'cmdByRow
        '
        Me.cmdByRow.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdByRow.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdByRow.ForeColor = System.Drawing.Color.White
        Me.cmdByRow.Location = New System.Drawing.Point(162, 4)
        Me.cmdByRow.Name = "cmdByRow"
        Me.cmdByRow.Size = New System.Drawing.Size(78, 28)
        Me.cmdByRow.TabIndex = 37
        Me.cmdByRow.Text = "By Row"
        Me.cmdByRow.UseVisualStyleBackColor = False
        '
        'cmdNormal
        '
        Me.cmdNormal.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdNormal.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNormal.ForeColor = System.Drawing.Color.Black
        Me.cmdNormal.Location = New System.Drawing.Point(63, 4)
        Me.cmdNormal.Name = "cmdNormal"
        Me.cmdNormal.Size = New System.Drawing.Size(93, 28)
        Me.cmdNormal.TabIndex = 36
        Me.cmdNormal.Text = "Normal"
        Me.cmdNormal.UseVisualStyleBackColor = False
        '
        'cmdCancelRepFile
        '
        Me.cmdCancelRepFile.BackColor = System.Drawing.Color.SandyBrown
        Me.cmdCancelRepFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelRepFile.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelRepFile.Location = New System.Drawing.Point(504, 635)
        Me.cmdCancelRepFile.Name = "cmdCancelRepFile"
        Me.cmdCancelRepFile.Size = New System.Drawing.Size(36, 18)
        Me.cmdCancelRepFile.TabIndex = 35
        Me.cmdCancelRepFile.Text = "Cancel"
        Me.cmdCancelRepFile.UseVisualStyleBackColor = False
        Me.cmdCancelRepFile.Visible = False
        '
        'gBoxByCol
        '
        Me.gBoxByCol.BackColor = System.Drawing.Color.LightCyan
        Me.gBoxByCol.Controls.Add(Me.cmdRunByCol)
        Me.gBoxByCol.Controls.Add(Me.gboxColumnsPerPage)
        Me.gBoxByCol.Controls.Add(Me.gboxWhichCol)
        Me.gBoxByCol.Controls.Add(Me.lblSCLFileByCol)
        Me.gBoxByCol.Controls.Add(Me.lblLevelsToByCol)
        Me.gBoxByCol.Controls.Add(Me.lblLevelsByCol)
        Me.gBoxByCol.Controls.Add(Me.spinFirstLevelByCol)
        Me.gBoxByCol.Controls.Add(Me.spinLastLevelByCol)
        Me.gBoxByCol.Controls.Add(Me.optNodesLastByCol)
        Me.gBoxByCol.Controls.Add(Me.optNodesFirstByCol)
        Me.gBoxByCol.Controls.Add(Me.cmdBrowseSCLFileNameByCol)
        Me.gBoxByCol.Controls.Add(Me.txtSCLFileNameByCol)
        Me.gBoxByCol.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gBoxByCol.Location = New System.Drawing.Point(19, 219)
        Me.gBoxByCol.Name = "gBoxByCol"
        Me.gBoxByCol.Size = New System.Drawing.Size(554, 133)
        Me.gBoxByCol.TabIndex = 24
        Me.gBoxByCol.TabStop = False
        Me.gBoxByCol.Text = "By Column"
        '
        'cmdRunByCol
        '
        Me.cmdRunByCol.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdRunByCol.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRunByCol.ForeColor = System.Drawing.Color.White
        Me.cmdRunByCol.Location = New System.Drawing.Point(485, 23)
        Me.cmdRunByCol.Name = "cmdRunByCol"
        Me.cmdRunByCol.Size = New System.Drawing.Size(69, 43)
        Me.cmdRunByCol.TabIndex = 39
        Me.cmdRunByCol.Text = "Preview"
        Me.cmdRunByCol.UseVisualStyleBackColor = False
        '
        'gboxColumnsPerPage
        '
        Me.gboxColumnsPerPage.Controls.Add(Me.spinColumnWidthByCol)
        Me.gboxColumnsPerPage.Controls.Add(Me.spinColumnsPerPageByCol)
        Me.gboxColumnsPerPage.Controls.Add(Me.lclColumnWidthByCol)
        Me.gboxColumnsPerPage.Controls.Add(Me.lblColumnsPerPageByCol)
        Me.gboxColumnsPerPage.Location = New System.Drawing.Point(250, 67)
        Me.gboxColumnsPerPage.Name = "gboxColumnsPerPage"
        Me.gboxColumnsPerPage.Size = New System.Drawing.Size(219, 62)
        Me.gboxColumnsPerPage.TabIndex = 26
        Me.gboxColumnsPerPage.TabStop = False
        '
        'spinColumnWidthByCol
        '
        Me.spinColumnWidthByCol.Location = New System.Drawing.Point(128, 34)
        Me.spinColumnWidthByCol.Name = "spinColumnWidthByCol"
        Me.spinColumnWidthByCol.Size = New System.Drawing.Size(74, 22)
        Me.spinColumnWidthByCol.TabIndex = 3
        '
        'spinColumnsPerPageByCol
        '
        Me.spinColumnsPerPageByCol.Location = New System.Drawing.Point(128, 14)
        Me.spinColumnsPerPageByCol.Name = "spinColumnsPerPageByCol"
        Me.spinColumnsPerPageByCol.Size = New System.Drawing.Size(75, 22)
        Me.spinColumnsPerPageByCol.TabIndex = 2
        '
        'lclColumnWidthByCol
        '
        Me.lclColumnWidthByCol.AutoSize = True
        Me.lclColumnWidthByCol.Location = New System.Drawing.Point(17, 40)
        Me.lclColumnWidthByCol.Name = "lclColumnWidthByCol"
        Me.lclColumnWidthByCol.Size = New System.Drawing.Size(84, 14)
        Me.lclColumnWidthByCol.TabIndex = 1
        Me.lclColumnWidthByCol.Text = "Column Width"
        '
        'lblColumnsPerPageByCol
        '
        Me.lblColumnsPerPageByCol.AutoSize = True
        Me.lblColumnsPerPageByCol.Location = New System.Drawing.Point(17, 16)
        Me.lblColumnsPerPageByCol.Name = "lblColumnsPerPageByCol"
        Me.lblColumnsPerPageByCol.Size = New System.Drawing.Size(105, 14)
        Me.lblColumnsPerPageByCol.TabIndex = 0
        Me.lblColumnsPerPageByCol.Text = "Columns per page"
        '
        'gboxWhichCol
        '
        Me.gboxWhichCol.Controls.Add(Me.comboAnyTimePeriodByCol)
        Me.gboxWhichCol.Controls.Add(Me.comboMonthByCol)
        Me.gboxWhichCol.Controls.Add(Me.optSelectAnyTimePeriodByCol)
        Me.gboxWhichCol.Controls.Add(Me.optSelectMonthByCol)
        Me.gboxWhichCol.Location = New System.Drawing.Point(10, 66)
        Me.gboxWhichCol.Name = "gboxWhichCol"
        Me.gboxWhichCol.Size = New System.Drawing.Size(234, 63)
        Me.gboxWhichCol.TabIndex = 25
        Me.gboxWhichCol.TabStop = False
        '
        'comboAnyTimePeriodByCol
        '
        Me.comboAnyTimePeriodByCol.FormattingEnabled = True
        Me.comboAnyTimePeriodByCol.Location = New System.Drawing.Point(138, 38)
        Me.comboAnyTimePeriodByCol.Name = "comboAnyTimePeriodByCol"
        Me.comboAnyTimePeriodByCol.Size = New System.Drawing.Size(96, 22)
        Me.comboAnyTimePeriodByCol.TabIndex = 3
        '
        'comboMonthByCol
        '
        Me.comboMonthByCol.FormattingEnabled = True
        Me.comboMonthByCol.Location = New System.Drawing.Point(138, 9)
        Me.comboMonthByCol.Name = "comboMonthByCol"
        Me.comboMonthByCol.Size = New System.Drawing.Size(94, 22)
        Me.comboMonthByCol.TabIndex = 2
        '
        'optSelectAnyTimePeriodByCol
        '
        Me.optSelectAnyTimePeriodByCol.AutoSize = True
        Me.optSelectAnyTimePeriodByCol.Location = New System.Drawing.Point(6, 39)
        Me.optSelectAnyTimePeriodByCol.Name = "optSelectAnyTimePeriodByCol"
        Me.optSelectAnyTimePeriodByCol.Size = New System.Drawing.Size(136, 18)
        Me.optSelectAnyTimePeriodByCol.TabIndex = 1
        Me.optSelectAnyTimePeriodByCol.Text = "Use Any Time Period"
        Me.optSelectAnyTimePeriodByCol.UseVisualStyleBackColor = True
        '
        'optSelectMonthByCol
        '
        Me.optSelectMonthByCol.AutoSize = True
        Me.optSelectMonthByCol.Checked = True
        Me.optSelectMonthByCol.Location = New System.Drawing.Point(6, 12)
        Me.optSelectMonthByCol.Name = "optSelectMonthByCol"
        Me.optSelectMonthByCol.Size = New System.Drawing.Size(125, 18)
        Me.optSelectMonthByCol.TabIndex = 0
        Me.optSelectMonthByCol.TabStop = True
        Me.optSelectMonthByCol.Text = "Use ""As Of"" Month"
        Me.optSelectMonthByCol.UseVisualStyleBackColor = True
        '
        'lblSCLFileByCol
        '
        Me.lblSCLFileByCol.AutoSize = True
        Me.lblSCLFileByCol.Location = New System.Drawing.Point(24, 26)
        Me.lblSCLFileByCol.Name = "lblSCLFileByCol"
        Me.lblSCLFileByCol.Size = New System.Drawing.Size(54, 14)
        Me.lblSCLFileByCol.TabIndex = 24
        Me.lblSCLFileByCol.Text = "SCL File: "
        '
        'lblLevelsToByCol
        '
        Me.lblLevelsToByCol.AutoSize = True
        Me.lblLevelsToByCol.Location = New System.Drawing.Point(332, 50)
        Me.lblLevelsToByCol.Name = "lblLevelsToByCol"
        Me.lblLevelsToByCol.Size = New System.Drawing.Size(21, 14)
        Me.lblLevelsToByCol.TabIndex = 23
        Me.lblLevelsToByCol.Text = "to:"
        '
        'lblLevelsByCol
        '
        Me.lblLevelsByCol.AutoSize = True
        Me.lblLevelsByCol.Location = New System.Drawing.Point(233, 50)
        Me.lblLevelsByCol.Name = "lblLevelsByCol"
        Me.lblLevelsByCol.Size = New System.Drawing.Size(44, 14)
        Me.lblLevelsByCol.TabIndex = 22
        Me.lblLevelsByCol.Text = "Levels:"
        '
        'spinFirstLevelByCol
        '
        Me.spinFirstLevelByCol.Location = New System.Drawing.Point(280, 48)
        Me.spinFirstLevelByCol.Name = "spinFirstLevelByCol"
        Me.spinFirstLevelByCol.Size = New System.Drawing.Size(46, 22)
        Me.spinFirstLevelByCol.TabIndex = 21
        '
        'spinLastLevelByCol
        '
        Me.spinLastLevelByCol.Location = New System.Drawing.Point(359, 50)
        Me.spinLastLevelByCol.Name = "spinLastLevelByCol"
        Me.spinLastLevelByCol.Size = New System.Drawing.Size(41, 22)
        Me.spinLastLevelByCol.TabIndex = 20
        '
        'optNodesLastByCol
        '
        Me.optNodesLastByCol.AutoSize = True
        Me.optNodesLastByCol.Location = New System.Drawing.Point(163, 46)
        Me.optNodesLastByCol.Name = "optNodesLastByCol"
        Me.optNodesLastByCol.Size = New System.Drawing.Size(47, 18)
        Me.optNodesLastByCol.TabIndex = 19
        Me.optNodesLastByCol.Text = "Last"
        Me.optNodesLastByCol.UseVisualStyleBackColor = True
        '
        'optNodesFirstByCol
        '
        Me.optNodesFirstByCol.AutoSize = True
        Me.optNodesFirstByCol.Checked = True
        Me.optNodesFirstByCol.Location = New System.Drawing.Point(15, 46)
        Me.optNodesFirstByCol.Name = "optNodesFirstByCol"
        Me.optNodesFirstByCol.Size = New System.Drawing.Size(127, 18)
        Me.optNodesFirstByCol.TabIndex = 18
        Me.optNodesFirstByCol.TabStop = True
        Me.optNodesFirstByCol.Text = "Consol Nodes First"
        Me.optNodesFirstByCol.UseVisualStyleBackColor = True
        '
        'cmdBrowseSCLFileNameByCol
        '
        Me.cmdBrowseSCLFileNameByCol.Location = New System.Drawing.Point(404, 21)
        Me.cmdBrowseSCLFileNameByCol.Name = "cmdBrowseSCLFileNameByCol"
        Me.cmdBrowseSCLFileNameByCol.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowseSCLFileNameByCol.TabIndex = 17
        Me.cmdBrowseSCLFileNameByCol.Text = "Browse"
        Me.cmdBrowseSCLFileNameByCol.UseVisualStyleBackColor = True
        '
        'txtSCLFileNameByCol
        '
        Me.txtSCLFileNameByCol.Location = New System.Drawing.Point(76, 23)
        Me.txtSCLFileNameByCol.Name = "txtSCLFileNameByCol"
        Me.txtSCLFileNameByCol.Size = New System.Drawing.Size(324, 22)
        Me.txtSCLFileNameByCol.TabIndex = 16
        '
        'cmdSaveRepFile
        '
        Me.cmdSaveRepFile.BackColor = System.Drawing.Color.SandyBrown
        Me.cmdSaveRepFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveRepFile.ForeColor = System.Drawing.Color.Black
        Me.cmdSaveRepFile.Location = New System.Drawing.Point(476, 635)
        Me.cmdSaveRepFile.Name = "cmdSaveRepFile"
        Me.cmdSaveRepFile.Size = New System.Drawing.Size(21, 21)
        Me.cmdSaveRepFile.TabIndex = 34
        Me.cmdSaveRepFile.Text = "Save"
        Me.cmdSaveRepFile.UseVisualStyleBackColor = False
        Me.cmdSaveRepFile.Visible = False
        '
        'cmdSaveAndEdit
        '
        Me.cmdSaveAndEdit.BackColor = System.Drawing.Color.SandyBrown
        Me.cmdSaveAndEdit.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAndEdit.ForeColor = System.Drawing.Color.Black
        Me.cmdSaveAndEdit.Location = New System.Drawing.Point(440, 633)
        Me.cmdSaveAndEdit.Name = "cmdSaveAndEdit"
        Me.cmdSaveAndEdit.Size = New System.Drawing.Size(30, 24)
        Me.cmdSaveAndEdit.TabIndex = 33
        Me.cmdSaveAndEdit.Text = "Save and Exit"
        Me.cmdSaveAndEdit.UseVisualStyleBackColor = False
        Me.cmdSaveAndEdit.Visible = False
        '
        'rtxtRepFile
        '
        Me.rtxtRepFile.BackColor = System.Drawing.Color.Bisque
        Me.rtxtRepFile.Location = New System.Drawing.Point(546, 124)
        Me.rtxtRepFile.Name = "rtxtRepFile"
        Me.rtxtRepFile.Size = New System.Drawing.Size(20, 18)
        Me.rtxtRepFile.TabIndex = 32
        Me.rtxtRepFile.Text = ""
        Me.rtxtRepFile.Visible = False
        '
        'pictDownArrow
        '
        Me.pictDownArrow.Image = CType(resources.GetObject("pictDownArrow.Image"), System.Drawing.Image)
        Me.pictDownArrow.Location = New System.Drawing.Point(45, 630)
        Me.pictDownArrow.Name = "pictDownArrow"
        Me.pictDownArrow.Size = New System.Drawing.Size(24, 25)
        Me.pictDownArrow.TabIndex = 31
        Me.pictDownArrow.TabStop = False
        '
        'pictUpArrow
        '
        Me.pictUpArrow.Image = CType(resources.GetObject("pictUpArrow.Image"), System.Drawing.Image)
        Me.pictUpArrow.Location = New System.Drawing.Point(12, 630)
        Me.pictUpArrow.Name = "pictUpArrow"
        Me.pictUpArrow.Size = New System.Drawing.Size(22, 27)
        Me.pictUpArrow.TabIndex = 30
        Me.pictUpArrow.TabStop = False
        '
        'lblDivider
        '
        Me.lblDivider.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblDivider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDivider.ForeColor = System.Drawing.Color.Black
        Me.lblDivider.Location = New System.Drawing.Point(12, 383)
        Me.lblDivider.Name = "lblDivider"
        Me.lblDivider.Size = New System.Drawing.Size(560, 10)
        Me.lblDivider.TabIndex = 29
        Me.lblDivider.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRunRPK
        '
        Me.cmdRunRPK.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdRunRPK.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRunRPK.ForeColor = System.Drawing.Color.White
        Me.cmdRunRPK.Location = New System.Drawing.Point(506, 417)
        Me.cmdRunRPK.Name = "cmdRunRPK"
        Me.cmdRunRPK.Size = New System.Drawing.Size(89, 36)
        Me.cmdRunRPK.TabIndex = 27
        Me.cmdRunRPK.Text = "Print RPK"
        Me.cmdRunRPK.UseVisualStyleBackColor = False
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(4, 0)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(57, 59)
        Me.pictHome.TabIndex = 1
        Me.pictHome.TabStop = False
        '
        'cmdInsertDividerRPK
        '
        Me.cmdInsertDividerRPK.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdInsertDividerRPK.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsertDividerRPK.ForeColor = System.Drawing.Color.White
        Me.cmdInsertDividerRPK.Location = New System.Drawing.Point(86, 628)
        Me.cmdInsertDividerRPK.Name = "cmdInsertDividerRPK"
        Me.cmdInsertDividerRPK.Size = New System.Drawing.Size(82, 32)
        Me.cmdInsertDividerRPK.TabIndex = 21
        Me.cmdInsertDividerRPK.Text = "Insert"
        Me.cmdInsertDividerRPK.UseVisualStyleBackColor = False
        '
        'cmdDeleteRPK
        '
        Me.cmdDeleteRPK.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdDeleteRPK.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteRPK.ForeColor = System.Drawing.Color.White
        Me.cmdDeleteRPK.Location = New System.Drawing.Point(192, 627)
        Me.cmdDeleteRPK.Name = "cmdDeleteRPK"
        Me.cmdDeleteRPK.Size = New System.Drawing.Size(67, 33)
        Me.cmdDeleteRPK.TabIndex = 2
        Me.cmdDeleteRPK.Text = "Delete"
        Me.cmdDeleteRPK.UseVisualStyleBackColor = False
        '
        'listReports
        '
        Me.listReports.FormattingEnabled = True
        Me.listReports.Location = New System.Drawing.Point(4, 186)
        Me.listReports.Name = "listReports"
        Me.listReports.Size = New System.Drawing.Size(279, 160)
        Me.listReports.TabIndex = 0
        '
        'lblColSets
        '
        Me.lblColSets.AutoSize = True
        Me.lblColSets.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColSets.Location = New System.Drawing.Point(291, 170)
        Me.lblColSets.Name = "lblColSets"
        Me.lblColSets.Size = New System.Drawing.Size(97, 19)
        Me.lblColSets.TabIndex = 14
        Me.lblColSets.Text = "Column Sets:"
        '
        'gridReportPackage
        '
        Me.gridReportPackage.AllowDrop = True
        Me.gridReportPackage.BackgroundColor = System.Drawing.Color.LightSkyBlue
        Me.gridReportPackage.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.gridReportPackage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridReportPackage.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.gridReportPackage.Location = New System.Drawing.Point(15, 413)
        Me.gridReportPackage.MultiSelect = False
        Me.gridReportPackage.Name = "gridReportPackage"
        Me.gridReportPackage.Size = New System.Drawing.Size(472, 216)
        Me.gridReportPackage.TabIndex = 0
        '
        'lblReports
        '
        Me.lblReports.AutoSize = True
        Me.lblReports.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReports.Location = New System.Drawing.Point(3, 170)
        Me.lblReports.Name = "lblReports"
        Me.lblReports.Size = New System.Drawing.Size(75, 19)
        Me.lblReports.TabIndex = 13
        Me.lblReports.Text = "Row Sets:"
        '
        'lblColSetFile
        '
        Me.lblColSetFile.AutoSize = True
        Me.lblColSetFile.Location = New System.Drawing.Point(286, 355)
        Me.lblColSetFile.Name = "lblColSetFile"
        Me.lblColSetFile.Size = New System.Drawing.Size(83, 13)
        Me.lblColSetFile.TabIndex = 16
        Me.lblColSetFile.Text = "Column Set File:"
        '
        'txtColSetFile
        '
        Me.txtColSetFile.BackColor = System.Drawing.Color.Bisque
        Me.txtColSetFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColSetFile.ForeColor = System.Drawing.Color.Black
        Me.txtColSetFile.Location = New System.Drawing.Point(375, 352)
        Me.txtColSetFile.Name = "txtColSetFile"
        Me.txtColSetFile.Size = New System.Drawing.Size(168, 20)
        Me.txtColSetFile.TabIndex = 17
        '
        'listColSet
        '
        Me.listColSet.FormattingEnabled = True
        Me.listColSet.Location = New System.Drawing.Point(289, 186)
        Me.listColSet.Name = "listColSet"
        Me.listColSet.Size = New System.Drawing.Size(254, 160)
        Me.listColSet.TabIndex = 1
        '
        'lblRepBodyFile
        '
        Me.lblRepBodyFile.AutoSize = True
        Me.lblRepBodyFile.Location = New System.Drawing.Point(54, 355)
        Me.lblRepBodyFile.Name = "lblRepBodyFile"
        Me.lblRepBodyFile.Size = New System.Drawing.Size(67, 13)
        Me.lblRepBodyFile.TabIndex = 15
        Me.lblRepBodyFile.Text = "Row Set file:"
        '
        'txtRepBodyFile
        '
        Me.txtRepBodyFile.BackColor = System.Drawing.Color.Bisque
        Me.txtRepBodyFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRepBodyFile.ForeColor = System.Drawing.Color.Black
        Me.txtRepBodyFile.Location = New System.Drawing.Point(138, 352)
        Me.txtRepBodyFile.Name = "txtRepBodyFile"
        Me.txtRepBodyFile.Size = New System.Drawing.Size(145, 20)
        Me.txtRepBodyFile.TabIndex = 15
        '
        'pictHelpRep
        '
        Me.pictHelpRep.Image = My.Resources.Resources._216643_help_icon_322
        Me.pictHelpRep.Location = New System.Drawing.Point(447, 4)
        Me.pictHelpRep.Name = "pictHelpRep"
        Me.pictHelpRep.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpRep.TabIndex = 59
        Me.pictHelpRep.TabStop = False
        '
        'pictExitFullScreen
        '
        Me.pictExitFullScreen.Image = CType(resources.GetObject("pictExitFullScreen.Image"), System.Drawing.Image)
        Me.pictExitFullScreen.Location = New System.Drawing.Point(491, 61)
        Me.pictExitFullScreen.Name = "pictExitFullScreen"
        Me.pictExitFullScreen.Size = New System.Drawing.Size(52, 52)
        Me.pictExitFullScreen.TabIndex = 34
        Me.pictExitFullScreen.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictExitFullScreen, "Exit full screen mode")
        Me.pictExitFullScreen.Visible = False
        '
        'pictFullScreen
        '
        Me.pictFullScreen.Image = CType(resources.GetObject("pictFullScreen.Image"), System.Drawing.Image)
        Me.pictFullScreen.Location = New System.Drawing.Point(491, 3)
        Me.pictFullScreen.Name = "pictFullScreen"
        Me.pictFullScreen.Size = New System.Drawing.Size(52, 52)
        Me.pictFullScreen.TabIndex = 33
        Me.pictFullScreen.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictFullScreen, "Full screen")
        '
        'chkSuppressColor
        '
        Me.chkSuppressColor.AutoSize = True
        Me.chkSuppressColor.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuppressColor.ForeColor = System.Drawing.Color.DodgerBlue
        Me.chkSuppressColor.Location = New System.Drawing.Point(132, 17)
        Me.chkSuppressColor.Name = "chkSuppressColor"
        Me.chkSuppressColor.Size = New System.Drawing.Size(119, 22)
        Me.chkSuppressColor.TabIndex = 32
        Me.chkSuppressColor.Text = "Suppress Color"
        Me.chkSuppressColor.UseVisualStyleBackColor = True
        '
        'dvchartanchor
        '
        ChartArea5.Name = "ChartArea1"
        Me.dvchartanchor.ChartAreas.Add(ChartArea5)
        Legend5.Name = "Legend1"
        Me.dvchartanchor.Legends.Add(Legend5)
        Me.dvchartanchor.Location = New System.Drawing.Point(177, 71)
        Me.dvchartanchor.Name = "dvchartanchor"
        Series5.ChartArea = "ChartArea1"
        Series5.Legend = "Legend1"
        Series5.Name = "Series1"
        Me.dvchartanchor.Series.Add(Series5)
        Me.dvchartanchor.Size = New System.Drawing.Size(67, 53)
        Me.dvchartanchor.TabIndex = 31
        Me.dvchartanchor.Text = "Chart2"
        Me.dvchartanchor.Visible = False
        '
        'dvchart
        '
        ChartArea6.Name = "ChartArea1"
        Me.dvchart.ChartAreas.Add(ChartArea6)
        Legend6.Name = "Legend1"
        Me.dvchart.Legends.Add(Legend6)
        Me.dvchart.Location = New System.Drawing.Point(34, 71)
        Me.dvchart.Name = "dvchart"
        Series6.ChartArea = "ChartArea1"
        Series6.Legend = "Legend1"
        Series6.Name = "Series1"
        Me.dvchart.Series.Add(Series6)
        Me.dvchart.Size = New System.Drawing.Size(65, 44)
        Me.dvchart.TabIndex = 30
        Me.dvchart.Text = "Chart1"
        Me.dvchart.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(14, 65)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(463, 210)
        Me.WebBrowser1.TabIndex = 29
        Me.WebBrowser1.Visible = False
        '
        'pictPrintToExcel
        '
        Me.pictPrintToExcel.Image = CType(resources.GetObject("pictPrintToExcel.Image"), System.Drawing.Image)
        Me.pictPrintToExcel.InitialImage = CType(resources.GetObject("pictPrintToExcel.InitialImage"), System.Drawing.Image)
        Me.pictPrintToExcel.Location = New System.Drawing.Point(301, 0)
        Me.pictPrintToExcel.Name = "pictPrintToExcel"
        Me.pictPrintToExcel.Size = New System.Drawing.Size(53, 59)
        Me.pictPrintToExcel.TabIndex = 28
        Me.pictPrintToExcel.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictPrintToExcel, "Export report to and Excel file")
        '
        'pictPrint
        '
        Me.pictPrint.Image = CType(resources.GetObject("pictPrint.Image"), System.Drawing.Image)
        Me.pictPrint.Location = New System.Drawing.Point(389, 3)
        Me.pictPrint.Name = "pictPrint"
        Me.pictPrint.Size = New System.Drawing.Size(52, 52)
        Me.pictPrint.TabIndex = 27
        Me.pictPrint.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictPrint, "Print report")
        '
        'pictMinus
        '
        Me.pictMinus.Image = CType(resources.GetObject("pictMinus.Image"), System.Drawing.Image)
        Me.pictMinus.Location = New System.Drawing.Point(14, 3)
        Me.pictMinus.Name = "pictMinus"
        Me.pictMinus.Size = New System.Drawing.Size(40, 40)
        Me.pictMinus.TabIndex = 2
        Me.pictMinus.TabStop = False
        '
        'pictPlus
        '
        Me.pictPlus.Image = CType(resources.GetObject("pictPlus.Image"), System.Drawing.Image)
        Me.pictPlus.Location = New System.Drawing.Point(69, 3)
        Me.pictPlus.Name = "pictPlus"
        Me.pictPlus.Size = New System.Drawing.Size(40, 40)
        Me.pictPlus.TabIndex = 1
        Me.pictPlus.TabStop = False
        '
        'PrintPreviewControl1
        '
        Me.PrintPreviewControl1.Location = New System.Drawing.Point(14, 285)
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.Size = New System.Drawing.Size(494, 302)
        Me.PrintPreviewControl1.TabIndex = 0
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1147, 731)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmReports"
        Me.Text = "Reports"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.gboxByRow.ResumeLayout(False)
        Me.gboxByRow.PerformLayout()
        CType(Me.spinFirstLevelByRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinLastLevelByRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxNormal.ResumeLayout(False)
        Me.gboxNormal.PerformLayout()
        Me.gBoxByCol.ResumeLayout(False)
        Me.gBoxByCol.PerformLayout()
        Me.gboxColumnsPerPage.ResumeLayout(False)
        Me.gboxColumnsPerPage.PerformLayout()
        CType(Me.spinColumnWidthByCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinColumnsPerPageByCol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxWhichCol.ResumeLayout(False)
        Me.gboxWhichCol.PerformLayout()
        CType(Me.spinFirstLevelByCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinLastLevelByCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridReportPackage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelpRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictExitFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictPrintToExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictPlus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
