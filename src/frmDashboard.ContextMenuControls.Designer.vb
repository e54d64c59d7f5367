Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents lblGrCount As System.Windows.Forms.Label
    Friend WithEvents checkNotes As System.Windows.Forms.CheckBox
    Friend WithEvents checkLockScale As System.Windows.Forms.CheckBox
    Friend WithEvents ExpectedLifeCalculatorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloneModelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyNextYearBudgetToProjectionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyCurrentYearBudgetToProjectionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdCalcConsolidation As Button
    Friend WithEvents DivideByMatrixFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PercentOfMatrixFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CalculateAllFilesInFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ExportToCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pictFindRow As PictureBox
    Friend WithEvents gboxDailyColumns As GroupBox
    Friend WithEvents cmdDays As Button
    Friend WithEvents cmdWeeks As Button
    Friend WithEvents cmdMTD As Button
    Friend WithEvents cmdDailyMonths As Button
    Friend WithEvents ToolTipChart As ToolTip
    Friend WithEvents Recent5ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent6ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent7ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent8ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent9ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent10ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ForecastSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents SetForecastPeriodsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TurnAutoNotesOffToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuGraph As ContextMenuStrip
    Friend WithEvents ShowNotesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LockScaleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblGraphCollection As Label
    Friend WithEvents CompanySettingsToolStripMenuItem As ToolStripMenuItem
End Class
