<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskForecastPeriods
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAskForecastPeriods))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.comboLastForecastMonth = New System.Windows.Forms.ComboBox()
        Me.comboFirstForecastMonth = New System.Windows.Forms.ComboBox()
        Me.lblLastForecastMonth = New System.Windows.Forms.Label()
        Me.lblFirstForecastMonth = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.comboLastForecastYear = New System.Windows.Forms.ComboBox()
        Me.comboFirstForecastYear = New System.Windows.Forms.ComboBox()
        Me.lblLastForecastYear = New System.Windows.Forms.Label()
        Me.lblFirstForecastTYear = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.spinYearsAsMonths = New System.Windows.Forms.NumericUpDown()
        Me.lblYearsAsMonths = New System.Windows.Forms.Label()
        Me.GroupDisplayOrder = New System.Windows.Forms.GroupBox()
        Me.CheckTargetPeriodFirst = New System.Windows.Forms.CheckBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.spinYearsAsMonths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupDisplayOrder.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(194, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(159, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Forecast Settings"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.comboLastForecastMonth)
        Me.GroupBox1.Controls.Add(Me.comboFirstForecastMonth)
        Me.GroupBox1.Controls.Add(Me.lblLastForecastMonth)
        Me.GroupBox1.Controls.Add(Me.lblFirstForecastMonth)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(60, 169)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 152)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Months"
        '
        'comboLastForecastMonth
        '
        Me.comboLastForecastMonth.FormattingEnabled = True
        Me.comboLastForecastMonth.Location = New System.Drawing.Point(241, 91)
        Me.comboLastForecastMonth.Name = "comboLastForecastMonth"
        Me.comboLastForecastMonth.Size = New System.Drawing.Size(113, 31)
        Me.comboLastForecastMonth.TabIndex = 3
        '
        'comboFirstForecastMonth
        '
        Me.comboFirstForecastMonth.FormattingEnabled = True
        Me.comboFirstForecastMonth.Location = New System.Drawing.Point(241, 40)
        Me.comboFirstForecastMonth.Name = "comboFirstForecastMonth"
        Me.comboFirstForecastMonth.Size = New System.Drawing.Size(114, 31)
        Me.comboFirstForecastMonth.TabIndex = 2
        '
        'lblLastForecastMonth
        '
        Me.lblLastForecastMonth.AutoSize = True
        Me.lblLastForecastMonth.Location = New System.Drawing.Point(41, 91)
        Me.lblLastForecastMonth.Name = "lblLastForecastMonth"
        Me.lblLastForecastMonth.Size = New System.Drawing.Size(172, 23)
        Me.lblLastForecastMonth.TabIndex = 1
        Me.lblLastForecastMonth.Text = "Last forecast month:"
        '
        'lblFirstForecastMonth
        '
        Me.lblFirstForecastMonth.AutoSize = True
        Me.lblFirstForecastMonth.Location = New System.Drawing.Point(41, 40)
        Me.lblFirstForecastMonth.Name = "lblFirstForecastMonth"
        Me.lblFirstForecastMonth.Size = New System.Drawing.Size(180, 23)
        Me.lblFirstForecastMonth.TabIndex = 0
        Me.lblFirstForecastMonth.Text = "First forecast month: "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.comboLastForecastYear)
        Me.GroupBox2.Controls.Add(Me.comboFirstForecastYear)
        Me.GroupBox2.Controls.Add(Me.lblLastForecastYear)
        Me.GroupBox2.Controls.Add(Me.lblFirstForecastTYear)
        Me.GroupBox2.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(60, 348)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 121)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Years"
        '
        'comboLastForecastYear
        '
        Me.comboLastForecastYear.FormattingEnabled = True
        Me.comboLastForecastYear.Location = New System.Drawing.Point(210, 71)
        Me.comboLastForecastYear.Name = "comboLastForecastYear"
        Me.comboLastForecastYear.Size = New System.Drawing.Size(109, 31)
        Me.comboLastForecastYear.TabIndex = 3
        '
        'comboFirstForecastYear
        '
        Me.comboFirstForecastYear.FormattingEnabled = True
        Me.comboFirstForecastYear.Location = New System.Drawing.Point(210, 30)
        Me.comboFirstForecastYear.Name = "comboFirstForecastYear"
        Me.comboFirstForecastYear.Size = New System.Drawing.Size(112, 31)
        Me.comboFirstForecastYear.TabIndex = 2
        '
        'lblLastForecastYear
        '
        Me.lblLastForecastYear.AutoSize = True
        Me.lblLastForecastYear.Location = New System.Drawing.Point(45, 71)
        Me.lblLastForecastYear.Name = "lblLastForecastYear"
        Me.lblLastForecastYear.Size = New System.Drawing.Size(159, 23)
        Me.lblLastForecastYear.TabIndex = 1
        Me.lblLastForecastYear.Text = "Last forecast year: "
        '
        'lblFirstForecastTYear
        '
        Me.lblFirstForecastTYear.AutoSize = True
        Me.lblFirstForecastTYear.Location = New System.Drawing.Point(41, 30)
        Me.lblFirstForecastTYear.Name = "lblFirstForecastTYear"
        Me.lblFirstForecastTYear.Size = New System.Drawing.Size(163, 23)
        Me.lblFirstForecastTYear.TabIndex = 0
        Me.lblFirstForecastTYear.Text = "First forecast year: "
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(548, 55)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(95, 30)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(548, 108)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(96, 35)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'spinYearsAsMonths
        '
        Me.spinYearsAsMonths.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spinYearsAsMonths.Location = New System.Drawing.Point(425, 106)
        Me.spinYearsAsMonths.Name = "spinYearsAsMonths"
        Me.spinYearsAsMonths.Size = New System.Drawing.Size(47, 31)
        Me.spinYearsAsMonths.TabIndex = 7
        '
        'lblYearsAsMonths
        '
        Me.lblYearsAsMonths.AutoSize = True
        Me.lblYearsAsMonths.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYearsAsMonths.Location = New System.Drawing.Point(78, 108)
        Me.lblYearsAsMonths.Name = "lblYearsAsMonths"
        Me.lblYearsAsMonths.Size = New System.Drawing.Size(322, 23)
        Me.lblYearsAsMonths.TabIndex = 6
        Me.lblYearsAsMonths.Text = "Number of years to forecast as months:"
        '
        'GroupDisplayOrder
        '
        Me.GroupDisplayOrder.Controls.Add(Me.CheckTargetPeriodFirst)
        Me.GroupDisplayOrder.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupDisplayOrder.Location = New System.Drawing.Point(60, 494)
        Me.GroupDisplayOrder.Name = "GroupDisplayOrder"
        Me.GroupDisplayOrder.Size = New System.Drawing.Size(464, 79)
        Me.GroupDisplayOrder.TabIndex = 8
        Me.GroupDisplayOrder.TabStop = False
        Me.GroupDisplayOrder.Text = "DIsplay Order for Prior Forecasts"
        '
        'CheckTargetPeriodFirst
        '
        Me.CheckTargetPeriodFirst.AutoSize = True
        Me.CheckTargetPeriodFirst.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckTargetPeriodFirst.Location = New System.Drawing.Point(49, 30)
        Me.CheckTargetPeriodFirst.Name = "CheckTargetPeriodFirst"
        Me.CheckTargetPeriodFirst.Size = New System.Drawing.Size(195, 23)
        Me.CheckTargetPeriodFirst.TabIndex = 0
        Me.CheckTargetPeriodFirst.Text = "Show Target Period First"
        Me.CheckTargetPeriodFirst.UseVisualStyleBackColor = True
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_32
        Me.pictHelp.InitialImage = CType(resources.GetObject("pictHelp.InitialImage"), System.Drawing.Image)
        Me.pictHelp.Location = New System.Drawing.Point(368, 26)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 9
        Me.pictHelp.TabStop = False
        '
        'frmAskForecastPeriods
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 585)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.GroupDisplayOrder)
        Me.Controls.Add(Me.spinYearsAsMonths)
        Me.Controls.Add(Me.lblYearsAsMonths)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmAskForecastPeriods"
        Me.Text = "Set Forecast Periods"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.spinYearsAsMonths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupDisplayOrder.ResumeLayout(False)
        Me.GroupDisplayOrder.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents comboLastForecastMonth As System.Windows.Forms.ComboBox
    Friend WithEvents comboFirstForecastMonth As System.Windows.Forms.ComboBox
    Friend WithEvents lblLastForecastMonth As System.Windows.Forms.Label
    Friend WithEvents lblFirstForecastMonth As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents comboLastForecastYear As System.Windows.Forms.ComboBox
    Friend WithEvents comboFirstForecastYear As System.Windows.Forms.ComboBox
    Friend WithEvents lblLastForecastYear As System.Windows.Forms.Label
    Friend WithEvents lblFirstForecastTYear As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents spinYearsAsMonths As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblYearsAsMonths As System.Windows.Forms.Label
    Friend WithEvents GroupDisplayOrder As System.Windows.Forms.GroupBox
    Friend WithEvents CheckTargetPeriodFirst As System.Windows.Forms.CheckBox
    Friend WithEvents pictHelp As System.Windows.Forms.PictureBox
End Class
