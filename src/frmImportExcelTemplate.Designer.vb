<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportExcelTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportExcelTemplate))
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblExcelFile = New System.Windows.Forms.Label()
        Me.lblWorksheet = New System.Windows.Forms.Label()
        Me.lblTimePeriods = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.txtWorksheet = New System.Windows.Forms.TextBox()
        Me.cmdBrowseFile = New System.Windows.Forms.Button()
        Me.cmdBrowseWorksheet = New System.Windows.Forms.Button()
        Me.comboImportTimeperiod = New System.Windows.Forms.ComboBox()
        Me.checkAddNote = New System.Windows.Forms.CheckBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblTimePeriodStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdImport
        '
        Me.cmdImport.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.Location = New System.Drawing.Point(772, 23)
        Me.cmdImport.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(102, 48)
        Me.cmdImport.TabIndex = 0
        Me.cmdImport.Text = "Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(772, 89)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(102, 47)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblExcelFile
        '
        Me.lblExcelFile.AutoSize = True
        Me.lblExcelFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExcelFile.Location = New System.Drawing.Point(30, 140)
        Me.lblExcelFile.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExcelFile.Name = "lblExcelFile"
        Me.lblExcelFile.Size = New System.Drawing.Size(96, 18)
        Me.lblExcelFile.TabIndex = 2
        Me.lblExcelFile.Text = "File to import:"
        '
        'lblWorksheet
        '
        Me.lblWorksheet.AutoSize = True
        Me.lblWorksheet.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorksheet.Location = New System.Drawing.Point(30, 224)
        Me.lblWorksheet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWorksheet.Name = "lblWorksheet"
        Me.lblWorksheet.Size = New System.Drawing.Size(80, 18)
        Me.lblWorksheet.TabIndex = 3
        Me.lblWorksheet.Text = "Worksheet:"
        '
        'lblTimePeriods
        '
        Me.lblTimePeriods.AutoSize = True
        Me.lblTimePeriods.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimePeriods.Location = New System.Drawing.Point(30, 301)
        Me.lblTimePeriods.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTimePeriods.Name = "lblTimePeriods"
        Me.lblTimePeriods.Size = New System.Drawing.Size(96, 18)
        Me.lblTimePeriods.TabIndex = 4
        Me.lblTimePeriods.Text = "Time Periods: "
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(33, 162)
        Me.txtFilename.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(643, 26)
        Me.txtFilename.TabIndex = 5
        '
        'txtWorksheet
        '
        Me.txtWorksheet.Location = New System.Drawing.Point(33, 246)
        Me.txtWorksheet.Margin = New System.Windows.Forms.Padding(4)
        Me.txtWorksheet.Name = "txtWorksheet"
        Me.txtWorksheet.Size = New System.Drawing.Size(385, 26)
        Me.txtWorksheet.TabIndex = 6
        '
        'cmdBrowseFile
        '
        Me.cmdBrowseFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseFile.Location = New System.Drawing.Point(674, 162)
        Me.cmdBrowseFile.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowseFile.Name = "cmdBrowseFile"
        Me.cmdBrowseFile.Size = New System.Drawing.Size(99, 26)
        Me.cmdBrowseFile.TabIndex = 7
        Me.cmdBrowseFile.Text = "Browse"
        Me.cmdBrowseFile.UseVisualStyleBackColor = True
        '
        'cmdBrowseWorksheet
        '
        Me.cmdBrowseWorksheet.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseWorksheet.Location = New System.Drawing.Point(425, 246)
        Me.cmdBrowseWorksheet.Name = "cmdBrowseWorksheet"
        Me.cmdBrowseWorksheet.Size = New System.Drawing.Size(94, 26)
        Me.cmdBrowseWorksheet.TabIndex = 8
        Me.cmdBrowseWorksheet.Text = "Browse"
        Me.cmdBrowseWorksheet.UseVisualStyleBackColor = True
        '
        'comboImportTimeperiod
        '
        Me.comboImportTimeperiod.FormattingEnabled = True
        Me.comboImportTimeperiod.Location = New System.Drawing.Point(124, 298)
        Me.comboImportTimeperiod.Name = "comboImportTimeperiod"
        Me.comboImportTimeperiod.Size = New System.Drawing.Size(175, 26)
        Me.comboImportTimeperiod.TabIndex = 9
        '
        'checkAddNote
        '
        Me.checkAddNote.AutoSize = True
        Me.checkAddNote.Location = New System.Drawing.Point(124, 342)
        Me.checkAddNote.Name = "checkAddNote"
        Me.checkAddNote.Size = New System.Drawing.Size(232, 22)
        Me.checkAddNote.TabIndex = 11
        Me.checkAddNote.Text = "Add Note for each item imported"
        Me.checkAddNote.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Calibri", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Blue
        Me.lblTitle.Location = New System.Drawing.Point(195, 60)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(351, 33)
        Me.lblTitle.TabIndex = 12
        Me.lblTitle.Text = "Import data from Excel or CSV"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Red
        Me.TextBox1.Location = New System.Drawing.Point(33, 396)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(589, 109)
        Me.TextBox1.TabIndex = 13
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'lblTimePeriodStatus
        '
        Me.lblTimePeriodStatus.AutoSize = True
        Me.lblTimePeriodStatus.Location = New System.Drawing.Point(305, 301)
        Me.lblTimePeriodStatus.Name = "lblTimePeriodStatus"
        Me.lblTimePeriodStatus.Size = New System.Drawing.Size(252, 18)
        Me.lblTimePeriodStatus.TabIndex = 14
        Me.lblTimePeriodStatus.Text = "Only time periods after X will be loaded"
        '
        'frmImportExcelTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 555)
        Me.Controls.Add(Me.lblTimePeriodStatus)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.checkAddNote)
        Me.Controls.Add(Me.comboImportTimeperiod)
        Me.Controls.Add(Me.cmdBrowseWorksheet)
        Me.Controls.Add(Me.cmdBrowseFile)
        Me.Controls.Add(Me.txtWorksheet)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.lblTimePeriods)
        Me.Controls.Add(Me.lblWorksheet)
        Me.Controls.Add(Me.lblExcelFile)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdImport)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmImportExcelTemplate"
        Me.Text = "Import Data from Excel or CSV"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdImport As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblExcelFile As Label
    Friend WithEvents lblWorksheet As Label
    Friend WithEvents lblTimePeriods As Label
    Friend WithEvents txtFilename As TextBox
    Friend WithEvents txtWorksheet As TextBox
    Friend WithEvents cmdBrowseFile As Button
    Friend WithEvents cmdBrowseWorksheet As Button
    Friend WithEvents comboImportTimeperiod As ComboBox
    Friend WithEvents checkAddNote As CheckBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents lblTimePeriodStatus As Label
End Class
