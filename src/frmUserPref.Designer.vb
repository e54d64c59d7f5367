<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserPref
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserPref))
        Me.cmdBrowseDefConsolList = New System.Windows.Forms.Button()
        Me.txtDefaultConsolidationList = New System.Windows.Forms.TextBox()
        Me.lblDefaultConsolidationList = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblKeyFilesandFolders = New System.Windows.Forms.Label()
        Me.lblCSVSeparator = New System.Windows.Forms.Label()
        Me.lblDefaultLogoFileforAlmaMater = New System.Windows.Forms.Label()
        Me.lblUserPath = New System.Windows.Forms.Label()
        Me.lblArchivePath = New System.Windows.Forms.Label()
        Me.lblDataPath = New System.Windows.Forms.Label()
        Me.txtCSVSeparator = New System.Windows.Forms.TextBox()
        Me.txtDefaultLogoFileforAlmaMater = New System.Windows.Forms.TextBox()
        Me.txtUserPath = New System.Windows.Forms.TextBox()
        Me.txtArchivePath = New System.Windows.Forms.TextBox()
        Me.txtDataPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowseDefaultLogoFileforAlmaMater = New System.Windows.Forms.Button()
        Me.cmdBrowseUserPath = New System.Windows.Forms.Button()
        Me.cmdBrowseArchivePath = New System.Windows.Forms.Button()
        Me.cmdBrowseDataPath = New System.Windows.Forms.Button()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.CheckEnableTwoMinuteDrill = New System.Windows.Forms.CheckBox()
        Me.checkUseTeamLogo = New System.Windows.Forms.CheckBox()
        Me.groupInpFiles = New System.Windows.Forms.GroupBox()
        Me.lblProjectionsInp = New System.Windows.Forms.Label()
        Me.txtProjectionsInpFile = New System.Windows.Forms.TextBox()
        Me.cmdProjectionsInpBrowse = New System.Windows.Forms.Button()
        Me.lblBudgetInp = New System.Windows.Forms.Label()
        Me.txtBudgetInpFile = New System.Windows.Forms.TextBox()
        Me.cmdBudgetInpBrowse = New System.Windows.Forms.Button()
        Me.lblActualsInp = New System.Windows.Forms.Label()
        Me.txtActualsInpFile = New System.Windows.Forms.TextBox()
        Me.cmdActualsInpBrowse = New System.Windows.Forms.Button()
        Me.lblImport = New System.Windows.Forms.Label()
        Me.txtImportPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowseImportPatth = New System.Windows.Forms.Button()
        Me.lblLoggingFolder = New System.Windows.Forms.Label()
        Me.txtLoggingFolder = New System.Windows.Forms.TextBox()
        Me.cdmBroowseLoggingFolder = New System.Windows.Forms.Button()
        Me.ChkLogProjections = New System.Windows.Forms.CheckBox()
        Me.CheckAutoGraphRefresh = New System.Windows.Forms.CheckBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.pictTeamLogo = New System.Windows.Forms.PictureBox()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.lblBudgetText = New System.Windows.Forms.Label()
        Me.txtBudgetText = New System.Windows.Forms.TextBox()
        Me.groupInpFiles.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictTeamLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdBrowseDefConsolList
        '
        Me.cmdBrowseDefConsolList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDefConsolList.Location = New System.Drawing.Point(836, 325)
        Me.cmdBrowseDefConsolList.Name = "cmdBrowseDefConsolList"
        Me.cmdBrowseDefConsolList.Size = New System.Drawing.Size(74, 24)
        Me.cmdBrowseDefConsolList.TabIndex = 59
        Me.cmdBrowseDefConsolList.Text = "Browse"
        Me.cmdBrowseDefConsolList.UseVisualStyleBackColor = True
        '
        'txtDefaultConsolidationList
        '
        Me.txtDefaultConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultConsolidationList.Location = New System.Drawing.Point(198, 325)
        Me.txtDefaultConsolidationList.Name = "txtDefaultConsolidationList"
        Me.txtDefaultConsolidationList.Size = New System.Drawing.Size(628, 26)
        Me.txtDefaultConsolidationList.TabIndex = 58
        '
        'lblDefaultConsolidationList
        '
        Me.lblDefaultConsolidationList.AutoSize = True
        Me.lblDefaultConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultConsolidationList.Location = New System.Drawing.Point(28, 325)
        Me.lblDefaultConsolidationList.Name = "lblDefaultConsolidationList"
        Me.lblDefaultConsolidationList.Size = New System.Drawing.Size(166, 18)
        Me.lblDefaultConsolidationList.TabIndex = 57
        Me.lblDefaultConsolidationList.Text = "Default Consolidation List"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(1032, 91)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 36)
        Me.cmdCancel.TabIndex = 56
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(1032, 29)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 36)
        Me.cmdOK.TabIndex = 55
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblKeyFilesandFolders
        '
        Me.lblKeyFilesandFolders.AutoSize = True
        Me.lblKeyFilesandFolders.Font = New System.Drawing.Font("Calibri", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeyFilesandFolders.Location = New System.Drawing.Point(435, 9)
        Me.lblKeyFilesandFolders.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblKeyFilesandFolders.Name = "lblKeyFilesandFolders"
        Me.lblKeyFilesandFolders.Size = New System.Drawing.Size(201, 27)
        Me.lblKeyFilesandFolders.TabIndex = 53
        Me.lblKeyFilesandFolders.Text = "Key Files and Folders"
        '
        'lblCSVSeparator
        '
        Me.lblCSVSeparator.AutoSize = True
        Me.lblCSVSeparator.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSVSeparator.Location = New System.Drawing.Point(931, 516)
        Me.lblCSVSeparator.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCSVSeparator.Name = "lblCSVSeparator"
        Me.lblCSVSeparator.Size = New System.Drawing.Size(95, 18)
        Me.lblCSVSeparator.TabIndex = 52
        Me.lblCSVSeparator.Text = "CSV Separator"
        Me.lblCSVSeparator.Visible = False
        '
        'lblDefaultLogoFileforAlmaMater
        '
        Me.lblDefaultLogoFileforAlmaMater.AutoSize = True
        Me.lblDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(72, 379)
        Me.lblDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDefaultLogoFileforAlmaMater.Name = "lblDefaultLogoFileforAlmaMater"
        Me.lblDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(122, 18)
        Me.lblDefaultLogoFileforAlmaMater.TabIndex = 51
        Me.lblDefaultLogoFileforAlmaMater.Text = "Default Team Logo"
        '
        'lblUserPath
        '
        Me.lblUserPath.AutoSize = True
        Me.lblUserPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserPath.Location = New System.Drawing.Point(115, 226)
        Me.lblUserPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUserPath.Name = "lblUserPath"
        Me.lblUserPath.Size = New System.Drawing.Size(79, 18)
        Me.lblUserPath.TabIndex = 50
        Me.lblUserPath.Text = "User Folder"
        '
        'lblArchivePath
        '
        Me.lblArchivePath.AutoSize = True
        Me.lblArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArchivePath.Location = New System.Drawing.Point(96, 174)
        Me.lblArchivePath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblArchivePath.Name = "lblArchivePath"
        Me.lblArchivePath.Size = New System.Drawing.Size(98, 18)
        Me.lblArchivePath.TabIndex = 49
        Me.lblArchivePath.Text = "Archive Folder"
        '
        'lblDataPath
        '
        Me.lblDataPath.AutoSize = True
        Me.lblDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataPath.Location = New System.Drawing.Point(115, 68)
        Me.lblDataPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDataPath.Name = "lblDataPath"
        Me.lblDataPath.Size = New System.Drawing.Size(79, 18)
        Me.lblDataPath.TabIndex = 48
        Me.lblDataPath.Text = "Data Folder"
        '
        'txtCSVSeparator
        '
        Me.txtCSVSeparator.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSVSeparator.Location = New System.Drawing.Point(1075, 508)
        Me.txtCSVSeparator.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCSVSeparator.Name = "txtCSVSeparator"
        Me.txtCSVSeparator.Size = New System.Drawing.Size(32, 25)
        Me.txtCSVSeparator.TabIndex = 47
        Me.txtCSVSeparator.Visible = False
        '
        'txtDefaultLogoFileforAlmaMater
        '
        Me.txtDefaultLogoFileforAlmaMater.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(198, 379)
        Me.txtDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDefaultLogoFileforAlmaMater.Name = "txtDefaultLogoFileforAlmaMater"
        Me.txtDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(628, 25)
        Me.txtDefaultLogoFileforAlmaMater.TabIndex = 46
        '
        'txtUserPath
        '
        Me.txtUserPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserPath.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserPath.Location = New System.Drawing.Point(200, 226)
        Me.txtUserPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUserPath.Name = "txtUserPath"
        Me.txtUserPath.Size = New System.Drawing.Size(628, 26)
        Me.txtUserPath.TabIndex = 45
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArchivePath.Location = New System.Drawing.Point(198, 174)
        Me.txtArchivePath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(628, 25)
        Me.txtArchivePath.TabIndex = 44
        '
        'txtDataPath
        '
        Me.txtDataPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataPath.Location = New System.Drawing.Point(200, 68)
        Me.txtDataPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDataPath.Name = "txtDataPath"
        Me.txtDataPath.Size = New System.Drawing.Size(628, 25)
        Me.txtDataPath.TabIndex = 43
        '
        'cmdBrowseDefaultLogoFileforAlmaMater
        '
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(835, 379)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Name = "cmdBrowseDefaultLogoFileforAlmaMater"
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(75, 28)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.TabIndex = 42
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Text = "Browse"
        Me.cmdBrowseDefaultLogoFileforAlmaMater.UseVisualStyleBackColor = True
        '
        'cmdBrowseUserPath
        '
        Me.cmdBrowseUserPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseUserPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseUserPath.Location = New System.Drawing.Point(835, 226)
        Me.cmdBrowseUserPath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseUserPath.Name = "cmdBrowseUserPath"
        Me.cmdBrowseUserPath.Size = New System.Drawing.Size(75, 25)
        Me.cmdBrowseUserPath.TabIndex = 41
        Me.cmdBrowseUserPath.Text = "Browse"
        Me.cmdBrowseUserPath.UseVisualStyleBackColor = True
        '
        'cmdBrowseArchivePath
        '
        Me.cmdBrowseArchivePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseArchivePath.Location = New System.Drawing.Point(834, 171)
        Me.cmdBrowseArchivePath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseArchivePath.Name = "cmdBrowseArchivePath"
        Me.cmdBrowseArchivePath.Size = New System.Drawing.Size(75, 28)
        Me.cmdBrowseArchivePath.TabIndex = 40
        Me.cmdBrowseArchivePath.Text = "Browse"
        Me.cmdBrowseArchivePath.UseVisualStyleBackColor = True
        '
        'cmdBrowseDataPath
        '
        Me.cmdBrowseDataPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDataPath.Location = New System.Drawing.Point(832, 68)
        Me.cmdBrowseDataPath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseDataPath.Name = "cmdBrowseDataPath"
        Me.cmdBrowseDataPath.Size = New System.Drawing.Size(75, 25)
        Me.cmdBrowseDataPath.TabIndex = 39
        Me.cmdBrowseDataPath.Text = "Browse"
        Me.cmdBrowseDataPath.UseVisualStyleBackColor = True
        '
        'lblLogoSize
        '
        Me.lblLogoSize.AutoSize = True
        Me.lblLogoSize.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoSize.Location = New System.Drawing.Point(437, 420)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.Size = New System.Drawing.Size(61, 15)
        Me.lblLogoSize.TabIndex = 61
        Me.lblLogoSize.Text = "200 by 80"
        '
        'CheckEnableTwoMinuteDrill
        '
        Me.CheckEnableTwoMinuteDrill.AutoSize = True
        Me.CheckEnableTwoMinuteDrill.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEnableTwoMinuteDrill.Location = New System.Drawing.Point(463, 513)
        Me.CheckEnableTwoMinuteDrill.Name = "CheckEnableTwoMinuteDrill"
        Me.CheckEnableTwoMinuteDrill.Size = New System.Drawing.Size(160, 25)
        Me.CheckEnableTwoMinuteDrill.TabIndex = 62
        Me.CheckEnableTwoMinuteDrill.Text = "Enable 2 Minute Drill"
        Me.CheckEnableTwoMinuteDrill.UseCompatibleTextRendering = True
        Me.CheckEnableTwoMinuteDrill.UseVisualStyleBackColor = True
        '
        'checkUseTeamLogo
        '
        Me.checkUseTeamLogo.AutoSize = True
        Me.checkUseTeamLogo.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkUseTeamLogo.Location = New System.Drawing.Point(535, 421)
        Me.checkUseTeamLogo.Name = "checkUseTeamLogo"
        Me.checkUseTeamLogo.Size = New System.Drawing.Size(127, 19)
        Me.checkUseTeamLogo.TabIndex = 63
        Me.checkUseTeamLogo.Text = "Display Team Logo"
        Me.checkUseTeamLogo.UseVisualStyleBackColor = True
        '
        'groupInpFiles
        '
        Me.groupInpFiles.Controls.Add(Me.lblProjectionsInp)
        Me.groupInpFiles.Controls.Add(Me.txtProjectionsInpFile)
        Me.groupInpFiles.Controls.Add(Me.cmdProjectionsInpBrowse)
        Me.groupInpFiles.Controls.Add(Me.lblBudgetInp)
        Me.groupInpFiles.Controls.Add(Me.txtBudgetInpFile)
        Me.groupInpFiles.Controls.Add(Me.cmdBudgetInpBrowse)
        Me.groupInpFiles.Controls.Add(Me.lblActualsInp)
        Me.groupInpFiles.Controls.Add(Me.txtActualsInpFile)
        Me.groupInpFiles.Controls.Add(Me.cmdActualsInpBrowse)
        Me.groupInpFiles.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupInpFiles.Location = New System.Drawing.Point(53, 544)
        Me.groupInpFiles.Name = "groupInpFiles"
        Me.groupInpFiles.Size = New System.Drawing.Size(939, 151)
        Me.groupInpFiles.TabIndex = 64
        Me.groupInpFiles.TabStop = False
        Me.groupInpFiles.Text = "Custom Screens"
        '
        'lblProjectionsInp
        '
        Me.lblProjectionsInp.AutoSize = True
        Me.lblProjectionsInp.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectionsInp.Location = New System.Drawing.Point(64, 125)
        Me.lblProjectionsInp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProjectionsInp.Name = "lblProjectionsInp"
        Me.lblProjectionsInp.Size = New System.Drawing.Size(77, 18)
        Me.lblProjectionsInp.TabIndex = 57
        Me.lblProjectionsInp.Text = "Projections"
        '
        'txtProjectionsInpFile
        '
        Me.txtProjectionsInpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectionsInpFile.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProjectionsInpFile.Location = New System.Drawing.Point(144, 125)
        Me.txtProjectionsInpFile.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProjectionsInpFile.Name = "txtProjectionsInpFile"
        Me.txtProjectionsInpFile.Size = New System.Drawing.Size(638, 25)
        Me.txtProjectionsInpFile.TabIndex = 56
        '
        'cmdProjectionsInpBrowse
        '
        Me.cmdProjectionsInpBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProjectionsInpBrowse.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProjectionsInpBrowse.Location = New System.Drawing.Point(786, 125)
        Me.cmdProjectionsInpBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdProjectionsInpBrowse.Name = "cmdProjectionsInpBrowse"
        Me.cmdProjectionsInpBrowse.Size = New System.Drawing.Size(75, 25)
        Me.cmdProjectionsInpBrowse.TabIndex = 55
        Me.cmdProjectionsInpBrowse.Text = "Browse"
        Me.cmdProjectionsInpBrowse.UseVisualStyleBackColor = True
        '
        'lblBudgetInp
        '
        Me.lblBudgetInp.AutoSize = True
        Me.lblBudgetInp.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetInp.Location = New System.Drawing.Point(74, 84)
        Me.lblBudgetInp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBudgetInp.Name = "lblBudgetInp"
        Me.lblBudgetInp.Size = New System.Drawing.Size(52, 18)
        Me.lblBudgetInp.TabIndex = 54
        Me.lblBudgetInp.Text = "Budget"
        '
        'txtBudgetInpFile
        '
        Me.txtBudgetInpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBudgetInpFile.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBudgetInpFile.Location = New System.Drawing.Point(145, 84)
        Me.txtBudgetInpFile.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBudgetInpFile.Name = "txtBudgetInpFile"
        Me.txtBudgetInpFile.Size = New System.Drawing.Size(638, 25)
        Me.txtBudgetInpFile.TabIndex = 53
        '
        'cmdBudgetInpBrowse
        '
        Me.cmdBudgetInpBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBudgetInpBrowse.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBudgetInpBrowse.Location = New System.Drawing.Point(787, 84)
        Me.cmdBudgetInpBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBudgetInpBrowse.Name = "cmdBudgetInpBrowse"
        Me.cmdBudgetInpBrowse.Size = New System.Drawing.Size(75, 25)
        Me.cmdBudgetInpBrowse.TabIndex = 52
        Me.cmdBudgetInpBrowse.Text = "Browse"
        Me.cmdBudgetInpBrowse.UseVisualStyleBackColor = True
        '
        'lblActualsInp
        '
        Me.lblActualsInp.AutoSize = True
        Me.lblActualsInp.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActualsInp.Location = New System.Drawing.Point(74, 45)
        Me.lblActualsInp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblActualsInp.Name = "lblActualsInp"
        Me.lblActualsInp.Size = New System.Drawing.Size(53, 18)
        Me.lblActualsInp.TabIndex = 51
        Me.lblActualsInp.Text = "Actuals"
        '
        'txtActualsInpFile
        '
        Me.txtActualsInpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtActualsInpFile.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActualsInpFile.Location = New System.Drawing.Point(145, 45)
        Me.txtActualsInpFile.Margin = New System.Windows.Forms.Padding(2)
        Me.txtActualsInpFile.Name = "txtActualsInpFile"
        Me.txtActualsInpFile.Size = New System.Drawing.Size(638, 25)
        Me.txtActualsInpFile.TabIndex = 50
        '
        'cmdActualsInpBrowse
        '
        Me.cmdActualsInpBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdActualsInpBrowse.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActualsInpBrowse.Location = New System.Drawing.Point(787, 45)
        Me.cmdActualsInpBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdActualsInpBrowse.Name = "cmdActualsInpBrowse"
        Me.cmdActualsInpBrowse.Size = New System.Drawing.Size(75, 25)
        Me.cmdActualsInpBrowse.TabIndex = 49
        Me.cmdActualsInpBrowse.Text = "Browse"
        Me.cmdActualsInpBrowse.UseVisualStyleBackColor = True
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImport.Location = New System.Drawing.Point(70, 118)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(124, 18)
        Me.lblImport.TabIndex = 65
        Me.lblImport.Text = "Import Data Folder"
        '
        'txtImportPath
        '
        Me.txtImportPath.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImportPath.Location = New System.Drawing.Point(200, 118)
        Me.txtImportPath.Name = "txtImportPath"
        Me.txtImportPath.Size = New System.Drawing.Size(626, 26)
        Me.txtImportPath.TabIndex = 66
        '
        'cmdBrowseImportPatth
        '
        Me.cmdBrowseImportPatth.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseImportPatth.Location = New System.Drawing.Point(834, 118)
        Me.cmdBrowseImportPatth.Name = "cmdBrowseImportPatth"
        Me.cmdBrowseImportPatth.Size = New System.Drawing.Size(74, 26)
        Me.cmdBrowseImportPatth.TabIndex = 67
        Me.cmdBrowseImportPatth.Text = "Browse"
        Me.cmdBrowseImportPatth.UseVisualStyleBackColor = True
        '
        'lblLoggingFolder
        '
        Me.lblLoggingFolder.AutoSize = True
        Me.lblLoggingFolder.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoggingFolder.Location = New System.Drawing.Point(96, 277)
        Me.lblLoggingFolder.Name = "lblLoggingFolder"
        Me.lblLoggingFolder.Size = New System.Drawing.Size(98, 18)
        Me.lblLoggingFolder.TabIndex = 68
        Me.lblLoggingFolder.Text = "Logging Folder"
        '
        'txtLoggingFolder
        '
        Me.txtLoggingFolder.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoggingFolder.Location = New System.Drawing.Point(197, 279)
        Me.txtLoggingFolder.Name = "txtLoggingFolder"
        Me.txtLoggingFolder.Size = New System.Drawing.Size(633, 26)
        Me.txtLoggingFolder.TabIndex = 69
        '
        'cdmBroowseLoggingFolder
        '
        Me.cdmBroowseLoggingFolder.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cdmBroowseLoggingFolder.Location = New System.Drawing.Point(835, 277)
        Me.cdmBroowseLoggingFolder.Name = "cdmBroowseLoggingFolder"
        Me.cdmBroowseLoggingFolder.Size = New System.Drawing.Size(75, 28)
        Me.cdmBroowseLoggingFolder.TabIndex = 70
        Me.cdmBroowseLoggingFolder.Text = "Browse"
        Me.cdmBroowseLoggingFolder.UseVisualStyleBackColor = True
        '
        'ChkLogProjections
        '
        Me.ChkLogProjections.AutoSize = True
        Me.ChkLogProjections.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLogProjections.Location = New System.Drawing.Point(197, 509)
        Me.ChkLogProjections.Name = "ChkLogProjections"
        Me.ChkLogProjections.Size = New System.Drawing.Size(204, 22)
        Me.ChkLogProjections.TabIndex = 71
        Me.ChkLogProjections.Text = "Log Forecast with every Save"
        Me.ChkLogProjections.UseVisualStyleBackColor = True
        '
        'CheckAutoGraphRefresh
        '
        Me.CheckAutoGraphRefresh.AutoSize = True
        Me.CheckAutoGraphRefresh.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAutoGraphRefresh.Location = New System.Drawing.Point(677, 516)
        Me.CheckAutoGraphRefresh.Name = "CheckAutoGraphRefresh"
        Me.CheckAutoGraphRefresh.Size = New System.Drawing.Size(119, 22)
        Me.CheckAutoGraphRefresh.TabIndex = 72
        Me.CheckAutoGraphRefresh.Text = "Auto Graph On"
        Me.CheckAutoGraphRefresh.UseVisualStyleBackColor = True
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_321
        Me.pictHelp.Location = New System.Drawing.Point(648, 13)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 73
        Me.pictHelp.TabStop = False
        '
        'pictTeamLogo
        '
        Me.pictTeamLogo.Location = New System.Drawing.Point(222, 409)
        Me.pictTeamLogo.Name = "pictTeamLogo"
        Me.pictTeamLogo.Size = New System.Drawing.Size(200, 80)
        Me.pictTeamLogo.TabIndex = 60
        Me.pictTeamLogo.TabStop = False
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(2, -4)
        Me.pictHome.Margin = New System.Windows.Forms.Padding(2)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(55, 65)
        Me.pictHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictHome.TabIndex = 54
        Me.pictHome.TabStop = False
        '
        'lblBudgetText
        '
        Me.lblBudgetText.AutoSize = True
        Me.lblBudgetText.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetText.Location = New System.Drawing.Point(553, 461)
        Me.lblBudgetText.Name = "lblBudgetText"
        Me.lblBudgetText.Size = New System.Drawing.Size(231, 18)
        Me.lblBudgetText.TabIndex = 74
        Me.lblBudgetText.Text = "Text to appear for Budget on graphs:"
        '
        'txtBudgetText
        '
        Me.txtBudgetText.Location = New System.Drawing.Point(790, 459)
        Me.txtBudgetText.Name = "txtBudgetText"
        Me.txtBudgetText.Size = New System.Drawing.Size(88, 20)
        Me.txtBudgetText.TabIndex = 75
        '
        'frmUserPref
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1188, 707)
        Me.Controls.Add(Me.txtBudgetText)
        Me.Controls.Add(Me.lblBudgetText)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.CheckAutoGraphRefresh)
        Me.Controls.Add(Me.ChkLogProjections)
        Me.Controls.Add(Me.cdmBroowseLoggingFolder)
        Me.Controls.Add(Me.txtLoggingFolder)
        Me.Controls.Add(Me.lblLoggingFolder)
        Me.Controls.Add(Me.cmdBrowseImportPatth)
        Me.Controls.Add(Me.txtImportPath)
        Me.Controls.Add(Me.lblImport)
        Me.Controls.Add(Me.groupInpFiles)
        Me.Controls.Add(Me.checkUseTeamLogo)
        Me.Controls.Add(Me.lblCSVSeparator)
        Me.Controls.Add(Me.CheckEnableTwoMinuteDrill)
        Me.Controls.Add(Me.lblLogoSize)
        Me.Controls.Add(Me.pictTeamLogo)
        Me.Controls.Add(Me.cmdBrowseDefConsolList)
        Me.Controls.Add(Me.txtDefaultConsolidationList)
        Me.Controls.Add(Me.lblDefaultConsolidationList)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.lblKeyFilesandFolders)
        Me.Controls.Add(Me.lblDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.lblUserPath)
        Me.Controls.Add(Me.lblArchivePath)
        Me.Controls.Add(Me.lblDataPath)
        Me.Controls.Add(Me.txtCSVSeparator)
        Me.Controls.Add(Me.txtDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.txtUserPath)
        Me.Controls.Add(Me.txtArchivePath)
        Me.Controls.Add(Me.txtDataPath)
        Me.Controls.Add(Me.cmdBrowseDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.cmdBrowseUserPath)
        Me.Controls.Add(Me.cmdBrowseArchivePath)
        Me.Controls.Add(Me.cmdBrowseDataPath)
        Me.Name = "frmUserPref"
        Me.Text = "User Settings"
        Me.groupInpFiles.ResumeLayout(False)
        Me.groupInpFiles.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictTeamLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseDefConsolList As System.Windows.Forms.Button
    Friend WithEvents txtDefaultConsolidationList As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultConsolidationList As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents pictHome As System.Windows.Forms.PictureBox
    Friend WithEvents lblKeyFilesandFolders As System.Windows.Forms.Label
    Friend WithEvents lblCSVSeparator As System.Windows.Forms.Label
    Friend WithEvents lblDefaultLogoFileforAlmaMater As System.Windows.Forms.Label
    Friend WithEvents lblUserPath As System.Windows.Forms.Label
    Friend WithEvents lblArchivePath As System.Windows.Forms.Label
    Friend WithEvents lblDataPath As System.Windows.Forms.Label
    Friend WithEvents txtCSVSeparator As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultLogoFileforAlmaMater As System.Windows.Forms.TextBox
    Friend WithEvents txtUserPath As System.Windows.Forms.TextBox
    Friend WithEvents txtArchivePath As System.Windows.Forms.TextBox
    Friend WithEvents txtDataPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseDefaultLogoFileforAlmaMater As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseUserPath As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseArchivePath As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseDataPath As System.Windows.Forms.Button
    Friend WithEvents pictTeamLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblLogoSize As System.Windows.Forms.Label
    Friend WithEvents CheckEnableTwoMinuteDrill As System.Windows.Forms.CheckBox
    Friend WithEvents checkUseTeamLogo As System.Windows.Forms.CheckBox
    Friend WithEvents groupInpFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lblProjectionsInp As System.Windows.Forms.Label
    Friend WithEvents txtProjectionsInpFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdProjectionsInpBrowse As System.Windows.Forms.Button
    Friend WithEvents lblBudgetInp As System.Windows.Forms.Label
    Friend WithEvents txtBudgetInpFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBudgetInpBrowse As System.Windows.Forms.Button
    Friend WithEvents lblActualsInp As System.Windows.Forms.Label
    Friend WithEvents txtActualsInpFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdActualsInpBrowse As System.Windows.Forms.Button
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents txtImportPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseImportPatth As System.Windows.Forms.Button
    Friend WithEvents lblLoggingFolder As System.Windows.Forms.Label
    Friend WithEvents txtLoggingFolder As System.Windows.Forms.TextBox
    Friend WithEvents cdmBroowseLoggingFolder As System.Windows.Forms.Button
    Friend WithEvents ChkLogProjections As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAutoGraphRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents pictHelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblBudgetText As System.Windows.Forms.Label
    Friend WithEvents txtBudgetText As System.Windows.Forms.TextBox
End Class
