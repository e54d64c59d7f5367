<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertRPK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertRPK))
        Me.gboxInsert = New System.Windows.Forms.GroupBox()
        Me.optAutomator = New System.Windows.Forms.RadioButton()
        Me.optInsertRPK = New System.Windows.Forms.RadioButton()
        Me.optDescription = New System.Windows.Forms.RadioButton()
        Me.optMatrixFile = New System.Windows.Forms.RadioButton()
        Me.optGraphControl = New System.Windows.Forms.RadioButton()
        Me.optTitlePage = New System.Windows.Forms.RadioButton()
        Me.optStandAloneReport = New System.Windows.Forms.RadioButton()
        Me.optTOC = New System.Windows.Forms.RadioButton()
        Me.lblInsertTitle = New System.Windows.Forms.Label()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.gboxInsert.SuspendLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gboxInsert
        '
        Me.gboxInsert.Controls.Add(Me.optAutomator)
        Me.gboxInsert.Controls.Add(Me.optInsertRPK)
        Me.gboxInsert.Controls.Add(Me.optDescription)
        Me.gboxInsert.Controls.Add(Me.optMatrixFile)
        Me.gboxInsert.Controls.Add(Me.optGraphControl)
        Me.gboxInsert.Controls.Add(Me.optTitlePage)
        Me.gboxInsert.Controls.Add(Me.optStandAloneReport)
        Me.gboxInsert.Controls.Add(Me.optTOC)
        Me.gboxInsert.Location = New System.Drawing.Point(26, 67)
        Me.gboxInsert.Name = "gboxInsert"
        Me.gboxInsert.Size = New System.Drawing.Size(407, 360)
        Me.gboxInsert.TabIndex = 0
        Me.gboxInsert.TabStop = False
        '
        'optAutomator
        '
        Me.optAutomator.AutoSize = True
        Me.optAutomator.Location = New System.Drawing.Point(24, 300)
        Me.optAutomator.Name = "optAutomator"
        Me.optAutomator.Size = New System.Drawing.Size(119, 22)
        Me.optAutomator.TabIndex = 10
        Me.optAutomator.TabStop = True
        Me.optAutomator.Text = "Automator FIle"
        Me.optAutomator.UseVisualStyleBackColor = True
        Me.optAutomator.Visible = False
        '
        'optInsertRPK
        '
        Me.optInsertRPK.AutoSize = True
        Me.optInsertRPK.Location = New System.Drawing.Point(24, 65)
        Me.optInsertRPK.Name = "optInsertRPK"
        Me.optInsertRPK.Size = New System.Drawing.Size(175, 22)
        Me.optInsertRPK.TabIndex = 9
        Me.optInsertRPK.TabStop = True
        Me.optInsertRPK.Text = "Another Report Package"
        Me.optInsertRPK.UseVisualStyleBackColor = True
        '
        'optDescription
        '
        Me.optDescription.AutoSize = True
        Me.optDescription.Location = New System.Drawing.Point(24, 145)
        Me.optDescription.Name = "optDescription"
        Me.optDescription.Size = New System.Drawing.Size(156, 22)
        Me.optDescription.TabIndex = 8
        Me.optDescription.Text = "New RPK Description"
        Me.optDescription.UseVisualStyleBackColor = True
        '
        'optMatrixFile
        '
        Me.optMatrixFile.AutoSize = True
        Me.optMatrixFile.Location = New System.Drawing.Point(24, 265)
        Me.optMatrixFile.Name = "optMatrixFile"
        Me.optMatrixFile.Size = New System.Drawing.Size(93, 22)
        Me.optMatrixFile.TabIndex = 7
        Me.optMatrixFile.Text = "Matrix File"
        Me.optMatrixFile.UseVisualStyleBackColor = True
        Me.optMatrixFile.Visible = False
        '
        'optGraphControl
        '
        Me.optGraphControl.AutoSize = True
        Me.optGraphControl.Location = New System.Drawing.Point(24, 225)
        Me.optGraphControl.Name = "optGraphControl"
        Me.optGraphControl.Size = New System.Drawing.Size(183, 22)
        Me.optGraphControl.TabIndex = 6
        Me.optGraphControl.Text = "Graph Formatting Control"
        Me.optGraphControl.UseVisualStyleBackColor = True
        '
        'optTitlePage
        '
        Me.optTitlePage.AutoSize = True
        Me.optTitlePage.Location = New System.Drawing.Point(24, 185)
        Me.optTitlePage.Name = "optTitlePage"
        Me.optTitlePage.Size = New System.Drawing.Size(87, 22)
        Me.optTitlePage.TabIndex = 5
        Me.optTitlePage.Text = "Title Page"
        Me.optTitlePage.UseVisualStyleBackColor = True
        '
        'optStandAloneReport
        '
        Me.optStandAloneReport.AutoSize = True
        Me.optStandAloneReport.Checked = True
        Me.optStandAloneReport.Location = New System.Drawing.Point(24, 25)
        Me.optStandAloneReport.Name = "optStandAloneReport"
        Me.optStandAloneReport.Size = New System.Drawing.Size(118, 22)
        Me.optStandAloneReport.TabIndex = 4
        Me.optStandAloneReport.TabStop = True
        Me.optStandAloneReport.Text = "Current Report"
        Me.optStandAloneReport.UseVisualStyleBackColor = True
        '
        'optTOC
        '
        Me.optTOC.AutoSize = True
        Me.optTOC.Location = New System.Drawing.Point(24, 105)
        Me.optTOC.Name = "optTOC"
        Me.optTOC.Size = New System.Drawing.Size(134, 22)
        Me.optTOC.TabIndex = 1
        Me.optTOC.Text = "Table of Contents"
        Me.optTOC.UseVisualStyleBackColor = True
        '
        'lblInsertTitle
        '
        Me.lblInsertTitle.AutoSize = True
        Me.lblInsertTitle.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsertTitle.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblInsertTitle.Location = New System.Drawing.Point(21, 9)
        Me.lblInsertTitle.Name = "lblInsertTitle"
        Me.lblInsertTitle.Size = New System.Drawing.Size(426, 29)
        Me.lblInsertTitle.TabIndex = 1
        Me.lblInsertTitle.Text = "Insert something into the Report Package"
        '
        'cmdInsert
        '
        Me.cmdInsert.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.Location = New System.Drawing.Point(456, 77)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(61, 28)
        Me.cmdInsert.TabIndex = 2
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(456, 131)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(61, 26)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(485, 12)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmInsertRPK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 447)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.lblInsertTitle)
        Me.Controls.Add(Me.gboxInsert)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmInsertRPK"
        Me.Text = "INSERT into RPK"
        Me.gboxInsert.ResumeLayout(False)
        Me.gboxInsert.PerformLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gboxInsert As GroupBox
    Friend WithEvents optStandAloneReport As RadioButton
    Friend WithEvents optTOC As RadioButton
    Friend WithEvents lblInsertTitle As Label
    Friend WithEvents cmdInsert As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents optTitlePage As RadioButton
    Friend WithEvents optGraphControl As RadioButton
    Friend WithEvents optMatrixFile As RadioButton
    Friend WithEvents optDescription As RadioButton
    Friend WithEvents optInsertRPK As RadioButton
    Friend WithEvents optAutomator As RadioButton
    Friend WithEvents pictHelpGR As PictureBox
End Class
