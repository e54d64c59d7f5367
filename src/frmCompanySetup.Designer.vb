<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCompanySetup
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompanySetup))
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.lblCompanyID = New System.Windows.Forms.Label()
        Me.txtCompanyID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gnboxCompanyInfo = New System.Windows.Forms.GroupBox()
        Me.lblModelLogic = New System.Windows.Forms.Label()
        Me.txtModelLogic = New System.Windows.Forms.TextBox()
        Me.txtCurrFY = New System.Windows.Forms.TextBox()
        Me.txtFYEnd = New System.Windows.Forms.TextBox()
        Me.txtLastActMonth = New System.Windows.Forms.TextBox()
        Me.txtModelName = New System.Windows.Forms.TextBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblCurrentFiscalYear = New System.Windows.Forms.Label()
        Me.lblFiscalYearEnd = New System.Windows.Forms.Label()
        Me.lblLastActualMonth = New System.Windows.Forms.Label()
        Me.lblModelName = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.pictLogo = New System.Windows.Forms.PictureBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gnboxCompanyInfo.SuspendLayout()
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(22, 38)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(110, 18)
        Me.lblCompany.TabIndex = 1
        Me.lblCompany.Text = "Company Name:"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(140, 35)
        Me.txtCompany.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(500, 26)
        Me.txtCompany.TabIndex = 18
        '
        'lblCompanyID
        '
        Me.lblCompanyID.AutoSize = True
        Me.lblCompanyID.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyID.Location = New System.Drawing.Point(43, 80)
        Me.lblCompanyID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompanyID.Name = "lblCompanyID"
        Me.lblCompanyID.Size = New System.Drawing.Size(89, 18)
        Me.lblCompanyID.TabIndex = 19
        Me.lblCompanyID.Text = "Company ID: "
        '
        'txtCompanyID
        '
        Me.txtCompanyID.Location = New System.Drawing.Point(140, 72)
        Me.txtCompanyID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.Size = New System.Drawing.Size(169, 26)
        Me.txtCompanyID.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(91, 126)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 18)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Logo:"
        '
        'txtLogo
        '
        Me.txtLogo.Location = New System.Drawing.Point(140, 123)
        Me.txtLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(485, 26)
        Me.txtLogo.TabIndex = 28
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(623, 119)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 32)
        Me.cmdBrowse.TabIndex = 29
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(764, 27)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 33)
        Me.cmdOK.TabIndex = 32
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(764, 80)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(103, 37)
        Me.cmdCancel.TabIndex = 33
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'gnboxCompanyInfo
        '
        Me.gnboxCompanyInfo.Controls.Add(Me.lblModelLogic)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtModelLogic)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtCurrFY)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtFYEnd)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtLastActMonth)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtModelName)
        Me.gnboxCompanyInfo.Controls.Add(Me.txtFileName)
        Me.gnboxCompanyInfo.Controls.Add(Me.lblCurrentFiscalYear)
        Me.gnboxCompanyInfo.Controls.Add(Me.lblFiscalYearEnd)
        Me.gnboxCompanyInfo.Controls.Add(Me.lblLastActualMonth)
        Me.gnboxCompanyInfo.Controls.Add(Me.lblModelName)
        Me.gnboxCompanyInfo.Controls.Add(Me.lblFileName)
        Me.gnboxCompanyInfo.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gnboxCompanyInfo.Location = New System.Drawing.Point(94, 258)
        Me.gnboxCompanyInfo.Name = "gnboxCompanyInfo"
        Me.gnboxCompanyInfo.Size = New System.Drawing.Size(711, 320)
        Me.gnboxCompanyInfo.TabIndex = 34
        Me.gnboxCompanyInfo.TabStop = False
        Me.gnboxCompanyInfo.Text = "Company Info"
        '
        'lblModelLogic
        '
        Me.lblModelLogic.AutoSize = True
        Me.lblModelLogic.Location = New System.Drawing.Point(52, 119)
        Me.lblModelLogic.Name = "lblModelLogic"
        Me.lblModelLogic.Size = New System.Drawing.Size(109, 18)
        Me.lblModelLogic.TabIndex = 11
        Me.lblModelLogic.Text = "Logic File Name:"
        '
        'txtModelLogic
        '
        Me.txtModelLogic.Enabled = False
        Me.txtModelLogic.Location = New System.Drawing.Point(172, 111)
        Me.txtModelLogic.Name = "txtModelLogic"
        Me.txtModelLogic.Size = New System.Drawing.Size(318, 26)
        Me.txtModelLogic.TabIndex = 10
        '
        'txtCurrFY
        '
        Me.txtCurrFY.Enabled = False
        Me.txtCurrFY.Location = New System.Drawing.Point(172, 276)
        Me.txtCurrFY.Name = "txtCurrFY"
        Me.txtCurrFY.Size = New System.Drawing.Size(88, 26)
        Me.txtCurrFY.TabIndex = 9
        '
        'txtFYEnd
        '
        Me.txtFYEnd.Enabled = False
        Me.txtFYEnd.Location = New System.Drawing.Point(172, 241)
        Me.txtFYEnd.Name = "txtFYEnd"
        Me.txtFYEnd.Size = New System.Drawing.Size(88, 26)
        Me.txtFYEnd.TabIndex = 8
        '
        'txtLastActMonth
        '
        Me.txtLastActMonth.Enabled = False
        Me.txtLastActMonth.Location = New System.Drawing.Point(172, 203)
        Me.txtLastActMonth.Name = "txtLastActMonth"
        Me.txtLastActMonth.Size = New System.Drawing.Size(88, 26)
        Me.txtLastActMonth.TabIndex = 7
        '
        'txtModelName
        '
        Me.txtModelName.Enabled = False
        Me.txtModelName.Location = New System.Drawing.Point(172, 70)
        Me.txtModelName.Name = "txtModelName"
        Me.txtModelName.Size = New System.Drawing.Size(127, 26)
        Me.txtModelName.TabIndex = 6
        '
        'txtFileName
        '
        Me.txtFileName.Enabled = False
        Me.txtFileName.Location = New System.Drawing.Point(172, 30)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(509, 26)
        Me.txtFileName.TabIndex = 5
        '
        'lblCurrentFiscalYear
        '
        Me.lblCurrentFiscalYear.AutoSize = True
        Me.lblCurrentFiscalYear.Location = New System.Drawing.Point(32, 284)
        Me.lblCurrentFiscalYear.Name = "lblCurrentFiscalYear"
        Me.lblCurrentFiscalYear.Size = New System.Drawing.Size(129, 18)
        Me.lblCurrentFiscalYear.TabIndex = 4
        Me.lblCurrentFiscalYear.Text = "Current Fiscal Year: "
        '
        'lblFiscalYearEnd
        '
        Me.lblFiscalYearEnd.AutoSize = True
        Me.lblFiscalYearEnd.Location = New System.Drawing.Point(59, 241)
        Me.lblFiscalYearEnd.Name = "lblFiscalYearEnd"
        Me.lblFiscalYearEnd.Size = New System.Drawing.Size(102, 18)
        Me.lblFiscalYearEnd.TabIndex = 3
        Me.lblFiscalYearEnd.Text = "Fiscal Year End:"
        '
        'lblLastActualMonth
        '
        Me.lblLastActualMonth.AutoSize = True
        Me.lblLastActualMonth.Location = New System.Drawing.Point(35, 206)
        Me.lblLastActualMonth.Name = "lblLastActualMonth"
        Me.lblLastActualMonth.Size = New System.Drawing.Size(126, 18)
        Me.lblLastActualMonth.TabIndex = 2
        Me.lblLastActualMonth.Text = "Last Actual Month: "
        '
        'lblModelName
        '
        Me.lblModelName.AutoSize = True
        Me.lblModelName.Location = New System.Drawing.Point(68, 78)
        Me.lblModelName.Name = "lblModelName"
        Me.lblModelName.Size = New System.Drawing.Size(93, 18)
        Me.lblModelName.TabIndex = 1
        Me.lblModelName.Text = "Model Name:"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(86, 38)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(75, 18)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "File Name:"
        '
        'pictLogo
        '
        Me.pictLogo.Location = New System.Drawing.Point(140, 157)
        Me.pictLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.pictLogo.Name = "pictLogo"
        Me.pictLogo.Size = New System.Drawing.Size(200, 80)
        Me.pictLogo.TabIndex = 30
        Me.pictLogo.TabStop = False
        '
        'pictHelp
        '
        Me.pictHelp.Image = CType(resources.GetObject("pictHelp.Image"), System.Drawing.Image)
        Me.pictHelp.Location = New System.Drawing.Point(700, 34)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 35
        Me.pictHelp.TabStop = False
        '
        'frmCompanySetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 614)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.gnboxCompanyInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.pictLogo)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtLogo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtCompanyID)
        Me.Controls.Add(Me.lblCompanyID)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.lblCompany)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmCompanySetup"
        Me.Text = "Company Setup"
        Me.gnboxCompanyInfo.ResumeLayout(False)
        Me.gnboxCompanyInfo.PerformLayout()
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCompany As Label
    Friend WithEvents txtCompany As TextBox
    Friend WithEvents lblCompanyID As Label
    Friend WithEvents txtCompanyID As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtLogo As TextBox
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents pictLogo As PictureBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents gnboxCompanyInfo As GroupBox
    Friend WithEvents lblCurrentFiscalYear As Label
    Friend WithEvents lblFiscalYearEnd As Label
    Friend WithEvents lblLastActualMonth As Label
    Friend WithEvents lblModelName As Label
    Friend WithEvents lblFileName As Label
    Friend WithEvents txtCurrFY As TextBox
    Friend WithEvents txtFYEnd As TextBox
    Friend WithEvents txtLastActMonth As TextBox
    Friend WithEvents txtModelName As TextBox
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents lblModelLogic As Label
    Friend WithEvents txtModelLogic As TextBox
    Friend WithEvents pictHelp As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
