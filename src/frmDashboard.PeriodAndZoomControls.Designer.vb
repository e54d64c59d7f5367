Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Friend WithEvents ShowConsolidationTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gboxColumns As System.Windows.Forms.GroupBox
    Friend WithEvents cmdMonths As System.Windows.Forms.Button
    Friend WithEvents cmdQuarters As System.Windows.Forms.Button
    Friend WithEvents cmdYTD As System.Windows.Forms.Button
    Friend WithEvents cmdYears As System.Windows.Forms.Button
    Friend WithEvents lblGraphRPKIndicator As System.Windows.Forms.Label
    Friend WithEvents gboxFind As System.Windows.Forms.GroupBox
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFunction As System.Windows.Forms.TextBox
    Friend WithEvents ImportDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubtractMatrixFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents comboRPK As System.Windows.Forms.ComboBox
    Friend WithEvents RolloverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyProjectionsToNextYearBudgetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyProjectionsToCurrentYearBudgetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowMapperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyCellsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pictRight As System.Windows.Forms.PictureBox
    Friend WithEvents pictLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pictMiddle As System.Windows.Forms.PictureBox
    Friend WithEvents cmdFX As System.Windows.Forms.Button
    Friend WithEvents lblTimeLeft As System.Windows.Forms.Label
    Friend WithEvents pictFootball As System.Windows.Forms.PictureBox
End Class
