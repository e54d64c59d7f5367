<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRollOver
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRollOver))
        Me.lblRollOver = New System.Windows.Forms.Label()
        Me.gboxRollOverMonths = New System.Windows.Forms.GroupBox()
        Me.comboLastAct = New System.Windows.Forms.ComboBox()
        Me.lblLastActMonth = New System.Windows.Forms.Label()
        Me.lblFYAfterMonths = New System.Windows.Forms.Label()
        Me.spinYears = New System.Windows.Forms.NumericUpDown()
        Me.lblYears = New System.Windows.Forms.Label()
        Me.gboxRollOverDays = New System.Windows.Forms.GroupBox()
        Me.lblLastDayAfterRollover = New System.Windows.Forms.Label()
        Me.optOneYear = New System.Windows.Forms.RadioButton()
        Me.optOneQuarter = New System.Windows.Forms.RadioButton()
        Me.optOneMonth = New System.Windows.Forms.RadioButton()
        Me.gboxArchiveInfo = New System.Windows.Forms.GroupBox()
        Me.lblArchiveFile = New System.Windows.Forms.Label()
        Me.lblArchiveFolder = New System.Windows.Forms.Label()
        Me.cmdRollOver = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.checkAll = New System.Windows.Forms.CheckBox()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.gboxRollOverMonths.SuspendLayout()
        CType(Me.spinYears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxRollOverDays.SuspendLayout()
        Me.gboxArchiveInfo.SuspendLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRollOver
        '
        Me.lblRollOver.AutoSize = True
        Me.lblRollOver.Font = New System.Drawing.Font("Calibri", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRollOver.Location = New System.Drawing.Point(238, 9)
        Me.lblRollOver.Name = "lblRollOver"
        Me.lblRollOver.Size = New System.Drawing.Size(87, 27)
        Me.lblRollOver.TabIndex = 0
        Me.lblRollOver.Text = "Rollover"
        '
        'gboxRollOverMonths
        '
        Me.gboxRollOverMonths.Controls.Add(Me.comboLastAct)
        Me.gboxRollOverMonths.Controls.Add(Me.lblLastActMonth)
        Me.gboxRollOverMonths.Controls.Add(Me.lblFYAfterMonths)
        Me.gboxRollOverMonths.Controls.Add(Me.spinYears)
        Me.gboxRollOverMonths.Controls.Add(Me.lblYears)
        Me.gboxRollOverMonths.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxRollOverMonths.Location = New System.Drawing.Point(28, 37)
        Me.gboxRollOverMonths.Margin = New System.Windows.Forms.Padding(1)
        Me.gboxRollOverMonths.Name = "gboxRollOverMonths"
        Me.gboxRollOverMonths.Padding = New System.Windows.Forms.Padding(1)
        Me.gboxRollOverMonths.Size = New System.Drawing.Size(426, 132)
        Me.gboxRollOverMonths.TabIndex = 1
        Me.gboxRollOverMonths.TabStop = False
        Me.gboxRollOverMonths.Text = "Rollover for Monthly Model"
        '
        'comboLastAct
        '
        Me.comboLastAct.FormattingEnabled = True
        Me.comboLastAct.Location = New System.Drawing.Point(239, 98)
        Me.comboLastAct.Name = "comboLastAct"
        Me.comboLastAct.Size = New System.Drawing.Size(140, 26)
        Me.comboLastAct.TabIndex = 4
        '
        'lblLastActMonth
        '
        Me.lblLastActMonth.AutoSize = True
        Me.lblLastActMonth.Location = New System.Drawing.Point(22, 101)
        Me.lblLastActMonth.Name = "lblLastActMonth"
        Me.lblLastActMonth.Size = New System.Drawing.Size(220, 18)
        Me.lblLastActMonth.TabIndex = 3
        Me.lblLastActMonth.Text = "First Month to Load After Rollover:"
        '
        'lblFYAfterMonths
        '
        Me.lblFYAfterMonths.AutoSize = True
        Me.lblFYAfterMonths.Location = New System.Drawing.Point(22, 63)
        Me.lblFYAfterMonths.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lblFYAfterMonths.Name = "lblFYAfterMonths"
        Me.lblFYAfterMonths.Size = New System.Drawing.Size(195, 18)
        Me.lblFYAfterMonths.TabIndex = 2
        Me.lblFYAfterMonths.Text = "Fiscal Year After Rollover: 2016"
        '
        'spinYears
        '
        Me.spinYears.Location = New System.Drawing.Point(216, 24)
        Me.spinYears.Margin = New System.Windows.Forms.Padding(1)
        Me.spinYears.Name = "spinYears"
        Me.spinYears.Size = New System.Drawing.Size(52, 26)
        Me.spinYears.TabIndex = 1
        Me.spinYears.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblYears
        '
        Me.lblYears.AutoSize = True
        Me.lblYears.Location = New System.Drawing.Point(22, 29)
        Me.lblYears.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lblYears.Name = "lblYears"
        Me.lblYears.Size = New System.Drawing.Size(115, 18)
        Me.lblYears.TabIndex = 0
        Me.lblYears.Text = "Number of years:"
        '
        'gboxRollOverDays
        '
        Me.gboxRollOverDays.Controls.Add(Me.lblLastDayAfterRollover)
        Me.gboxRollOverDays.Controls.Add(Me.optOneYear)
        Me.gboxRollOverDays.Controls.Add(Me.optOneQuarter)
        Me.gboxRollOverDays.Controls.Add(Me.optOneMonth)
        Me.gboxRollOverDays.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxRollOverDays.Location = New System.Drawing.Point(28, 171)
        Me.gboxRollOverDays.Margin = New System.Windows.Forms.Padding(1)
        Me.gboxRollOverDays.Name = "gboxRollOverDays"
        Me.gboxRollOverDays.Padding = New System.Windows.Forms.Padding(1)
        Me.gboxRollOverDays.Size = New System.Drawing.Size(545, 154)
        Me.gboxRollOverDays.TabIndex = 2
        Me.gboxRollOverDays.TabStop = False
        Me.gboxRollOverDays.Text = "Rollover for Daily Model"
        '
        'lblLastDayAfterRollover
        '
        Me.lblLastDayAfterRollover.AutoSize = True
        Me.lblLastDayAfterRollover.Location = New System.Drawing.Point(14, 37)
        Me.lblLastDayAfterRollover.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lblLastDayAfterRollover.Name = "lblLastDayAfterRollover"
        Me.lblLastDayAfterRollover.Size = New System.Drawing.Size(287, 18)
        Me.lblLastDayAfterRollover.TabIndex = 3
        Me.lblLastDayAfterRollover.Text = "Last Day in the File After Rollover: 12/31/2016"
        '
        'optOneYear
        '
        Me.optOneYear.AutoSize = True
        Me.optOneYear.Location = New System.Drawing.Point(18, 126)
        Me.optOneYear.Margin = New System.Windows.Forms.Padding(1)
        Me.optOneYear.Name = "optOneYear"
        Me.optOneYear.Size = New System.Drawing.Size(81, 22)
        Me.optOneYear.TabIndex = 2
        Me.optOneYear.Text = "One Year"
        Me.optOneYear.UseVisualStyleBackColor = True
        '
        'optOneQuarter
        '
        Me.optOneQuarter.AutoSize = True
        Me.optOneQuarter.Location = New System.Drawing.Point(18, 97)
        Me.optOneQuarter.Margin = New System.Windows.Forms.Padding(1)
        Me.optOneQuarter.Name = "optOneQuarter"
        Me.optOneQuarter.Size = New System.Drawing.Size(103, 22)
        Me.optOneQuarter.TabIndex = 1
        Me.optOneQuarter.Text = "One Quarter"
        Me.optOneQuarter.UseVisualStyleBackColor = True
        '
        'optOneMonth
        '
        Me.optOneMonth.AutoSize = True
        Me.optOneMonth.Checked = True
        Me.optOneMonth.Location = New System.Drawing.Point(18, 68)
        Me.optOneMonth.Margin = New System.Windows.Forms.Padding(1)
        Me.optOneMonth.Name = "optOneMonth"
        Me.optOneMonth.Size = New System.Drawing.Size(96, 22)
        Me.optOneMonth.TabIndex = 0
        Me.optOneMonth.TabStop = True
        Me.optOneMonth.Text = "One Month"
        Me.optOneMonth.UseVisualStyleBackColor = True
        '
        'gboxArchiveInfo
        '
        Me.gboxArchiveInfo.Controls.Add(Me.lblArchiveFile)
        Me.gboxArchiveInfo.Controls.Add(Me.lblArchiveFolder)
        Me.gboxArchiveInfo.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxArchiveInfo.Location = New System.Drawing.Point(28, 329)
        Me.gboxArchiveInfo.Margin = New System.Windows.Forms.Padding(1)
        Me.gboxArchiveInfo.Name = "gboxArchiveInfo"
        Me.gboxArchiveInfo.Padding = New System.Windows.Forms.Padding(1)
        Me.gboxArchiveInfo.Size = New System.Drawing.Size(545, 120)
        Me.gboxArchiveInfo.TabIndex = 3
        Me.gboxArchiveInfo.TabStop = False
        Me.gboxArchiveInfo.Text = "Archive Info"
        '
        'lblArchiveFile
        '
        Me.lblArchiveFile.AutoSize = True
        Me.lblArchiveFile.Location = New System.Drawing.Point(19, 68)
        Me.lblArchiveFile.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lblArchiveFile.Name = "lblArchiveFile"
        Me.lblArchiveFile.Size = New System.Drawing.Size(120, 18)
        Me.lblArchiveFile.TabIndex = 1
        Me.lblArchiveFile.Text = "Archive file name:"
        '
        'lblArchiveFolder
        '
        Me.lblArchiveFolder.AutoSize = True
        Me.lblArchiveFolder.Location = New System.Drawing.Point(19, 36)
        Me.lblArchiveFolder.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lblArchiveFolder.Name = "lblArchiveFolder"
        Me.lblArchiveFolder.Size = New System.Drawing.Size(100, 18)
        Me.lblArchiveFolder.TabIndex = 0
        Me.lblArchiveFolder.Text = "Archive folder:"
        '
        'cmdRollOver
        '
        Me.cmdRollOver.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRollOver.Location = New System.Drawing.Point(473, 58)
        Me.cmdRollOver.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdRollOver.Name = "cmdRollOver"
        Me.cmdRollOver.Size = New System.Drawing.Size(100, 44)
        Me.cmdRollOver.TabIndex = 4
        Me.cmdRollOver.Text = "Run"
        Me.cmdRollOver.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(473, 109)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 44)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'checkAll
        '
        Me.checkAll.AutoSize = True
        Me.checkAll.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkAll.Location = New System.Drawing.Point(46, 470)
        Me.checkAll.Name = "checkAll"
        Me.checkAll.Size = New System.Drawing.Size(198, 22)
        Me.checkAll.TabIndex = 6
        Me.checkAll.Text = "Roll Over ALL Files in Folder"
        Me.checkAll.UseVisualStyleBackColor = True
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(541, 4)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmRollOver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(601, 564)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.checkAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdRollOver)
        Me.Controls.Add(Me.gboxArchiveInfo)
        Me.Controls.Add(Me.gboxRollOverDays)
        Me.Controls.Add(Me.gboxRollOverMonths)
        Me.Controls.Add(Me.lblRollOver)
        Me.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRollOver"
        Me.Text = "Rollover"
        Me.gboxRollOverMonths.ResumeLayout(False)
        Me.gboxRollOverMonths.PerformLayout()
        CType(Me.spinYears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxRollOverDays.ResumeLayout(False)
        Me.gboxRollOverDays.PerformLayout()
        Me.gboxArchiveInfo.ResumeLayout(False)
        Me.gboxArchiveInfo.PerformLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Friend WithEvents lblRollOver As Label
    Friend WithEvents gboxRollOverMonths As GroupBox
    Friend WithEvents lblFYAfterMonths As Label
    Friend WithEvents spinYears As NumericUpDown
    Friend WithEvents lblYears As Label
    Friend WithEvents gboxRollOverDays As GroupBox
    Friend WithEvents lblLastDayAfterRollover As Label
    Friend WithEvents optOneYear As RadioButton
    Friend WithEvents optOneQuarter As RadioButton
    Friend WithEvents optOneMonth As RadioButton
    Friend WithEvents gboxArchiveInfo As GroupBox
    Friend WithEvents lblArchiveFile As Label
    Friend WithEvents lblArchiveFolder As Label
    Friend WithEvents cmdRollOver As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents checkAll As CheckBox
    Friend WithEvents lblLastActMonth As Label
    Friend WithEvents comboLastAct As ComboBox
    Friend WithEvents pictHelpGR As PictureBox
End Class
