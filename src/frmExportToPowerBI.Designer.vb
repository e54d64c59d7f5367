<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportToPowerBI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportToPowerBI))
        Me.lblFormTitle = New System.Windows.Forms.Label()
        Me.GroupCSVFile = New System.Windows.Forms.GroupBox()
        Me.checkAppend = New System.Windows.Forms.CheckBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.GroupTimePeriods = New System.Windows.Forms.GroupBox()
        Me.checkNYBudget = New System.Windows.Forms.CheckBox()
        Me.checkCYBudget = New System.Windows.Forms.CheckBox()
        Me.checkProjections = New System.Windows.Forms.CheckBox()
        Me.checkActuals = New System.Windows.Forms.CheckBox()
        Me.optSelect = New System.Windows.Forms.RadioButton()
        Me.optInpColumns = New System.Windows.Forms.RadioButton()
        Me.GroupCompany = New System.Windows.Forms.GroupBox()
        Me.optCompName = New System.Windows.Forms.RadioButton()
        Me.optFileName = New System.Windows.Forms.RadioButton()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupExportStyle = New System.Windows.Forms.GroupBox()
        Me.optRowsAndColumns = New System.Windows.Forms.RadioButton()
        Me.optRecords = New System.Windows.Forms.RadioButton()
        Me.groupRows = New System.Windows.Forms.GroupBox()
        Me.optAllTabRows = New System.Windows.Forms.RadioButton()
        Me.optCurrTabRows = New System.Windows.Forms.RadioButton()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.GroupCSVFile.SuspendLayout()
        Me.GroupTimePeriods.SuspendLayout()
        Me.GroupCompany.SuspendLayout()
        Me.GroupExportStyle.SuspendLayout()
        Me.groupRows.SuspendLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFormTitle
        '
        Me.lblFormTitle.AutoSize = True
        Me.lblFormTitle.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormTitle.Location = New System.Drawing.Point(371, 28)
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Size = New System.Drawing.Size(199, 29)
        Me.lblFormTitle.TabIndex = 0
        Me.lblFormTitle.Text = "Export to Power BI"
        '
        'GroupCSVFile
        '
        Me.GroupCSVFile.Controls.Add(Me.checkAppend)
        Me.GroupCSVFile.Controls.Add(Me.cmdBrowse)
        Me.GroupCSVFile.Controls.Add(Me.txtFileName)
        Me.GroupCSVFile.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupCSVFile.Location = New System.Drawing.Point(39, 60)
        Me.GroupCSVFile.Name = "GroupCSVFile"
        Me.GroupCSVFile.Size = New System.Drawing.Size(837, 134)
        Me.GroupCSVFile.TabIndex = 1
        Me.GroupCSVFile.TabStop = False
        Me.GroupCSVFile.Text = "CSV File to Create"
        '
        'checkAppend
        '
        Me.checkAppend.AutoSize = True
        Me.checkAppend.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkAppend.Location = New System.Drawing.Point(53, 88)
        Me.checkAppend.Name = "checkAppend"
        Me.checkAppend.Size = New System.Drawing.Size(76, 22)
        Me.checkAppend.TabIndex = 2
        Me.checkAppend.Text = "Append"
        Me.checkAppend.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(739, 39)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(81, 30)
        Me.cmdBrowse.TabIndex = 1
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(26, 39)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(700, 31)
        Me.txtFileName.TabIndex = 0
        '
        'GroupTimePeriods
        '
        Me.GroupTimePeriods.Controls.Add(Me.checkNYBudget)
        Me.GroupTimePeriods.Controls.Add(Me.checkCYBudget)
        Me.GroupTimePeriods.Controls.Add(Me.checkProjections)
        Me.GroupTimePeriods.Controls.Add(Me.checkActuals)
        Me.GroupTimePeriods.Controls.Add(Me.optSelect)
        Me.GroupTimePeriods.Controls.Add(Me.optInpColumns)
        Me.GroupTimePeriods.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupTimePeriods.Location = New System.Drawing.Point(447, 211)
        Me.GroupTimePeriods.Name = "GroupTimePeriods"
        Me.GroupTimePeriods.Size = New System.Drawing.Size(429, 184)
        Me.GroupTimePeriods.TabIndex = 2
        Me.GroupTimePeriods.TabStop = False
        Me.GroupTimePeriods.Text = "Time Periods"
        '
        'checkNYBudget
        '
        Me.checkNYBudget.AutoSize = True
        Me.checkNYBudget.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkNYBudget.Location = New System.Drawing.Point(212, 146)
        Me.checkNYBudget.Name = "checkNYBudget"
        Me.checkNYBudget.Size = New System.Drawing.Size(134, 22)
        Me.checkNYBudget.TabIndex = 5
        Me.checkNYBudget.Text = "Next Year Budget"
        Me.checkNYBudget.UseVisualStyleBackColor = True
        '
        'checkCYBudget
        '
        Me.checkCYBudget.AutoSize = True
        Me.checkCYBudget.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkCYBudget.Location = New System.Drawing.Point(212, 110)
        Me.checkCYBudget.Name = "checkCYBudget"
        Me.checkCYBudget.Size = New System.Drawing.Size(151, 22)
        Me.checkCYBudget.TabIndex = 4
        Me.checkCYBudget.Text = "Current Year Budget"
        Me.checkCYBudget.UseVisualStyleBackColor = True
        '
        'checkProjections
        '
        Me.checkProjections.AutoSize = True
        Me.checkProjections.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkProjections.Location = New System.Drawing.Point(72, 146)
        Me.checkProjections.Name = "checkProjections"
        Me.checkProjections.Size = New System.Drawing.Size(97, 22)
        Me.checkProjections.TabIndex = 3
        Me.checkProjections.Text = "Projections"
        Me.checkProjections.UseVisualStyleBackColor = True
        '
        'checkActuals
        '
        Me.checkActuals.AutoSize = True
        Me.checkActuals.Checked = True
        Me.checkActuals.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkActuals.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkActuals.Location = New System.Drawing.Point(72, 110)
        Me.checkActuals.Name = "checkActuals"
        Me.checkActuals.Size = New System.Drawing.Size(72, 22)
        Me.checkActuals.TabIndex = 2
        Me.checkActuals.Text = "Actuals"
        Me.checkActuals.UseVisualStyleBackColor = True
        '
        'optSelect
        '
        Me.optSelect.AutoSize = True
        Me.optSelect.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSelect.Location = New System.Drawing.Point(40, 77)
        Me.optSelect.Name = "optSelect"
        Me.optSelect.Size = New System.Drawing.Size(115, 22)
        Me.optSelect.TabIndex = 1
        Me.optSelect.Text = "Select Months"
        Me.optSelect.UseVisualStyleBackColor = True
        '
        'optInpColumns
        '
        Me.optInpColumns.AutoSize = True
        Me.optInpColumns.Checked = True
        Me.optInpColumns.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInpColumns.Location = New System.Drawing.Point(40, 39)
        Me.optInpColumns.Name = "optInpColumns"
        Me.optInpColumns.Size = New System.Drawing.Size(245, 22)
        Me.optInpColumns.TabIndex = 0
        Me.optInpColumns.TabStop = True
        Me.optInpColumns.Text = "Columns from Active Tab in the grid"
        Me.optInpColumns.UseVisualStyleBackColor = True
        '
        'GroupCompany
        '
        Me.GroupCompany.Controls.Add(Me.optCompName)
        Me.GroupCompany.Controls.Add(Me.optFileName)
        Me.GroupCompany.Controls.Add(Me.optNone)
        Me.GroupCompany.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupCompany.Location = New System.Drawing.Point(39, 401)
        Me.GroupCompany.Name = "GroupCompany"
        Me.GroupCompany.Size = New System.Drawing.Size(402, 178)
        Me.GroupCompany.TabIndex = 3
        Me.GroupCompany.TabStop = False
        Me.GroupCompany.Text = "Company Identifier"
        '
        'optCompName
        '
        Me.optCompName.AutoSize = True
        Me.optCompName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCompName.Location = New System.Drawing.Point(53, 110)
        Me.optCompName.Name = "optCompName"
        Me.optCompName.Size = New System.Drawing.Size(129, 23)
        Me.optCompName.TabIndex = 2
        Me.optCompName.Text = "Company Name"
        Me.optCompName.UseVisualStyleBackColor = True
        '
        'optFileName
        '
        Me.optFileName.AutoSize = True
        Me.optFileName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFileName.Location = New System.Drawing.Point(53, 77)
        Me.optFileName.Name = "optFileName"
        Me.optFileName.Size = New System.Drawing.Size(125, 23)
        Me.optFileName.TabIndex = 1
        Me.optFileName.Text = "MTX File Name"
        Me.optFileName.UseVisualStyleBackColor = True
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Checked = True
        Me.optNone.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNone.Location = New System.Drawing.Point(53, 44)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(61, 23)
        Me.optNone.TabIndex = 0
        Me.optNone.TabStop = True
        Me.optNone.Text = "None"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        Me.cmdExport.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExport.Location = New System.Drawing.Point(926, 57)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(93, 33)
        Me.cmdExport.TabIndex = 4
        Me.cmdExport.Text = "Export"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(924, 116)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 33)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupExportStyle
        '
        Me.GroupExportStyle.Controls.Add(Me.optRowsAndColumns)
        Me.GroupExportStyle.Controls.Add(Me.optRecords)
        Me.GroupExportStyle.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupExportStyle.Location = New System.Drawing.Point(447, 401)
        Me.GroupExportStyle.Name = "GroupExportStyle"
        Me.GroupExportStyle.Size = New System.Drawing.Size(429, 178)
        Me.GroupExportStyle.TabIndex = 6
        Me.GroupExportStyle.TabStop = False
        Me.GroupExportStyle.Text = "Export Style"
        '
        'optRowsAndColumns
        '
        Me.optRowsAndColumns.AutoSize = True
        Me.optRowsAndColumns.Checked = True
        Me.optRowsAndColumns.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRowsAndColumns.Location = New System.Drawing.Point(45, 41)
        Me.optRowsAndColumns.Name = "optRowsAndColumns"
        Me.optRowsAndColumns.Size = New System.Drawing.Size(150, 23)
        Me.optRowsAndColumns.TabIndex = 1
        Me.optRowsAndColumns.TabStop = True
        Me.optRowsAndColumns.Text = "Rows and Columns"
        Me.optRowsAndColumns.UseVisualStyleBackColor = True
        '
        'optRecords
        '
        Me.optRecords.AutoSize = True
        Me.optRecords.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRecords.Location = New System.Drawing.Point(45, 79)
        Me.optRecords.Name = "optRecords"
        Me.optRecords.Size = New System.Drawing.Size(79, 23)
        Me.optRecords.TabIndex = 0
        Me.optRecords.Text = "Records"
        Me.optRecords.UseVisualStyleBackColor = True
        '
        'groupRows
        '
        Me.groupRows.Controls.Add(Me.optAllTabRows)
        Me.groupRows.Controls.Add(Me.optCurrTabRows)
        Me.groupRows.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupRows.Location = New System.Drawing.Point(39, 211)
        Me.groupRows.Name = "groupRows"
        Me.groupRows.Size = New System.Drawing.Size(402, 184)
        Me.groupRows.TabIndex = 7
        Me.groupRows.TabStop = False
        Me.groupRows.Text = "Rows"
        '
        'optAllTabRows
        '
        Me.optAllTabRows.AutoSize = True
        Me.optAllTabRows.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAllTabRows.Location = New System.Drawing.Point(53, 76)
        Me.optAllTabRows.Name = "optAllTabRows"
        Me.optAllTabRows.Size = New System.Drawing.Size(133, 22)
        Me.optAllTabRows.TabIndex = 1
        Me.optAllTabRows.Text = "All Rows, All Tabs"
        Me.optAllTabRows.UseVisualStyleBackColor = True
        '
        'optCurrTabRows
        '
        Me.optCurrTabRows.AutoSize = True
        Me.optCurrTabRows.Checked = True
        Me.optCurrTabRows.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCurrTabRows.Location = New System.Drawing.Point(53, 38)
        Me.optCurrTabRows.Name = "optCurrTabRows"
        Me.optCurrTabRows.Size = New System.Drawing.Size(158, 22)
        Me.optCurrTabRows.TabIndex = 0
        Me.optCurrTabRows.TabStop = True
        Me.optCurrTabRows.Text = "Rows from Active Tab"
        Me.optCurrTabRows.UseVisualStyleBackColor = True
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(644, 28)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 87
        Me.pictHelpGR.TabStop = False
        '
        'frmExportToPowerBI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1059, 621)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.groupRows)
        Me.Controls.Add(Me.GroupExportStyle)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.GroupCompany)
        Me.Controls.Add(Me.GroupTimePeriods)
        Me.Controls.Add(Me.GroupCSVFile)
        Me.Controls.Add(Me.lblFormTitle)
        Me.Name = "frmExportToPowerBI"
        Me.Text = "frmExportToPowerBI"
        Me.GroupCSVFile.ResumeLayout(False)
        Me.GroupCSVFile.PerformLayout()
        Me.GroupTimePeriods.ResumeLayout(False)
        Me.GroupTimePeriods.PerformLayout()
        Me.GroupCompany.ResumeLayout(False)
        Me.GroupCompany.PerformLayout()
        Me.GroupExportStyle.ResumeLayout(False)
        Me.GroupExportStyle.PerformLayout()
        Me.groupRows.ResumeLayout(False)
        Me.groupRows.PerformLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFormTitle As Label
    Friend WithEvents GroupCSVFile As GroupBox
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents GroupTimePeriods As GroupBox
    Friend WithEvents checkNYBudget As CheckBox
    Friend WithEvents checkCYBudget As CheckBox
    Friend WithEvents checkProjections As CheckBox
    Friend WithEvents checkActuals As CheckBox
    Friend WithEvents optSelect As RadioButton
    Friend WithEvents optInpColumns As RadioButton
    Friend WithEvents GroupCompany As GroupBox
    Friend WithEvents optCompName As RadioButton
    Friend WithEvents optFileName As RadioButton
    Friend WithEvents optNone As RadioButton
    Friend WithEvents cmdExport As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents GroupExportStyle As GroupBox
    Friend WithEvents optRowsAndColumns As RadioButton
    Friend WithEvents optRecords As RadioButton
    Friend WithEvents checkAppend As CheckBox
    Friend WithEvents groupRows As GroupBox
    Friend WithEvents optAllTabRows As RadioButton
    Friend WithEvents optCurrTabRows As RadioButton
    Friend WithEvents pictHelpGR As PictureBox
End Class
