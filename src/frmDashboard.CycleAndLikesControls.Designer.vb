Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdMonthQtrYTDYear As System.Windows.Forms.Button
    Friend WithEvents cmdSmallMediumLarge As System.Windows.Forms.Button
    Friend WithEvents cmdHistBudProj As System.Windows.Forms.Button
    Friend WithEvents lblWhichTab As System.Windows.Forms.Label
    Friend WithEvents lblMonthQtrYTDYear As System.Windows.Forms.Label
    Friend WithEvents lblSmallMediumLarge As System.Windows.Forms.Label
    Friend WithEvents lblHistBudProj As System.Windows.Forms.Label
    Friend WithEvents lblCompName As System.Windows.Forms.Label
    Friend WithEvents pictLines As PictureBox
    Friend WithEvents pictBars As PictureBox
    Friend WithEvents CmdGoLeft As System.Windows.Forms.Button
    Friend WithEvents cmdGoRight As System.Windows.Forms.Button
    Friend WithEvents lblCurrRowInTab As System.Windows.Forms.Label
    Friend WithEvents pictGraphScale As System.Windows.Forms.PictureBox
    Friend WithEvents pictModelLogoRight As System.Windows.Forms.PictureBox
    Friend WithEvents comboRecentSearch2 As System.Windows.Forms.ComboBox
    Friend WithEvents pictFindRow2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblFind2 As System.Windows.Forms.Label
    Friend WithEvents LikesOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pictLikeFilled As PictureBox
    Friend WithEvents pictLikeBlank As PictureBox
    Friend WithEvents pictLike As PictureBox
    Friend WithEvents lblLikesOnly As System.Windows.Forms.Label
    Friend WithEvents lblGraphLevelNote As System.Windows.Forms.Label
    Friend WithEvents gboxLikesOnly As System.Windows.Forms.GroupBox
    Friend WithEvents optAllRows As System.Windows.Forms.RadioButton
    Friend WithEvents optLikesOnly As System.Windows.Forms.RadioButton
    Friend WithEvents pictHelpGR As System.Windows.Forms.PictureBox
    Friend WithEvents ReportListEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportColumnSetListEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pictLeftPlus As System.Windows.Forms.PictureBox
    Friend WithEvents pictRightPlus As System.Windows.Forms.PictureBox
    Friend WithEvents pictLeftMinus As System.Windows.Forms.PictureBox
    Friend WithEvents pictRIghtMinus As System.Windows.Forms.PictureBox
    Friend WithEvents pictHelpGrid As System.Windows.Forms.PictureBox
    Friend WithEvents cmdLargeClicked As System.Windows.Forms.Button
    Friend WithEvents cmdLargeNotClicked As System.Windows.Forms.Button
    Friend WithEvents cmdMediumClicked As System.Windows.Forms.Button
    Friend WithEvents cmdMediumNotClicked As System.Windows.Forms.Button
    Friend WithEvents cmdSmallClicked As System.Windows.Forms.Button
    Friend WithEvents cmdSmallNotClicked As System.Windows.Forms.Button
    Friend WithEvents lblSumStr As System.Windows.Forms.Label
    Friend WithEvents txtSumStr As System.Windows.Forms.TextBox

End Class
