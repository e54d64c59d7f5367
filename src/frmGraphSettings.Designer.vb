<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphSettings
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.gboxQuadrant1 = New System.Windows.Forms.GroupBox()
        Me.comboLastColName1 = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName1 = New System.Windows.Forms.ComboBox()
        Me.comboTimeHorizon1 = New System.Windows.Forms.ComboBox()
        Me.comboTimePeriod1 = New System.Windows.Forms.ComboBox()
        Me.comboPeriodType1 = New System.Windows.Forms.ComboBox()
        Me.lblTo1 = New System.Windows.Forms.Label()
        Me.lblTimeHorizon1 = New System.Windows.Forms.Label()
        Me.lblTimePeriod1 = New System.Windows.Forms.Label()
        Me.lblPeriodType1 = New System.Windows.Forms.Label()
        Me.gboxQuadrant2 = New System.Windows.Forms.GroupBox()
        Me.comboLastColName2 = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName2 = New System.Windows.Forms.ComboBox()
        Me.comboTimeHorizon2 = New System.Windows.Forms.ComboBox()
        Me.comboTimePeriod2 = New System.Windows.Forms.ComboBox()
        Me.comboPeriodType2 = New System.Windows.Forms.ComboBox()
        Me.lblTo2 = New System.Windows.Forms.Label()
        Me.lblTimeHorizon2 = New System.Windows.Forms.Label()
        Me.lblTimePeriod2 = New System.Windows.Forms.Label()
        Me.lblPeriodType2 = New System.Windows.Forms.Label()
        Me.gboxQuadrant3 = New System.Windows.Forms.GroupBox()
        Me.comboLastColName3 = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName3 = New System.Windows.Forms.ComboBox()
        Me.comboTimeHorizon3 = New System.Windows.Forms.ComboBox()
        Me.comboTimePeriod3 = New System.Windows.Forms.ComboBox()
        Me.comboPeriodType3 = New System.Windows.Forms.ComboBox()
        Me.lblTo3 = New System.Windows.Forms.Label()
        Me.lblTimeHorizon3 = New System.Windows.Forms.Label()
        Me.lblTimePeriod3 = New System.Windows.Forms.Label()
        Me.lblPeriodType3 = New System.Windows.Forms.Label()
        Me.gboxQuadrant4 = New System.Windows.Forms.GroupBox()
        Me.comboLastColName4 = New System.Windows.Forms.ComboBox()
        Me.comboFirstColName4 = New System.Windows.Forms.ComboBox()
        Me.comboTimeHorizon4 = New System.Windows.Forms.ComboBox()
        Me.comboTimePeriod4 = New System.Windows.Forms.ComboBox()
        Me.comboPeriodType4 = New System.Windows.Forms.ComboBox()
        Me.lblTo4 = New System.Windows.Forms.Label()
        Me.lblTimeHorizon4 = New System.Windows.Forms.Label()
        Me.lblTimePeriod4 = New System.Windows.Forms.Label()
        Me.lblPeriodType4 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.picyHelp = New System.Windows.Forms.PictureBox()
        Me.gboxQuadrant1.SuspendLayout()
        Me.gboxQuadrant2.SuspendLayout()
        Me.gboxQuadrant3.SuspendLayout()
        Me.gboxQuadrant4.SuspendLayout()
        CType(Me.picyHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.MenuText
        Me.lblTitle.Location = New System.Drawing.Point(311, 24)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(290, 26)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "4 Quadrant Graph Specifications"
        '
        'gboxQuadrant1
        '
        Me.gboxQuadrant1.Controls.Add(Me.comboLastColName1)
        Me.gboxQuadrant1.Controls.Add(Me.comboFirstColName1)
        Me.gboxQuadrant1.Controls.Add(Me.comboTimeHorizon1)
        Me.gboxQuadrant1.Controls.Add(Me.comboTimePeriod1)
        Me.gboxQuadrant1.Controls.Add(Me.comboPeriodType1)
        Me.gboxQuadrant1.Controls.Add(Me.lblTo1)
        Me.gboxQuadrant1.Controls.Add(Me.lblTimeHorizon1)
        Me.gboxQuadrant1.Controls.Add(Me.lblTimePeriod1)
        Me.gboxQuadrant1.Controls.Add(Me.lblPeriodType1)
        Me.gboxQuadrant1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxQuadrant1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.gboxQuadrant1.Location = New System.Drawing.Point(75, 75)
        Me.gboxQuadrant1.Name = "gboxQuadrant1"
        Me.gboxQuadrant1.Size = New System.Drawing.Size(293, 220)
        Me.gboxQuadrant1.TabIndex = 1
        Me.gboxQuadrant1.TabStop = False
        Me.gboxQuadrant1.Text = "Quadrant 1"
        '
        'comboLastColName1
        '
        Me.comboLastColName1.FormattingEnabled = True
        Me.comboLastColName1.Location = New System.Drawing.Point(165, 165)
        Me.comboLastColName1.Name = "comboLastColName1"
        Me.comboLastColName1.Size = New System.Drawing.Size(105, 27)
        Me.comboLastColName1.TabIndex = 8
        '
        'comboFirstColName1
        '
        Me.comboFirstColName1.Location = New System.Drawing.Point(23, 165)
        Me.comboFirstColName1.Name = "comboFirstColName1"
        Me.comboFirstColName1.Size = New System.Drawing.Size(98, 27)
        Me.comboFirstColName1.TabIndex = 7
        '
        'comboTimeHorizon1
        '
        Me.comboTimeHorizon1.FormattingEnabled = True
        Me.comboTimeHorizon1.Location = New System.Drawing.Point(166, 120)
        Me.comboTimeHorizon1.Name = "comboTimeHorizon1"
        Me.comboTimeHorizon1.Size = New System.Drawing.Size(103, 27)
        Me.comboTimeHorizon1.TabIndex = 6
        '
        'comboTimePeriod1
        '
        Me.comboTimePeriod1.FormattingEnabled = True
        Me.comboTimePeriod1.Location = New System.Drawing.Point(166, 79)
        Me.comboTimePeriod1.Name = "comboTimePeriod1"
        Me.comboTimePeriod1.Size = New System.Drawing.Size(104, 27)
        Me.comboTimePeriod1.TabIndex = 5
        '
        'comboPeriodType1
        '
        Me.comboPeriodType1.FormattingEnabled = True
        Me.comboPeriodType1.Location = New System.Drawing.Point(165, 38)
        Me.comboPeriodType1.Name = "comboPeriodType1"
        Me.comboPeriodType1.Size = New System.Drawing.Size(105, 27)
        Me.comboPeriodType1.TabIndex = 4
        '
        'lblTo1
        '
        Me.lblTo1.AutoSize = True
        Me.lblTo1.Location = New System.Drawing.Point(127, 168)
        Me.lblTo1.Name = "lblTo1"
        Me.lblTo1.Size = New System.Drawing.Size(32, 19)
        Me.lblTo1.TabIndex = 3
        Me.lblTo1.Text = " to "
        '
        'lblTimeHorizon1
        '
        Me.lblTimeHorizon1.AutoSize = True
        Me.lblTimeHorizon1.Location = New System.Drawing.Point(28, 117)
        Me.lblTimeHorizon1.Name = "lblTimeHorizon1"
        Me.lblTimeHorizon1.Size = New System.Drawing.Size(103, 19)
        Me.lblTimeHorizon1.TabIndex = 2
        Me.lblTimeHorizon1.Text = "Time Horizon:"
        '
        'lblTimePeriod1
        '
        Me.lblTimePeriod1.AutoSize = True
        Me.lblTimePeriod1.Location = New System.Drawing.Point(28, 79)
        Me.lblTimePeriod1.Name = "lblTimePeriod1"
        Me.lblTimePeriod1.Size = New System.Drawing.Size(95, 19)
        Me.lblTimePeriod1.TabIndex = 1
        Me.lblTimePeriod1.Text = "Time Period:"
        '
        'lblPeriodType1
        '
        Me.lblPeriodType1.AutoSize = True
        Me.lblPeriodType1.Location = New System.Drawing.Point(28, 41)
        Me.lblPeriodType1.Name = "lblPeriodType1"
        Me.lblPeriodType1.Size = New System.Drawing.Size(95, 19)
        Me.lblPeriodType1.TabIndex = 0
        Me.lblPeriodType1.Text = "Period Type:"
        '
        'gboxQuadrant2
        '
        Me.gboxQuadrant2.Controls.Add(Me.comboLastColName2)
        Me.gboxQuadrant2.Controls.Add(Me.comboFirstColName2)
        Me.gboxQuadrant2.Controls.Add(Me.comboTimeHorizon2)
        Me.gboxQuadrant2.Controls.Add(Me.comboTimePeriod2)
        Me.gboxQuadrant2.Controls.Add(Me.comboPeriodType2)
        Me.gboxQuadrant2.Controls.Add(Me.lblTo2)
        Me.gboxQuadrant2.Controls.Add(Me.lblTimeHorizon2)
        Me.gboxQuadrant2.Controls.Add(Me.lblTimePeriod2)
        Me.gboxQuadrant2.Controls.Add(Me.lblPeriodType2)
        Me.gboxQuadrant2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxQuadrant2.ForeColor = System.Drawing.SystemColors.MenuText
        Me.gboxQuadrant2.Location = New System.Drawing.Point(75, 318)
        Me.gboxQuadrant2.Name = "gboxQuadrant2"
        Me.gboxQuadrant2.Size = New System.Drawing.Size(293, 220)
        Me.gboxQuadrant2.TabIndex = 5
        Me.gboxQuadrant2.TabStop = False
        Me.gboxQuadrant2.Text = "Quadrant 2"
        '
        'comboLastColName2
        '
        Me.comboLastColName2.Location = New System.Drawing.Point(166, 165)
        Me.comboLastColName2.Name = "comboLastColName2"
        Me.comboLastColName2.Size = New System.Drawing.Size(103, 27)
        Me.comboLastColName2.TabIndex = 8
        '
        'comboFirstColName2
        '
        Me.comboFirstColName2.Location = New System.Drawing.Point(32, 168)
        Me.comboFirstColName2.Name = "comboFirstColName2"
        Me.comboFirstColName2.Size = New System.Drawing.Size(89, 27)
        Me.comboFirstColName2.TabIndex = 7
        '
        'comboTimeHorizon2
        '
        Me.comboTimeHorizon2.FormattingEnabled = True
        Me.comboTimeHorizon2.Location = New System.Drawing.Point(166, 120)
        Me.comboTimeHorizon2.Name = "comboTimeHorizon2"
        Me.comboTimeHorizon2.Size = New System.Drawing.Size(103, 27)
        Me.comboTimeHorizon2.TabIndex = 6
        '
        'comboTimePeriod2
        '
        Me.comboTimePeriod2.FormattingEnabled = True
        Me.comboTimePeriod2.Location = New System.Drawing.Point(166, 79)
        Me.comboTimePeriod2.Name = "comboTimePeriod2"
        Me.comboTimePeriod2.Size = New System.Drawing.Size(104, 27)
        Me.comboTimePeriod2.TabIndex = 5
        '
        'comboPeriodType2
        '
        Me.comboPeriodType2.FormattingEnabled = True
        Me.comboPeriodType2.Location = New System.Drawing.Point(165, 38)
        Me.comboPeriodType2.Name = "comboPeriodType2"
        Me.comboPeriodType2.Size = New System.Drawing.Size(105, 27)
        Me.comboPeriodType2.TabIndex = 4
        '
        'lblTo2
        '
        Me.lblTo2.AutoSize = True
        Me.lblTo2.Location = New System.Drawing.Point(127, 168)
        Me.lblTo2.Name = "lblTo2"
        Me.lblTo2.Size = New System.Drawing.Size(32, 19)
        Me.lblTo2.TabIndex = 3
        Me.lblTo2.Text = " to "
        '
        'lblTimeHorizon2
        '
        Me.lblTimeHorizon2.AutoSize = True
        Me.lblTimeHorizon2.Location = New System.Drawing.Point(28, 117)
        Me.lblTimeHorizon2.Name = "lblTimeHorizon2"
        Me.lblTimeHorizon2.Size = New System.Drawing.Size(103, 19)
        Me.lblTimeHorizon2.TabIndex = 2
        Me.lblTimeHorizon2.Text = "Time Horizon:"
        '
        'lblTimePeriod2
        '
        Me.lblTimePeriod2.AutoSize = True
        Me.lblTimePeriod2.Location = New System.Drawing.Point(28, 79)
        Me.lblTimePeriod2.Name = "lblTimePeriod2"
        Me.lblTimePeriod2.Size = New System.Drawing.Size(95, 19)
        Me.lblTimePeriod2.TabIndex = 1
        Me.lblTimePeriod2.Text = "Time Period:"
        '
        'lblPeriodType2
        '
        Me.lblPeriodType2.AutoSize = True
        Me.lblPeriodType2.Location = New System.Drawing.Point(28, 41)
        Me.lblPeriodType2.Name = "lblPeriodType2"
        Me.lblPeriodType2.Size = New System.Drawing.Size(95, 19)
        Me.lblPeriodType2.TabIndex = 0
        Me.lblPeriodType2.Text = "Period Type:"
        '
        'gboxQuadrant3
        '
        Me.gboxQuadrant3.Controls.Add(Me.comboLastColName3)
        Me.gboxQuadrant3.Controls.Add(Me.comboFirstColName3)
        Me.gboxQuadrant3.Controls.Add(Me.comboTimeHorizon3)
        Me.gboxQuadrant3.Controls.Add(Me.comboTimePeriod3)
        Me.gboxQuadrant3.Controls.Add(Me.comboPeriodType3)
        Me.gboxQuadrant3.Controls.Add(Me.lblTo3)
        Me.gboxQuadrant3.Controls.Add(Me.lblTimeHorizon3)
        Me.gboxQuadrant3.Controls.Add(Me.lblTimePeriod3)
        Me.gboxQuadrant3.Controls.Add(Me.lblPeriodType3)
        Me.gboxQuadrant3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxQuadrant3.ForeColor = System.Drawing.SystemColors.MenuText
        Me.gboxQuadrant3.Location = New System.Drawing.Point(529, 75)
        Me.gboxQuadrant3.Name = "gboxQuadrant3"
        Me.gboxQuadrant3.Size = New System.Drawing.Size(293, 220)
        Me.gboxQuadrant3.TabIndex = 6
        Me.gboxQuadrant3.TabStop = False
        Me.gboxQuadrant3.Text = "Quadrant 3"
        '
        'comboLastColName3
        '
        Me.comboLastColName3.Location = New System.Drawing.Point(165, 165)
        Me.comboLastColName3.Name = "comboLastColName3"
        Me.comboLastColName3.Size = New System.Drawing.Size(104, 27)
        Me.comboLastColName3.TabIndex = 8
        '
        'comboFirstColName3
        '
        Me.comboFirstColName3.Location = New System.Drawing.Point(23, 165)
        Me.comboFirstColName3.Name = "comboFirstColName3"
        Me.comboFirstColName3.Size = New System.Drawing.Size(98, 27)
        Me.comboFirstColName3.TabIndex = 7
        '
        'comboTimeHorizon3
        '
        Me.comboTimeHorizon3.FormattingEnabled = True
        Me.comboTimeHorizon3.Location = New System.Drawing.Point(166, 120)
        Me.comboTimeHorizon3.Name = "comboTimeHorizon3"
        Me.comboTimeHorizon3.Size = New System.Drawing.Size(103, 27)
        Me.comboTimeHorizon3.TabIndex = 6
        '
        'comboTimePeriod3
        '
        Me.comboTimePeriod3.FormattingEnabled = True
        Me.comboTimePeriod3.Location = New System.Drawing.Point(166, 79)
        Me.comboTimePeriod3.Name = "comboTimePeriod3"
        Me.comboTimePeriod3.Size = New System.Drawing.Size(104, 27)
        Me.comboTimePeriod3.TabIndex = 5
        '
        'comboPeriodType3
        '
        Me.comboPeriodType3.FormattingEnabled = True
        Me.comboPeriodType3.Location = New System.Drawing.Point(165, 38)
        Me.comboPeriodType3.Name = "comboPeriodType3"
        Me.comboPeriodType3.Size = New System.Drawing.Size(105, 27)
        Me.comboPeriodType3.TabIndex = 4
        '
        'lblTo3
        '
        Me.lblTo3.AutoSize = True
        Me.lblTo3.Location = New System.Drawing.Point(127, 168)
        Me.lblTo3.Name = "lblTo3"
        Me.lblTo3.Size = New System.Drawing.Size(32, 19)
        Me.lblTo3.TabIndex = 3
        Me.lblTo3.Text = " to "
        '
        'lblTimeHorizon3
        '
        Me.lblTimeHorizon3.AutoSize = True
        Me.lblTimeHorizon3.Location = New System.Drawing.Point(28, 117)
        Me.lblTimeHorizon3.Name = "lblTimeHorizon3"
        Me.lblTimeHorizon3.Size = New System.Drawing.Size(103, 19)
        Me.lblTimeHorizon3.TabIndex = 2
        Me.lblTimeHorizon3.Text = "Time Horizon:"
        '
        'lblTimePeriod3
        '
        Me.lblTimePeriod3.AutoSize = True
        Me.lblTimePeriod3.Location = New System.Drawing.Point(28, 79)
        Me.lblTimePeriod3.Name = "lblTimePeriod3"
        Me.lblTimePeriod3.Size = New System.Drawing.Size(95, 19)
        Me.lblTimePeriod3.TabIndex = 1
        Me.lblTimePeriod3.Text = "Time Period:"
        '
        'lblPeriodType3
        '
        Me.lblPeriodType3.AutoSize = True
        Me.lblPeriodType3.Location = New System.Drawing.Point(28, 41)
        Me.lblPeriodType3.Name = "lblPeriodType3"
        Me.lblPeriodType3.Size = New System.Drawing.Size(95, 19)
        Me.lblPeriodType3.TabIndex = 0
        Me.lblPeriodType3.Text = "Period Type:"
        '
        'gboxQuadrant4
        '
        Me.gboxQuadrant4.Controls.Add(Me.comboLastColName4)
        Me.gboxQuadrant4.Controls.Add(Me.comboFirstColName4)
        Me.gboxQuadrant4.Controls.Add(Me.comboTimeHorizon4)
        Me.gboxQuadrant4.Controls.Add(Me.comboTimePeriod4)
        Me.gboxQuadrant4.Controls.Add(Me.comboPeriodType4)
        Me.gboxQuadrant4.Controls.Add(Me.lblTo4)
        Me.gboxQuadrant4.Controls.Add(Me.lblTimeHorizon4)
        Me.gboxQuadrant4.Controls.Add(Me.lblTimePeriod4)
        Me.gboxQuadrant4.Controls.Add(Me.lblPeriodType4)
        Me.gboxQuadrant4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxQuadrant4.ForeColor = System.Drawing.SystemColors.MenuText
        Me.gboxQuadrant4.Location = New System.Drawing.Point(531, 318)
        Me.gboxQuadrant4.Name = "gboxQuadrant4"
        Me.gboxQuadrant4.Size = New System.Drawing.Size(293, 220)
        Me.gboxQuadrant4.TabIndex = 7
        Me.gboxQuadrant4.TabStop = False
        Me.gboxQuadrant4.Text = "Quadrant 4"
        '
        'comboLastColName4
        '
        Me.comboLastColName4.Location = New System.Drawing.Point(165, 165)
        Me.comboLastColName4.Name = "comboLastColName4"
        Me.comboLastColName4.Size = New System.Drawing.Size(104, 27)
        Me.comboLastColName4.TabIndex = 8
        '
        'comboFirstColName4
        '
        Me.comboFirstColName4.Location = New System.Drawing.Point(32, 168)
        Me.comboFirstColName4.Name = "comboFirstColName4"
        Me.comboFirstColName4.Size = New System.Drawing.Size(91, 27)
        Me.comboFirstColName4.TabIndex = 7
        '
        'comboTimeHorizon4
        '
        Me.comboTimeHorizon4.FormattingEnabled = True
        Me.comboTimeHorizon4.Location = New System.Drawing.Point(166, 120)
        Me.comboTimeHorizon4.Name = "comboTimeHorizon4"
        Me.comboTimeHorizon4.Size = New System.Drawing.Size(103, 27)
        Me.comboTimeHorizon4.TabIndex = 6
        '
        'comboTimePeriod4
        '
        Me.comboTimePeriod4.FormattingEnabled = True
        Me.comboTimePeriod4.Location = New System.Drawing.Point(166, 79)
        Me.comboTimePeriod4.Name = "comboTimePeriod4"
        Me.comboTimePeriod4.Size = New System.Drawing.Size(104, 27)
        Me.comboTimePeriod4.TabIndex = 5
        '
        'comboPeriodType4
        '
        Me.comboPeriodType4.FormattingEnabled = True
        Me.comboPeriodType4.Location = New System.Drawing.Point(165, 38)
        Me.comboPeriodType4.Name = "comboPeriodType4"
        Me.comboPeriodType4.Size = New System.Drawing.Size(105, 27)
        Me.comboPeriodType4.TabIndex = 4
        '
        'lblTo4
        '
        Me.lblTo4.AutoSize = True
        Me.lblTo4.Location = New System.Drawing.Point(127, 168)
        Me.lblTo4.Name = "lblTo4"
        Me.lblTo4.Size = New System.Drawing.Size(32, 19)
        Me.lblTo4.TabIndex = 3
        Me.lblTo4.Text = " to "
        '
        'lblTimeHorizon4
        '
        Me.lblTimeHorizon4.AutoSize = True
        Me.lblTimeHorizon4.Location = New System.Drawing.Point(28, 117)
        Me.lblTimeHorizon4.Name = "lblTimeHorizon4"
        Me.lblTimeHorizon4.Size = New System.Drawing.Size(103, 19)
        Me.lblTimeHorizon4.TabIndex = 2
        Me.lblTimeHorizon4.Text = "Time Horizon:"
        '
        'lblTimePeriod4
        '
        Me.lblTimePeriod4.AutoSize = True
        Me.lblTimePeriod4.Location = New System.Drawing.Point(28, 79)
        Me.lblTimePeriod4.Name = "lblTimePeriod4"
        Me.lblTimePeriod4.Size = New System.Drawing.Size(95, 19)
        Me.lblTimePeriod4.TabIndex = 1
        Me.lblTimePeriod4.Text = "Time Period:"
        '
        'lblPeriodType4
        '
        Me.lblPeriodType4.AutoSize = True
        Me.lblPeriodType4.Location = New System.Drawing.Point(28, 41)
        Me.lblPeriodType4.Name = "lblPeriodType4"
        Me.lblPeriodType4.Size = New System.Drawing.Size(95, 19)
        Me.lblPeriodType4.TabIndex = 0
        Me.lblPeriodType4.Text = "Period Type:"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(867, 57)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(85, 36)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(867, 124)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(84, 36)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'picyHelp
        '
        Me.picyHelp.Image = My.Resources.Resources._216643_help_icon_322
        Me.picyHelp.Location = New System.Drawing.Point(619, 27)
        Me.picyHelp.Name = "picyHelp"
        Me.picyHelp.Size = New System.Drawing.Size(32, 32)
        Me.picyHelp.TabIndex = 10
        Me.picyHelp.TabStop = False
        '
        'frmGraphSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 583)
        Me.Controls.Add(Me.picyHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gboxQuadrant4)
        Me.Controls.Add(Me.gboxQuadrant3)
        Me.Controls.Add(Me.gboxQuadrant2)
        Me.Controls.Add(Me.gboxQuadrant1)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "frmGraphSettings"
        Me.Text = "Graph Settings"
        Me.gboxQuadrant1.ResumeLayout(False)
        Me.gboxQuadrant1.PerformLayout()
        Me.gboxQuadrant2.ResumeLayout(False)
        Me.gboxQuadrant2.PerformLayout()
        Me.gboxQuadrant3.ResumeLayout(False)
        Me.gboxQuadrant3.PerformLayout()
        Me.gboxQuadrant4.ResumeLayout(False)
        Me.gboxQuadrant4.PerformLayout()
        CType(Me.picyHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As Label
    Friend WithEvents gboxQuadrant1 As GroupBox
    Friend WithEvents comboLastColName1 As ComboBox
    Friend WithEvents comboFirstColName1 As ComboBox
    Friend WithEvents comboTimeHorizon1 As ComboBox
    Friend WithEvents comboTimePeriod1 As ComboBox
    Friend WithEvents comboPeriodType1 As ComboBox
    Friend WithEvents lblTo1 As Label
    Friend WithEvents lblTimeHorizon1 As Label
    Friend WithEvents lblTimePeriod1 As Label
    Friend WithEvents lblPeriodType1 As Label
    Friend WithEvents gboxQuadrant2 As GroupBox
    Friend WithEvents comboLastColName2 As ComboBox
    Friend WithEvents comboFirstColName2 As ComboBox
    Friend WithEvents comboTimeHorizon2 As ComboBox
    Friend WithEvents comboTimePeriod2 As ComboBox
    Friend WithEvents comboPeriodType2 As ComboBox
    Friend WithEvents lblTo2 As Label
    Friend WithEvents lblTimeHorizon2 As Label
    Friend WithEvents lblTimePeriod2 As Label
    Friend WithEvents lblPeriodType2 As Label
    Friend WithEvents gboxQuadrant3 As GroupBox
    Friend WithEvents comboLastColName3 As ComboBox
    Friend WithEvents comboFirstColName3 As ComboBox
    Friend WithEvents comboTimeHorizon3 As ComboBox
    Friend WithEvents comboTimePeriod3 As ComboBox
    Friend WithEvents comboPeriodType3 As ComboBox
    Friend WithEvents lblTo3 As Label
    Friend WithEvents lblTimeHorizon3 As Label
    Friend WithEvents lblTimePeriod3 As Label
    Friend WithEvents lblPeriodType3 As Label
    Friend WithEvents gboxQuadrant4 As GroupBox
    Friend WithEvents comboLastColName4 As ComboBox
    Friend WithEvents comboFirstColName4 As ComboBox
    Friend WithEvents comboTimeHorizon4 As ComboBox
    Friend WithEvents comboTimePeriod4 As ComboBox
    Friend WithEvents comboPeriodType4 As ComboBox
    Friend WithEvents lblTo4 As Label
    Friend WithEvents lblTimeHorizon4 As Label
    Friend WithEvents lblTimePeriod4 As Label
    Friend WithEvents lblPeriodType4 As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents picyHelp As PictureBox
End Class
