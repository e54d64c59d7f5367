<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertGraphFormatControl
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
        Me.lblGraphControl = New System.Windows.Forms.Label()
        Me.gboxGraphControl = New System.Windows.Forms.GroupBox()
        Me.CheckDoing4QuadSpecial = New System.Windows.Forms.CheckBox()
        Me.checkShowNotes = New System.Windows.Forms.CheckBox()
        Me.CheckIncludeLogo = New System.Windows.Forms.CheckBox()
        Me.txtTitle2 = New System.Windows.Forms.TextBox()
        Me.lblTitle2 = New System.Windows.Forms.Label()
        Me.txtTitle1 = New System.Windows.Forms.TextBox()
        Me.lblTitle1 = New System.Windows.Forms.Label()
        Me.spinTitlePct = New System.Windows.Forms.NumericUpDown()
        Me.lblTitleBlockSize = New System.Windows.Forms.Label()
        Me.spinMaxGraphs = New System.Windows.Forms.NumericUpDown()
        Me.lblMaxGraphsOnPage = New System.Windows.Forms.Label()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.gboxGraphControl.SuspendLayout()
        CType(Me.spinTitlePct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinMaxGraphs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblGraphControl
        '
        Me.lblGraphControl.AutoSize = True
        Me.lblGraphControl.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGraphControl.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblGraphControl.Location = New System.Drawing.Point(255, 23)
        Me.lblGraphControl.Name = "lblGraphControl"
        Me.lblGraphControl.Size = New System.Drawing.Size(385, 29)
        Me.lblGraphControl.TabIndex = 0
        Me.lblGraphControl.Text = "Insert Graph Page Formatting Control"
        '
        'gboxGraphControl
        '
        Me.gboxGraphControl.Controls.Add(Me.CheckDoing4QuadSpecial)
        Me.gboxGraphControl.Controls.Add(Me.checkShowNotes)
        Me.gboxGraphControl.Controls.Add(Me.CheckIncludeLogo)
        Me.gboxGraphControl.Controls.Add(Me.txtTitle2)
        Me.gboxGraphControl.Controls.Add(Me.lblTitle2)
        Me.gboxGraphControl.Controls.Add(Me.txtTitle1)
        Me.gboxGraphControl.Controls.Add(Me.lblTitle1)
        Me.gboxGraphControl.Controls.Add(Me.spinTitlePct)
        Me.gboxGraphControl.Controls.Add(Me.lblTitleBlockSize)
        Me.gboxGraphControl.Controls.Add(Me.spinMaxGraphs)
        Me.gboxGraphControl.Controls.Add(Me.lblMaxGraphsOnPage)
        Me.gboxGraphControl.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxGraphControl.Location = New System.Drawing.Point(42, 66)
        Me.gboxGraphControl.Name = "gboxGraphControl"
        Me.gboxGraphControl.Size = New System.Drawing.Size(817, 270)
        Me.gboxGraphControl.TabIndex = 1
        Me.gboxGraphControl.TabStop = False
        '
        'CheckDoing4QuadSpecial
        '
        Me.CheckDoing4QuadSpecial.AutoSize = True
        Me.CheckDoing4QuadSpecial.Location = New System.Drawing.Point(406, 35)
        Me.CheckDoing4QuadSpecial.Name = "CheckDoing4QuadSpecial"
        Me.CheckDoing4QuadSpecial.Size = New System.Drawing.Size(155, 22)
        Me.CheckDoing4QuadSpecial.TabIndex = 10
        Me.CheckDoing4QuadSpecial.Text = "4 graphs per variable"
        Me.CheckDoing4QuadSpecial.UseVisualStyleBackColor = True
        '
        'checkShowNotes
        '
        Me.checkShowNotes.AutoSize = True
        Me.checkShowNotes.Checked = True
        Me.checkShowNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkShowNotes.Location = New System.Drawing.Point(88, 248)
        Me.checkShowNotes.Name = "checkShowNotes"
        Me.checkShowNotes.Size = New System.Drawing.Size(167, 22)
        Me.checkShowNotes.TabIndex = 9
        Me.checkShowNotes.Text = "Show Notes on Graphs"
        Me.checkShowNotes.UseVisualStyleBackColor = True
        '
        'CheckIncludeLogo
        '
        Me.CheckIncludeLogo.AutoSize = True
        Me.CheckIncludeLogo.Checked = True
        Me.CheckIncludeLogo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckIncludeLogo.Location = New System.Drawing.Point(88, 214)
        Me.CheckIncludeLogo.Name = "CheckIncludeLogo"
        Me.CheckIncludeLogo.Size = New System.Drawing.Size(105, 22)
        Me.CheckIncludeLogo.TabIndex = 8
        Me.CheckIncludeLogo.Text = "Include Logo"
        Me.CheckIncludeLogo.UseVisualStyleBackColor = True
        '
        'txtTitle2
        '
        Me.txtTitle2.Location = New System.Drawing.Point(84, 167)
        Me.txtTitle2.Name = "txtTitle2"
        Me.txtTitle2.Size = New System.Drawing.Size(703, 26)
        Me.txtTitle2.TabIndex = 7
        '
        'lblTitle2
        '
        Me.lblTitle2.AutoSize = True
        Me.lblTitle2.Location = New System.Drawing.Point(28, 170)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New System.Drawing.Size(50, 18)
        Me.lblTitle2.TabIndex = 6
        Me.lblTitle2.Text = "Title 2:"
        '
        'txtTitle1
        '
        Me.txtTitle1.Location = New System.Drawing.Point(84, 125)
        Me.txtTitle1.Name = "txtTitle1"
        Me.txtTitle1.Size = New System.Drawing.Size(703, 26)
        Me.txtTitle1.TabIndex = 5
        '
        'lblTitle1
        '
        Me.lblTitle1.AutoSize = True
        Me.lblTitle1.Location = New System.Drawing.Point(28, 133)
        Me.lblTitle1.Name = "lblTitle1"
        Me.lblTitle1.Size = New System.Drawing.Size(50, 18)
        Me.lblTitle1.TabIndex = 4
        Me.lblTitle1.Text = "Title 1:"
        '
        'spinTitlePct
        '
        Me.spinTitlePct.Location = New System.Drawing.Point(295, 67)
        Me.spinTitlePct.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinTitlePct.Name = "spinTitlePct"
        Me.spinTitlePct.Size = New System.Drawing.Size(46, 26)
        Me.spinTitlePct.TabIndex = 3
        Me.spinTitlePct.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblTitleBlockSize
        '
        Me.lblTitleBlockSize.AutoSize = True
        Me.lblTitleBlockSize.Location = New System.Drawing.Point(41, 75)
        Me.lblTitleBlockSize.Name = "lblTitleBlockSize"
        Me.lblTitleBlockSize.Size = New System.Drawing.Size(237, 18)
        Me.lblTitleBlockSize.TabIndex = 2
        Me.lblTitleBlockSize.Text = "Size of Title Block (% of Page Height):"
        '
        'spinMaxGraphs
        '
        Me.spinMaxGraphs.Location = New System.Drawing.Point(295, 29)
        Me.spinMaxGraphs.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.spinMaxGraphs.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinMaxGraphs.Name = "spinMaxGraphs"
        Me.spinMaxGraphs.Size = New System.Drawing.Size(46, 26)
        Me.spinMaxGraphs.TabIndex = 1
        Me.spinMaxGraphs.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMaxGraphsOnPage
        '
        Me.lblMaxGraphsOnPage.AutoSize = True
        Me.lblMaxGraphsOnPage.Location = New System.Drawing.Point(99, 31)
        Me.lblMaxGraphsOnPage.Name = "lblMaxGraphsOnPage"
        Me.lblMaxGraphsOnPage.Size = New System.Drawing.Size(179, 18)
        Me.lblMaxGraphsOnPage.TabIndex = 0
        Me.lblMaxGraphsOnPage.Text = "Maximum Graphs per Page:"
        '
        'cmdInsert
        '
        Me.cmdInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.Location = New System.Drawing.Point(899, 83)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(74, 32)
        Me.cmdInsert.TabIndex = 2
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(898, 141)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 34)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pictHelp
        '
        Me.pictHelp.Image = Global.WindowsApplication1.My.Resources.Resources._216643_help_icon_322
        Me.pictHelp.Location = New System.Drawing.Point(941, 20)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 31
        Me.pictHelp.TabStop = False
        '
        'frmInsertGraphFormatControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1007, 348)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.gboxGraphControl)
        Me.Controls.Add(Me.lblGraphControl)
        Me.Name = "frmInsertGraphFormatControl"
        Me.Text = "frmInsertGraphFormatControl"
        Me.gboxGraphControl.ResumeLayout(False)
        Me.gboxGraphControl.PerformLayout()
        CType(Me.spinTitlePct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinMaxGraphs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblGraphControl As Label
    Friend WithEvents gboxGraphControl As GroupBox
    Friend WithEvents txtTitle2 As TextBox
    Friend WithEvents lblTitle2 As Label
    Friend WithEvents txtTitle1 As TextBox
    Friend WithEvents lblTitle1 As Label
    Friend WithEvents spinTitlePct As NumericUpDown
    Friend WithEvents lblTitleBlockSize As Label
    Friend WithEvents spinMaxGraphs As NumericUpDown
    Friend WithEvents lblMaxGraphsOnPage As Label
    Friend WithEvents cmdInsert As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents CheckIncludeLogo As CheckBox
    Friend WithEvents checkShowNotes As CheckBox
    Friend WithEvents CheckDoing4QuadSpecial As CheckBox
    Friend WithEvents pictHelp As PictureBox
End Class
