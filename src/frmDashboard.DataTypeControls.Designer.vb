Partial Class frmDashboard
  Inherits System.Windows.Forms.Form

  Friend WithEvents cmdSmall As System.Windows.Forms.Button
  Friend WithEvents cmdMedium As System.Windows.Forms.Button
  Friend WithEvents cmdLarge As System.Windows.Forms.Button
  Friend WithEvents cmdCustom As System.Windows.Forms.Button
  Friend WithEvents comboLastColName As System.Windows.Forms.ComboBox
  Friend WithEvents comboFirstColName As System.Windows.Forms.ComboBox
  Friend WithEvents gboxDataType As System.Windows.Forms.GroupBox
  Friend WithEvents cmdActuals As System.Windows.Forms.Button
  Friend WithEvents cmdBudget As System.Windows.Forms.Button
  Friend WithEvents cmdProjections As System.Windows.Forms.Button
  Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents txtMovingAverage As System.Windows.Forms.TextBox
  Friend WithEvents optMovingAverage As System.Windows.Forms.RadioButton
  Friend WithEvents Timer2 As System.Windows.Forms.Timer
  Friend WithEvents pictModelLogo As System.Windows.Forms.PictureBox
  Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
  Friend WithEvents pictPrint As System.Windows.Forms.PictureBox
  Friend WithEvents imgAddtoRP As System.Windows.Forms.PictureBox
  Friend WithEvents lblNumReports As System.Windows.Forms.Label
  Friend WithEvents cmdBudTypeNY As System.Windows.Forms.Button
  Friend WithEvents cmdBudTypeCY As System.Windows.Forms.Button
  Friend WithEvents ToolboxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents pictRoll As System.Windows.Forms.PictureBox
  Friend WithEvents MigrateDataFromAnotherModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents gboxDrillDown As System.Windows.Forms.GroupBox
  Friend WithEvents cmdDrillDown As System.Windows.Forms.Button
  Friend WithEvents cmdDrillBack As System.Windows.Forms.Button
  Friend WithEvents ModulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents AutomatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ConsolidatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ConsolCreateListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MediatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MyAppletsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblLag As System.Windows.Forms.Label
  Friend WithEvents spinLagPeriods As System.Windows.Forms.NumericUpDown
  Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ByCompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ByRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ByColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
