<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsolidator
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsolidator))
        Me.treeConsol = New System.Windows.Forms.TreeView()
        Me.cmdMapInpMTXFile = New System.Windows.Forms.Button()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.pictDownArrow = New System.Windows.Forms.PictureBox()
        Me.pictUpArrow = New System.Windows.Forms.PictureBox()
        Me.lblLastUpdated = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent1ToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Recent1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.listViewMTXFiles = New System.Windows.Forms.ListView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblSCLFileName = New System.Windows.Forms.Label()
        Me.lblMatrixFiles = New System.Windows.Forms.Label()
        Me.pictModelLogo = New System.Windows.Forms.PictureBox()
        Me.groupBoxOptions = New System.Windows.Forms.GroupBox()
        Me.optUnMappedOnly = New System.Windows.Forms.RadioButton()
        Me.optAllMtxFiles = New System.Windows.Forms.RadioButton()
        Me.cmdChangeFolder = New System.Windows.Forms.Button()
        Me.lblDataPath = New System.Windows.Forms.Label()
        Me.cmdCalcConsol = New System.Windows.Forms.Button()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.CheckBoxAutoCalcElims = New System.Windows.Forms.CheckBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBoxOptions.SuspendLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeConsol
        '
        Me.treeConsol.AllowDrop = True
        Me.treeConsol.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeConsol.LabelEdit = True
        Me.treeConsol.Location = New System.Drawing.Point(491, 118)
        Me.treeConsol.Name = "treeConsol"
        Me.treeConsol.Size = New System.Drawing.Size(362, 408)
        Me.treeConsol.TabIndex = 0
        '
        'cmdMapInpMTXFile
        '
        Me.cmdMapInpMTXFile.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMapInpMTXFile.Location = New System.Drawing.Point(586, 533)
        Me.cmdMapInpMTXFile.Name = "cmdMapInpMTXFile"
        Me.cmdMapInpMTXFile.Size = New System.Drawing.Size(63, 27)
        Me.cmdMapInpMTXFile.TabIndex = 8
        Me.cmdMapInpMTXFile.Text = "Map"
        Me.cmdMapInpMTXFile.UseVisualStyleBackColor = True
        '
        'cmdInsert
        '
        Me.cmdInsert.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.Location = New System.Drawing.Point(670, 532)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(79, 27)
        Me.cmdInsert.TabIndex = 10
        Me.cmdInsert.Text = "Add Node"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(765, 532)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(88, 27)
        Me.cmdDelete.TabIndex = 11
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'pictDownArrow
        '
        Me.pictDownArrow.Image = CType(resources.GetObject("pictDownArrow.Image"), System.Drawing.Image)
        Me.pictDownArrow.InitialImage = CType(resources.GetObject("pictDownArrow.InitialImage"), System.Drawing.Image)
        Me.pictDownArrow.Location = New System.Drawing.Point(491, 532)
        Me.pictDownArrow.Name = "pictDownArrow"
        Me.pictDownArrow.Size = New System.Drawing.Size(33, 45)
        Me.pictDownArrow.TabIndex = 12
        Me.pictDownArrow.TabStop = False
        '
        'pictUpArrow
        '
        Me.pictUpArrow.ErrorImage = Nothing
        Me.pictUpArrow.Image = CType(resources.GetObject("pictUpArrow.Image"), System.Drawing.Image)
        Me.pictUpArrow.Location = New System.Drawing.Point(547, 532)
        Me.pictUpArrow.Name = "pictUpArrow"
        Me.pictUpArrow.Size = New System.Drawing.Size(33, 45)
        Me.pictUpArrow.TabIndex = 13
        Me.pictUpArrow.TabStop = False
        '
        'lblLastUpdated
        '
        Me.lblLastUpdated.AutoSize = True
        Me.lblLastUpdated.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUpdated.Location = New System.Drawing.Point(578, 66)
        Me.lblLastUpdated.Name = "lblLastUpdated"
        Me.lblLastUpdated.Size = New System.Drawing.Size(216, 14)
        Me.lblLastUpdated.TabIndex = 14
        Me.lblLastUpdated.Text = "Last updated:  12/10/2021 10:42:36 a.m."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(983, 24)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.Recent1ToolStripMenuItem, Me.Recent1ToolStripMenuItem1, Me.Recent2ToolStripMenuItem, Me.Recent3ToolStripMenuItem, Me.Recent4ToolStripMenuItem, Me.Recent5ToolStripMenuItem, Me.Recent6ToolStripMenuItem, Me.Recent7ToolStripMenuItem, Me.Recent8ToolStripMenuItem, Me.Recent9ToolStripMenuItem, Me.Recent10ToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save as"
        '
        'Recent1ToolStripMenuItem
        '
        Me.Recent1ToolStripMenuItem.Name = "Recent1ToolStripMenuItem"
        Me.Recent1ToolStripMenuItem.Size = New System.Drawing.Size(119, 6)
        '
        'Recent1ToolStripMenuItem1
        '
        Me.Recent1ToolStripMenuItem1.Name = "Recent1ToolStripMenuItem1"
        Me.Recent1ToolStripMenuItem1.Size = New System.Drawing.Size(122, 22)
        Me.Recent1ToolStripMenuItem1.Text = "Recent1"
        '
        'Recent2ToolStripMenuItem
        '
        Me.Recent2ToolStripMenuItem.Name = "Recent2ToolStripMenuItem"
        Me.Recent2ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent2ToolStripMenuItem.Text = "Recent2"
        '
        'Recent3ToolStripMenuItem
        '
        Me.Recent3ToolStripMenuItem.Name = "Recent3ToolStripMenuItem"
        Me.Recent3ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent3ToolStripMenuItem.Text = "Recent3"
        '
        'Recent4ToolStripMenuItem
        '
        Me.Recent4ToolStripMenuItem.Name = "Recent4ToolStripMenuItem"
        Me.Recent4ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent4ToolStripMenuItem.Text = "Recent4"
        '
        'Recent5ToolStripMenuItem
        '
        Me.Recent5ToolStripMenuItem.Name = "Recent5ToolStripMenuItem"
        Me.Recent5ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent5ToolStripMenuItem.Text = "Recent5"
        '
        'Recent6ToolStripMenuItem
        '
        Me.Recent6ToolStripMenuItem.Name = "Recent6ToolStripMenuItem"
        Me.Recent6ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent6ToolStripMenuItem.Text = "Recent6"
        '
        'Recent7ToolStripMenuItem
        '
        Me.Recent7ToolStripMenuItem.Name = "Recent7ToolStripMenuItem"
        Me.Recent7ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent7ToolStripMenuItem.Text = "Recent7"
        '
        'Recent8ToolStripMenuItem
        '
        Me.Recent8ToolStripMenuItem.Name = "Recent8ToolStripMenuItem"
        Me.Recent8ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent8ToolStripMenuItem.Text = "Recent8"
        '
        'Recent9ToolStripMenuItem
        '
        Me.Recent9ToolStripMenuItem.Name = "Recent9ToolStripMenuItem"
        Me.Recent9ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent9ToolStripMenuItem.Text = "Recent9"
        '
        'Recent10ToolStripMenuItem
        '
        Me.Recent10ToolStripMenuItem.Name = "Recent10ToolStripMenuItem"
        Me.Recent10ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.Recent10ToolStripMenuItem.Text = "Recent10"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(119, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'listViewMTXFiles
        '
        Me.listViewMTXFiles.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listViewMTXFiles.HideSelection = False
        Me.listViewMTXFiles.Location = New System.Drawing.Point(26, 143)
        Me.listViewMTXFiles.Name = "listViewMTXFiles"
        Me.listViewMTXFiles.Size = New System.Drawing.Size(343, 386)
        Me.listViewMTXFiles.TabIndex = 16
        Me.listViewMTXFiles.UseCompatibleStateImageBehavior = False
        Me.listViewMTXFiles.View = System.Windows.Forms.View.Details
        '
        'lblSCLFileName
        '
        Me.lblSCLFileName.AutoSize = True
        Me.lblSCLFileName.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCLFileName.ForeColor = System.Drawing.Color.Teal
        Me.lblSCLFileName.Location = New System.Drawing.Point(620, 31)
        Me.lblSCLFileName.Name = "lblSCLFileName"
        Me.lblSCLFileName.Size = New System.Drawing.Size(118, 23)
        Me.lblSCLFileName.TabIndex = 17
        Me.lblSCLFileName.Text = "FileName.SCL"
        '
        'lblMatrixFiles
        '
        Me.lblMatrixFiles.AutoSize = True
        Me.lblMatrixFiles.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatrixFiles.ForeColor = System.Drawing.Color.Teal
        Me.lblMatrixFiles.Location = New System.Drawing.Point(114, 24)
        Me.lblMatrixFiles.Name = "lblMatrixFiles"
        Me.lblMatrixFiles.Size = New System.Drawing.Size(105, 23)
        Me.lblMatrixFiles.TabIndex = 18
        Me.lblMatrixFiles.Text = "Matrix Files"
        '
        'pictModelLogo
        '
        Me.pictModelLogo.Location = New System.Drawing.Point(370, 31)
        Me.pictModelLogo.Name = "pictModelLogo"
        Me.pictModelLogo.Size = New System.Drawing.Size(121, 49)
        Me.pictModelLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictModelLogo.TabIndex = 19
        Me.pictModelLogo.TabStop = False
        '
        'groupBoxOptions
        '
        Me.groupBoxOptions.Controls.Add(Me.optUnMappedOnly)
        Me.groupBoxOptions.Controls.Add(Me.optAllMtxFiles)
        Me.groupBoxOptions.Location = New System.Drawing.Point(29, 73)
        Me.groupBoxOptions.Name = "groupBoxOptions"
        Me.groupBoxOptions.Size = New System.Drawing.Size(340, 47)
        Me.groupBoxOptions.TabIndex = 20
        Me.groupBoxOptions.TabStop = False
        '
        'optUnMappedOnly
        '
        Me.optUnMappedOnly.AutoSize = True
        Me.optUnMappedOnly.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUnMappedOnly.Location = New System.Drawing.Point(115, 19)
        Me.optUnMappedOnly.Name = "optUnMappedOnly"
        Me.optUnMappedOnly.Size = New System.Drawing.Size(128, 22)
        Me.optUnMappedOnly.TabIndex = 1
        Me.optUnMappedOnly.Text = "UnMapped Only"
        Me.optUnMappedOnly.UseVisualStyleBackColor = True
        '
        'optAllMtxFiles
        '
        Me.optAllMtxFiles.AutoSize = True
        Me.optAllMtxFiles.Checked = True
        Me.optAllMtxFiles.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAllMtxFiles.Location = New System.Drawing.Point(6, 19)
        Me.optAllMtxFiles.Name = "optAllMtxFiles"
        Me.optAllMtxFiles.Size = New System.Drawing.Size(106, 22)
        Me.optAllMtxFiles.TabIndex = 0
        Me.optAllMtxFiles.TabStop = True
        Me.optAllMtxFiles.Text = "All MTX Files"
        Me.optAllMtxFiles.UseVisualStyleBackColor = True
        '
        'cmdChangeFolder
        '
        Me.cmdChangeFolder.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeFolder.Location = New System.Drawing.Point(370, 118)
        Me.cmdChangeFolder.Name = "cmdChangeFolder"
        Me.cmdChangeFolder.Size = New System.Drawing.Size(93, 30)
        Me.cmdChangeFolder.TabIndex = 2
        Me.cmdChangeFolder.Text = "Browse"
        Me.cmdChangeFolder.UseVisualStyleBackColor = True
        '
        'lblDataPath
        '
        Me.lblDataPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDataPath.ForeColor = System.Drawing.Color.Teal
        Me.lblDataPath.Location = New System.Drawing.Point(27, 118)
        Me.lblDataPath.Name = "lblDataPath"
        Me.lblDataPath.Size = New System.Drawing.Size(341, 25)
        Me.lblDataPath.TabIndex = 21
        Me.lblDataPath.Text = "\datapath"
        '
        'cmdCalcConsol
        '
        Me.cmdCalcConsol.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalcConsol.Location = New System.Drawing.Point(491, 596)
        Me.cmdCalcConsol.Name = "cmdCalcConsol"
        Me.cmdCalcConsol.Size = New System.Drawing.Size(181, 45)
        Me.cmdCalcConsol.TabIndex = 22
        Me.cmdCalcConsol.Text = "Calc Consolidation"
        Me.cmdCalcConsol.UseVisualStyleBackColor = True
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(0, 21)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(55, 58)
        Me.pictHome.TabIndex = 25
        Me.pictHome.TabStop = False
        '
        'CheckBoxAutoCalcElims
        '
        Me.CheckBoxAutoCalcElims.AutoSize = True
        Me.CheckBoxAutoCalcElims.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxAutoCalcElims.Location = New System.Drawing.Point(688, 610)
        Me.CheckBoxAutoCalcElims.Name = "CheckBoxAutoCalcElims"
        Me.CheckBoxAutoCalcElims.Size = New System.Drawing.Size(165, 22)
        Me.CheckBoxAutoCalcElims.TabIndex = 26
        Me.CheckBoxAutoCalcElims.Text = "Auto Calc Eliminations"
        Me.CheckBoxAutoCalcElims.UseVisualStyleBackColor = True
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_322
        Me.pictHelp.Location = New System.Drawing.Point(929, 34)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 27
        Me.pictHelp.TabStop = False
        '
        'frmConsolidator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 644)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.cmdChangeFolder)
        Me.Controls.Add(Me.CheckBoxAutoCalcElims)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.cmdCalcConsol)
        Me.Controls.Add(Me.lblDataPath)
        Me.Controls.Add(Me.groupBoxOptions)
        Me.Controls.Add(Me.pictModelLogo)
        Me.Controls.Add(Me.lblMatrixFiles)
        Me.Controls.Add(Me.lblSCLFileName)
        Me.Controls.Add(Me.listViewMTXFiles)
        Me.Controls.Add(Me.lblLastUpdated)
        Me.Controls.Add(Me.pictUpArrow)
        Me.Controls.Add(Me.pictDownArrow)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.cmdMapInpMTXFile)
        Me.Controls.Add(Me.treeConsol)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmConsolidator"
        Me.Text = "SurvivalWare.NET Consolidator"
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pictModelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBoxOptions.ResumeLayout(False)
        Me.groupBoxOptions.PerformLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents treeConsol As System.Windows.Forms.TreeView
    Friend WithEvents cmdMapInpMTXFile As System.Windows.Forms.Button
    Friend WithEvents cmdInsert As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents pictDownArrow As System.Windows.Forms.PictureBox
    Friend WithEvents pictUpArrow As System.Windows.Forms.PictureBox
    Friend WithEvents lblLastUpdated As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent1ToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Recent1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents listViewMTXFiles As System.Windows.Forms.ListView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblSCLFileName As System.Windows.Forms.Label
    Friend WithEvents lblMatrixFiles As System.Windows.Forms.Label
    Friend WithEvents pictModelLogo As System.Windows.Forms.PictureBox
    Friend WithEvents groupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cmdChangeFolder As System.Windows.Forms.Button
    Friend WithEvents optUnMappedOnly As System.Windows.Forms.RadioButton
    Friend WithEvents optAllMtxFiles As System.Windows.Forms.RadioButton
    Friend WithEvents lblDataPath As System.Windows.Forms.Label
    Friend WithEvents cmdCalcConsol As System.Windows.Forms.Button
    Friend WithEvents pictHome As System.Windows.Forms.PictureBox
    Friend WithEvents Recent5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recent10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBoxAutoCalcElims As System.Windows.Forms.CheckBox
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pictHelp As PictureBox
End Class
