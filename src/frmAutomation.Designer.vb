<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAutomation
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutomation))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dvchartanchor = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.dvchart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.cmdShowHideProgressWindow = New System.Windows.Forms.Button()
        Me.pictBikeTrail = New System.Windows.Forms.PictureBox()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.txtRCLOutput = New System.Windows.Forms.RichTextBox()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.imgRun = New System.Windows.Forms.PictureBox()
        Me.rtxtCodeWindow = New System.Windows.Forms.RichTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Recent1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindPreviousToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.txtCurrPath = New System.Windows.Forms.TextBox()
        Me.frameRowNameOrder = New System.Windows.Forms.GroupBox()
        Me.optKeyLines = New System.Windows.Forms.RadioButton()
        Me.optNaturalOrder = New System.Windows.Forms.RadioButton()
        Me.optAlphabetic = New System.Windows.Forms.RadioButton()
        Me.comboFileType = New System.Windows.Forms.ComboBox()
        Me.listRowNames = New System.Windows.Forms.ListBox()
        Me.helperBox = New System.Windows.Forms.GroupBox()
        Me.optRepSpecs = New System.Windows.Forms.RadioButton()
        Me.optCommandHelper = New System.Windows.Forms.RadioButton()
        Me.optSystemVariableHelper = New System.Windows.Forms.RadioButton()
        Me.optFileHelper = New System.Windows.Forms.RadioButton()
        Me.optRowNameHelper = New System.Windows.Forms.RadioButton()
        Me.listFiles = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.comboPath = New System.Windows.Forms.ComboBox()
        Me.rtxtHelpSample = New System.Windows.Forms.RichTextBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictBikeTrail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgRun, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameRowNameOrder.SuspendLayout()
        Me.helperBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Silver
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AllowDrop = True
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.dvchartanchor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dvchart)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdShowHideProgressWindow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictBikeTrail)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictHome)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRCLOutput)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDisplay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.imgRun)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rtxtCodeWindow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.pictHelp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdHelp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCurrPath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.frameRowNameOrder)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboFileType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.listRowNames)
        Me.SplitContainer1.Panel2.Controls.Add(Me.helperBox)
        Me.SplitContainer1.Panel2.Controls.Add(Me.listFiles)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.comboPath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.rtxtHelpSample)
        Me.SplitContainer1.Size = New System.Drawing.Size(1240, 621)
        Me.SplitContainer1.SplitterDistance = 770
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 0
        '
        'dvchartanchor
        '
        ChartArea1.Name = "ChartArea1"
        Me.dvchartanchor.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.dvchartanchor.Legends.Add(Legend1)
        Me.dvchartanchor.Location = New System.Drawing.Point(608, 367)
        Me.dvchartanchor.Name = "dvchartanchor"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.dvchartanchor.Series.Add(Series1)
        Me.dvchartanchor.Size = New System.Drawing.Size(36, 32)
        Me.dvchartanchor.TabIndex = 29
        Me.dvchartanchor.Text = "Chart2"
        Me.dvchartanchor.Visible = False
        '
        'dvchart
        '
        ChartArea2.Name = "ChartArea1"
        Me.dvchart.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.dvchart.Legends.Add(Legend2)
        Me.dvchart.Location = New System.Drawing.Point(595, 320)
        Me.dvchart.Name = "dvchart"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.dvchart.Series.Add(Series2)
        Me.dvchart.Size = New System.Drawing.Size(36, 32)
        Me.dvchart.TabIndex = 28
        Me.dvchart.Text = "Chart1"
        Me.dvchart.Visible = False
        '
        'cmdShowHideProgressWindow
        '
        Me.cmdShowHideProgressWindow.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowHideProgressWindow.Location = New System.Drawing.Point(12, 100)
        Me.cmdShowHideProgressWindow.Name = "cmdShowHideProgressWindow"
        Me.cmdShowHideProgressWindow.Size = New System.Drawing.Size(172, 45)
        Me.cmdShowHideProgressWindow.TabIndex = 26
        Me.cmdShowHideProgressWindow.Text = "Show Progress Window"
        Me.cmdShowHideProgressWindow.UseVisualStyleBackColor = True
        '
        'pictBikeTrail
        '
        Me.pictBikeTrail.Image = CType(resources.GetObject("pictBikeTrail.Image"), System.Drawing.Image)
        Me.pictBikeTrail.Location = New System.Drawing.Point(219, -1)
        Me.pictBikeTrail.Name = "pictBikeTrail"
        Me.pictBikeTrail.Size = New System.Drawing.Size(551, 114)
        Me.pictBikeTrail.TabIndex = 25
        Me.pictBikeTrail.TabStop = False
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(0, 29)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(59, 64)
        Me.pictHome.TabIndex = 24
        Me.pictHome.TabStop = False
        '
        'txtRCLOutput
        '
        Me.txtRCLOutput.Location = New System.Drawing.Point(85, 491)
        Me.txtRCLOutput.Name = "txtRCLOutput"
        Me.txtRCLOutput.Size = New System.Drawing.Size(290, 43)
        Me.txtRCLOutput.TabIndex = 23
        Me.txtRCLOutput.Text = ""
        Me.txtRCLOutput.Visible = False
        '
        'txtDisplay
        '
        Me.txtDisplay.Location = New System.Drawing.Point(128, 582)
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.Size = New System.Drawing.Size(339, 22)
        Me.txtDisplay.TabIndex = 22
        Me.txtDisplay.Visible = False
        '
        'imgRun
        '
        Me.imgRun.Image = CType(resources.GetObject("imgRun.Image"), System.Drawing.Image)
        Me.imgRun.Location = New System.Drawing.Point(85, 29)
        Me.imgRun.Name = "imgRun"
        Me.imgRun.Size = New System.Drawing.Size(60, 65)
        Me.imgRun.TabIndex = 15
        Me.imgRun.TabStop = False
        '
        'rtxtCodeWindow
        '
        Me.rtxtCodeWindow.EnableAutoDragDrop = True
        Me.rtxtCodeWindow.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxtCodeWindow.Location = New System.Drawing.Point(12, 152)
        Me.rtxtCodeWindow.Name = "rtxtCodeWindow"
        Me.rtxtCodeWindow.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Horizontal
        Me.rtxtCodeWindow.Size = New System.Drawing.Size(481, 409)
        Me.rtxtCodeWindow.TabIndex = 2
        Me.rtxtCodeWindow.Text = ""
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(770, 28)
        Me.MenuStrip1.TabIndex = 18
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem, Me.ToolStripMenuItem2, Me.Recent1ToolStripMenuItem, Me.Recent2ToolStripMenuItem, Me.Recent3ToolStripMenuItem, Me.Recent4ToolStripMenuItem, Me.Recent5ToolStripMenuItem, Me.Recent6ToolStripMenuItem, Me.Recent7ToolStripMenuItem, Me.Recent8ToolStripMenuItem, Me.Recent9ToolStripMenuItem, Me.Recent10ToolStripMenuItem})
        Me.FileToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(45, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(135, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(135, 6)
        '
        'Recent1ToolStripMenuItem
        '
        Me.Recent1ToolStripMenuItem.Name = "Recent1ToolStripMenuItem"
        Me.Recent1ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent1ToolStripMenuItem.Text = "Recent1"
        Me.Recent1ToolStripMenuItem.Visible = False
        '
        'Recent2ToolStripMenuItem
        '
        Me.Recent2ToolStripMenuItem.Name = "Recent2ToolStripMenuItem"
        Me.Recent2ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent2ToolStripMenuItem.Text = "Recent2"
        Me.Recent2ToolStripMenuItem.Visible = False
        '
        'Recent3ToolStripMenuItem
        '
        Me.Recent3ToolStripMenuItem.Name = "Recent3ToolStripMenuItem"
        Me.Recent3ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent3ToolStripMenuItem.Text = "Recent3"
        Me.Recent3ToolStripMenuItem.Visible = False
        '
        'Recent4ToolStripMenuItem
        '
        Me.Recent4ToolStripMenuItem.Name = "Recent4ToolStripMenuItem"
        Me.Recent4ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent4ToolStripMenuItem.Text = "Recent4"
        Me.Recent4ToolStripMenuItem.Visible = False
        '
        'Recent5ToolStripMenuItem
        '
        Me.Recent5ToolStripMenuItem.Name = "Recent5ToolStripMenuItem"
        Me.Recent5ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent5ToolStripMenuItem.Text = "Recent5"
        '
        'Recent6ToolStripMenuItem
        '
        Me.Recent6ToolStripMenuItem.Name = "Recent6ToolStripMenuItem"
        Me.Recent6ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent6ToolStripMenuItem.Text = "Recent6"
        '
        'Recent7ToolStripMenuItem
        '
        Me.Recent7ToolStripMenuItem.Name = "Recent7ToolStripMenuItem"
        Me.Recent7ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent7ToolStripMenuItem.Text = "Recent7"
        '
        'Recent8ToolStripMenuItem
        '
        Me.Recent8ToolStripMenuItem.Name = "Recent8ToolStripMenuItem"
        Me.Recent8ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent8ToolStripMenuItem.Text = "Recent8"
        '
        'Recent9ToolStripMenuItem
        '
        Me.Recent9ToolStripMenuItem.Name = "Recent9ToolStripMenuItem"
        Me.Recent9ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent9ToolStripMenuItem.Text = "Recent9"
        '
        'Recent10ToolStripMenuItem
        '
        Me.Recent10ToolStripMenuItem.Name = "Recent10ToolStripMenuItem"
        Me.Recent10ToolStripMenuItem.Size = New System.Drawing.Size(138, 24)
        Me.Recent10ToolStripMenuItem.Text = "Recent10"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripMenuItem3, Me.FindToolStripMenuItem, Me.FindNextToolStripMenuItem, Me.FindPreviousToolStripMenuItem, Me.ReplaceToolStripMenuItem, Me.ToolStripMenuItem4, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.EditToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(47, 24)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.RedoToolStripMenuItem.Text = "Redo"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(220, 6)
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'FindNextToolStripMenuItem
        '
        Me.FindNextToolStripMenuItem.Name = "FindNextToolStripMenuItem"
        Me.FindNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.FindNextToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.FindNextToolStripMenuItem.Text = "Find Next"
        '
        'FindPreviousToolStripMenuItem
        '
        Me.FindPreviousToolStripMenuItem.Name = "FindPreviousToolStripMenuItem"
        Me.FindPreviousToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.FindPreviousToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.FindPreviousToolStripMenuItem.Text = "Find Previous"
        '
        'ReplaceToolStripMenuItem
        '
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        Me.ReplaceToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ReplaceToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.ReplaceToolStripMenuItem.Text = "Replace"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(220, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(67, 24)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'pictHelp
        '
        Me.pictHelp.Image = CType(My.Resources.Resources._216643_help_icon_322, System.Drawing.Image)
        Me.pictHelp.Location = New System.Drawing.Point(409, 29)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 28
        Me.pictHelp.TabStop = False
        '
        'cmdHelp
        '
        Me.cmdHelp.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.Location = New System.Drawing.Point(43, 529)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(124, 37)
        Me.cmdHelp.TabIndex = 22
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'txtCurrPath
        '
        Me.txtCurrPath.Location = New System.Drawing.Point(17, 155)
        Me.txtCurrPath.Name = "txtCurrPath"
        Me.txtCurrPath.Size = New System.Drawing.Size(140, 22)
        Me.txtCurrPath.TabIndex = 21
        '
        'frameRowNameOrder
        '
        Me.frameRowNameOrder.Controls.Add(Me.optKeyLines)
        Me.frameRowNameOrder.Controls.Add(Me.optNaturalOrder)
        Me.frameRowNameOrder.Controls.Add(Me.optAlphabetic)
        Me.frameRowNameOrder.Location = New System.Drawing.Point(20, 546)
        Me.frameRowNameOrder.Name = "frameRowNameOrder"
        Me.frameRowNameOrder.Size = New System.Drawing.Size(400, 41)
        Me.frameRowNameOrder.TabIndex = 17
        Me.frameRowNameOrder.TabStop = False
        Me.frameRowNameOrder.Visible = False
        '
        'optKeyLines
        '
        Me.optKeyLines.AutoSize = True
        Me.optKeyLines.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optKeyLines.Location = New System.Drawing.Point(272, 23)
        Me.optKeyLines.Name = "optKeyLines"
        Me.optKeyLines.Size = New System.Drawing.Size(84, 22)
        Me.optKeyLines.TabIndex = 2
        Me.optKeyLines.Text = "Key Lines"
        Me.optKeyLines.UseVisualStyleBackColor = True
        '
        'optNaturalOrder
        '
        Me.optNaturalOrder.AutoSize = True
        Me.optNaturalOrder.Checked = True
        Me.optNaturalOrder.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaturalOrder.Location = New System.Drawing.Point(137, 20)
        Me.optNaturalOrder.Name = "optNaturalOrder"
        Me.optNaturalOrder.Size = New System.Drawing.Size(111, 22)
        Me.optNaturalOrder.TabIndex = 1
        Me.optNaturalOrder.TabStop = True
        Me.optNaturalOrder.Text = "Natural Order"
        Me.optNaturalOrder.UseVisualStyleBackColor = True
        '
        'optAlphabetic
        '
        Me.optAlphabetic.AutoSize = True
        Me.optAlphabetic.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlphabetic.Location = New System.Drawing.Point(15, 17)
        Me.optAlphabetic.Name = "optAlphabetic"
        Me.optAlphabetic.Size = New System.Drawing.Size(93, 22)
        Me.optAlphabetic.TabIndex = 0
        Me.optAlphabetic.Text = "Alphabetic"
        Me.optAlphabetic.UseVisualStyleBackColor = True
        '
        'comboFileType
        '
        Me.comboFileType.FormattingEnabled = True
        Me.comboFileType.Location = New System.Drawing.Point(217, 132)
        Me.comboFileType.Name = "comboFileType"
        Me.comboFileType.Size = New System.Drawing.Size(95, 22)
        Me.comboFileType.TabIndex = 16
        '
        'listRowNames
        '
        Me.listRowNames.FormattingEnabled = True
        Me.listRowNames.ItemHeight = 14
        Me.listRowNames.Location = New System.Drawing.Point(265, 53)
        Me.listRowNames.Name = "listRowNames"
        Me.listRowNames.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listRowNames.Size = New System.Drawing.Size(37, 32)
        Me.listRowNames.TabIndex = 15
        Me.listRowNames.Visible = False
        '
        'helperBox
        '
        Me.helperBox.Controls.Add(Me.optRepSpecs)
        Me.helperBox.Controls.Add(Me.optCommandHelper)
        Me.helperBox.Controls.Add(Me.optSystemVariableHelper)
        Me.helperBox.Controls.Add(Me.optFileHelper)
        Me.helperBox.Controls.Add(Me.optRowNameHelper)
        Me.helperBox.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helperBox.Location = New System.Drawing.Point(20, 3)
        Me.helperBox.Name = "helperBox"
        Me.helperBox.Size = New System.Drawing.Size(219, 133)
        Me.helperBox.TabIndex = 14
        Me.helperBox.TabStop = False
        '
        'optRepSpecs
        '
        Me.optRepSpecs.AutoSize = True
        Me.optRepSpecs.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRepSpecs.Location = New System.Drawing.Point(19, 97)
        Me.optRepSpecs.Name = "optRepSpecs"
        Me.optRepSpecs.Size = New System.Drawing.Size(195, 22)
        Me.optRepSpecs.TabIndex = 14
        Me.optRepSpecs.TabStop = True
        Me.optRepSpecs.Text = "Report Specification Helper"
        Me.optRepSpecs.UseVisualStyleBackColor = True
        '
        'optCommandHelper
        '
        Me.optCommandHelper.AutoSize = True
        Me.optCommandHelper.Checked = True
        Me.optCommandHelper.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCommandHelper.Location = New System.Drawing.Point(19, 6)
        Me.optCommandHelper.Name = "optCommandHelper"
        Me.optCommandHelper.Size = New System.Drawing.Size(134, 22)
        Me.optCommandHelper.TabIndex = 7
        Me.optCommandHelper.TabStop = True
        Me.optCommandHelper.Text = "Command Helper"
        Me.optCommandHelper.UseVisualStyleBackColor = True
        '
        'optSystemVariableHelper
        '
        Me.optSystemVariableHelper.AutoSize = True
        Me.optSystemVariableHelper.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSystemVariableHelper.Location = New System.Drawing.Point(19, 73)
        Me.optSystemVariableHelper.Name = "optSystemVariableHelper"
        Me.optSystemVariableHelper.Size = New System.Drawing.Size(170, 22)
        Me.optSystemVariableHelper.TabIndex = 13
        Me.optSystemVariableHelper.TabStop = True
        Me.optSystemVariableHelper.Text = "System Variable Helper"
        Me.optSystemVariableHelper.UseVisualStyleBackColor = True
        '
        'optFileHelper
        '
        Me.optFileHelper.AutoSize = True
        Me.optFileHelper.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFileHelper.Location = New System.Drawing.Point(19, 28)
        Me.optFileHelper.Name = "optFileHelper"
        Me.optFileHelper.Size = New System.Drawing.Size(94, 22)
        Me.optFileHelper.TabIndex = 8
        Me.optFileHelper.TabStop = True
        Me.optFileHelper.Text = "File Helper"
        Me.optFileHelper.UseVisualStyleBackColor = True
        '
        'optRowNameHelper
        '
        Me.optRowNameHelper.AutoSize = True
        Me.optRowNameHelper.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRowNameHelper.Location = New System.Drawing.Point(19, 50)
        Me.optRowNameHelper.Name = "optRowNameHelper"
        Me.optRowNameHelper.Size = New System.Drawing.Size(138, 22)
        Me.optRowNameHelper.TabIndex = 10
        Me.optRowNameHelper.TabStop = True
        Me.optRowNameHelper.Text = "Row Name Helper"
        Me.optRowNameHelper.UseVisualStyleBackColor = True
        '
        'listFiles
        '
        Me.listFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listFiles.FormattingEnabled = True
        Me.listFiles.ItemHeight = 16
        Me.listFiles.Location = New System.Drawing.Point(17, 254)
        Me.listFiles.Name = "listFiles"
        Me.listFiles.Size = New System.Drawing.Size(424, 260)
        Me.listFiles.Sorted = True
        Me.listFiles.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 14)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Automator Command Helper:"
        '
        'comboPath
        '
        Me.comboPath.FormattingEnabled = True
        Me.comboPath.Location = New System.Drawing.Point(17, 132)
        Me.comboPath.Name = "comboPath"
        Me.comboPath.Size = New System.Drawing.Size(194, 22)
        Me.comboPath.TabIndex = 5
        '
        'rtxtHelpSample
        '
        Me.rtxtHelpSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rtxtHelpSample.Location = New System.Drawing.Point(17, 178)
        Me.rtxtHelpSample.Name = "rtxtHelpSample"
        Me.rtxtHelpSample.Size = New System.Drawing.Size(272, 75)
        Me.rtxtHelpSample.TabIndex = 4
        Me.rtxtHelpSample.Text = "Quick Help"
        '
        'PrintDocument1
        '
        '
        'frmAutomation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1240, 621)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmAutomation"
        Me.Text = "Automator"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dvchartanchor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvchart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictBikeTrail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgRun, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameRowNameOrder.ResumeLayout(False)
        Me.frameRowNameOrder.PerformLayout()
        Me.helperBox.ResumeLayout(False)
        Me.helperBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents rtxtCodeWindow As RichTextBox
    Friend WithEvents imgRun As PictureBox
    Friend WithEvents optRowNameHelper As RadioButton
    Friend WithEvents optFileHelper As RadioButton
    Friend WithEvents optCommandHelper As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents comboPath As ComboBox
    Friend WithEvents rtxtHelpSample As RichTextBox
    Friend WithEvents listFiles As ListBox
    Friend WithEvents optSystemVariableHelper As RadioButton
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtDisplay As TextBox
    Friend WithEvents txtRCLOutput As RichTextBox
    Friend WithEvents pictHome As PictureBox
    Friend WithEvents helperBox As GroupBox
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents Recent1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent3ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent4ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents listRowNames As ListBox
    Friend WithEvents comboFileType As ComboBox
    Friend WithEvents frameRowNameOrder As GroupBox
    Friend WithEvents optKeyLines As RadioButton
    Friend WithEvents optNaturalOrder As RadioButton
    Friend WithEvents optAlphabetic As RadioButton
    Friend WithEvents txtCurrPath As TextBox
    Friend WithEvents pictBikeTrail As PictureBox
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents cmdShowHideProgressWindow As Button
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents FindToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReplaceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent5ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent6ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent7ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent8ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent9ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Recent10ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindNextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindPreviousToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdHelp As Button
    Friend WithEvents optRepSpecs As RadioButton
    Friend WithEvents dvchartanchor As DataVisualization.Charting.Chart
    Friend WithEvents dvchart As DataVisualization.Charting.Chart
    Friend WithEvents pictHelp As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
