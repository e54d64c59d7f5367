Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Friend WithEvents GraphSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Add4QuadGraphsToCollectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportRecordStyleForPowerBIToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetLastActualMonthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pictPause As PictureBox
    Friend WithEvents PictPlay As PictureBox
    Friend WithEvents BoomerModeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimeDelayForSlideshowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SplitScreenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnterEditNoteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents KeyGeneratorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddMatrixFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZeroMatrixToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents checkboxCalcAutoElims As CheckBox
    Friend WithEvents SetLastActualDayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VersionNumberToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CalcToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CmdDrillUp As Button
    Friend WithEvents EditMatrixVariablesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TestPrintWordDocToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogProjectionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents RestoreProjectionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdPriorFcsts As Button
    Friend WithEvents comboRecentSearch As ComboBox
    Friend WithEvents HelpToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents cmdByColumn As Button
    Friend WithEvents cmdByRow As Button
    Friend WithEvents cmdCompany As Button
    Friend WithEvents ConsolidationSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pictCompare As PictureBox
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents cmdWhichTab As Button
End Class
