<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEdit))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindPreviousToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rtxtCodeWindow = New System.Windows.Forms.RichTextBox()
        Me.listFiles = New System.Windows.Forms.ListBox()
        Me.rtxtHelpSample = New System.Windows.Forms.RichTextBox()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.pictRun = New System.Windows.Forms.PictureBox()
        Me.comboPath = New System.Windows.Forms.ComboBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1271, 27)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripMenuItem1, Me.FindToolStripMenuItem, Me.FindNextToolStripMenuItem, Me.FindPreviousToolStripMenuItem, Me.ReplaceToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(48, 23)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.RedoToolStripMenuItem.Text = "Redo"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(177, 6)
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'FindNextToolStripMenuItem
        '
        Me.FindNextToolStripMenuItem.Name = "FindNextToolStripMenuItem"
        Me.FindNextToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.FindNextToolStripMenuItem.Text = "Find Next"
        '
        'FindPreviousToolStripMenuItem
        '
        Me.FindPreviousToolStripMenuItem.Name = "FindPreviousToolStripMenuItem"
        Me.FindPreviousToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.FindPreviousToolStripMenuItem.Text = "Find Previous"
        '
        'ReplaceToolStripMenuItem
        '
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        Me.ReplaceToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
        Me.ReplaceToolStripMenuItem.Text = "Replace"
        '
        'rtxtCodeWindow
        '
        Me.rtxtCodeWindow.EnableAutoDragDrop = True
        Me.rtxtCodeWindow.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxtCodeWindow.Location = New System.Drawing.Point(626, 149)
        Me.rtxtCodeWindow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rtxtCodeWindow.Name = "rtxtCodeWindow"
        Me.rtxtCodeWindow.Size = New System.Drawing.Size(587, 451)
        Me.rtxtCodeWindow.TabIndex = 2
        Me.rtxtCodeWindow.Text = ""
        '
        'listFiles
        '
        Me.listFiles.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listFiles.FormattingEnabled = True
        Me.listFiles.ItemHeight = 19
        Me.listFiles.Location = New System.Drawing.Point(24, 219)
        Me.listFiles.Name = "listFiles"
        Me.listFiles.Size = New System.Drawing.Size(424, 365)
        Me.listFiles.Sorted = True
        Me.listFiles.TabIndex = 25
        '
        'rtxtHelpSample
        '
        Me.rtxtHelpSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rtxtHelpSample.Location = New System.Drawing.Point(24, 117)
        Me.rtxtHelpSample.Name = "rtxtHelpSample"
        Me.rtxtHelpSample.Size = New System.Drawing.Size(424, 107)
        Me.rtxtHelpSample.TabIndex = 24
        Me.rtxtHelpSample.Text = ""
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(0, 27)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(55, 66)
        Me.pictHome.TabIndex = 27
        Me.pictHome.TabStop = False
        '
        'pictRun
        '
        Me.pictRun.Image = CType(resources.GetObject("pictRun.Image"), System.Drawing.Image)
        Me.pictRun.Location = New System.Drawing.Point(626, 27)
        Me.pictRun.Name = "pictRun"
        Me.pictRun.Size = New System.Drawing.Size(54, 66)
        Me.pictRun.TabIndex = 28
        Me.pictRun.TabStop = False
        '
        'comboPath
        '
        Me.comboPath.FormattingEnabled = True
        Me.comboPath.Location = New System.Drawing.Point(254, 66)
        Me.comboPath.Name = "comboPath"
        Me.comboPath.Size = New System.Drawing.Size(194, 27)
        Me.comboPath.TabIndex = 29
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_322
        Me.pictHelp.Location = New System.Drawing.Point(1227, 36)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 30
        Me.pictHelp.TabStop = False
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(24, 590)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(89, 31)
        Me.cmdHelp.TabIndex = 31
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(627, 126)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(35, 18)
        Me.lblFileName.TabIndex = 32
        Me.lblFileName.Text = "FIle:"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Calibri", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(707, 33)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(292, 59)
        Me.lblTitle.TabIndex = 33
        Me.lblTitle.Text = "Report Editor"
        '
        'frmEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1271, 633)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.comboPath)
        Me.Controls.Add(Me.pictRun)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.listFiles)
        Me.Controls.Add(Me.rtxtHelpSample)
        Me.Controls.Add(Me.rtxtCodeWindow)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmEdit"
        Me.Text = "Edit"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents rtxtCodeWindow As RichTextBox
    Friend WithEvents listFiles As ListBox
    Friend WithEvents rtxtHelpSample As RichTextBox
    Friend WithEvents pictHome As PictureBox
    Friend WithEvents pictRun As PictureBox
    Friend WithEvents comboPath As ComboBox
    Friend WithEvents pictHelp As PictureBox
    Friend WithEvents cmdHelp As Button
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents FindToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindNextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindPreviousToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReplaceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblFileName As Label
    Friend WithEvents lblTitle As Label
End Class
