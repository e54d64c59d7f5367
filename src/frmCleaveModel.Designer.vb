<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCleaveModel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCleaveModel))
        Me.gboxModelToCopy = New System.Windows.Forms.GroupBox()
        Me.txtReportList = New System.Windows.Forms.TextBox()
        Me.txtTabList = New System.Windows.Forms.TextBox()
        Me.lblReportList = New System.Windows.Forms.Label()
        Me.lblTabList = New System.Windows.Forms.Label()
        Me.txtCleaveOutput = New System.Windows.Forms.RichTextBox()
        Me.pictOldModelLogo = New System.Windows.Forms.PictureBox()
        Me.comboModelToCopy = New System.Windows.Forms.ComboBox()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.gboxModelToCreate = New System.Windows.Forms.GroupBox()
        Me.comboRollingAvgMonths = New System.Windows.Forms.ComboBox()
        Me.lblRollingAvgMonths = New System.Windows.Forms.Label()
        Me.checkRollingAverages = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.comboAddlYears = New System.Windows.Forms.ComboBox()
        Me.comboProjMonths = New System.Windows.Forms.ComboBox()
        Me.lblAddlYears = New System.Windows.Forms.Label()
        Me.lblProjMonths = New System.Windows.Forms.Label()
        Me.comboHistMonths = New System.Windows.Forms.ComboBox()
        Me.lblHistMonths = New System.Windows.Forms.Label()
        Me.cmdBrowseLogo = New System.Windows.Forms.Button()
        Me.lblLogo = New System.Windows.Forms.Label()
        Me.pictNewModelLogo = New System.Windows.Forms.PictureBox()
        Me.txtNewModelDesc = New System.Windows.Forms.TextBox()
        Me.txtNewModelName = New System.Windows.Forms.TextBox()
        Me.lblNewModelDesc = New System.Windows.Forms.Label()
        Me.lblNewModelName = New System.Windows.Forms.Label()
        Me.cmdBrowseTablist = New System.Windows.Forms.Button()
        Me.cmdBrowseReportList = New System.Windows.Forms.Button()
        Me.gboxModelToCopy.SuspendLayout()
        CType(Me.pictOldModelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxModelToCreate.SuspendLayout()
        CType(Me.pictNewModelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gboxModelToCopy
        '
        Me.gboxModelToCopy.Controls.Add(Me.cmdBrowseReportList)
        Me.gboxModelToCopy.Controls.Add(Me.cmdBrowseTablist)
        Me.gboxModelToCopy.Controls.Add(Me.txtReportList)
        Me.gboxModelToCopy.Controls.Add(Me.txtTabList)
        Me.gboxModelToCopy.Controls.Add(Me.lblReportList)
        Me.gboxModelToCopy.Controls.Add(Me.lblTabList)
        Me.gboxModelToCopy.Controls.Add(Me.txtCleaveOutput)
        Me.gboxModelToCopy.Controls.Add(Me.pictOldModelLogo)
        Me.gboxModelToCopy.Controls.Add(Me.comboModelToCopy)
        Me.gboxModelToCopy.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxModelToCopy.Location = New System.Drawing.Point(12, 25)
        Me.gboxModelToCopy.Name = "gboxModelToCopy"
        Me.gboxModelToCopy.Size = New System.Drawing.Size(769, 264)
        Me.gboxModelToCopy.TabIndex = 1
        Me.gboxModelToCopy.TabStop = False
        Me.gboxModelToCopy.Text = "Old Model to Cleave from"
        '
        'txtReportList
        '
        Me.txtReportList.Location = New System.Drawing.Point(116, 196)
        Me.txtReportList.Name = "txtReportList"
        Me.txtReportList.Size = New System.Drawing.Size(515, 31)
        Me.txtReportList.TabIndex = 6
        '
        'txtTabList
        '
        Me.txtTabList.Location = New System.Drawing.Point(116, 149)
        Me.txtTabList.Name = "txtTabList"
        Me.txtTabList.Size = New System.Drawing.Size(515, 31)
        Me.txtTabList.TabIndex = 5
        '
        'lblReportList
        '
        Me.lblReportList.AutoSize = True
        Me.lblReportList.Location = New System.Drawing.Point(13, 199)
        Me.lblReportList.Name = "lblReportList"
        Me.lblReportList.Size = New System.Drawing.Size(102, 23)
        Me.lblReportList.TabIndex = 4
        Me.lblReportList.Text = "Report List:"
        '
        'lblTabList
        '
        Me.lblTabList.AutoSize = True
        Me.lblTabList.Location = New System.Drawing.Point(41, 152)
        Me.lblTabList.Name = "lblTabList"
        Me.lblTabList.Size = New System.Drawing.Size(74, 23)
        Me.lblTabList.TabIndex = 3
        Me.lblTabList.Text = "Tab List:"
        '
        'txtCleaveOutput
        '
        Me.txtCleaveOutput.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCleaveOutput.Location = New System.Drawing.Point(42, 118)
        Me.txtCleaveOutput.Name = "txtCleaveOutput"
        Me.txtCleaveOutput.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtCleaveOutput.Size = New System.Drawing.Size(63, 11)
        Me.txtCleaveOutput.TabIndex = 2
        Me.txtCleaveOutput.Text = ""
        Me.txtCleaveOutput.Visible = False
        Me.txtCleaveOutput.WordWrap = False
        '
        'pictOldModelLogo
        '
        Me.pictOldModelLogo.Location = New System.Drawing.Point(431, 30)
        Me.pictOldModelLogo.Name = "pictOldModelLogo"
        Me.pictOldModelLogo.Size = New System.Drawing.Size(200, 100)
        Me.pictOldModelLogo.TabIndex = 1
        Me.pictOldModelLogo.TabStop = False
        '
        'comboModelToCopy
        '
        Me.comboModelToCopy.FormattingEnabled = True
        Me.comboModelToCopy.Location = New System.Drawing.Point(45, 55)
        Me.comboModelToCopy.Name = "comboModelToCopy"
        Me.comboModelToCopy.Size = New System.Drawing.Size(309, 31)
        Me.comboModelToCopy.TabIndex = 0
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(800, 25)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 89
        Me.pictHelpGR.TabStop = False
        '
        'gboxModelToCreate
        '
        Me.gboxModelToCreate.Controls.Add(Me.comboRollingAvgMonths)
        Me.gboxModelToCreate.Controls.Add(Me.lblRollingAvgMonths)
        Me.gboxModelToCreate.Controls.Add(Me.checkRollingAverages)
        Me.gboxModelToCreate.Controls.Add(Me.cmdCancel)
        Me.gboxModelToCreate.Controls.Add(Me.cmdCreate)
        Me.gboxModelToCreate.Controls.Add(Me.comboAddlYears)
        Me.gboxModelToCreate.Controls.Add(Me.comboProjMonths)
        Me.gboxModelToCreate.Controls.Add(Me.lblAddlYears)
        Me.gboxModelToCreate.Controls.Add(Me.lblProjMonths)
        Me.gboxModelToCreate.Controls.Add(Me.comboHistMonths)
        Me.gboxModelToCreate.Controls.Add(Me.lblHistMonths)
        Me.gboxModelToCreate.Controls.Add(Me.cmdBrowseLogo)
        Me.gboxModelToCreate.Controls.Add(Me.lblLogo)
        Me.gboxModelToCreate.Controls.Add(Me.pictNewModelLogo)
        Me.gboxModelToCreate.Controls.Add(Me.txtNewModelDesc)
        Me.gboxModelToCreate.Controls.Add(Me.txtNewModelName)
        Me.gboxModelToCreate.Controls.Add(Me.lblNewModelDesc)
        Me.gboxModelToCreate.Controls.Add(Me.lblNewModelName)
        Me.gboxModelToCreate.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxModelToCreate.Location = New System.Drawing.Point(12, 286)
        Me.gboxModelToCreate.Name = "gboxModelToCreate"
        Me.gboxModelToCreate.Size = New System.Drawing.Size(769, 375)
        Me.gboxModelToCreate.TabIndex = 90
        Me.gboxModelToCreate.TabStop = False
        Me.gboxModelToCreate.Text = "New Model to CREATE"
        '
        'comboRollingAvgMonths
        '
        Me.comboRollingAvgMonths.FormattingEnabled = True
        Me.comboRollingAvgMonths.Location = New System.Drawing.Point(695, 266)
        Me.comboRollingAvgMonths.Name = "comboRollingAvgMonths"
        Me.comboRollingAvgMonths.Size = New System.Drawing.Size(53, 31)
        Me.comboRollingAvgMonths.TabIndex = 17
        '
        'lblRollingAvgMonths
        '
        Me.lblRollingAvgMonths.AutoSize = True
        Me.lblRollingAvgMonths.Location = New System.Drawing.Point(469, 267)
        Me.lblRollingAvgMonths.Name = "lblRollingAvgMonths"
        Me.lblRollingAvgMonths.Size = New System.Drawing.Size(206, 23)
        Me.lblRollingAvgMonths.TabIndex = 16
        Me.lblRollingAvgMonths.Text = "Rolling Average Months:"
        '
        'checkRollingAverages
        '
        Me.checkRollingAverages.AutoSize = True
        Me.checkRollingAverages.Location = New System.Drawing.Point(431, 222)
        Me.checkRollingAverages.Name = "checkRollingAverages"
        Me.checkRollingAverages.Size = New System.Drawing.Size(297, 27)
        Me.checkRollingAverages.TabIndex = 15
        Me.checkRollingAverages.Text = "Add Columns for Rolling Averages"
        Me.checkRollingAverages.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(642, 81)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(86, 35)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(642, 30)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(86, 35)
        Me.cmdCreate.TabIndex = 13
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'comboAddlYears
        '
        Me.comboAddlYears.FormattingEnabled = True
        Me.comboAddlYears.Location = New System.Drawing.Point(258, 338)
        Me.comboAddlYears.Name = "comboAddlYears"
        Me.comboAddlYears.Size = New System.Drawing.Size(78, 31)
        Me.comboAddlYears.TabIndex = 12
        '
        'comboProjMonths
        '
        Me.comboProjMonths.FormattingEnabled = True
        Me.comboProjMonths.Location = New System.Drawing.Point(256, 299)
        Me.comboProjMonths.Name = "comboProjMonths"
        Me.comboProjMonths.Size = New System.Drawing.Size(80, 31)
        Me.comboProjMonths.TabIndex = 11
        '
        'lblAddlYears
        '
        Me.lblAddlYears.AutoSize = True
        Me.lblAddlYears.Location = New System.Drawing.Point(25, 346)
        Me.lblAddlYears.Name = "lblAddlYears"
        Me.lblAddlYears.Size = New System.Drawing.Size(224, 23)
        Me.lblAddlYears.TabIndex = 10
        Me.lblAddlYears.Text = "Additional Projected Years:"
        '
        'lblProjMonths
        '
        Me.lblProjMonths.AutoSize = True
        Me.lblProjMonths.Location = New System.Drawing.Point(59, 302)
        Me.lblProjMonths.Name = "lblProjMonths"
        Me.lblProjMonths.Size = New System.Drawing.Size(190, 23)
        Me.lblProjMonths.TabIndex = 9
        Me.lblProjMonths.Text = "Months of Projections:"
        '
        'comboHistMonths
        '
        Me.comboHistMonths.FormattingEnabled = True
        Me.comboHistMonths.Location = New System.Drawing.Point(255, 254)
        Me.comboHistMonths.Name = "comboHistMonths"
        Me.comboHistMonths.Size = New System.Drawing.Size(81, 31)
        Me.comboHistMonths.TabIndex = 8
        '
        'lblHistMonths
        '
        Me.lblHistMonths.AutoSize = True
        Me.lblHistMonths.Location = New System.Drawing.Point(90, 259)
        Me.lblHistMonths.Name = "lblHistMonths"
        Me.lblHistMonths.Size = New System.Drawing.Size(159, 23)
        Me.lblHistMonths.TabIndex = 7
        Me.lblHistMonths.Text = "Months of History:"
        '
        'cmdBrowseLogo
        '
        Me.cmdBrowseLogo.Location = New System.Drawing.Point(370, 143)
        Me.cmdBrowseLogo.Name = "cmdBrowseLogo"
        Me.cmdBrowseLogo.Size = New System.Drawing.Size(82, 33)
        Me.cmdBrowseLogo.TabIndex = 6
        Me.cmdBrowseLogo.Text = "Browse"
        Me.cmdBrowseLogo.UseVisualStyleBackColor = True
        '
        'lblLogo
        '
        Me.lblLogo.AutoSize = True
        Me.lblLogo.Location = New System.Drawing.Point(75, 143)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(52, 23)
        Me.lblLogo.TabIndex = 5
        Me.lblLogo.Text = "Logo:"
        '
        'pictNewModelLogo
        '
        Me.pictNewModelLogo.Location = New System.Drawing.Point(136, 138)
        Me.pictNewModelLogo.Name = "pictNewModelLogo"
        Me.pictNewModelLogo.Size = New System.Drawing.Size(200, 100)
        Me.pictNewModelLogo.TabIndex = 4
        Me.pictNewModelLogo.TabStop = False
        '
        'txtNewModelDesc
        '
        Me.txtNewModelDesc.Location = New System.Drawing.Point(133, 93)
        Me.txtNewModelDesc.Name = "txtNewModelDesc"
        Me.txtNewModelDesc.Size = New System.Drawing.Size(248, 31)
        Me.txtNewModelDesc.TabIndex = 3
        '
        'txtNewModelName
        '
        Me.txtNewModelName.Location = New System.Drawing.Point(133, 45)
        Me.txtNewModelName.Name = "txtNewModelName"
        Me.txtNewModelName.Size = New System.Drawing.Size(167, 31)
        Me.txtNewModelName.TabIndex = 2
        '
        'lblNewModelDesc
        '
        Me.lblNewModelDesc.AutoSize = True
        Me.lblNewModelDesc.Location = New System.Drawing.Point(21, 93)
        Me.lblNewModelDesc.Name = "lblNewModelDesc"
        Me.lblNewModelDesc.Size = New System.Drawing.Size(106, 23)
        Me.lblNewModelDesc.TabIndex = 1
        Me.lblNewModelDesc.Text = "Description:"
        '
        'lblNewModelName
        '
        Me.lblNewModelName.AutoSize = True
        Me.lblNewModelName.Location = New System.Drawing.Point(65, 48)
        Me.lblNewModelName.Name = "lblNewModelName"
        Me.lblNewModelName.Size = New System.Drawing.Size(62, 23)
        Me.lblNewModelName.TabIndex = 0
        Me.lblNewModelName.Text = "Name:"
        '
        'cmdBrowseTablist
        '
        Me.cmdBrowseTablist.Location = New System.Drawing.Point(650, 149)
        Me.cmdBrowseTablist.Name = "cmdBrowseTablist"
        Me.cmdBrowseTablist.Size = New System.Drawing.Size(98, 31)
        Me.cmdBrowseTablist.TabIndex = 7
        Me.cmdBrowseTablist.Text = "Browse"
        Me.cmdBrowseTablist.UseVisualStyleBackColor = True
        '
        'cmdBrowseReportList
        '
        Me.cmdBrowseReportList.Location = New System.Drawing.Point(648, 196)
        Me.cmdBrowseReportList.Name = "cmdBrowseReportList"
        Me.cmdBrowseReportList.Size = New System.Drawing.Size(99, 30)
        Me.cmdBrowseReportList.TabIndex = 8
        Me.cmdBrowseReportList.Text = "Browse"
        Me.cmdBrowseReportList.UseVisualStyleBackColor = True
        '
        'frmCleaveModel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 673)
        Me.Controls.Add(Me.gboxModelToCreate)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.gboxModelToCopy)
        Me.Name = "frmCleaveModel"
        Me.Text = "frmCleaveModel"
        Me.gboxModelToCopy.ResumeLayout(False)
        Me.gboxModelToCopy.PerformLayout()
        CType(Me.pictOldModelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxModelToCreate.ResumeLayout(False)
        Me.gboxModelToCreate.PerformLayout()
        CType(Me.pictNewModelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gboxModelToCopy As GroupBox
    Friend WithEvents txtCleaveOutput As RichTextBox
    Friend WithEvents pictOldModelLogo As PictureBox
    Friend WithEvents comboModelToCopy As ComboBox
    Friend WithEvents pictHelpGR As PictureBox
    Friend WithEvents txtReportList As TextBox
    Friend WithEvents txtTabList As TextBox
    Friend WithEvents lblReportList As Label
    Friend WithEvents lblTabList As Label
    Friend WithEvents gboxModelToCreate As GroupBox
    Friend WithEvents comboRollingAvgMonths As ComboBox
    Friend WithEvents lblRollingAvgMonths As Label
    Friend WithEvents checkRollingAverages As CheckBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdCreate As Button
    Friend WithEvents comboAddlYears As ComboBox
    Friend WithEvents comboProjMonths As ComboBox
    Friend WithEvents lblAddlYears As Label
    Friend WithEvents lblProjMonths As Label
    Friend WithEvents comboHistMonths As ComboBox
    Friend WithEvents lblHistMonths As Label
    Friend WithEvents cmdBrowseLogo As Button
    Friend WithEvents lblLogo As Label
    Friend WithEvents pictNewModelLogo As PictureBox
    Friend WithEvents txtNewModelDesc As TextBox
    Friend WithEvents txtNewModelName As TextBox
    Friend WithEvents lblNewModelDesc As Label
    Friend WithEvents lblNewModelName As Label
    Friend WithEvents cmdBrowseReportList As Button
    Friend WithEvents cmdBrowseTablist As Button
End Class
