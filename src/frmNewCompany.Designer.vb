<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewCompany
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
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.comboModelName = New System.Windows.Forms.ComboBox()
        Me.lblLogo = New System.Windows.Forms.Label()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.pictLogo = New System.Windows.Forms.PictureBox()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gboxTimePeriods = New System.Windows.Forms.GroupBox()
        Me.comboFiscalYearEnds = New System.Windows.Forms.ComboBox()
        Me.comboCurrFiscalYear = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gboxDailyTimePeriods = New System.Windows.Forms.GroupBox()
        Me.comboCurrYear = New System.Windows.Forms.ComboBox()
        Me.DateTimePickerWeek1 = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrYear = New System.Windows.Forms.Label()
        Me.lblWeek1EndDate = New System.Windows.Forms.Label()
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxTimePeriods.SuspendLayout()
        Me.gboxDailyTimePeriods.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(53, 42)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(106, 18)
        Me.lblCompany.TabIndex = 1
        Me.lblCompany.Text = "Company Name"
        '
        'txtCompany
        '
        Me.txtCompany.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompany.Location = New System.Drawing.Point(203, 42)
        Me.txtCompany.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(451, 26)
        Me.txtCompany.TabIndex = 14
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModel.Location = New System.Drawing.Point(30, 90)
        Me.lblModel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(132, 18)
        Me.lblModel.TabIndex = 17
        Me.lblModel.Text = "BrisaTra Model"
        '
        'comboModelName
        '
        Me.comboModelName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboModelName.FormattingEnabled = True
        Me.comboModelName.Location = New System.Drawing.Point(202, 90)
        Me.comboModelName.Margin = New System.Windows.Forms.Padding(4)
        Me.comboModelName.Name = "comboModelName"
        Me.comboModelName.Size = New System.Drawing.Size(451, 26)
        Me.comboModelName.Sorted = True
        Me.comboModelName.TabIndex = 18
        '
        'lblLogo
        '
        Me.lblLogo.AutoSize = True
        Me.lblLogo.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogo.Location = New System.Drawing.Point(64, 139)
        Me.lblLogo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(98, 18)
        Me.lblLogo.TabIndex = 19
        Me.lblLogo.Text = "Logo Filename"
        '
        'txtLogo
        '
        Me.txtLogo.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogo.Location = New System.Drawing.Point(202, 131)
        Me.txtLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(451, 26)
        Me.txtLogo.TabIndex = 20
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.Location = New System.Drawing.Point(661, 131)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 36)
        Me.cmdBrowse.TabIndex = 21
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'pictLogo
        '
        Me.pictLogo.Location = New System.Drawing.Point(202, 179)
        Me.pictLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.pictLogo.Name = "pictLogo"
        Me.pictLogo.Size = New System.Drawing.Size(240, 125)
        Me.pictLogo.TabIndex = 22
        Me.pictLogo.TabStop = False
        '
        'cmdCreate
        '
        Me.cmdCreate.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreate.Location = New System.Drawing.Point(837, 42)
        Me.cmdCreate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(138, 44)
        Me.cmdCreate.TabIndex = 23
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(837, 115)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(138, 42)
        Me.cmdCancel.TabIndex = 24
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'gboxTimePeriods
        '
        Me.gboxTimePeriods.Controls.Add(Me.comboFiscalYearEnds)
        Me.gboxTimePeriods.Controls.Add(Me.comboCurrFiscalYear)
        Me.gboxTimePeriods.Controls.Add(Me.Label2)
        Me.gboxTimePeriods.Controls.Add(Me.Label1)
        Me.gboxTimePeriods.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxTimePeriods.Location = New System.Drawing.Point(67, 343)
        Me.gboxTimePeriods.Margin = New System.Windows.Forms.Padding(4)
        Me.gboxTimePeriods.Name = "gboxTimePeriods"
        Me.gboxTimePeriods.Padding = New System.Windows.Forms.Padding(4)
        Me.gboxTimePeriods.Size = New System.Drawing.Size(711, 166)
        Me.gboxTimePeriods.TabIndex = 25
        Me.gboxTimePeriods.TabStop = False
        Me.gboxTimePeriods.Text = "Time Periods for this file"
        '
        'comboFiscalYearEnds
        '
        Me.comboFiscalYearEnds.FormattingEnabled = True
        Me.comboFiscalYearEnds.Location = New System.Drawing.Point(389, 100)
        Me.comboFiscalYearEnds.Margin = New System.Windows.Forms.Padding(4)
        Me.comboFiscalYearEnds.Name = "comboFiscalYearEnds"
        Me.comboFiscalYearEnds.Size = New System.Drawing.Size(196, 26)
        Me.comboFiscalYearEnds.TabIndex = 3
        '
        'comboCurrFiscalYear
        '
        Me.comboCurrFiscalYear.FormattingEnabled = True
        Me.comboCurrFiscalYear.Location = New System.Drawing.Point(388, 40)
        Me.comboCurrFiscalYear.Margin = New System.Windows.Forms.Padding(4)
        Me.comboCurrFiscalYear.Name = "comboCurrFiscalYear"
        Me.comboCurrFiscalYear.Size = New System.Drawing.Size(197, 26)
        Me.comboCurrFiscalYear.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(71, 100)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(229, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Fiscal year ends (usually December)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(212, 51)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Current Fiscal Year"
        '
        'gboxDailyTimePeriods
        '
        Me.gboxDailyTimePeriods.Controls.Add(Me.comboCurrYear)
        Me.gboxDailyTimePeriods.Controls.Add(Me.DateTimePickerWeek1)
        Me.gboxDailyTimePeriods.Controls.Add(Me.lblCurrYear)
        Me.gboxDailyTimePeriods.Controls.Add(Me.lblWeek1EndDate)
        Me.gboxDailyTimePeriods.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxDailyTimePeriods.Location = New System.Drawing.Point(67, 517)
        Me.gboxDailyTimePeriods.Margin = New System.Windows.Forms.Padding(4)
        Me.gboxDailyTimePeriods.Name = "gboxDailyTimePeriods"
        Me.gboxDailyTimePeriods.Padding = New System.Windows.Forms.Padding(4)
        Me.gboxDailyTimePeriods.Size = New System.Drawing.Size(711, 166)
        Me.gboxDailyTimePeriods.TabIndex = 26
        Me.gboxDailyTimePeriods.TabStop = False
        Me.gboxDailyTimePeriods.Text = "Time Periods for this file"
        '
        'comboCurrYear
        '
        Me.comboCurrYear.FormattingEnabled = True
        Me.comboCurrYear.Location = New System.Drawing.Point(336, 104)
        Me.comboCurrYear.Margin = New System.Windows.Forms.Padding(4)
        Me.comboCurrYear.Name = "comboCurrYear"
        Me.comboCurrYear.Size = New System.Drawing.Size(132, 26)
        Me.comboCurrYear.TabIndex = 3
        '
        'DateTimePickerWeek1
        '
        Me.DateTimePickerWeek1.Location = New System.Drawing.Point(332, 54)
        Me.DateTimePickerWeek1.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimePickerWeek1.Name = "DateTimePickerWeek1"
        Me.DateTimePickerWeek1.Size = New System.Drawing.Size(319, 26)
        Me.DateTimePickerWeek1.TabIndex = 2
        '
        'lblCurrYear
        '
        Me.lblCurrYear.AutoSize = True
        Me.lblCurrYear.Location = New System.Drawing.Point(209, 108)
        Me.lblCurrYear.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCurrYear.Name = "lblCurrYear"
        Me.lblCurrYear.Size = New System.Drawing.Size(85, 18)
        Me.lblCurrYear.TabIndex = 1
        Me.lblCurrYear.Text = "Current Year"
        '
        'lblWeek1EndDate
        '
        Me.lblWeek1EndDate.AutoSize = True
        Me.lblWeek1EndDate.Location = New System.Drawing.Point(8, 54)
        Me.lblWeek1EndDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWeek1EndDate.Name = "lblWeek1EndDate"
        Me.lblWeek1EndDate.Size = New System.Drawing.Size(236, 18)
        Me.lblWeek1EndDate.TabIndex = 0
        Me.lblWeek1EndDate.Text = "Ending date for first week of the year"
        '
        'frmNewCompany
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 690)
        Me.Controls.Add(Me.gboxDailyTimePeriods)
        Me.Controls.Add(Me.gboxTimePeriods)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.pictLogo)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtLogo)
        Me.Controls.Add(Me.lblLogo)
        Me.Controls.Add(Me.comboModelName)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.lblCompany)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewCompany"
        Me.Text = "New Company"
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxTimePeriods.ResumeLayout(False)
        Me.gboxTimePeriods.PerformLayout()
        Me.gboxDailyTimePeriods.ResumeLayout(False)
        Me.gboxDailyTimePeriods.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCompany As Label
    Friend WithEvents txtCompany As TextBox
    Friend WithEvents lblModel As Label
    Friend WithEvents comboModelName As ComboBox
    Friend WithEvents lblLogo As Label
    Friend WithEvents txtLogo As TextBox
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents pictLogo As PictureBox
    Friend WithEvents cmdCreate As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents gboxTimePeriods As GroupBox
    Friend WithEvents comboFiscalYearEnds As ComboBox
    Friend WithEvents comboCurrFiscalYear As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents gboxDailyTimePeriods As GroupBox
    Friend WithEvents comboCurrYear As ComboBox
    Friend WithEvents DateTimePickerWeek1 As DateTimePicker
    Friend WithEvents lblCurrYear As Label
    Friend WithEvents lblWeek1EndDate As Label
End Class
