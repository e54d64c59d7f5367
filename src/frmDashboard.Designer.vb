Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDashboard))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtSumStr = New System.Windows.Forms.TextBox()
        Me.lblSumStr = New System.Windows.Forms.Label()
        Me.gboxDailyColumns = New System.Windows.Forms.GroupBox()
        Me.cmdDays = New System.Windows.Forms.Button()
        Me.cmdWeeks = New System.Windows.Forms.Button()
        Me.cmdMTD = New System.Windows.Forms.Button()
        Me.cmdDailyMonths = New System.Windows.Forms.Button()
        Me.gboxColumns = New System.Windows.Forms.GroupBox()
        Me.cmdMonths = New System.Windows.Forms.Button()
        Me.cmdQuarters = New System.Windows.Forms.Button()
        Me.cmdYTD = New System.Windows.Forms.Button()
        Me.cmdYears = New System.Windows.Forms.Button()
        Me.gboxFind = New System.Windows.Forms.GroupBox()
        Me.comboRecentSearch = New System.Windows.Forms.ComboBox()
        Me.pictFindRow = New System.Windows.Forms.PictureBox()
        Me.cmdFX = New System.Windows.Forms.Button()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFunction = New System.Windows.Forms.TextBox()
        Me.gboxDrillDown = New System.Windows.Forms.GroupBox()
        Me.CmdDrillUp = New System.Windows.Forms.Button()
        Me.cmdDrillDown = New System.Windows.Forms.Button()
        Me.cmdDrillBack = New System.Windows.Forms.Button()
        Me.pictModelLogo = New System.Windows.Forms.PictureBox()
        Me.gboxDataType = New System.Windows.Forms.GroupBox()
        Me.cmdBudTypeNY = New System.Windows.Forms.Button()
        Me.cmdBudTypeCY = New System.Windows.Forms.Button()
        Me.cmdActuals = New System.Windows.Forms.Button()
        Me.cmdBudget = New System.Windows.Forms.Button()
        Me.cmdProjections = New System.Windows.Forms.Button()
        Me.gboxMTX = New System.Windows.Forms.GroupBox()
        Me.pictHelpGrid = New System.Windows.Forms.PictureBox()
        Me.pictRightPlus = New System.Windows.Forms.PictureBox()
        Me.pictLeftMinus = New System.Windows.Forms.PictureBox()
        Me.pictRIghtMinus = New System.Windows.Forms.PictureBox()
        Me.pictLeftPlus = New System.Windows.Forms.PictureBox()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.gboxLikesOnly = New System.Windows.Forms.GroupBox()
        Me.optAllRows = New System.Windows.Forms.RadioButton()
        Me.optLikesOnly = New System.Windows.Forms.RadioButton()
        Me.lblGraphLevelNote = New System.Windows.Forms.Label()
        Me.lblLikesOnly = New System.Windows.Forms.Label()
        Me.pictLikeFilled = New System.Windows.Forms.PictureBox()
        Me.pictLikeBlank = New System.Windows.Forms.PictureBox()
        Me.pictLike = New System.Windows.Forms.PictureBox()
        Me.comboRecentSearch2 = New System.Windows.Forms.ComboBox()
        Me.pictFindRow2 = New System.Windows.Forms.PictureBox()
        Me.lblFind2 = New System.Windows.Forms.Label()
        Me.pictModelLogoRight = New System.Windows.Forms.PictureBox()
        Me.pictGraphScale = New System.Windows.Forms.PictureBox()
        Me.CmdGoLeft = New System.Windows.Forms.Button()
        Me.cmdGoRight = New System.Windows.Forms.Button()
        Me.lblCurrRowInTab = New System.Windows.Forms.Label()
        Me.pictLines = New System.Windows.Forms.PictureBox()
        Me.pictBars = New System.Windows.Forms.PictureBox()
        Me.lblCompName = New System.Windows.Forms.Label()
        Me.lblWhichTab = New System.Windows.Forms.Label()
        Me.lblMonthQtrYTDYear = New System.Windows.Forms.Label()
        Me.lblSmallMediumLarge = New System.Windows.Forms.Label()
        Me.lblHistBudProj = New System.Windows.Forms.Label()
        Me.cmdWhichTab = New System.Windows.Forms.Button()
        Me.cmdMonthQtrYTDYear = New System.Windows.Forms.Button()
        Me.cmdSmallMediumLarge = New System.Windows.Forms.Button()
        Me.cmdHistBudProj = New System.Windows.Forms.Button()
        Me.pictCompare = New System.Windows.Forms.PictureBox()
        Me.cmdByColumn = New System.Windows.Forms.Button()
        Me.cmdByRow = New System.Windows.Forms.Button()
        Me.cmdCompany = New System.Windows.Forms.Button()
        Me.checkboxCalcAutoElims = New System.Windows.Forms.CheckBox()
        Me.pictPause = New System.Windows.Forms.PictureBox()
        Me.PictPlay = New System.Windows.Forms.PictureBox()
        Me.lblGraphCollection = New System.Windows.Forms.Label()
        Me.cmdCalcConsolidation = New System.Windows.Forms.Button()
        Me.checkLockScale = New System.Windows.Forms.CheckBox()
        Me.checkNotes = New System.Windows.Forms.CheckBox()
        Me.lblGrCount = New System.Windows.Forms.Label()
        Me.lblTimeLeft = New System.Windows.Forms.Label()
        Me.pictFootball = New System.Windows.Forms.PictureBox()
        Me.pictMiddle = New System.Windows.Forms.PictureBox()
        Me.pictRight = New System.Windows.Forms.PictureBox()
        Me.pictLeft = New System.Windows.Forms.PictureBox()
        Me.comboRPK = New System.Windows.Forms.ComboBox()
        Me.lblGraphRPKIndicator = New System.Windows.Forms.Label()
        Me.lblLag = New System.Windows.Forms.Label()
        Me.spinLagPeriods = New System.Windows.Forms.NumericUpDown()
        Me.pictRoll = New System.Windows.Forms.PictureBox()
        Me.lblNumReports = New System.Windows.Forms.Label()
        Me.gboxDateRange = New System.Windows.Forms.GroupBox()
        Me.cmdLargeClicked = New System.Windows.Forms.Button()
        Me.cmdLargeNotClicked = New System.Windows.Forms.Button()
        Me.cmdMediumClicked = New System.Windows.Forms.Button()
        Me.cmdMediumNotClicked = New System.Windows.Forms.Button()
        Me.cmdSmallClicked = New System.Windows.Forms.Button()
        Me.cmdSmallNotClicked = New System.Windows.Forms.Button()
        Me.cmdPriorFcsts = New System.Windows.Forms.Button()
        Me.cmdSmall = New System.Windows.Forms.Button()
        Me.cmdMedium = New System.Windows.Forms.Button()
        Me.cmdLarge = New System.Windows.Forms.Button()
        Me.cmdCustom = New System.Windows.Forms.Button()
        Me.comboLastColName = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName = New System.Windows.Forms.ComboBox()
        Me.imgAddtoRP = New System.Windows.Forms.PictureBox()
        Me.pictPrint = New System.Windows.Forms.PictureBox()
        Me.gboxForecastMethod = New System.Windows.Forms.GroupBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetForecastPeriodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TurnAutoNotesOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtMovingAverage = New System.Windows.Forms.TextBox()
        Me.optMovingAverage = New System.Windows.Forms.RadioButton()
        Me.optFillwithBudget = New System.Windows.Forms.RadioButton()
        Me.optYTDAverage = New System.Windows.Forms.RadioButton()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.txtPercentGrowth = New System.Windows.Forms.TextBox()
        Me.optPercentGrowth = New System.Windows.Forms.RadioButton()
        Me.optSeasonalForecast = New System.Windows.Forms.RadioButton()
        Me.optSimpleTrend = New System.Windows.Forms.RadioButton()
        Me.cmdBrowseHierarchyFile = New System.Windows.Forms.Button()
        Me.txtHierarchyFile = New System.Windows.Forms.TextBox()
        Me.lblHierarchyFile = New System.Windows.Forms.Label()
        Me.treeConsol = New System.Windows.Forms.TreeView()
        Me.lblRSquared = New System.Windows.Forms.Label()
        Me.dvchartanchor = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ContextMenuGraph = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EnterEditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowNotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LockScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeDelayForSlideshowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Add4QuadGraphsToCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dvchart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.imgAnchor2 = New System.Windows.Forms.PictureBox()
        Me.imgAnchor = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCompanyAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportRecordStyleForPowerBIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCellsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyGraphToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanySettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForecastSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GraphSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsolidationSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestPrintWordDocToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowConsolidationTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BoomerModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LikesOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ByCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolboxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetLastActualDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetLastActualMonthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddMatrixFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubtractMatrixFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivideByMatrixFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PercentOfMatrixFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RolloverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MigrateDataFromAnotherModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateAllFilesInFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyProjectionsToNextYearBudgetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyProjectionsToCurrentYearBudgetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyNextYearBudgetToProjectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCurrentYearBudgetToProjectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.KeyGeneratorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogProjectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreProjectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMatrixVariablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZeroMatrixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsolidatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsolCreateListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyAppletsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowMapperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpectedLifeCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloneModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CleaveAModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportListEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportColumnSetListEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTipChart = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ClipboardImageSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.gboxDailyColumns.SuspendLayout()
        Me.gboxColumns.SuspendLayout()
        Me.gboxFind.SuspendLayout()
        CType(Me.pictFindRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxDrillDown.SuspendLayout()
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxDataType.SuspendLayout()
        CType(Me.pictHelpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRightPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLeftMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRIghtMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLeftPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxLikesOnly.SuspendLayout()
        CType(Me.pictLikeFilled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLikeBlank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLike, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictFindRow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictModelLogoRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictGraphScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictBars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictFootball, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinLagPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRoll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxDateRange.SuspendLayout()
        CType(Me.imgAddtoRP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxForecastMethod.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuGraph.SuspendLayout()
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAnchor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAnchor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Silver
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSumStr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSumStr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxDailyColumns)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxColumns)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxFind)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxDrillDown)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictModelLogo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxDataType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gboxMTX)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictHelpGrid)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictRightPlus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLeftMinus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictRIghtMinus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLeftPlus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictHelpGR)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gboxLikesOnly)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblGraphLevelNote)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblLikesOnly)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLikeFilled)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLikeBlank)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLike)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboRecentSearch2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictFindRow2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblFind2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictModelLogoRight)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictGraphScale)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CmdGoLeft)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdGoRight)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCurrRowInTab)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLines)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictBars)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCompName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblWhichTab)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblMonthQtrYTDYear)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSmallMediumLarge)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblHistBudProj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdWhichTab)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdMonthQtrYTDYear)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdSmallMediumLarge)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdHistBudProj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictCompare)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdByColumn)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdByRow)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdCompany)
        Me.SplitContainer1.Panel2.Controls.Add(Me.checkboxCalcAutoElims)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictPause)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictPlay)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblGraphCollection)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdCalcConsolidation)
        Me.SplitContainer1.Panel2.Controls.Add(Me.checkLockScale)
        Me.SplitContainer1.Panel2.Controls.Add(Me.checkNotes)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblGrCount)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTimeLeft)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictFootball)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictMiddle)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictRight)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictLeft)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboRPK)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblGraphRPKIndicator)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblLag)
        Me.SplitContainer1.Panel2.Controls.Add(Me.spinLagPeriods)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictRoll)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblNumReports)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gboxDateRange)
        Me.SplitContainer1.Panel2.Controls.Add(Me.imgAddtoRP)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictPrint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gboxForecastMethod)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdBrowseHierarchyFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtHierarchyFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblHierarchyFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.treeConsol)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblRSquared)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dvchartanchor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dvchart)
        Me.SplitContainer1.Panel2.Controls.Add(Me.imgAnchor2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.imgAnchor)
        Me.SplitContainer1.Panel2.Margin = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Size = New System.Drawing.Size(1442, 669)
        Me.SplitContainer1.SplitterDistance = 817
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 0
        '
        'txtSumStr
        '
        Me.txtSumStr.BackColor = System.Drawing.SystemColors.Control
        Me.txtSumStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSumStr.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSumStr.Location = New System.Drawing.Point(133, 630)
        Me.txtSumStr.Name = "txtSumStr"
        Me.txtSumStr.Size = New System.Drawing.Size(125, 16)
        Me.txtSumStr.TabIndex = 50
        '
        'lblSumStr
        '
        Me.lblSumStr.AutoSize = True
        Me.lblSumStr.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSumStr.Location = New System.Drawing.Point(42, 629)
        Me.lblSumStr.Name = "lblSumStr"
        Me.lblSumStr.Size = New System.Drawing.Size(26, 15)
        Me.lblSumStr.TabIndex = 49
        Me.lblSumStr.Text = "avg"
        '
        'gboxDailyColumns
        '
        Me.gboxDailyColumns.Controls.Add(Me.cmdDays)
        Me.gboxDailyColumns.Controls.Add(Me.cmdWeeks)
        Me.gboxDailyColumns.Controls.Add(Me.cmdMTD)
        Me.gboxDailyColumns.Controls.Add(Me.cmdDailyMonths)
        Me.gboxDailyColumns.Location = New System.Drawing.Point(315, 7)
        Me.gboxDailyColumns.Name = "gboxDailyColumns"
        Me.gboxDailyColumns.Size = New System.Drawing.Size(345, 54)
        Me.gboxDailyColumns.TabIndex = 48
        Me.gboxDailyColumns.TabStop = False
        '
        'cmdDays
        '
        Me.cmdDays.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdDays.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDays.ForeColor = System.Drawing.Color.Black
        Me.cmdDays.Location = New System.Drawing.Point(6, 18)
        Me.cmdDays.Name = "cmdDays"
        Me.cmdDays.Size = New System.Drawing.Size(70, 30)
        Me.cmdDays.TabIndex = 27
        Me.cmdDays.Text = "Days"
        Me.cmdDays.UseVisualStyleBackColor = False
        '
        'cmdWeeks
        '
        Me.cmdWeeks.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdWeeks.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWeeks.ForeColor = System.Drawing.Color.White
        Me.cmdWeeks.Location = New System.Drawing.Point(82, 18)
        Me.cmdWeeks.Name = "cmdWeeks"
        Me.cmdWeeks.Size = New System.Drawing.Size(79, 30)
        Me.cmdWeeks.TabIndex = 26
        Me.cmdWeeks.Text = "Weeks"
        Me.cmdWeeks.UseVisualStyleBackColor = False
        '
        'cmdMTD
        '
        Me.cmdMTD.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdMTD.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMTD.ForeColor = System.Drawing.Color.White
        Me.cmdMTD.Location = New System.Drawing.Point(167, 18)
        Me.cmdMTD.Name = "cmdMTD"
        Me.cmdMTD.Size = New System.Drawing.Size(112, 30)
        Me.cmdMTD.TabIndex = 25
        Me.cmdMTD.Text = "Month-to-Date"
        Me.cmdMTD.UseVisualStyleBackColor = False
        '
        'cmdDailyMonths
        '
        Me.cmdDailyMonths.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdDailyMonths.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDailyMonths.ForeColor = System.Drawing.Color.White
        Me.cmdDailyMonths.Location = New System.Drawing.Point(282, 18)
        Me.cmdDailyMonths.Name = "cmdDailyMonths"
        Me.cmdDailyMonths.Size = New System.Drawing.Size(63, 30)
        Me.cmdDailyMonths.TabIndex = 24
        Me.cmdDailyMonths.Text = "Months"
        Me.cmdDailyMonths.UseVisualStyleBackColor = False
        '
        'gboxColumns
        '
        Me.gboxColumns.Controls.Add(Me.cmdMonths)
        Me.gboxColumns.Controls.Add(Me.cmdQuarters)
        Me.gboxColumns.Controls.Add(Me.cmdYTD)
        Me.gboxColumns.Controls.Add(Me.cmdYears)
        Me.gboxColumns.Location = New System.Drawing.Point(291, 1)
        Me.gboxColumns.Name = "gboxColumns"
        Me.gboxColumns.Size = New System.Drawing.Size(363, 75)
        Me.gboxColumns.TabIndex = 40
        Me.gboxColumns.TabStop = False
        '
        'cmdMonths
        '
        Me.cmdMonths.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdMonths.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMonths.ForeColor = System.Drawing.Color.Black
        Me.cmdMonths.Location = New System.Drawing.Point(6, 26)
        Me.cmdMonths.Name = "cmdMonths"
        Me.cmdMonths.Size = New System.Drawing.Size(70, 30)
        Me.cmdMonths.TabIndex = 27
        Me.cmdMonths.Text = "Months"
        Me.cmdMonths.UseVisualStyleBackColor = False
        '
        'cmdQuarters
        '
        Me.cmdQuarters.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdQuarters.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuarters.ForeColor = System.Drawing.Color.White
        Me.cmdQuarters.Location = New System.Drawing.Point(82, 22)
        Me.cmdQuarters.Name = "cmdQuarters"
        Me.cmdQuarters.Size = New System.Drawing.Size(92, 30)
        Me.cmdQuarters.TabIndex = 26
        Me.cmdQuarters.Text = "Quarters"
        Me.cmdQuarters.UseVisualStyleBackColor = False
        '
        'cmdYTD
        '
        Me.cmdYTD.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdYTD.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdYTD.ForeColor = System.Drawing.Color.White
        Me.cmdYTD.Location = New System.Drawing.Point(177, 22)
        Me.cmdYTD.Name = "cmdYTD"
        Me.cmdYTD.Size = New System.Drawing.Size(99, 30)
        Me.cmdYTD.TabIndex = 25
        Me.cmdYTD.Text = "Year-to-Date"
        Me.cmdYTD.UseVisualStyleBackColor = False
        '
        'cmdYears
        '
        Me.cmdYears.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdYears.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdYears.ForeColor = System.Drawing.Color.White
        Me.cmdYears.Location = New System.Drawing.Point(282, 22)
        Me.cmdYears.Name = "cmdYears"
        Me.cmdYears.Size = New System.Drawing.Size(63, 30)
        Me.cmdYears.TabIndex = 24
        Me.cmdYears.Text = "Years"
        Me.cmdYears.UseVisualStyleBackColor = False
        '
        'gboxFind
        '
        Me.gboxFind.CausesValidation = False
        Me.gboxFind.Controls.Add(Me.comboRecentSearch)
        Me.gboxFind.Controls.Add(Me.pictFindRow)
        Me.gboxFind.Controls.Add(Me.cmdFX)
        Me.gboxFind.Controls.Add(Me.lblFind)
        Me.gboxFind.Controls.Add(Me.txtFunction)
        Me.gboxFind.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxFind.Location = New System.Drawing.Point(36, 69)
        Me.gboxFind.Name = "gboxFind"
        Me.gboxFind.Size = New System.Drawing.Size(647, 113)
        Me.gboxFind.TabIndex = 42
        Me.gboxFind.TabStop = False
        '
        'comboRecentSearch
        '
        Me.comboRecentSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.comboRecentSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.comboRecentSearch.FormattingEnabled = True
        Me.comboRecentSearch.Location = New System.Drawing.Point(46, 69)
        Me.comboRecentSearch.Name = "comboRecentSearch"
        Me.comboRecentSearch.Size = New System.Drawing.Size(365, 22)
        Me.comboRecentSearch.TabIndex = 44
        '
        'pictFindRow
        '
        Me.pictFindRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictFindRow.Image = CType(resources.GetObject("pictFindRow.Image"), System.Drawing.Image)
        Me.pictFindRow.InitialImage = CType(resources.GetObject("pictFindRow.InitialImage"), System.Drawing.Image)
        Me.pictFindRow.Location = New System.Drawing.Point(432, 65)
        Me.pictFindRow.Name = "pictFindRow"
        Me.pictFindRow.Size = New System.Drawing.Size(28, 28)
        Me.pictFindRow.TabIndex = 43
        Me.pictFindRow.TabStop = False
        '
        'cmdFX
        '
        Me.cmdFX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFX.Location = New System.Drawing.Point(0, 3)
        Me.cmdFX.Name = "cmdFX"
        Me.cmdFX.Size = New System.Drawing.Size(45, 52)
        Me.cmdFX.TabIndex = 39
        Me.cmdFX.Text = "Show Logic"
        Me.ToolTip1.SetToolTip(Me.cmdFX, "Show how the current row is calcualated." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " It will display 'INPUT' if there is no calculatio" &
        "n.")
        Me.cmdFX.UseVisualStyleBackColor = True
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.Location = New System.Drawing.Point(11, 71)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(34, 15)
        Me.lblFind.TabIndex = 37
        Me.lblFind.Text = "Find:"
        '
        'txtFunction
        '
        Me.txtFunction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFunction.CausesValidation = False
        Me.txtFunction.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFunction.ForeColor = System.Drawing.Color.Red
        Me.txtFunction.Location = New System.Drawing.Point(46, 3)
        Me.txtFunction.Multiline = True
        Me.txtFunction.Name = "txtFunction"
        Me.txtFunction.ReadOnly = True
        Me.txtFunction.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunction.Size = New System.Drawing.Size(601, 53)
        Me.txtFunction.TabIndex = 36
        Me.txtFunction.TabStop = False
        '
        'gboxDrillDown
        '
        Me.gboxDrillDown.Controls.Add(Me.CmdDrillUp)
        Me.gboxDrillDown.Controls.Add(Me.cmdDrillDown)
        Me.gboxDrillDown.Controls.Add(Me.cmdDrillBack)
        Me.gboxDrillDown.Location = New System.Drawing.Point(549, 67)
        Me.gboxDrillDown.Name = "gboxDrillDown"
        Me.gboxDrillDown.Size = New System.Drawing.Size(250, 36)
        Me.gboxDrillDown.TabIndex = 37
        Me.gboxDrillDown.TabStop = False
        '
        'CmdDrillUp
        '
        Me.CmdDrillUp.BackColor = System.Drawing.Color.DodgerBlue
        Me.CmdDrillUp.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDrillUp.ForeColor = System.Drawing.Color.Black
        Me.CmdDrillUp.Location = New System.Drawing.Point(96, 6)
        Me.CmdDrillUp.Name = "CmdDrillUp"
        Me.CmdDrillUp.Size = New System.Drawing.Size(87, 30)
        Me.CmdDrillUp.TabIndex = 49
        Me.CmdDrillUp.Text = "DrillUp"
        Me.CmdDrillUp.UseVisualStyleBackColor = False
        '
        'cmdDrillDown
        '
        Me.cmdDrillDown.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdDrillDown.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDrillDown.ForeColor = System.Drawing.Color.White
        Me.cmdDrillDown.Location = New System.Drawing.Point(0, 6)
        Me.cmdDrillDown.Name = "cmdDrillDown"
        Me.cmdDrillDown.Size = New System.Drawing.Size(87, 30)
        Me.cmdDrillDown.TabIndex = 28
        Me.cmdDrillDown.Text = "DrillDown"
        Me.cmdDrillDown.UseVisualStyleBackColor = False
        '
        'cmdDrillBack
        '
        Me.cmdDrillBack.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdDrillBack.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDrillBack.ForeColor = System.Drawing.Color.Black
        Me.cmdDrillBack.Location = New System.Drawing.Point(114, 6)
        Me.cmdDrillBack.Name = "cmdDrillBack"
        Me.cmdDrillBack.Size = New System.Drawing.Size(51, 30)
        Me.cmdDrillBack.TabIndex = 27
        Me.cmdDrillBack.Text = "Back"
        Me.cmdDrillBack.UseVisualStyleBackColor = False
        Me.cmdDrillBack.Visible = False
        '
        'pictModelLogo
        '
        Me.pictModelLogo.Location = New System.Drawing.Point(541, 0)
        Me.pictModelLogo.Name = "pictModelLogo"
        Me.pictModelLogo.Size = New System.Drawing.Size(200, 80)
        Me.pictModelLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictModelLogo.TabIndex = 31
        Me.pictModelLogo.TabStop = False
        '
        'gboxDataType
        '
        Me.gboxDataType.Controls.Add(Me.cmdBudTypeNY)
        Me.gboxDataType.Controls.Add(Me.cmdBudTypeCY)
        Me.gboxDataType.Controls.Add(Me.cmdActuals)
        Me.gboxDataType.Controls.Add(Me.cmdBudget)
        Me.gboxDataType.Controls.Add(Me.cmdProjections)
        Me.gboxDataType.Location = New System.Drawing.Point(3, 1)
        Me.gboxDataType.Name = "gboxDataType"
        Me.gboxDataType.Size = New System.Drawing.Size(282, 75)
        Me.gboxDataType.TabIndex = 30
        Me.gboxDataType.TabStop = False
        '
        'cmdBudTypeNY
        '
        Me.cmdBudTypeNY.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdBudTypeNY.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBudTypeNY.ForeColor = System.Drawing.Color.White
        Me.cmdBudTypeNY.Location = New System.Drawing.Point(237, 7)
        Me.cmdBudTypeNY.Name = "cmdBudTypeNY"
        Me.cmdBudTypeNY.Size = New System.Drawing.Size(39, 25)
        Me.cmdBudTypeNY.TabIndex = 28
        Me.cmdBudTypeNY.Text = "NY"
        Me.cmdBudTypeNY.UseVisualStyleBackColor = False
        '
        'cmdBudTypeCY
        '
        Me.cmdBudTypeCY.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdBudTypeCY.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBudTypeCY.ForeColor = System.Drawing.Color.White
        Me.cmdBudTypeCY.Location = New System.Drawing.Point(190, 7)
        Me.cmdBudTypeCY.Name = "cmdBudTypeCY"
        Me.cmdBudTypeCY.Size = New System.Drawing.Size(39, 25)
        Me.cmdBudTypeCY.TabIndex = 27
        Me.cmdBudTypeCY.Text = "CY"
        Me.cmdBudTypeCY.UseVisualStyleBackColor = False
        '
        'cmdActuals
        '
        Me.cmdActuals.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdActuals.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActuals.ForeColor = System.Drawing.Color.Black
        Me.cmdActuals.Location = New System.Drawing.Point(4, 30)
        Me.cmdActuals.Name = "cmdActuals"
        Me.cmdActuals.Size = New System.Drawing.Size(87, 30)
        Me.cmdActuals.TabIndex = 26
        Me.cmdActuals.Text = "Actuals"
        Me.cmdActuals.UseVisualStyleBackColor = False
        '
        'cmdBudget
        '
        Me.cmdBudget.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdBudget.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBudget.ForeColor = System.Drawing.Color.White
        Me.cmdBudget.Location = New System.Drawing.Point(190, 30)
        Me.cmdBudget.Name = "cmdBudget"
        Me.cmdBudget.Size = New System.Drawing.Size(87, 30)
        Me.cmdBudget.TabIndex = 25
        Me.cmdBudget.Text = "Budget"
        Me.cmdBudget.UseVisualStyleBackColor = False
        '
        'cmdProjections
        '
        Me.cmdProjections.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdProjections.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProjections.ForeColor = System.Drawing.Color.White
        Me.cmdProjections.Location = New System.Drawing.Point(96, 30)
        Me.cmdProjections.Name = "cmdProjections"
        Me.cmdProjections.Size = New System.Drawing.Size(87, 30)
        Me.cmdProjections.TabIndex = 24
        Me.cmdProjections.Text = "Projections"
        Me.cmdProjections.UseVisualStyleBackColor = False
        '
        'gboxMTX
        '
        Me.gboxMTX.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gboxMTX.Location = New System.Drawing.Point(34, 184)
        Me.gboxMTX.Name = "gboxMTX"
        Me.gboxMTX.Size = New System.Drawing.Size(784, 428)
        Me.gboxMTX.TabIndex = 0
        Me.gboxMTX.TabStop = False
        '
        'pictHelpGrid
        '
        Me.pictHelpGrid.Image = CType(resources.GetObject("pictHelpGrid.Image"), System.Drawing.Image)
        Me.pictHelpGrid.Location = New System.Drawing.Point(295, 318)
        Me.pictHelpGrid.Name = "pictHelpGrid"
        Me.pictHelpGrid.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGrid.TabIndex = 91
        Me.pictHelpGrid.TabStop = False
        '
        'pictRightPlus
        '
        Me.pictRightPlus.Image = My.Resources.Resources.plus_32
        Me.pictRightPlus.Location = New System.Drawing.Point(486, 634)
        Me.pictRightPlus.Name = "pictRightPlus"
        Me.pictRightPlus.Size = New System.Drawing.Size(32, 32)
        Me.pictRightPlus.TabIndex = 90
        Me.pictRightPlus.TabStop = False
        '
        'pictLeftMinus
        '
        Me.pictLeftMinus.Image = My.Resources.Resources.Minus_32
        Me.pictLeftMinus.Location = New System.Drawing.Point(79, 627)
        Me.pictLeftMinus.Name = "pictLeftMinus"
        Me.pictLeftMinus.Size = New System.Drawing.Size(32, 32)
        Me.pictLeftMinus.TabIndex = 89
        Me.pictLeftMinus.TabStop = False
        '
        'pictRIghtMinus
        '
        Me.pictRIghtMinus.Image = My.Resources.Resources.Minus_32
        Me.pictRIghtMinus.Location = New System.Drawing.Point(427, 637)
        Me.pictRIghtMinus.Name = "pictRIghtMinus"
        Me.pictRIghtMinus.Size = New System.Drawing.Size(32, 32)
        Me.pictRIghtMinus.TabIndex = 88
        Me.pictRIghtMinus.TabStop = False
        '
        'pictLeftPlus
        '
        Me.pictLeftPlus.Image = My.Resources.Resources.plus_32
        Me.pictLeftPlus.Location = New System.Drawing.Point(13, 627)
        Me.pictLeftPlus.Name = "pictLeftPlus"
        Me.pictLeftPlus.Size = New System.Drawing.Size(32, 32)
        Me.pictLeftPlus.TabIndex = 87
        Me.pictLeftPlus.TabStop = False
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(7, 93)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 86
        Me.pictHelpGR.TabStop = False
        '
        'gboxLikesOnly
        '
        Me.gboxLikesOnly.Controls.Add(Me.optAllRows)
        Me.gboxLikesOnly.Controls.Add(Me.optLikesOnly)
        Me.gboxLikesOnly.Location = New System.Drawing.Point(274, 225)
        Me.gboxLikesOnly.Name = "gboxLikesOnly"
        Me.gboxLikesOnly.Size = New System.Drawing.Size(140, 80)
        Me.gboxLikesOnly.TabIndex = 85
        Me.gboxLikesOnly.TabStop = False
        '
        'optAllRows
        '
        Me.optAllRows.AutoSize = True
        Me.optAllRows.Checked = True
        Me.optAllRows.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAllRows.ForeColor = System.Drawing.Color.Blue
        Me.optAllRows.Location = New System.Drawing.Point(9, 44)
        Me.optAllRows.Name = "optAllRows"
        Me.optAllRows.Size = New System.Drawing.Size(105, 30)
        Me.optAllRows.TabIndex = 1
        Me.optAllRows.TabStop = True
        Me.optAllRows.Text = "All Rows"
        Me.optAllRows.UseVisualStyleBackColor = True
        '
        'optLikesOnly
        '
        Me.optLikesOnly.AutoSize = True
        Me.optLikesOnly.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLikesOnly.ForeColor = System.Drawing.Color.Blue
        Me.optLikesOnly.Location = New System.Drawing.Point(9, 9)
        Me.optLikesOnly.Name = "optLikesOnly"
        Me.optLikesOnly.Size = New System.Drawing.Size(117, 30)
        Me.optLikesOnly.TabIndex = 0
        Me.optLikesOnly.Text = "Likes Only"
        Me.optLikesOnly.UseVisualStyleBackColor = True
        '
        'lblGraphLevelNote
        '
        Me.lblGraphLevelNote.AutoSize = True
        Me.lblGraphLevelNote.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblGraphLevelNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGraphLevelNote.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGraphLevelNote.ForeColor = System.Drawing.Color.Red
        Me.lblGraphLevelNote.Location = New System.Drawing.Point(263, 318)
        Me.lblGraphLevelNote.Name = "lblGraphLevelNote"
        Me.lblGraphLevelNote.Size = New System.Drawing.Size(186, 31)
        Me.lblGraphLevelNote.TabIndex = 84
        Me.lblGraphLevelNote.Text = "Graph Level Note"
        Me.lblGraphLevelNote.UseCompatibleTextRendering = True
        Me.lblGraphLevelNote.Visible = False
        '
        'lblLikesOnly
        '
        Me.lblLikesOnly.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLikesOnly.ForeColor = System.Drawing.Color.Blue
        Me.lblLikesOnly.Location = New System.Drawing.Point(263, 318)
        Me.lblLikesOnly.Name = "lblLikesOnly"
        Me.lblLikesOnly.Size = New System.Drawing.Size(59, 26)
        Me.lblLikesOnly.TabIndex = 83
        Me.lblLikesOnly.Text = "Rows"
        '
        'pictLikeFilled
        '
        Me.pictLikeFilled.Image = CType(resources.GetObject("pictLikeFilled.Image"), System.Drawing.Image)
        Me.pictLikeFilled.Location = New System.Drawing.Point(281, 320)
        Me.pictLikeFilled.Name = "pictLikeFilled"
        Me.pictLikeFilled.Size = New System.Drawing.Size(55, 55)
        Me.pictLikeFilled.TabIndex = 82
        Me.pictLikeFilled.TabStop = False
        Me.pictLikeFilled.Visible = False
        '
        'pictLikeBlank
        '
        Me.pictLikeBlank.Image = CType(resources.GetObject("pictLikeBlank.Image"), System.Drawing.Image)
        Me.pictLikeBlank.Location = New System.Drawing.Point(273, 312)
        Me.pictLikeBlank.Name = "pictLikeBlank"
        Me.pictLikeBlank.Size = New System.Drawing.Size(55, 55)
        Me.pictLikeBlank.TabIndex = 81
        Me.pictLikeBlank.TabStop = False
        Me.pictLikeBlank.Visible = False
        '
        'pictLike
        '
        Me.pictLike.Image = CType(resources.GetObject("pictLike.Image"), System.Drawing.Image)
        Me.pictLike.Location = New System.Drawing.Point(265, 304)
        Me.pictLike.Name = "pictLike"
        Me.pictLike.Size = New System.Drawing.Size(55, 55)
        Me.pictLike.TabIndex = 80
        Me.pictLike.TabStop = False
        Me.pictLike.Visible = False
        '
        'comboRecentSearch2
        '
        Me.comboRecentSearch2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.comboRecentSearch2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.comboRecentSearch2.FormattingEnabled = True
        Me.comboRecentSearch2.Location = New System.Drawing.Point(116, 321)
        Me.comboRecentSearch2.Name = "comboRecentSearch2"
        Me.comboRecentSearch2.Size = New System.Drawing.Size(365, 21)
        Me.comboRecentSearch2.TabIndex = 79
        '
        'pictFindRow2
        '
        Me.pictFindRow2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictFindRow2.Image = CType(resources.GetObject("pictFindRow2.Image"), System.Drawing.Image)
        Me.pictFindRow2.InitialImage = CType(resources.GetObject("pictFindRow2.InitialImage"), System.Drawing.Image)
        Me.pictFindRow2.Location = New System.Drawing.Point(502, 317)
        Me.pictFindRow2.Name = "pictFindRow2"
        Me.pictFindRow2.Size = New System.Drawing.Size(28, 28)
        Me.pictFindRow2.TabIndex = 78
        Me.pictFindRow2.TabStop = False
        '
        'lblFind2
        '
        Me.lblFind2.AutoSize = True
        Me.lblFind2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind2.Location = New System.Drawing.Point(81, 323)
        Me.lblFind2.Name = "lblFind2"
        Me.lblFind2.Size = New System.Drawing.Size(34, 15)
        Me.lblFind2.TabIndex = 77
        Me.lblFind2.Text = "Find:"
        '
        'pictModelLogoRight
        '
        Me.pictModelLogoRight.Location = New System.Drawing.Point(136, 381)
        Me.pictModelLogoRight.Name = "pictModelLogoRight"
        Me.pictModelLogoRight.Size = New System.Drawing.Size(200, 80)
        Me.pictModelLogoRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictModelLogoRight.TabIndex = 76
        Me.pictModelLogoRight.TabStop = False
        '
        'pictGraphScale
        '
        Me.pictGraphScale.Image = CType(resources.GetObject("pictGraphScale.Image"), System.Drawing.Image)
        Me.pictGraphScale.Location = New System.Drawing.Point(265, 304)
        Me.pictGraphScale.Name = "pictGraphScale"
        Me.pictGraphScale.Size = New System.Drawing.Size(55, 55)
        Me.pictGraphScale.TabIndex = 75
        Me.pictGraphScale.TabStop = False
        Me.pictGraphScale.Visible = False
        '
        'CmdGoLeft
        '
        Me.CmdGoLeft.Font = New System.Drawing.Font("Calibri", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGoLeft.Location = New System.Drawing.Point(279, 305)
        Me.CmdGoLeft.Name = "CmdGoLeft"
        Me.CmdGoLeft.Size = New System.Drawing.Size(120, 80)
        Me.CmdGoLeft.TabIndex = 74
        Me.CmdGoLeft.Text = "<<"
        Me.CmdGoLeft.UseVisualStyleBackColor = True
        '
        'cmdGoRight
        '
        Me.cmdGoRight.Font = New System.Drawing.Font("Calibri", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGoRight.Location = New System.Drawing.Point(104, 260)
        Me.cmdGoRight.Name = "cmdGoRight"
        Me.cmdGoRight.Size = New System.Drawing.Size(120, 80)
        Me.cmdGoRight.TabIndex = 73
        Me.cmdGoRight.Text = ">>"
        Me.cmdGoRight.UseVisualStyleBackColor = True
        '
        'lblCurrRowInTab
        '
        Me.lblCurrRowInTab.AutoSize = True
        Me.lblCurrRowInTab.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrRowInTab.ForeColor = System.Drawing.Color.Blue
        Me.lblCurrRowInTab.Location = New System.Drawing.Point(568, 42)
        Me.lblCurrRowInTab.Name = "lblCurrRowInTab"
        Me.lblCurrRowInTab.Size = New System.Drawing.Size(62, 26)
        Me.lblCurrRowInTab.TabIndex = 72
        Me.lblCurrRowInTab.Text = "1 of 1"
        '
        'pictLines
        '
        Me.pictLines.Image = CType(resources.GetObject("pictLines.Image"), System.Drawing.Image)
        Me.pictLines.Location = New System.Drawing.Point(295, 313)
        Me.pictLines.Name = "pictLines"
        Me.pictLines.Size = New System.Drawing.Size(80, 55)
        Me.pictLines.TabIndex = 71
        Me.pictLines.TabStop = False
        Me.pictLines.Visible = False
        '
        'pictBars
        '
        Me.pictBars.Image = CType(resources.GetObject("pictBars.Image"), System.Drawing.Image)
        Me.pictBars.Location = New System.Drawing.Point(565, 160)
        Me.pictBars.Name = "pictBars"
        Me.pictBars.Size = New System.Drawing.Size(80, 55)
        Me.pictBars.TabIndex = 70
        Me.pictBars.TabStop = False
        Me.pictBars.Visible = False
        '
        'lblCompName
        '
        Me.lblCompName.AutoSize = True
        Me.lblCompName.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompName.ForeColor = System.Drawing.Color.Blue
        Me.lblCompName.Location = New System.Drawing.Point(99, 494)
        Me.lblCompName.Name = "lblCompName"
        Me.lblCompName.Size = New System.Drawing.Size(114, 26)
        Me.lblCompName.TabIndex = 69
        Me.lblCompName.Text = "CompName"
        '
        'lblWhichTab
        '
        Me.lblWhichTab.AutoSize = True
        Me.lblWhichTab.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhichTab.ForeColor = System.Drawing.Color.Blue
        Me.lblWhichTab.Location = New System.Drawing.Point(493, 535)
        Me.lblWhichTab.Name = "lblWhichTab"
        Me.lblWhichTab.Size = New System.Drawing.Size(51, 23)
        Me.lblWhichTab.TabIndex = 68
        Me.lblWhichTab.Text = "Tab 1"
        '
        'lblMonthQtrYTDYear
        '
        Me.lblMonthQtrYTDYear.AutoSize = True
        Me.lblMonthQtrYTDYear.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMonthQtrYTDYear.ForeColor = System.Drawing.Color.Blue
        Me.lblMonthQtrYTDYear.Location = New System.Drawing.Point(392, 506)
        Me.lblMonthQtrYTDYear.Name = "lblMonthQtrYTDYear"
        Me.lblMonthQtrYTDYear.Size = New System.Drawing.Size(78, 26)
        Me.lblMonthQtrYTDYear.TabIndex = 67
        Me.lblMonthQtrYTDYear.Text = "Months"
        '
        'lblSmallMediumLarge
        '
        Me.lblSmallMediumLarge.AutoSize = True
        Me.lblSmallMediumLarge.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSmallMediumLarge.ForeColor = System.Drawing.Color.Blue
        Me.lblSmallMediumLarge.Location = New System.Drawing.Point(298, 548)
        Me.lblSmallMediumLarge.Name = "lblSmallMediumLarge"
        Me.lblSmallMediumLarge.Size = New System.Drawing.Size(85, 26)
        Me.lblSmallMediumLarge.TabIndex = 66
        Me.lblSmallMediumLarge.Text = "Medium"
        '
        'lblHistBudProj
        '
        Me.lblHistBudProj.AutoSize = True
        Me.lblHistBudProj.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHistBudProj.ForeColor = System.Drawing.Color.Blue
        Me.lblHistBudProj.Location = New System.Drawing.Point(22, 569)
        Me.lblHistBudProj.Name = "lblHistBudProj"
        Me.lblHistBudProj.Size = New System.Drawing.Size(75, 26)
        Me.lblHistBudProj.TabIndex = 65
        Me.lblHistBudProj.Text = "Actuals"
        '
        'cmdWhichTab
        '
        Me.cmdWhichTab.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWhichTab.Location = New System.Drawing.Point(361, 284)
        Me.cmdWhichTab.Name = "cmdWhichTab"
        Me.cmdWhichTab.Size = New System.Drawing.Size(154, 111)
        Me.cmdWhichTab.TabIndex = 64
        Me.cmdWhichTab.Text = "        Which           TAB"
        Me.cmdWhichTab.UseVisualStyleBackColor = True
        '
        'cmdMonthQtrYTDYear
        '
        Me.cmdMonthQtrYTDYear.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMonthQtrYTDYear.Location = New System.Drawing.Point(260, 381)
        Me.cmdMonthQtrYTDYear.Name = "cmdMonthQtrYTDYear"
        Me.cmdMonthQtrYTDYear.Size = New System.Drawing.Size(154, 111)
        Me.cmdMonthQtrYTDYear.TabIndex = 63
        Me.cmdMonthQtrYTDYear.Text = "      Months            Quarters        Years"
        Me.cmdMonthQtrYTDYear.UseVisualStyleBackColor = True
        '
        'cmdSmallMediumLarge
        '
        Me.cmdSmallMediumLarge.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmallMediumLarge.Location = New System.Drawing.Point(228, 276)
        Me.cmdSmallMediumLarge.Name = "cmdSmallMediumLarge"
        Me.cmdSmallMediumLarge.Size = New System.Drawing.Size(154, 111)
        Me.cmdSmallMediumLarge.TabIndex = 62
        Me.cmdSmallMediumLarge.Text = "        # of                Time      Periods"
        Me.cmdSmallMediumLarge.UseVisualStyleBackColor = True
        '
        'cmdHistBudProj
        '
        Me.cmdHistBudProj.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHistBudProj.Location = New System.Drawing.Point(129, 548)
        Me.cmdHistBudProj.Name = "cmdHistBudProj"
        Me.cmdHistBudProj.Size = New System.Drawing.Size(154, 111)
        Me.cmdHistBudProj.TabIndex = 61
        Me.cmdHistBudProj.Text = "Actuals  Projections  Budget"
        Me.cmdHistBudProj.UseVisualStyleBackColor = True
        '
        'pictCompare
        '
        Me.pictCompare.Image = CType(resources.GetObject("pictCompare.Image"), System.Drawing.Image)
        Me.pictCompare.Location = New System.Drawing.Point(465, 174)
        Me.pictCompare.Name = "pictCompare"
        Me.pictCompare.Size = New System.Drawing.Size(80, 55)
        Me.pictCompare.TabIndex = 60
        Me.pictCompare.TabStop = False
        '
        'cmdByColumn
        '
        Me.cmdByColumn.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdByColumn.Location = New System.Drawing.Point(11, 381)
        Me.cmdByColumn.Name = "cmdByColumn"
        Me.cmdByColumn.Size = New System.Drawing.Size(105, 28)
        Me.cmdByColumn.TabIndex = 59
        Me.cmdByColumn.Text = "By Column"
        Me.cmdByColumn.UseVisualStyleBackColor = True
        '
        'cmdByRow
        '
        Me.cmdByRow.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdByRow.Location = New System.Drawing.Point(7, 335)
        Me.cmdByRow.Name = "cmdByRow"
        Me.cmdByRow.Size = New System.Drawing.Size(105, 28)
        Me.cmdByRow.TabIndex = 58
        Me.cmdByRow.Text = "By Row"
        Me.cmdByRow.UseVisualStyleBackColor = True
        '
        'cmdCompany
        '
        Me.cmdCompany.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCompany.Location = New System.Drawing.Point(7, 290)
        Me.cmdCompany.Name = "cmdCompany"
        Me.cmdCompany.Size = New System.Drawing.Size(105, 28)
        Me.cmdCompany.TabIndex = 57
        Me.cmdCompany.Text = "Company"
        Me.cmdCompany.UseVisualStyleBackColor = True
        '
        'checkboxCalcAutoElims
        '
        Me.checkboxCalcAutoElims.AutoSize = True
        Me.checkboxCalcAutoElims.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkboxCalcAutoElims.Location = New System.Drawing.Point(11, 260)
        Me.checkboxCalcAutoElims.Name = "checkboxCalcAutoElims"
        Me.checkboxCalcAutoElims.Size = New System.Drawing.Size(108, 19)
        Me.checkboxCalcAutoElims.TabIndex = 56
        Me.checkboxCalcAutoElims.Text = "Auto Calc Elims"
        Me.checkboxCalcAutoElims.UseVisualStyleBackColor = True
        '
        'pictPause
        '
        Me.pictPause.Image = CType(resources.GetObject("pictPause.Image"), System.Drawing.Image)
        Me.pictPause.Location = New System.Drawing.Point(539, 609)
        Me.pictPause.Name = "pictPause"
        Me.pictPause.Size = New System.Drawing.Size(35, 33)
        Me.pictPause.TabIndex = 55
        Me.pictPause.TabStop = False
        '
        'PictPlay
        '
        Me.PictPlay.Image = CType(resources.GetObject("PictPlay.Image"), System.Drawing.Image)
        Me.PictPlay.Location = New System.Drawing.Point(484, 609)
        Me.PictPlay.Name = "PictPlay"
        Me.PictPlay.Size = New System.Drawing.Size(34, 31)
        Me.PictPlay.TabIndex = 54
        Me.PictPlay.TabStop = False
        '
        'lblGraphCollection
        '
        Me.lblGraphCollection.AutoSize = True
        Me.lblGraphCollection.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGraphCollection.Location = New System.Drawing.Point(14, 148)
        Me.lblGraphCollection.Name = "lblGraphCollection"
        Me.lblGraphCollection.Size = New System.Drawing.Size(87, 14)
        Me.lblGraphCollection.TabIndex = 53
        Me.lblGraphCollection.Text = "Report Package:"
        '
        'cmdCalcConsolidation
        '
        Me.cmdCalcConsolidation.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalcConsolidation.Location = New System.Drawing.Point(4, 228)
        Me.cmdCalcConsolidation.Name = "cmdCalcConsolidation"
        Me.cmdCalcConsolidation.Size = New System.Drawing.Size(118, 26)
        Me.cmdCalcConsolidation.TabIndex = 52
        Me.cmdCalcConsolidation.Text = "Calc Consolidation"
        Me.cmdCalcConsolidation.UseVisualStyleBackColor = True
        '
        'checkLockScale
        '
        Me.checkLockScale.AutoSize = True
        Me.checkLockScale.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkLockScale.Location = New System.Drawing.Point(104, 207)
        Me.checkLockScale.Name = "checkLockScale"
        Me.checkLockScale.Size = New System.Drawing.Size(81, 18)
        Me.checkLockScale.TabIndex = 51
        Me.checkLockScale.Text = "Lock Scale"
        Me.checkLockScale.UseVisualStyleBackColor = True
        Me.checkLockScale.Visible = False
        '
        'checkNotes
        '
        Me.checkNotes.AutoSize = True
        Me.checkNotes.Checked = True
        Me.checkNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkNotes.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkNotes.Location = New System.Drawing.Point(30, 208)
        Me.checkNotes.Name = "checkNotes"
        Me.checkNotes.Size = New System.Drawing.Size(58, 18)
        Me.checkNotes.TabIndex = 50
        Me.checkNotes.Text = "Notes"
        Me.checkNotes.UseVisualStyleBackColor = True
        Me.checkNotes.Visible = False
        '
        'lblGrCount
        '
        Me.lblGrCount.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrCount.Location = New System.Drawing.Point(422, 611)
        Me.lblGrCount.Name = "lblGrCount"
        Me.lblGrCount.Size = New System.Drawing.Size(56, 29)
        Me.lblGrCount.TabIndex = 49
        Me.lblGrCount.Text = "0"
        Me.lblGrCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTimeLeft
        '
        Me.lblTimeLeft.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeLeft.Location = New System.Drawing.Point(348, 613)
        Me.lblTimeLeft.Name = "lblTimeLeft"
        Me.lblTimeLeft.Size = New System.Drawing.Size(56, 29)
        Me.lblTimeLeft.TabIndex = 48
        Me.lblTimeLeft.Text = "2:00"
        Me.lblTimeLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pictFootball
        '
        Me.pictFootball.Image = CType(resources.GetObject("pictFootball.Image"), System.Drawing.Image)
        Me.pictFootball.Location = New System.Drawing.Point(259, 611)
        Me.pictFootball.Name = "pictFootball"
        Me.pictFootball.Size = New System.Drawing.Size(60, 39)
        Me.pictFootball.TabIndex = 47
        Me.pictFootball.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictFootball, "Two Minute Drill" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "How many graphs can you view in 2 Mintues?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.pictFootball.Visible = False
        '
        'pictMiddle
        '
        Me.pictMiddle.Image = CType(resources.GetObject("pictMiddle.Image"), System.Drawing.Image)
        Me.pictMiddle.Location = New System.Drawing.Point(220, 184)
        Me.pictMiddle.Name = "pictMiddle"
        Me.pictMiddle.Size = New System.Drawing.Size(63, 41)
        Me.pictMiddle.TabIndex = 46
        Me.pictMiddle.TabStop = False
        '
        'pictRight
        '
        Me.pictRight.Image = CType(resources.GetObject("pictRight.Image"), System.Drawing.Image)
        Me.pictRight.Location = New System.Drawing.Point(408, 184)
        Me.pictRight.Name = "pictRight"
        Me.pictRight.Size = New System.Drawing.Size(49, 45)
        Me.pictRight.TabIndex = 45
        Me.pictRight.TabStop = False
        '
        'pictLeft
        '
        Me.pictLeft.Image = CType(resources.GetObject("pictLeft.Image"), System.Drawing.Image)
        Me.pictLeft.Location = New System.Drawing.Point(326, 184)
        Me.pictLeft.Name = "pictLeft"
        Me.pictLeft.Size = New System.Drawing.Size(47, 44)
        Me.pictLeft.TabIndex = 44
        Me.pictLeft.TabStop = False
        '
        'comboRPK
        '
        Me.comboRPK.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboRPK.FormattingEnabled = True
        Me.comboRPK.Location = New System.Drawing.Point(140, 161)
        Me.comboRPK.Name = "comboRPK"
        Me.comboRPK.Size = New System.Drawing.Size(251, 22)
        Me.comboRPK.TabIndex = 43
        '
        'lblGraphRPKIndicator
        '
        Me.lblGraphRPKIndicator.AutoSize = True
        Me.lblGraphRPKIndicator.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGraphRPKIndicator.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblGraphRPKIndicator.Location = New System.Drawing.Point(140, 179)
        Me.lblGraphRPKIndicator.Name = "lblGraphRPKIndicator"
        Me.lblGraphRPKIndicator.Size = New System.Drawing.Size(36, 18)
        Me.lblGraphRPKIndicator.TabIndex = 40
        Me.lblGraphRPKIndicator.Text = "****"
        '
        'lblLag
        '
        Me.lblLag.AutoSize = True
        Me.lblLag.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLag.Location = New System.Drawing.Point(431, 153)
        Me.lblLag.Name = "lblLag"
        Me.lblLag.Size = New System.Drawing.Size(71, 18)
        Me.lblLag.TabIndex = 39
        Me.lblLag.Text = "Advance"
        '
        'spinLagPeriods
        '
        Me.spinLagPeriods.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spinLagPeriods.Location = New System.Drawing.Point(507, 151)
        Me.spinLagPeriods.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.spinLagPeriods.Name = "spinLagPeriods"
        Me.spinLagPeriods.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spinLagPeriods.Size = New System.Drawing.Size(45, 31)
        Me.spinLagPeriods.TabIndex = 38
        '
        'pictRoll
        '
        Me.pictRoll.Image = CType(resources.GetObject("pictRoll.Image"), System.Drawing.Image)
        Me.pictRoll.Location = New System.Drawing.Point(516, 178)
        Me.pictRoll.Name = "pictRoll"
        Me.pictRoll.Size = New System.Drawing.Size(52, 52)
        Me.pictRoll.TabIndex = 34
        Me.pictRoll.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictRoll, "Show Moving Average" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'lblNumReports
        '
        Me.lblNumReports.AutoSize = True
        Me.lblNumReports.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumReports.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumReports.Location = New System.Drawing.Point(397, 161)
        Me.lblNumReports.Name = "lblNumReports"
        Me.lblNumReports.Size = New System.Drawing.Size(17, 20)
        Me.lblNumReports.TabIndex = 32
        Me.lblNumReports.Text = "0"
        '
        'gboxDateRange
        '
        Me.gboxDateRange.Controls.Add(Me.cmdLargeClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdLargeNotClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdMediumClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdMediumNotClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdSmallClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdSmallNotClicked)
        Me.gboxDateRange.Controls.Add(Me.cmdPriorFcsts)
        Me.gboxDateRange.Controls.Add(Me.cmdSmall)
        Me.gboxDateRange.Controls.Add(Me.cmdMedium)
        Me.gboxDateRange.Controls.Add(Me.cmdLarge)
        Me.gboxDateRange.Controls.Add(Me.cmdCustom)
        Me.gboxDateRange.Controls.Add(Me.comboLastColName)
        Me.gboxDateRange.Controls.Add(Me.comboFirstColName)
        Me.gboxDateRange.Location = New System.Drawing.Point(23, 1)
        Me.gboxDateRange.Name = "gboxDateRange"
        Me.gboxDateRange.Size = New System.Drawing.Size(529, 79)
        Me.gboxDateRange.TabIndex = 21
        Me.gboxDateRange.TabStop = False
        '
        'cmdLargeClicked
        '
        Me.cmdLargeClicked.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdLargeClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLargeClicked.ForeColor = System.Drawing.Color.White
        Me.cmdLargeClicked.Image = CType(resources.GetObject("cmdLargeClicked.Image"), System.Drawing.Image)
        Me.cmdLargeClicked.Location = New System.Drawing.Point(178, 22)
        Me.cmdLargeClicked.Name = "cmdLargeClicked"
        Me.cmdLargeClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdLargeClicked.TabIndex = 64
        Me.cmdLargeClicked.UseVisualStyleBackColor = False
        Me.cmdLargeClicked.Visible = False
        '
        'cmdLargeNotClicked
        '
        Me.cmdLargeNotClicked.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdLargeNotClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLargeNotClicked.ForeColor = System.Drawing.Color.White
        Me.cmdLargeNotClicked.Image = CType(resources.GetObject("cmdLargeNotClicked.Image"), System.Drawing.Image)
        Me.cmdLargeNotClicked.Location = New System.Drawing.Point(259, 56)
        Me.cmdLargeNotClicked.Name = "cmdLargeNotClicked"
        Me.cmdLargeNotClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdLargeNotClicked.TabIndex = 63
        Me.cmdLargeNotClicked.UseVisualStyleBackColor = False
        Me.cmdLargeNotClicked.Visible = False
        '
        'cmdMediumClicked
        '
        Me.cmdMediumClicked.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdMediumClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMediumClicked.ForeColor = System.Drawing.Color.White
        Me.cmdMediumClicked.Image = CType(resources.GetObject("cmdMediumClicked.Image"), System.Drawing.Image)
        Me.cmdMediumClicked.Location = New System.Drawing.Point(251, 48)
        Me.cmdMediumClicked.Name = "cmdMediumClicked"
        Me.cmdMediumClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdMediumClicked.TabIndex = 62
        Me.cmdMediumClicked.UseVisualStyleBackColor = False
        Me.cmdMediumClicked.Visible = False
        '
        'cmdMediumNotClicked
        '
        Me.cmdMediumNotClicked.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdMediumNotClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMediumNotClicked.ForeColor = System.Drawing.Color.White
        Me.cmdMediumNotClicked.Image = CType(resources.GetObject("cmdMediumNotClicked.Image"), System.Drawing.Image)
        Me.cmdMediumNotClicked.Location = New System.Drawing.Point(243, 40)
        Me.cmdMediumNotClicked.Name = "cmdMediumNotClicked"
        Me.cmdMediumNotClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdMediumNotClicked.TabIndex = 61
        Me.cmdMediumNotClicked.UseVisualStyleBackColor = False
        Me.cmdMediumNotClicked.Visible = False
        '
        'cmdSmallClicked
        '
        Me.cmdSmallClicked.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdSmallClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmallClicked.ForeColor = System.Drawing.Color.Black
        Me.cmdSmallClicked.Image = CType(resources.GetObject("cmdSmallClicked.Image"), System.Drawing.Image)
        Me.cmdSmallClicked.Location = New System.Drawing.Point(93, 40)
        Me.cmdSmallClicked.Name = "cmdSmallClicked"
        Me.cmdSmallClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdSmallClicked.TabIndex = 60
        Me.cmdSmallClicked.UseVisualStyleBackColor = False
        Me.cmdSmallClicked.Visible = False
        '
        'cmdSmallNotClicked
        '
        Me.cmdSmallNotClicked.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdSmallNotClicked.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmallNotClicked.ForeColor = System.Drawing.Color.Black
        Me.cmdSmallNotClicked.Image = CType(resources.GetObject("cmdSmallNotClicked.Image"), System.Drawing.Image)
        Me.cmdSmallNotClicked.Location = New System.Drawing.Point(227, 24)
        Me.cmdSmallNotClicked.Name = "cmdSmallNotClicked"
        Me.cmdSmallNotClicked.Size = New System.Drawing.Size(82, 57)
        Me.cmdSmallNotClicked.TabIndex = 59
        Me.cmdSmallNotClicked.UseVisualStyleBackColor = False
        Me.cmdSmallNotClicked.Visible = False
        '
        'cmdPriorFcsts
        '
        Me.cmdPriorFcsts.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdPriorFcsts.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPriorFcsts.ForeColor = System.Drawing.Color.White
        Me.cmdPriorFcsts.Location = New System.Drawing.Point(380, MTXMaxRecentFiles)
        Me.cmdPriorFcsts.Name = "cmdPriorFcsts"
        Me.cmdPriorFcsts.Size = New System.Drawing.Size(96, 30)
        Me.cmdPriorFcsts.TabIndex = 58
        Me.cmdPriorFcsts.Text = "Prior Fcsts"
        Me.cmdPriorFcsts.UseVisualStyleBackColor = False
        Me.cmdPriorFcsts.Visible = False
        '
        'cmdSmall
        '
        Me.cmdSmall.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdSmall.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmall.ForeColor = System.Drawing.Color.Black
        Me.cmdSmall.Image = CType(resources.GetObject("cmdSmall.Image"), System.Drawing.Image)
        Me.cmdSmall.Location = New System.Drawing.Point(14, MTXMaxRecentFiles)
        Me.cmdSmall.Name = "cmdSmall"
        Me.cmdSmall.Size = New System.Drawing.Size(82, 57)
        Me.cmdSmall.TabIndex = 26
        Me.cmdSmall.UseVisualStyleBackColor = False
        '
        'cmdMedium
        '
        Me.cmdMedium.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdMedium.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMedium.ForeColor = System.Drawing.Color.White
        Me.cmdMedium.Image = CType(resources.GetObject("cmdMedium.Image"), System.Drawing.Image)
        Me.cmdMedium.Location = New System.Drawing.Point(106, MTXMaxRecentFiles)
        Me.cmdMedium.Name = "cmdMedium"
        Me.cmdMedium.Size = New System.Drawing.Size(82, 57)
        Me.cmdMedium.TabIndex = 25
        Me.cmdMedium.UseVisualStyleBackColor = False
        '
        'cmdLarge
        '
        Me.cmdLarge.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdLarge.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLarge.ForeColor = System.Drawing.Color.White
        Me.cmdLarge.Image = CType(resources.GetObject("cmdLarge.Image"), System.Drawing.Image)
        Me.cmdLarge.Location = New System.Drawing.Point(197, MTXMaxRecentFiles)
        Me.cmdLarge.Name = "cmdLarge"
        Me.cmdLarge.Size = New System.Drawing.Size(82, 57)
        Me.cmdLarge.TabIndex = 24
        Me.cmdLarge.UseVisualStyleBackColor = False
        '
        'cmdCustom
        '
        Me.cmdCustom.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdCustom.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCustom.ForeColor = System.Drawing.Color.White
        Me.cmdCustom.Location = New System.Drawing.Point(293, MTXMaxRecentFiles)
        Me.cmdCustom.Name = "cmdCustom"
        Me.cmdCustom.Size = New System.Drawing.Size(75, 30)
        Me.cmdCustom.TabIndex = 23
        Me.cmdCustom.Text = "Custom"
        Me.cmdCustom.UseVisualStyleBackColor = False
        '
        'comboLastColName
        '
        Me.comboLastColName.FormattingEnabled = True
        Me.comboLastColName.Location = New System.Drawing.Point(385, 54)
        Me.comboLastColName.Name = "comboLastColName"
        Me.comboLastColName.Size = New System.Drawing.Size(84, 21)
        Me.comboLastColName.TabIndex = 22
        '
        'comboFirstColName
        '
        Me.comboFirstColName.FormattingEnabled = True
        Me.comboFirstColName.Location = New System.Drawing.Point(284, 54)
        Me.comboFirstColName.Name = "comboFirstColName"
        Me.comboFirstColName.Size = New System.Drawing.Size(84, 21)
        Me.comboFirstColName.TabIndex = 20
        '
        'imgAddtoRP
        '
        Me.imgAddtoRP.Image = CType(resources.GetObject("imgAddtoRP.Image"), System.Drawing.Image)
        Me.imgAddtoRP.Location = New System.Drawing.Point(83, 159)
        Me.imgAddtoRP.Name = "imgAddtoRP"
        Me.imgAddtoRP.Size = New System.Drawing.Size(52, 52)
        Me.imgAddtoRP.TabIndex = 31
        Me.imgAddtoRP.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgAddtoRP, "Save graph to report package (RPK)")
        '
        'pictPrint
        '
        Me.pictPrint.Image = CType(resources.GetObject("pictPrint.Image"), System.Drawing.Image)
        Me.pictPrint.Location = New System.Drawing.Point(28, 159)
        Me.pictPrint.Name = "pictPrint"
        Me.pictPrint.Size = New System.Drawing.Size(52, 52)
        Me.pictPrint.TabIndex = 30
        Me.pictPrint.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictPrint, "Print graph after selecting printer")
        '
        'gboxForecastMethod
        '
        Me.gboxForecastMethod.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gboxForecastMethod.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gboxForecastMethod.ContextMenuStrip = Me.ContextMenuStrip1
        Me.gboxForecastMethod.Controls.Add(Me.txtMovingAverage)
        Me.gboxForecastMethod.Controls.Add(Me.optMovingAverage)
        Me.gboxForecastMethod.Controls.Add(Me.optFillwithBudget)
        Me.gboxForecastMethod.Controls.Add(Me.optYTDAverage)
        Me.gboxForecastMethod.Controls.Add(Me.lblPercent)
        Me.gboxForecastMethod.Controls.Add(Me.txtPercentGrowth)
        Me.gboxForecastMethod.Controls.Add(Me.optPercentGrowth)
        Me.gboxForecastMethod.Controls.Add(Me.optSeasonalForecast)
        Me.gboxForecastMethod.Controls.Add(Me.optSimpleTrend)
        Me.gboxForecastMethod.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxForecastMethod.Location = New System.Drawing.Point(64, 84)
        Me.gboxForecastMethod.Name = "gboxForecastMethod"
        Me.gboxForecastMethod.Size = New System.Drawing.Size(558, 76)
        Me.gboxForecastMethod.TabIndex = 1
        Me.gboxForecastMethod.TabStop = False
        Me.gboxForecastMethod.Text = "Forecast Method"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetForecastPeriodsToolStripMenuItem, Me.UndoToolStripMenuItem, Me.TurnAutoNotesOffToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(180, 70)
        '
        'SetForecastPeriodsToolStripMenuItem
        '
        Me.SetForecastPeriodsToolStripMenuItem.Name = "SetForecastPeriodsToolStripMenuItem"
        Me.SetForecastPeriodsToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SetForecastPeriodsToolStripMenuItem.Text = "Set Forecast Periods"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'TurnAutoNotesOffToolStripMenuItem
        '
        Me.TurnAutoNotesOffToolStripMenuItem.Name = "TurnAutoNotesOffToolStripMenuItem"
        Me.TurnAutoNotesOffToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.TurnAutoNotesOffToolStripMenuItem.Text = "Automatic Notes"
        '
        'txtMovingAverage
        '
        Me.txtMovingAverage.Location = New System.Drawing.Point(482, 43)
        Me.txtMovingAverage.Name = "txtMovingAverage"
        Me.txtMovingAverage.Size = New System.Drawing.Size(30, 26)
        Me.txtMovingAverage.TabIndex = 47
        Me.txtMovingAverage.Text = "12"
        '
        'optMovingAverage
        '
        Me.optMovingAverage.AutoSize = True
        Me.optMovingAverage.Location = New System.Drawing.Point(351, 45)
        Me.optMovingAverage.Name = "optMovingAverage"
        Me.optMovingAverage.Size = New System.Drawing.Size(127, 22)
        Me.optMovingAverage.TabIndex = 46
        Me.optMovingAverage.Text = "Moving Average"
        Me.optMovingAverage.UseVisualStyleBackColor = True
        '
        'optFillwithBudget
        '
        Me.optFillwithBudget.AutoSize = True
        Me.optFillwithBudget.Location = New System.Drawing.Point(180, 46)
        Me.optFillwithBudget.Name = "optFillwithBudget"
        Me.optFillwithBudget.Size = New System.Drawing.Size(123, 22)
        Me.optFillwithBudget.TabIndex = 45
        Me.optFillwithBudget.Text = "Fill with Budget"
        Me.optFillwithBudget.UseVisualStyleBackColor = True
        '
        'optYTDAverage
        '
        Me.optYTDAverage.AutoSize = True
        Me.optYTDAverage.Location = New System.Drawing.Point(12, 46)
        Me.optYTDAverage.Name = "optYTDAverage"
        Me.optYTDAverage.Size = New System.Drawing.Size(104, 22)
        Me.optYTDAverage.TabIndex = 43
        Me.optYTDAverage.Text = "YTD Average"
        Me.optYTDAverage.UseVisualStyleBackColor = True
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(517, 20)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(19, 18)
        Me.lblPercent.TabIndex = 42
        Me.lblPercent.Text = "%"
        '
        'txtPercentGrowth
        '
        Me.txtPercentGrowth.Location = New System.Drawing.Point(481, 14)
        Me.txtPercentGrowth.Name = "txtPercentGrowth"
        Me.txtPercentGrowth.Size = New System.Drawing.Size(30, 26)
        Me.txtPercentGrowth.TabIndex = 41
        '
        'optPercentGrowth
        '
        Me.optPercentGrowth.AutoSize = True
        Me.optPercentGrowth.Location = New System.Drawing.Point(351, 22)
        Me.optPercentGrowth.Name = "optPercentGrowth"
        Me.optPercentGrowth.Size = New System.Drawing.Size(124, 22)
        Me.optPercentGrowth.TabIndex = 40
        Me.optPercentGrowth.Text = "Percent Growth"
        Me.optPercentGrowth.UseVisualStyleBackColor = True
        '
        'optSeasonalForecast
        '
        Me.optSeasonalForecast.AutoSize = True
        Me.optSeasonalForecast.Location = New System.Drawing.Point(12, 22)
        Me.optSeasonalForecast.Name = "optSeasonalForecast"
        Me.optSeasonalForecast.Size = New System.Drawing.Size(136, 22)
        Me.optSeasonalForecast.TabIndex = 39
        Me.optSeasonalForecast.Text = "Seasonal Forecast"
        Me.optSeasonalForecast.UseVisualStyleBackColor = True
        '
        'optSimpleTrend
        '
        Me.optSimpleTrend.AutoSize = True
        Me.optSimpleTrend.Location = New System.Drawing.Point(180, 22)
        Me.optSimpleTrend.Name = "optSimpleTrend"
        Me.optSimpleTrend.Size = New System.Drawing.Size(107, 22)
        Me.optSimpleTrend.TabIndex = 1
        Me.optSimpleTrend.Text = "Simple Trend"
        Me.optSimpleTrend.UseVisualStyleBackColor = True
        '
        'cmdBrowseHierarchyFile
        '
        Me.cmdBrowseHierarchyFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseHierarchyFile.Location = New System.Drawing.Point(465, 444)
        Me.cmdBrowseHierarchyFile.Name = "cmdBrowseHierarchyFile"
        Me.cmdBrowseHierarchyFile.Size = New System.Drawing.Size(75, 25)
        Me.cmdBrowseHierarchyFile.TabIndex = 20
        Me.cmdBrowseHierarchyFile.Text = "Browse"
        Me.cmdBrowseHierarchyFile.UseVisualStyleBackColor = True
        Me.cmdBrowseHierarchyFile.Visible = False
        '
        'txtHierarchyFile
        '
        Me.txtHierarchyFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHierarchyFile.Location = New System.Drawing.Point(117, 449)
        Me.txtHierarchyFile.Name = "txtHierarchyFile"
        Me.txtHierarchyFile.Size = New System.Drawing.Size(445, 20)
        Me.txtHierarchyFile.TabIndex = 19
        Me.txtHierarchyFile.Visible = False
        '
        'lblHierarchyFile
        '
        Me.lblHierarchyFile.AutoSize = True
        Me.lblHierarchyFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHierarchyFile.Location = New System.Drawing.Point(21, 446)
        Me.lblHierarchyFile.Name = "lblHierarchyFile"
        Me.lblHierarchyFile.Size = New System.Drawing.Size(90, 18)
        Me.lblHierarchyFile.TabIndex = 18
        Me.lblHierarchyFile.Text = "Hierarchy file"
        Me.lblHierarchyFile.Visible = False
        '
        'treeConsol
        '
        Me.treeConsol.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.treeConsol.Location = New System.Drawing.Point(110, 478)
        Me.treeConsol.Name = "treeConsol"
        Me.treeConsol.Size = New System.Drawing.Size(504, 114)
        Me.treeConsol.TabIndex = 17
        Me.treeConsol.Visible = False
        '
        'lblRSquared
        '
        Me.lblRSquared.AutoSize = True
        Me.lblRSquared.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRSquared.ForeColor = System.Drawing.Color.Red
        Me.lblRSquared.Location = New System.Drawing.Point(46, 626)
        Me.lblRSquared.Name = "lblRSquared"
        Me.lblRSquared.Size = New System.Drawing.Size(76, 18)
        Me.lblRSquared.TabIndex = 16
        Me.lblRSquared.Text = "R-Squared:"
        '
        'dvchartanchor
        '
        Me.dvchartanchor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dvchartanchor.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dvchartanchor.BorderSkin.PageColor = System.Drawing.SystemColors.ControlLight
        Me.dvchartanchor.BorderSkin.SkinStyle = System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle.FrameThin5
        ChartArea1.Name = "ChartArea1"
        Me.dvchartanchor.ChartAreas.Add(ChartArea1)
        Me.dvchartanchor.ContextMenuStrip = Me.ContextMenuGraph
        Legend1.Name = "Legend1"
        Me.dvchartanchor.Legends.Add(Legend1)
        Me.dvchartanchor.Location = New System.Drawing.Point(24, 422)
        Me.dvchartanchor.Name = "dvchartanchor"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.dvchartanchor.Series.Add(Series1)
        Me.dvchartanchor.Size = New System.Drawing.Size(632, 188)
        Me.dvchartanchor.TabIndex = 15
        Me.dvchartanchor.Text = "Chart1"
        Me.ToolTip1.SetToolTip(Me.dvchartanchor, "Anchor")
        Me.dvchartanchor.Visible = False
        '
        'ContextMenuGraph
        '
        Me.ContextMenuGraph.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnterEditNoteToolStripMenuItem, Me.ShowNotesToolStripMenuItem, Me.LockScaleToolStripMenuItem, Me.TimeDelayForSlideshowToolStripMenuItem, Me.Add4QuadGraphsToCollectionToolStripMenuItem, Me.ClipboardImageSizeToolStripMenuItem})
        Me.ContextMenuGraph.Name = "ContextMenuGraph"
        Me.ContextMenuGraph.Size = New System.Drawing.Size(274, 158)
        '
        'EnterEditNoteToolStripMenuItem
        '
        Me.EnterEditNoteToolStripMenuItem.Name = "EnterEditNoteToolStripMenuItem"
        Me.EnterEditNoteToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.EnterEditNoteToolStripMenuItem.Text = "Enter / Edit Note..."
        '
        'ShowNotesToolStripMenuItem
        '
        Me.ShowNotesToolStripMenuItem.Name = "ShowNotesToolStripMenuItem"
        Me.ShowNotesToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.ShowNotesToolStripMenuItem.Text = "Show Notes"
        '
        'LockScaleToolStripMenuItem
        '
        Me.LockScaleToolStripMenuItem.Name = "LockScaleToolStripMenuItem"
        Me.LockScaleToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.LockScaleToolStripMenuItem.Text = "Lock Scale"
        '
        'TimeDelayForSlideshowToolStripMenuItem
        '
        Me.TimeDelayForSlideshowToolStripMenuItem.Name = "TimeDelayForSlideshowToolStripMenuItem"
        Me.TimeDelayForSlideshowToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TimeDelayForSlideshowToolStripMenuItem.Text = "Time Delay for Slideshow"
        '
        'Add4QuadGraphsToCollectionToolStripMenuItem
        '
        Me.Add4QuadGraphsToCollectionToolStripMenuItem.Name = "Add4QuadGraphsToCollectionToolStripMenuItem"
        Me.Add4QuadGraphsToCollectionToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.Add4QuadGraphsToCollectionToolStripMenuItem.Text = "Add 4Quad Graphs to Report Package"
        '
        'dvchart
        '
        Me.dvchart.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dvchart.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dvchart.BackImageTransparentColor = System.Drawing.SystemColors.ControlText
        Me.dvchart.BackSecondaryColor = System.Drawing.SystemColors.ActiveCaption
        Me.dvchart.BorderlineColor = System.Drawing.Color.Maroon
        Me.dvchart.BorderlineWidth = 5
        Me.dvchart.BorderSkin.BackSecondaryColor = System.Drawing.SystemColors.ControlLightLight
        Me.dvchart.BorderSkin.PageColor = System.Drawing.SystemColors.ControlLight
        Me.dvchart.BorderSkin.SkinStyle = System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle.FrameThin5
        ChartArea2.Name = "ChartArea1"
        Me.dvchart.ChartAreas.Add(ChartArea2)
        Me.dvchart.ContextMenuStrip = Me.ContextMenuGraph
        Legend2.Name = "Legend1"
        Me.dvchart.Legends.Add(Legend2)
        Me.dvchart.Location = New System.Drawing.Point(24, 231)
        Me.dvchart.Name = "dvchart"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.dvchart.Series.Add(Series2)
        Me.dvchart.Size = New System.Drawing.Size(632, 377)
        Me.dvchart.TabIndex = 14
        Me.dvchart.Text = "Chart1"
        '
        'imgAnchor2
        '
        Me.imgAnchor2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgAnchor2.Image = CType(resources.GetObject("imgAnchor2.Image"), System.Drawing.Image)
        Me.imgAnchor2.Location = New System.Drawing.Point(566, 228)
        Me.imgAnchor2.Name = "imgAnchor2"
        Me.imgAnchor2.Size = New System.Drawing.Size(45, 47)
        Me.imgAnchor2.TabIndex = 12
        Me.imgAnchor2.TabStop = False
        Me.imgAnchor2.Visible = False
        '
        'imgAnchor
        '
        Me.imgAnchor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgAnchor.Image = CType(resources.GetObject("imgAnchor.Image"), System.Drawing.Image)
        Me.imgAnchor.Location = New System.Drawing.Point(570, 179)
        Me.imgAnchor.Name = "imgAnchor"
        Me.imgAnchor.Size = New System.Drawing.Size(45, 47)
        Me.imgAnchor.TabIndex = 11
        Me.imgAnchor.TabStop = False
        Me.imgAnchor.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.MenuStrip1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.EditToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolboxToolStripMenuItem, Me.ModulesToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.SortToolStripMenuItem, Me.HelpToolStripMenuItem, Me.SplitScreenToolStripMenuItem, Me.HelpToolStripMenuItem2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1442, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCompanyToolStripMenuItem, Me.OpenCompanyToolStripMenuItem, Me.SaveCompanyToolStripMenuItem, Me.SaveCompanyAsToolStripMenuItem, Me.ToolStripSeparator5, Me.ImportDataToolStripMenuItem, Me.ExportToCSVToolStripMenuItem, Me.ExportToExcelToolStripMenuItem, Me.ExportRecordStyleForPowerBIToolStripMenuItem, Me.ToolStripSeparator1, Me.RecentToolStripMenuItem, Me.Recent2ToolStripMenuItem, Me.Recent3ToolStripMenuItem, Me.Recent4ToolStripMenuItem, Me.Recent5ToolStripMenuItem, Me.Recent6ToolStripMenuItem, Me.Recent7ToolStripMenuItem, Me.Recent8ToolStripMenuItem, Me.Recent9ToolStripMenuItem, Me.Recent10ToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripMenuItem1.Text = "File"
        '
        'NewCompanyToolStripMenuItem
        '
        Me.NewCompanyToolStripMenuItem.Name = "NewCompanyToolStripMenuItem"
        Me.NewCompanyToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.NewCompanyToolStripMenuItem.Text = "New Company..."
        '
        'OpenCompanyToolStripMenuItem
        '
        Me.OpenCompanyToolStripMenuItem.Name = "OpenCompanyToolStripMenuItem"
        Me.OpenCompanyToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.OpenCompanyToolStripMenuItem.Text = "Open Company..."
        '
        'SaveCompanyToolStripMenuItem
        '
        Me.SaveCompanyToolStripMenuItem.Name = "SaveCompanyToolStripMenuItem"
        Me.SaveCompanyToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.SaveCompanyToolStripMenuItem.Text = "Save Company"
        '
        'SaveCompanyAsToolStripMenuItem
        '
        Me.SaveCompanyAsToolStripMenuItem.Name = "SaveCompanyAsToolStripMenuItem"
        Me.SaveCompanyAsToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.SaveCompanyAsToolStripMenuItem.Text = "Save Company As..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(277, 6)
        '
        'ImportDataToolStripMenuItem
        '
        Me.ImportDataToolStripMenuItem.Name = "ImportDataToolStripMenuItem"
        Me.ImportDataToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ImportDataToolStripMenuItem.Text = "Import Data..."
        '
        'ExportToCSVToolStripMenuItem
        '
        Me.ExportToCSVToolStripMenuItem.Name = "ExportToCSVToolStripMenuItem"
        Me.ExportToCSVToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ExportToCSVToolStripMenuItem.Text = "Export to CSV... (Fast)"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel...(Slow)"
        '
        'ExportRecordStyleForPowerBIToolStripMenuItem
        '
        Me.ExportRecordStyleForPowerBIToolStripMenuItem.Name = "ExportRecordStyleForPowerBIToolStripMenuItem"
        Me.ExportRecordStyleForPowerBIToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ExportRecordStyleForPowerBIToolStripMenuItem.Text = "Export Transposed for Power BI..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(277, 6)
        '
        'RecentToolStripMenuItem
        '
        Me.RecentToolStripMenuItem.Name = "RecentToolStripMenuItem"
        Me.RecentToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.RecentToolStripMenuItem.Text = "Recent1"
        '
        'Recent2ToolStripMenuItem
        '
        Me.Recent2ToolStripMenuItem.Name = "Recent2ToolStripMenuItem"
        Me.Recent2ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent2ToolStripMenuItem.Text = "Recent2"
        '
        'Recent3ToolStripMenuItem
        '
        Me.Recent3ToolStripMenuItem.Name = "Recent3ToolStripMenuItem"
        Me.Recent3ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent3ToolStripMenuItem.Text = "Recent3"
        '
        'Recent4ToolStripMenuItem
        '
        Me.Recent4ToolStripMenuItem.Name = "Recent4ToolStripMenuItem"
        Me.Recent4ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent4ToolStripMenuItem.Text = "Recent4"
        '
        'Recent5ToolStripMenuItem
        '
        Me.Recent5ToolStripMenuItem.Name = "Recent5ToolStripMenuItem"
        Me.Recent5ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent5ToolStripMenuItem.Text = "Recent5"
        '
        'Recent6ToolStripMenuItem
        '
        Me.Recent6ToolStripMenuItem.Name = "Recent6ToolStripMenuItem"
        Me.Recent6ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent6ToolStripMenuItem.Text = "Recent6"
        '
        'Recent7ToolStripMenuItem
        '
        Me.Recent7ToolStripMenuItem.Name = "Recent7ToolStripMenuItem"
        Me.Recent7ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent7ToolStripMenuItem.Text = "Recent7"
        '
        'Recent8ToolStripMenuItem
        '
        Me.Recent8ToolStripMenuItem.Name = "Recent8ToolStripMenuItem"
        Me.Recent8ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent8ToolStripMenuItem.Text = "Recent8"
        '
        'Recent9ToolStripMenuItem
        '
        Me.Recent9ToolStripMenuItem.Name = "Recent9ToolStripMenuItem"
        Me.Recent9ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent9ToolStripMenuItem.Text = "Recent9"
        '
        'Recent10ToolStripMenuItem
        '
        Me.Recent10ToolStripMenuItem.Name = "Recent10ToolStripMenuItem"
        Me.Recent10ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Recent10ToolStripMenuItem.Text = "Recent10"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(277, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyCellsOnlyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator4, Me.CopyGraphToolStripMenuItem, Me.ClearToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CopyCellsOnlyToolStripMenuItem
        '
        Me.CopyCellsOnlyToolStripMenuItem.Name = "CopyCellsOnlyToolStripMenuItem"
        Me.CopyCellsOnlyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyCellsOnlyToolStripMenuItem.Text = "Copy Cells only.."
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(177, 6)
        '
        'CopyGraphToolStripMenuItem
        '
        Me.CopyGraphToolStripMenuItem.Name = "CopyGraphToolStripMenuItem"
        Me.CopyGraphToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyGraphToolStripMenuItem.Text = "Copy Graph"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ClearToolStripMenuItem.Text = "Clear"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompanySettingsToolStripMenuItem, Me.UserSettingsToolStripMenuItem, Me.ForecastSettingsToolStripMenuItem, Me.GraphSettingsToolStripMenuItem, Me.ConsolidationSettingsToolStripMenuItem, Me.VersionNumberToolStripMenuItem, Me.TestPrintWordDocToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(69, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'CompanySettingsToolStripMenuItem
        '
        Me.CompanySettingsToolStripMenuItem.Name = "CompanySettingsToolStripMenuItem"
        Me.CompanySettingsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CompanySettingsToolStripMenuItem.Text = "Company Settings..."
        '
        'UserSettingsToolStripMenuItem
        '
        Me.UserSettingsToolStripMenuItem.Name = "UserSettingsToolStripMenuItem"
        Me.UserSettingsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.UserSettingsToolStripMenuItem.Text = "User Settings..."
        '
        'ForecastSettingsToolStripMenuItem
        '
        Me.ForecastSettingsToolStripMenuItem.Name = "ForecastSettingsToolStripMenuItem"
        Me.ForecastSettingsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ForecastSettingsToolStripMenuItem.Text = "Forecast Settings..."
        '
        'GraphSettingsToolStripMenuItem
        '
        Me.GraphSettingsToolStripMenuItem.Name = "GraphSettingsToolStripMenuItem"
        Me.GraphSettingsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.GraphSettingsToolStripMenuItem.Text = "Graph Settings..."
        '
        'ConsolidationSettingsToolStripMenuItem
        '
        Me.ConsolidationSettingsToolStripMenuItem.Name = "ConsolidationSettingsToolStripMenuItem"
        Me.ConsolidationSettingsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ConsolidationSettingsToolStripMenuItem.Text = "Consolidation Settings..."
        '
        'VersionNumberToolStripMenuItem
        '
        Me.VersionNumberToolStripMenuItem.Name = "VersionNumberToolStripMenuItem"
        Me.VersionNumberToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.VersionNumberToolStripMenuItem.Text = "VersionNumber"
        '
        'TestPrintWordDocToolStripMenuItem
        '
        Me.TestPrintWordDocToolStripMenuItem.Name = "TestPrintWordDocToolStripMenuItem"
        Me.TestPrintWordDocToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.TestPrintWordDocToolStripMenuItem.Text = "Test Print Word Doc"
        Me.TestPrintWordDocToolStripMenuItem.Visible = False
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowConsolidationTreeToolStripMenuItem, Me.BoomerModeToolStripMenuItem, Me.LikesOnlyToolStripMenuItem, Me.ZoomToolStripMenuItem, Me.ToolStripMenuItem4, Me.ByCompanyToolStripMenuItem, Me.ByRowToolStripMenuItem, Me.ByColumnToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(52, 22)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ShowConsolidationTreeToolStripMenuItem
        '
        Me.ShowConsolidationTreeToolStripMenuItem.Name = "ShowConsolidationTreeToolStripMenuItem"
        Me.ShowConsolidationTreeToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowConsolidationTreeToolStripMenuItem.Text = "Show Consolidation Tree"
        '
        'BoomerModeToolStripMenuItem
        '
        Me.BoomerModeToolStripMenuItem.Name = "BoomerModeToolStripMenuItem"
        Me.BoomerModeToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.BoomerModeToolStripMenuItem.Text = "Boomer Mode"
        '
        'LikesOnlyToolStripMenuItem
        '
        Me.LikesOnlyToolStripMenuItem.Name = "LikesOnlyToolStripMenuItem"
        Me.LikesOnlyToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.LikesOnlyToolStripMenuItem.Text = "Likes only"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ZoomToolStripMenuItem.Text = "Zoom..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem5.Text = "200%"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem6.Text = "150%"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem7.Text = "125%"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem8.Text = "100%"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem9.Text = "75%"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem10.Text = "50%"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(225, 6)
        '
        'ByCompanyToolStripMenuItem
        '
        Me.ByCompanyToolStripMenuItem.Checked = True
        Me.ByCompanyToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ByCompanyToolStripMenuItem.Name = "ByCompanyToolStripMenuItem"
        Me.ByCompanyToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ByCompanyToolStripMenuItem.Text = "Company View"
        '
        'ByRowToolStripMenuItem
        '
        Me.ByRowToolStripMenuItem.Name = "ByRowToolStripMenuItem"
        Me.ByRowToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ByRowToolStripMenuItem.Text = "By Row View"
        '
        'ByColumnToolStripMenuItem
        '
        Me.ByColumnToolStripMenuItem.Name = "ByColumnToolStripMenuItem"
        Me.ByColumnToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ByColumnToolStripMenuItem.Text = "By Column View"
        '
        'ToolboxToolStripMenuItem
        '
        Me.ToolboxToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalcToolStripMenuItem, Me.SetLastActualDayToolStripMenuItem, Me.SetLastActualMonthToolStripMenuItem, Me.AddMatrixFileToolStripMenuItem, Me.SubtractMatrixFileToolStripMenuItem, Me.DivideByMatrixFileToolStripMenuItem, Me.PercentOfMatrixFileToolStripMenuItem, Me.ToolStripSeparator2, Me.RolloverToolStripMenuItem, Me.MigrateDataFromAnotherModelToolStripMenuItem, Me.CalculateAllFilesInFolderToolStripMenuItem, Me.ToolStripSeparator3, Me.CopyProjectionsToNextYearBudgetToolStripMenuItem, Me.CopyProjectionsToCurrentYearBudgetToolStripMenuItem, Me.CopyNextYearBudgetToProjectionsToolStripMenuItem, Me.CopyCurrentYearBudgetToProjectionsToolStripMenuItem, Me.ToolStripSeparator6, Me.KeyGeneratorToolStripMenuItem, Me.LogProjectionsToolStripMenuItem, Me.RestoreProjectionsToolStripMenuItem, Me.EditMatrixVariablesToolStripMenuItem, Me.ToolStripSeparator7, Me.ZeroMatrixToolStripMenuItem})
        Me.ToolboxToolStripMenuItem.Name = "ToolboxToolStripMenuItem"
        Me.ToolboxToolStripMenuItem.Size = New System.Drawing.Size(69, 22)
        Me.ToolboxToolStripMenuItem.Text = "Toolbox"
        '
        'CalcToolStripMenuItem
        '
        Me.CalcToolStripMenuItem.Name = "CalcToolStripMenuItem"
        Me.CalcToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CalcToolStripMenuItem.Text = "Calc"
        '
        'SetLastActualDayToolStripMenuItem
        '
        Me.SetLastActualDayToolStripMenuItem.Name = "SetLastActualDayToolStripMenuItem"
        Me.SetLastActualDayToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.SetLastActualDayToolStripMenuItem.Text = "Set Last Actual Day..."
        '
        'SetLastActualMonthToolStripMenuItem
        '
        Me.SetLastActualMonthToolStripMenuItem.Name = "SetLastActualMonthToolStripMenuItem"
        Me.SetLastActualMonthToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.SetLastActualMonthToolStripMenuItem.Text = "Set Last Actual Month..."
        '
        'AddMatrixFileToolStripMenuItem
        '
        Me.AddMatrixFileToolStripMenuItem.Name = "AddMatrixFileToolStripMenuItem"
        Me.AddMatrixFileToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.AddMatrixFileToolStripMenuItem.Text = "Add Matrix file.."
        '
        'SubtractMatrixFileToolStripMenuItem
        '
        Me.SubtractMatrixFileToolStripMenuItem.Name = "SubtractMatrixFileToolStripMenuItem"
        Me.SubtractMatrixFileToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.SubtractMatrixFileToolStripMenuItem.Text = "Subtract Matrix file..."
        '
        'DivideByMatrixFileToolStripMenuItem
        '
        Me.DivideByMatrixFileToolStripMenuItem.Name = "DivideByMatrixFileToolStripMenuItem"
        Me.DivideByMatrixFileToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.DivideByMatrixFileToolStripMenuItem.Text = "Divide by Matrix file..."
        '
        'PercentOfMatrixFileToolStripMenuItem
        '
        Me.PercentOfMatrixFileToolStripMenuItem.Name = "PercentOfMatrixFileToolStripMenuItem"
        Me.PercentOfMatrixFileToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.PercentOfMatrixFileToolStripMenuItem.Text = "Percent of Matrix file..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(318, 6)
        '
        'RolloverToolStripMenuItem
        '
        Me.RolloverToolStripMenuItem.Name = "RolloverToolStripMenuItem"
        Me.RolloverToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RolloverToolStripMenuItem.Text = "Rollover..."
        '
        'MigrateDataFromAnotherModelToolStripMenuItem
        '
        Me.MigrateDataFromAnotherModelToolStripMenuItem.Name = "MigrateDataFromAnotherModelToolStripMenuItem"
        Me.MigrateDataFromAnotherModelToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.MigrateDataFromAnotherModelToolStripMenuItem.Text = "Migrate Data from another Model..."
        '
        'CalculateAllFilesInFolderToolStripMenuItem
        '
        Me.CalculateAllFilesInFolderToolStripMenuItem.Name = "CalculateAllFilesInFolderToolStripMenuItem"
        Me.CalculateAllFilesInFolderToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CalculateAllFilesInFolderToolStripMenuItem.Text = "Calculate all files in folder..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(318, 6)
        '
        'CopyProjectionsToNextYearBudgetToolStripMenuItem
        '
        Me.CopyProjectionsToNextYearBudgetToolStripMenuItem.Name = "CopyProjectionsToNextYearBudgetToolStripMenuItem"
        Me.CopyProjectionsToNextYearBudgetToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CopyProjectionsToNextYearBudgetToolStripMenuItem.Text = "Copy Projections to Next Year Budget"
        '
        'CopyProjectionsToCurrentYearBudgetToolStripMenuItem
        '
        Me.CopyProjectionsToCurrentYearBudgetToolStripMenuItem.Name = "CopyProjectionsToCurrentYearBudgetToolStripMenuItem"
        Me.CopyProjectionsToCurrentYearBudgetToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CopyProjectionsToCurrentYearBudgetToolStripMenuItem.Text = "Copy Projections to Current Year Budget"
        '
        'CopyNextYearBudgetToProjectionsToolStripMenuItem
        '
        Me.CopyNextYearBudgetToProjectionsToolStripMenuItem.Name = "CopyNextYearBudgetToProjectionsToolStripMenuItem"
        Me.CopyNextYearBudgetToProjectionsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CopyNextYearBudgetToProjectionsToolStripMenuItem.Text = "Copy Next Year Budget to Projections"
        '
        'CopyCurrentYearBudgetToProjectionsToolStripMenuItem
        '
        Me.CopyCurrentYearBudgetToProjectionsToolStripMenuItem.Name = "CopyCurrentYearBudgetToProjectionsToolStripMenuItem"
        Me.CopyCurrentYearBudgetToProjectionsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.CopyCurrentYearBudgetToProjectionsToolStripMenuItem.Text = "Copy Current Year Budget to Projections"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(318, 6)
        '
        'KeyGeneratorToolStripMenuItem
        '
        Me.KeyGeneratorToolStripMenuItem.Name = "KeyGeneratorToolStripMenuItem"
        Me.KeyGeneratorToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.KeyGeneratorToolStripMenuItem.Text = "Key Generator"
        '
        'LogProjectionsToolStripMenuItem
        '
        Me.LogProjectionsToolStripMenuItem.Name = "LogProjectionsToolStripMenuItem"
        Me.LogProjectionsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.LogProjectionsToolStripMenuItem.Text = "Save Forecast"
        '
        'RestoreProjectionsToolStripMenuItem
        '
        Me.RestoreProjectionsToolStripMenuItem.Name = "RestoreProjectionsToolStripMenuItem"
        Me.RestoreProjectionsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RestoreProjectionsToolStripMenuItem.Text = "Restore Forecast"
        '
        'EditMatrixVariablesToolStripMenuItem
        '
        Me.EditMatrixVariablesToolStripMenuItem.Name = "EditMatrixVariablesToolStripMenuItem"
        Me.EditMatrixVariablesToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.EditMatrixVariablesToolStripMenuItem.Text = "Edit Matrix Variables"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(318, 6)
        '
        'ZeroMatrixToolStripMenuItem
        '
        Me.ZeroMatrixToolStripMenuItem.Name = "ZeroMatrixToolStripMenuItem"
        Me.ZeroMatrixToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.ZeroMatrixToolStripMenuItem.Text = "Zero Matrix..."
        '
        'ModulesToolStripMenuItem
        '
        Me.ModulesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutomatorToolStripMenuItem, Me.ConsolidatorToolStripMenuItem, Me.ConsolCreateListToolStripMenuItem, Me.MediatorToolStripMenuItem, Me.MyAppletsToolStripMenuItem, Me.RowMapperToolStripMenuItem, Me.ExpectedLifeCalculatorToolStripMenuItem, Me.CloneModelToolStripMenuItem, Me.CleaveAModelToolStripMenuItem, Me.ReportListEditorToolStripMenuItem, Me.ReportColumnSetListEditorToolStripMenuItem})
        Me.ModulesToolStripMenuItem.Name = "ModulesToolStripMenuItem"
        Me.ModulesToolStripMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.ModulesToolStripMenuItem.Text = "Modules"
        '
        'AutomatorToolStripMenuItem
        '
        Me.AutomatorToolStripMenuItem.Name = "AutomatorToolStripMenuItem"
        Me.AutomatorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.AutomatorToolStripMenuItem.Text = "Automator..."
        '
        'ConsolidatorToolStripMenuItem
        '
        Me.ConsolidatorToolStripMenuItem.Name = "ConsolidatorToolStripMenuItem"
        Me.ConsolidatorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ConsolidatorToolStripMenuItem.Text = "Consolidator..."
        '
        'ConsolCreateListToolStripMenuItem
        '
        Me.ConsolCreateListToolStripMenuItem.Name = "ConsolCreateListToolStripMenuItem"
        Me.ConsolCreateListToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ConsolCreateListToolStripMenuItem.Text = "Consolidation List Creator..."
        '
        'MediatorToolStripMenuItem
        '
        Me.MediatorToolStripMenuItem.Name = "MediatorToolStripMenuItem"
        Me.MediatorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.MediatorToolStripMenuItem.Text = "Mediator..."
        '
        'MyAppletsToolStripMenuItem
        '
        Me.MyAppletsToolStripMenuItem.Name = "MyAppletsToolStripMenuItem"
        Me.MyAppletsToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.MyAppletsToolStripMenuItem.Text = "My Applets..."
        '
        'RowMapperToolStripMenuItem
        '
        Me.RowMapperToolStripMenuItem.Name = "RowMapperToolStripMenuItem"
        Me.RowMapperToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.RowMapperToolStripMenuItem.Text = "Row Mapper..."
        '
        'ExpectedLifeCalculatorToolStripMenuItem
        '
        Me.ExpectedLifeCalculatorToolStripMenuItem.Name = "ExpectedLifeCalculatorToolStripMenuItem"
        Me.ExpectedLifeCalculatorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ExpectedLifeCalculatorToolStripMenuItem.Text = "Expected Life Calculator..."
        '
        'CloneModelToolStripMenuItem
        '
        Me.CloneModelToolStripMenuItem.Name = "CloneModelToolStripMenuItem"
        Me.CloneModelToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.CloneModelToolStripMenuItem.Text = "Clone a Model..."
        '
        'CleaveAModelToolStripMenuItem
        '
        Me.CleaveAModelToolStripMenuItem.Name = "CleaveAModelToolStripMenuItem"
        Me.CleaveAModelToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.CleaveAModelToolStripMenuItem.Text = "Cleave a Model..."
        '
        'ReportListEditorToolStripMenuItem
        '
        Me.ReportListEditorToolStripMenuItem.Name = "ReportListEditorToolStripMenuItem"
        Me.ReportListEditorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ReportListEditorToolStripMenuItem.Text = "Report List Editor..."
        '
        'ReportColumnSetListEditorToolStripMenuItem
        '
        Me.ReportColumnSetListEditorToolStripMenuItem.Name = "ReportColumnSetListEditorToolStripMenuItem"
        Me.ReportColumnSetListEditorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ReportColumnSetListEditorToolStripMenuItem.Text = "Column Set List Editor..."
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(68, 22)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'SortToolStripMenuItem
        '
        Me.SortToolStripMenuItem.Name = "SortToolStripMenuItem"
        Me.SortToolStripMenuItem.Size = New System.Drawing.Size(45, 22)
        Me.SortToolStripMenuItem.Text = "Sort"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(66, 22)
        Me.HelpToolStripMenuItem.Text = "License"
        '
        'SplitScreenToolStripMenuItem
        '
        Me.SplitScreenToolStripMenuItem.Name = "SplitScreenToolStripMenuItem"
        Me.SplitScreenToolStripMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.SplitScreenToolStripMenuItem.Text = "Split Screen"
        '
        'HelpToolStripMenuItem2
        '
        Me.HelpToolStripMenuItem2.Name = "HelpToolStripMenuItem2"
        Me.HelpToolStripMenuItem2.Size = New System.Drawing.Size(49, 22)
        Me.HelpToolStripMenuItem2.Text = "Help"
        '
        'ToolTipChart
        '
        Me.ToolTipChart.AutoPopDelay = 10000
        Me.ToolTipChart.InitialDelay = 500
        Me.ToolTipChart.ReshowDelay = 100
        Me.ToolTipChart.ShowAlways = True
        '
        'ToolTip2
        '
        Me.ToolTip2.AutomaticDelay = 100
        Me.ToolTip2.AutoPopDelay = 10000
        Me.ToolTip2.InitialDelay = 100
        Me.ToolTip2.ReshowDelay = 20
        Me.ToolTip2.ShowAlways = True
        '
        'ClipboardImageSizeToolStripMenuItem
        '
        Me.ClipboardImageSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15})
        Me.ClipboardImageSizeToolStripMenuItem.Name = "ClipboardImageSizeToolStripMenuItem"
        Me.ClipboardImageSizeToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.ClipboardImageSizeToolStripMenuItem.Text = "Clipboard Image Size.."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem11.Text = "20%"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem12.Text = "25%"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem13.Text = "33%"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem14.Text = "50%"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem15.Text = "100%"
        '
        'frmDashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1442, 695)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmDashboard"
        Me.Text = "Dashboard"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.gboxDailyColumns.ResumeLayout(False)
        Me.gboxColumns.ResumeLayout(False)
        Me.gboxFind.ResumeLayout(False)
        Me.gboxFind.PerformLayout()
        CType(Me.pictFindRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxDrillDown.ResumeLayout(False)
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxDataType.ResumeLayout(False)
        CType(Me.pictHelpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRightPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLeftMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRIghtMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLeftPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxLikesOnly.ResumeLayout(False)
        Me.gboxLikesOnly.PerformLayout()
        CType(Me.pictLikeFilled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLikeBlank, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLike, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictFindRow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictModelLogoRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictGraphScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictBars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictCompare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictFootball, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinLagPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRoll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxDateRange.ResumeLayout(False)
        CType(Me.imgAddtoRP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxForecastMethod.ResumeLayout(False)
        Me.gboxForecastMethod.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuGraph.ResumeLayout(False)
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAnchor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAnchor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
