Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents gboxMTX As GroupBox
    Friend WithEvents gboxForecastMethod As GroupBox
    Friend WithEvents optSimpleTrend As RadioButton
    Friend WithEvents optSeasonalForecast As RadioButton
    Friend WithEvents optPercentGrowth As RadioButton
    Friend WithEvents txtPercentGrowth As TextBox
    Friend WithEvents lblPercent As Label
    Friend WithEvents optYTDAverage As RadioButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Timer1 As Timer
    Friend WithEvents optFillwithBudget As RadioButton
    Friend WithEvents imgAnchor As PictureBox
    Friend WithEvents imgAnchor2 As PictureBox
    Friend WithEvents dvchart As DataVisualization.Charting.Chart
    Friend WithEvents dvchartanchor As DataVisualization.Charting.Chart
    Friend WithEvents lblRSquared As Label
    Friend WithEvents treeConsol As TreeView
    Friend WithEvents cmdBrowseHierarchyFile As Button
    Friend WithEvents txtHierarchyFile As TextBox
    Friend WithEvents lblHierarchyFile As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents NewCompanyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenCompanyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveCompanyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveCompanyAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ExportToExcelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RecentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ClearToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UserSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents gboxDateRange As GroupBox
End Class
