<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditReportList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditReportList))
        Me.gridRepList = New System.Windows.Forms.DataGridView()
        Me.RepName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Repfile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSetRequired = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pictDownArrow = New System.Windows.Forms.PictureBox()
        Me.pictUpArrow = New System.Windows.Forms.PictureBox()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreFromCSVFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        CType(Me.gridRepList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridRepList
        '
        Me.gridRepList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridRepList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RepName, Me.Repfile, Me.ColSetRequired})
        Me.gridRepList.Location = New System.Drawing.Point(113, 110)
        Me.gridRepList.Margin = New System.Windows.Forms.Padding(4)
        Me.gridRepList.Name = "gridRepList"
        Me.gridRepList.Size = New System.Drawing.Size(836, 445)
        Me.gridRepList.TabIndex = 0
        '
        'RepName
        '
        Me.RepName.HeaderText = "Report Name"
        Me.RepName.Name = "RepName"
        '
        'Repfile
        '
        Me.Repfile.HeaderText = "FileName"
        Me.Repfile.Name = "Repfile"
        '
        'ColSetRequired
        '
        Me.ColSetRequired.HeaderText = "Column Set Required"
        Me.ColSetRequired.Name = "ColSetRequired"
        Me.ColSetRequired.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColSetRequired.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'pictDownArrow
        '
        Me.pictDownArrow.Image = CType(resources.GetObject("pictDownArrow.Image"), System.Drawing.Image)
        Me.pictDownArrow.Location = New System.Drawing.Point(157, 579)
        Me.pictDownArrow.Margin = New System.Windows.Forms.Padding(4)
        Me.pictDownArrow.Name = "pictDownArrow"
        Me.pictDownArrow.Size = New System.Drawing.Size(32, 35)
        Me.pictDownArrow.TabIndex = 35
        Me.pictDownArrow.TabStop = False
        '
        'pictUpArrow
        '
        Me.pictUpArrow.Image = CType(resources.GetObject("pictUpArrow.Image"), System.Drawing.Image)
        Me.pictUpArrow.Location = New System.Drawing.Point(113, 579)
        Me.pictUpArrow.Margin = New System.Windows.Forms.Padding(4)
        Me.pictUpArrow.Name = "pictUpArrow"
        Me.pictUpArrow.Size = New System.Drawing.Size(29, 37)
        Me.pictUpArrow.TabIndex = 34
        Me.pictUpArrow.TabStop = False
        '
        'cmdInsert
        '
        Me.cmdInsert.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdInsert.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.ForeColor = System.Drawing.Color.White
        Me.cmdInsert.Location = New System.Drawing.Point(236, 579)
        Me.cmdInsert.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(109, 44)
        Me.cmdInsert.TabIndex = 33
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdDelete.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.Color.White
        Me.cmdDelete.Location = New System.Drawing.Point(370, 577)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(89, 46)
        Me.cmdDelete.TabIndex = 32
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Calibri", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(364, 29)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(210, 33)
        Me.lblTitle.TabIndex = 54
        Me.lblTitle.Text = "Report List Editor"
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(0, 28)
        Me.pictHome.Margin = New System.Windows.Forms.Padding(4)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(61, 61)
        Me.pictHome.TabIndex = 55
        Me.pictHome.TabStop = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdSave.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.White
        Me.cmdSave.Location = New System.Drawing.Point(977, 152)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(119, 50)
        Me.cmdSave.TabIndex = 56
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.White
        Me.cmdCancel.Location = New System.Drawing.Point(977, 240)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(119, 50)
        Me.cmdCancel.TabIndex = 57
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1119, 24)
        Me.MenuStrip1.TabIndex = 58
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsCSVToolStripMenuItem, Me.RestoreFromCSVFileToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveAsCSVToolStripMenuItem
        '
        Me.SaveAsCSVToolStripMenuItem.Name = "SaveAsCSVToolStripMenuItem"
        Me.SaveAsCSVToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SaveAsCSVToolStripMenuItem.Text = "Save As CSV file"
        '
        'RestoreFromCSVFileToolStripMenuItem
        '
        Me.RestoreFromCSVFileToolStripMenuItem.Name = "RestoreFromCSVFileToolStripMenuItem"
        Me.RestoreFromCSVFileToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RestoreFromCSVFileToolStripMenuItem.Text = "Restore from CSV file"
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(1064, 30)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmEditReportList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1119, 642)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pictDownArrow)
        Me.Controls.Add(Me.pictUpArrow)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.gridRepList)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEditReportList"
        Me.Text = "Report List Editor"
        CType(Me.gridRepList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictDownArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictUpArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridRepList As System.Windows.Forms.DataGridView
    Friend WithEvents RepName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Repfile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSetRequired As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents pictDownArrow As System.Windows.Forms.PictureBox
    Friend WithEvents pictUpArrow As System.Windows.Forms.PictureBox
    Friend WithEvents cmdInsert As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents lblTitle As Label
    Friend WithEvents pictHome As PictureBox
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveAsCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RestoreFromCSVFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pictHelpGR As PictureBox
End Class
