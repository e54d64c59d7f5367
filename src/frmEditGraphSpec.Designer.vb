<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditGraphSpec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditGraphSpec))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.spinLagNum = New System.Windows.Forms.NumericUpDown()
        Me.lblAdvance = New System.Windows.Forms.Label()
        Me.comboLastColName = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName = New System.Windows.Forms.ComboBox()
        Me.comboSmallMediumLarge = New System.Windows.Forms.ComboBox()
        Me.comboTimePeriodType = New System.Windows.Forms.ComboBox()
        Me.comboActProjBud = New System.Windows.Forms.ComboBox()
        Me.lblLastColName = New System.Windows.Forms.Label()
        Me.lblFirstColName = New System.Windows.Forms.Label()
        Me.lblSmallMediumLarge = New System.Windows.Forms.Label()
        Me.lblTyimePeriodType = New System.Windows.Forms.Label()
        Me.lblActProjBud = New System.Windows.Forms.Label()
        Me.cmdBrowseVsRowname = New System.Windows.Forms.Button()
        Me.txtVsRowName = New System.Windows.Forms.TextBox()
        Me.checkVsRow = New System.Windows.Forms.CheckBox()
        Me.cmdBrowseRowName = New System.Windows.Forms.Button()
        Me.txtRowName = New System.Windows.Forms.TextBox()
        Me.lblRow = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pictRoll = New System.Windows.Forms.PictureBox()
        Me.pictCompare = New System.Windows.Forms.PictureBox()
        Me.pictBars = New System.Windows.Forms.PictureBox()
        Me.optNeutral = New System.Windows.Forms.RadioButton()
        Me.optBad = New System.Windows.Forms.RadioButton()
        Me.optGood = New System.Windows.Forms.RadioButton()
        Me.lblNoteColor = New System.Windows.Forms.Label()
        Me.checkLockedScale = New System.Windows.Forms.CheckBox()
        Me.checkDualScale = New System.Windows.Forms.CheckBox()
        Me.checkMovingAverage = New System.Windows.Forms.CheckBox()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdDuplicate = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.spinLagNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pictRoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictBars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(438, 31)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(206, 26)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Graph Specification #1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.spinLagNum)
        Me.GroupBox1.Controls.Add(Me.lblAdvance)
        Me.GroupBox1.Controls.Add(Me.comboLastColName)
        Me.GroupBox1.Controls.Add(Me.comboFirstColName)
        Me.GroupBox1.Controls.Add(Me.comboSmallMediumLarge)
        Me.GroupBox1.Controls.Add(Me.comboTimePeriodType)
        Me.GroupBox1.Controls.Add(Me.comboActProjBud)
        Me.GroupBox1.Controls.Add(Me.lblLastColName)
        Me.GroupBox1.Controls.Add(Me.lblFirstColName)
        Me.GroupBox1.Controls.Add(Me.lblSmallMediumLarge)
        Me.GroupBox1.Controls.Add(Me.lblTyimePeriodType)
        Me.GroupBox1.Controls.Add(Me.lblActProjBud)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseVsRowname)
        Me.GroupBox1.Controls.Add(Me.txtVsRowName)
        Me.GroupBox1.Controls.Add(Me.checkVsRow)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseRowName)
        Me.GroupBox1.Controls.Add(Me.txtRowName)
        Me.GroupBox1.Controls.Add(Me.lblRow)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(49, 110)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(595, 401)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'spinLagNum
        '
        Me.spinLagNum.Location = New System.Drawing.Point(241, 131)
        Me.spinLagNum.Name = "spinLagNum"
        Me.spinLagNum.Size = New System.Drawing.Size(47, 27)
        Me.spinLagNum.TabIndex = 17
        '
        'lblAdvance
        '
        Me.lblAdvance.AutoSize = True
        Me.lblAdvance.Location = New System.Drawing.Point(151, 133)
        Me.lblAdvance.Name = "lblAdvance"
        Me.lblAdvance.Size = New System.Drawing.Size(68, 19)
        Me.lblAdvance.TabIndex = 16
        Me.lblAdvance.Text = "Advance"
        '
        'comboLastColName
        '
        Me.comboLastColName.FormattingEnabled = True
        Me.comboLastColName.Location = New System.Drawing.Point(394, 331)
        Me.comboLastColName.Name = "comboLastColName"
        Me.comboLastColName.Size = New System.Drawing.Size(195, 27)
        Me.comboLastColName.TabIndex = 15
        '
        'comboFirstColName
        '
        Me.comboFirstColName.FormattingEnabled = True
        Me.comboFirstColName.Location = New System.Drawing.Point(106, 331)
        Me.comboFirstColName.Name = "comboFirstColName"
        Me.comboFirstColName.Size = New System.Drawing.Size(166, 27)
        Me.comboFirstColName.TabIndex = 14
        '
        'comboSmallMediumLarge
        '
        Me.comboSmallMediumLarge.FormattingEnabled = True
        Me.comboSmallMediumLarge.Location = New System.Drawing.Point(304, 285)
        Me.comboSmallMediumLarge.Name = "comboSmallMediumLarge"
        Me.comboSmallMediumLarge.Size = New System.Drawing.Size(121, 27)
        Me.comboSmallMediumLarge.TabIndex = 13
        '
        'comboTimePeriodType
        '
        Me.comboTimePeriodType.FormattingEnabled = True
        Me.comboTimePeriodType.Location = New System.Drawing.Point(304, 243)
        Me.comboTimePeriodType.Name = "comboTimePeriodType"
        Me.comboTimePeriodType.Size = New System.Drawing.Size(121, 27)
        Me.comboTimePeriodType.TabIndex = 12
        '
        'comboActProjBud
        '
        Me.comboActProjBud.FormattingEnabled = True
        Me.comboActProjBud.Location = New System.Drawing.Point(304, 198)
        Me.comboActProjBud.Name = "comboActProjBud"
        Me.comboActProjBud.Size = New System.Drawing.Size(121, 27)
        Me.comboActProjBud.TabIndex = 11
        '
        'lblLastColName
        '
        Me.lblLastColName.AutoSize = True
        Me.lblLastColName.Location = New System.Drawing.Point(300, 334)
        Me.lblLastColName.Name = "lblLastColName"
        Me.lblLastColName.Size = New System.Drawing.Size(92, 19)
        Me.lblLastColName.TabIndex = 10
        Me.lblLastColName.Text = "Last Column"
        '
        'lblFirstColName
        '
        Me.lblFirstColName.AutoSize = True
        Me.lblFirstColName.Location = New System.Drawing.Point(6, 331)
        Me.lblFirstColName.Name = "lblFirstColName"
        Me.lblFirstColName.Size = New System.Drawing.Size(94, 19)
        Me.lblFirstColName.TabIndex = 9
        Me.lblFirstColName.Text = "First Column"
        '
        'lblSmallMediumLarge
        '
        Me.lblSmallMediumLarge.AutoSize = True
        Me.lblSmallMediumLarge.Location = New System.Drawing.Point(134, 285)
        Me.lblSmallMediumLarge.Name = "lblSmallMediumLarge"
        Me.lblSmallMediumLarge.Size = New System.Drawing.Size(145, 19)
        Me.lblSmallMediumLarge.TabIndex = 8
        Me.lblSmallMediumLarge.Text = "Number of Columns"
        '
        'lblTyimePeriodType
        '
        Me.lblTyimePeriodType.AutoSize = True
        Me.lblTyimePeriodType.Location = New System.Drawing.Point(151, 243)
        Me.lblTyimePeriodType.Name = "lblTyimePeriodType"
        Me.lblTyimePeriodType.Size = New System.Drawing.Size(128, 19)
        Me.lblTyimePeriodType.TabIndex = 7
        Me.lblTyimePeriodType.Text = "Time Period Type"
        '
        'lblActProjBud
        '
        Me.lblActProjBud.AutoSize = True
        Me.lblActProjBud.Location = New System.Drawing.Point(56, 201)
        Me.lblActProjBud.Name = "lblActProjBud"
        Me.lblActProjBud.Size = New System.Drawing.Size(223, 19)
        Me.lblActProjBud.TabIndex = 6
        Me.lblActProjBud.Text = "Actuals, Projections,  or Budget"
        '
        'cmdBrowseVsRowname
        '
        Me.cmdBrowseVsRowname.Location = New System.Drawing.Point(476, 90)
        Me.cmdBrowseVsRowname.Name = "cmdBrowseVsRowname"
        Me.cmdBrowseVsRowname.Size = New System.Drawing.Size(80, 34)
        Me.cmdBrowseVsRowname.TabIndex = 5
        Me.cmdBrowseVsRowname.Text = "Browse"
        Me.cmdBrowseVsRowname.UseVisualStyleBackColor = True
        '
        'txtVsRowName
        '
        Me.txtVsRowName.Location = New System.Drawing.Point(153, 86)
        Me.txtVsRowName.Name = "txtVsRowName"
        Me.txtVsRowName.Size = New System.Drawing.Size(312, 27)
        Me.txtVsRowName.TabIndex = 4
        '
        'checkVsRow
        '
        Me.checkVsRow.AutoSize = True
        Me.checkVsRow.Location = New System.Drawing.Point(46, 90)
        Me.checkVsRow.Name = "checkVsRow"
        Me.checkVsRow.Size = New System.Drawing.Size(76, 23)
        Me.checkVsRow.TabIndex = 3
        Me.checkVsRow.Text = "vs Row"
        Me.checkVsRow.UseVisualStyleBackColor = True
        '
        'cmdBrowseRowName
        '
        Me.cmdBrowseRowName.Location = New System.Drawing.Point(476, 39)
        Me.cmdBrowseRowName.Name = "cmdBrowseRowName"
        Me.cmdBrowseRowName.Size = New System.Drawing.Size(80, 35)
        Me.cmdBrowseRowName.TabIndex = 2
        Me.cmdBrowseRowName.Text = "Browse"
        Me.cmdBrowseRowName.UseVisualStyleBackColor = True
        '
        'txtRowName
        '
        Me.txtRowName.Location = New System.Drawing.Point(112, 38)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(353, 27)
        Me.txtRowName.TabIndex = 1
        '
        'lblRow
        '
        Me.lblRow.AutoSize = True
        Me.lblRow.Location = New System.Drawing.Point(42, 38)
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(39, 19)
        Me.lblRow.TabIndex = 0
        Me.lblRow.Text = "Row"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pictRoll)
        Me.GroupBox2.Controls.Add(Me.pictCompare)
        Me.GroupBox2.Controls.Add(Me.pictBars)
        Me.GroupBox2.Controls.Add(Me.optNeutral)
        Me.GroupBox2.Controls.Add(Me.optBad)
        Me.GroupBox2.Controls.Add(Me.optGood)
        Me.GroupBox2.Controls.Add(Me.lblNoteColor)
        Me.GroupBox2.Controls.Add(Me.checkLockedScale)
        Me.GroupBox2.Controls.Add(Me.checkDualScale)
        Me.GroupBox2.Controls.Add(Me.checkMovingAverage)
        Me.GroupBox2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(672, 110)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 453)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'pictRoll
        '
        Me.pictRoll.Image = CType(resources.GetObject("pictRoll.Image"), System.Drawing.Image)
        Me.pictRoll.Location = New System.Drawing.Point(236, 38)
        Me.pictRoll.Name = "pictRoll"
        Me.pictRoll.Size = New System.Drawing.Size(52, 52)
        Me.pictRoll.TabIndex = 73
        Me.pictRoll.TabStop = False
        '
        'pictCompare
        '
        Me.pictCompare.Image = CType(resources.GetObject("pictCompare.Image"), System.Drawing.Image)
        Me.pictCompare.Location = New System.Drawing.Point(130, 39)
        Me.pictCompare.Name = "pictCompare"
        Me.pictCompare.Size = New System.Drawing.Size(80, 55)
        Me.pictCompare.TabIndex = 72
        Me.pictCompare.TabStop = False
        '
        'pictBars
        '
        Me.pictBars.Image = CType(resources.GetObject("pictBars.Image"), System.Drawing.Image)
        Me.pictBars.Location = New System.Drawing.Point(30, 38)
        Me.pictBars.Name = "pictBars"
        Me.pictBars.Size = New System.Drawing.Size(80, 55)
        Me.pictBars.TabIndex = 71
        Me.pictBars.TabStop = False
        Me.pictBars.Visible = False
        '
        'optNeutral
        '
        Me.optNeutral.AutoSize = True
        Me.optNeutral.Checked = True
        Me.optNeutral.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNeutral.Location = New System.Drawing.Point(147, 409)
        Me.optNeutral.Name = "optNeutral"
        Me.optNeutral.Size = New System.Drawing.Size(95, 30)
        Me.optNeutral.TabIndex = 9
        Me.optNeutral.TabStop = True
        Me.optNeutral.Text = "Neutral"
        Me.optNeutral.UseVisualStyleBackColor = True
        '
        'optBad
        '
        Me.optBad.AutoSize = True
        Me.optBad.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBad.ForeColor = System.Drawing.Color.Red
        Me.optBad.Location = New System.Drawing.Point(147, 374)
        Me.optBad.Name = "optBad"
        Me.optBad.Size = New System.Drawing.Size(63, 30)
        Me.optBad.TabIndex = 8
        Me.optBad.Text = "Bad"
        Me.optBad.UseVisualStyleBackColor = True
        '
        'optGood
        '
        Me.optGood.AutoSize = True
        Me.optGood.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGood.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.optGood.Location = New System.Drawing.Point(147, 339)
        Me.optGood.Name = "optGood"
        Me.optGood.Size = New System.Drawing.Size(76, 30)
        Me.optGood.TabIndex = 7
        Me.optGood.Text = "Good"
        Me.optGood.UseVisualStyleBackColor = True
        '
        'lblNoteColor
        '
        Me.lblNoteColor.AutoSize = True
        Me.lblNoteColor.Location = New System.Drawing.Point(27, 339)
        Me.lblNoteColor.Name = "lblNoteColor"
        Me.lblNoteColor.Size = New System.Drawing.Size(83, 19)
        Me.lblNoteColor.TabIndex = 6
        Me.lblNoteColor.Text = "Note Color"
        '
        'checkLockedScale
        '
        Me.checkLockedScale.AutoSize = True
        Me.checkLockedScale.Location = New System.Drawing.Point(31, 244)
        Me.checkLockedScale.Name = "checkLockedScale"
        Me.checkLockedScale.Size = New System.Drawing.Size(115, 23)
        Me.checkLockedScale.TabIndex = 2
        Me.checkLockedScale.Text = "Locked Scale"
        Me.checkLockedScale.UseVisualStyleBackColor = True
        '
        'checkDualScale
        '
        Me.checkDualScale.AutoSize = True
        Me.checkDualScale.Location = New System.Drawing.Point(31, 203)
        Me.checkDualScale.Name = "checkDualScale"
        Me.checkDualScale.Size = New System.Drawing.Size(98, 23)
        Me.checkDualScale.TabIndex = 1
        Me.checkDualScale.Text = "Dual Scale"
        Me.checkDualScale.UseVisualStyleBackColor = True
        '
        'checkMovingAverage
        '
        Me.checkMovingAverage.AutoSize = True
        Me.checkMovingAverage.Location = New System.Drawing.Point(31, 162)
        Me.checkMovingAverage.Name = "checkMovingAverage"
        Me.checkMovingAverage.Size = New System.Drawing.Size(140, 23)
        Me.checkMovingAverage.TabIndex = 0
        Me.checkMovingAverage.Text = "Moving Average"
        Me.checkMovingAverage.UseVisualStyleBackColor = True
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.Location = New System.Drawing.Point(1152, 107)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(94, 44)
        Me.cmdUpdate.TabIndex = 3
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'cmdDuplicate
        '
        Me.cmdDuplicate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDuplicate.Location = New System.Drawing.Point(1152, 172)
        Me.cmdDuplicate.Name = "cmdDuplicate"
        Me.cmdDuplicate.Size = New System.Drawing.Size(96, 40)
        Me.cmdDuplicate.TabIndex = 4
        Me.cmdDuplicate.Text = "Duplicate"
        Me.cmdDuplicate.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(1152, 234)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(94, 37)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(46, 542)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(43, 19)
        Me.lblNote.TabIndex = 6
        Me.lblNote.Text = "Note"
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(95, 543)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(549, 20)
        Me.txtNote.TabIndex = 7
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(1183, 31)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmEditGraphSpec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1290, 613)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDuplicate)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "frmEditGraphSpec"
        Me.Text = "frmEditGraphSpec"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.spinLagNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.pictRoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictCompare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictBars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents spinLagNum As NumericUpDown
    Friend WithEvents lblAdvance As Label
    Friend WithEvents comboLastColName As ComboBox
    Friend WithEvents comboFirstColName As ComboBox
    Friend WithEvents comboSmallMediumLarge As ComboBox
    Friend WithEvents comboTimePeriodType As ComboBox
    Friend WithEvents comboActProjBud As ComboBox
    Friend WithEvents lblLastColName As Label
    Friend WithEvents lblFirstColName As Label
    Friend WithEvents lblSmallMediumLarge As Label
    Friend WithEvents lblTyimePeriodType As Label
    Friend WithEvents lblActProjBud As Label
    Friend WithEvents cmdBrowseVsRowname As Button
    Friend WithEvents txtVsRowName As TextBox
    Friend WithEvents checkVsRow As CheckBox
    Friend WithEvents cmdBrowseRowName As Button
    Friend WithEvents txtRowName As TextBox
    Friend WithEvents lblRow As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents lblNoteColor As Label
    Friend WithEvents checkLockedScale As CheckBox
    Friend WithEvents checkDualScale As CheckBox
    Friend WithEvents checkMovingAverage As CheckBox
    Friend WithEvents cmdUpdate As Button
    Friend WithEvents cmdDuplicate As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblNote As Label
    Friend WithEvents txtNote As TextBox
    Friend WithEvents optNeutral As RadioButton
    Friend WithEvents optBad As RadioButton
    Friend WithEvents optGood As RadioButton
    Friend WithEvents pictBars As PictureBox
    Friend WithEvents pictCompare As PictureBox
    Friend WithEvents pictRoll As PictureBox
    Friend WithEvents pictHelpGR As PictureBox
End Class
