<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalcExpectedLife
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
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.comboWorkSheet = New System.Windows.Forms.ComboBox()
        Me.lblWorkSheet = New System.Windows.Forms.Label()
        Me.gBoxRunParameters = New System.Windows.Forms.GroupBox()
        Me.txtTermDateCol = New System.Windows.Forms.TextBox()
        Me.lblTermDate = New System.Windows.Forms.Label()
        Me.txtStartDateCol = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAsOfDate = New System.Windows.Forms.TextBox()
        Me.lblAsOfDate = New System.Windows.Forms.Label()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblResultsFile = New System.Windows.Forms.Label()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.gBoxRunParameters.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(68, 35)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(201, 18)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "Excel file with Customer Detail:"
        '
        'txtFileName
        '
        Me.txtFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(292, 27)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(476, 26)
        Me.txtFileName.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(774, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 31)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'comboWorkSheet
        '
        Me.comboWorkSheet.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWorkSheet.FormattingEnabled = True
        Me.comboWorkSheet.Location = New System.Drawing.Point(292, 83)
        Me.comboWorkSheet.Name = "comboWorkSheet"
        Me.comboWorkSheet.Size = New System.Drawing.Size(265, 26)
        Me.comboWorkSheet.TabIndex = 3
        '
        'lblWorkSheet
        '
        Me.lblWorkSheet.AutoSize = True
        Me.lblWorkSheet.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkSheet.Location = New System.Drawing.Point(189, 83)
        Me.lblWorkSheet.Name = "lblWorkSheet"
        Me.lblWorkSheet.Size = New System.Drawing.Size(80, 18)
        Me.lblWorkSheet.TabIndex = 4
        Me.lblWorkSheet.Text = "Worksheet:"
        '
        'gBoxRunParameters
        '
        Me.gBoxRunParameters.Controls.Add(Me.txtTermDateCol)
        Me.gBoxRunParameters.Controls.Add(Me.lblTermDate)
        Me.gBoxRunParameters.Controls.Add(Me.txtStartDateCol)
        Me.gBoxRunParameters.Controls.Add(Me.Label5)
        Me.gBoxRunParameters.Controls.Add(Me.txtAsOfDate)
        Me.gBoxRunParameters.Controls.Add(Me.lblAsOfDate)
        Me.gBoxRunParameters.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gBoxRunParameters.Location = New System.Drawing.Point(71, 136)
        Me.gBoxRunParameters.Name = "gBoxRunParameters"
        Me.gBoxRunParameters.Size = New System.Drawing.Size(604, 193)
        Me.gBoxRunParameters.TabIndex = 5
        Me.gBoxRunParameters.TabStop = False
        Me.gBoxRunParameters.Text = "Run Parameters for this file"
        '
        'txtTermDateCol
        '
        Me.txtTermDateCol.Location = New System.Drawing.Point(359, 130)
        Me.txtTermDateCol.Name = "txtTermDateCol"
        Me.txtTermDateCol.Size = New System.Drawing.Size(65, 26)
        Me.txtTermDateCol.TabIndex = 5
        '
        'lblTermDate
        '
        Me.lblTermDate.AutoSize = True
        Me.lblTermDate.Location = New System.Drawing.Point(114, 133)
        Me.lblTermDate.Name = "lblTermDate"
        Me.lblTermDate.Size = New System.Drawing.Size(229, 18)
        Me.lblTermDate.TabIndex = 4
        Me.lblTermDate.Text = "Column for Termination Date (1..N):"
        '
        'txtStartDateCol
        '
        Me.txtStartDateCol.Location = New System.Drawing.Point(359, 89)
        Me.txtStartDateCol.Name = "txtStartDateCol"
        Me.txtStartDateCol.Size = New System.Drawing.Size(65, 26)
        Me.txtStartDateCol.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(160, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 18)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Column for Start Date (1..N):"
        '
        'txtAsOfDate
        '
        Me.txtAsOfDate.Location = New System.Drawing.Point(359, 31)
        Me.txtAsOfDate.Name = "txtAsOfDate"
        Me.txtAsOfDate.Size = New System.Drawing.Size(111, 26)
        Me.txtAsOfDate.TabIndex = 1
        '
        'lblAsOfDate
        '
        Me.lblAsOfDate.AutoSize = True
        Me.lblAsOfDate.Location = New System.Drawing.Point(175, 31)
        Me.lblAsOfDate.Name = "lblAsOfDate"
        Me.lblAsOfDate.Size = New System.Drawing.Size(168, 18)
        Me.lblAsOfDate.TabIndex = 0
        Me.lblAsOfDate.Text = "As of Date (mm/dd/yyyy):"
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(75, 374)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(234, 26)
        Me.lblResults.TabIndex = 6
        Me.lblResults.Text = "Expected Life: [None yet]"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(71, 335)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(593, 24)
        Me.ProgressBar1.TabIndex = 7
        '
        'cmdCalc
        '
        Me.cmdCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalc.Location = New System.Drawing.Point(775, 184)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(104, 40)
        Me.cmdCalc.TabIndex = 8
        Me.cmdCalc.Text = "Calculate"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(775, 249)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(103, 39)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblResultsFile
        '
        Me.lblResultsFile.AutoSize = True
        Me.lblResultsFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultsFile.Location = New System.Drawing.Point(77, 427)
        Me.lblResultsFile.Name = "lblResultsFile"
        Me.lblResultsFile.Size = New System.Drawing.Size(150, 18)
        Me.lblResultsFile.TabIndex = 10
        Me.lblResultsFile.Text = "Results file: [None Yet]"
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_322
        Me.pictHelp.Location = New System.Drawing.Point(926, 8)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 11
        Me.pictHelp.TabStop = False
        '
        'frmCalcExpectedLife
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(977, 468)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.lblResultsFile)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.gBoxRunParameters)
        Me.Controls.Add(Me.lblWorkSheet)
        Me.Controls.Add(Me.comboWorkSheet)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblFileName)
        Me.Name = "frmCalcExpectedLife"
        Me.Text = "frmCalcExpectedLife"
        Me.gBoxRunParameters.ResumeLayout(False)
        Me.gBoxRunParameters.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFileName As Label
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents comboWorkSheet As ComboBox
    Friend WithEvents lblWorkSheet As Label
    Friend WithEvents gBoxRunParameters As GroupBox
    Friend WithEvents txtTermDateCol As TextBox
    Friend WithEvents lblTermDate As Label
    Friend WithEvents txtStartDateCol As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtAsOfDate As TextBox
    Friend WithEvents lblAsOfDate As Label
    Friend WithEvents lblResults As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents cmdCalc As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblResultsFile As Label
    Friend WithEvents pictHelp As PictureBox
End Class
