<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsolSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsolSettings))
        Me.lblConsolidationSettings = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.groupConsolCalcs = New System.Windows.Forms.GroupBox()
        Me.checkSetConsolNodeNames = New System.Windows.Forms.CheckBox()
        Me.checkNonZeroOnly = New System.Windows.Forms.CheckBox()
        Me.checkCalcCountAvg = New System.Windows.Forms.CheckBox()
        Me.groupByRowView = New System.Windows.Forms.GroupBox()
        Me.lblByRowDecimals = New System.Windows.Forms.Label()
        Me.spinByRowDecimals = New System.Windows.Forms.NumericUpDown()
        Me.checkFullCompanyNames = New System.Windows.Forms.CheckBox()
        Me.groupByColView = New System.Windows.Forms.GroupBox()
        Me.checkConsolNodesFirst = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseDefConsolList = New System.Windows.Forms.Button()
        Me.txtDefaultConsolidationList = New System.Windows.Forms.TextBox()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.groupConsolCalcs.SuspendLayout()
        Me.groupByRowView.SuspendLayout()
        CType(Me.spinByRowDecimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupByColView.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblConsolidationSettings
        '
        Me.lblConsolidationSettings.AutoSize = True
        Me.lblConsolidationSettings.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsolidationSettings.Location = New System.Drawing.Point(355, 9)
        Me.lblConsolidationSettings.Name = "lblConsolidationSettings"
        Me.lblConsolidationSettings.Size = New System.Drawing.Size(203, 26)
        Me.lblConsolidationSettings.TabIndex = 0
        Me.lblConsolidationSettings.Text = "Consolidation Settings"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(754, 76)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 29)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(754, 131)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(79, 35)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'groupConsolCalcs
        '
        Me.groupConsolCalcs.Controls.Add(Me.checkSetConsolNodeNames)
        Me.groupConsolCalcs.Controls.Add(Me.checkNonZeroOnly)
        Me.groupConsolCalcs.Controls.Add(Me.checkCalcCountAvg)
        Me.groupConsolCalcs.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupConsolCalcs.Location = New System.Drawing.Point(59, 76)
        Me.groupConsolCalcs.Name = "groupConsolCalcs"
        Me.groupConsolCalcs.Size = New System.Drawing.Size(484, 141)
        Me.groupConsolCalcs.TabIndex = 5
        Me.groupConsolCalcs.TabStop = False
        Me.groupConsolCalcs.Text = "Consolidation Calculations"
        '
        'checkSetConsolNodeNames
        '
        Me.checkSetConsolNodeNames.AutoSize = True
        Me.checkSetConsolNodeNames.Location = New System.Drawing.Point(32, 96)
        Me.checkSetConsolNodeNames.Name = "checkSetConsolNodeNames"
        Me.checkSetConsolNodeNames.Size = New System.Drawing.Size(437, 27)
        Me.checkSetConsolNodeNames.TabIndex = 11
        Me.checkSetConsolNodeNames.Text = "Set Consolidation Node names during Consolidation"
        Me.checkSetConsolNodeNames.UseVisualStyleBackColor = True
        '
        'checkNonZeroOnly
        '
        Me.checkNonZeroOnly.AutoSize = True
        Me.checkNonZeroOnly.Location = New System.Drawing.Point(32, 63)
        Me.checkNonZeroOnly.Name = "checkNonZeroOnly"
        Me.checkNonZeroOnly.Size = New System.Drawing.Size(334, 27)
        Me.checkNonZeroOnly.TabIndex = 5
        Me.checkNonZeroOnly.Text = "Base averages on non-zero values only"
        Me.checkNonZeroOnly.UseVisualStyleBackColor = True
        '
        'checkCalcCountAvg
        '
        Me.checkCalcCountAvg.AutoSize = True
        Me.checkCalcCountAvg.Location = New System.Drawing.Point(32, 30)
        Me.checkCalcCountAvg.Name = "checkCalcCountAvg"
        Me.checkCalcCountAvg.Size = New System.Drawing.Size(180, 27)
        Me.checkCalcCountAvg.TabIndex = 4
        Me.checkCalcCountAvg.Text = "Calculate Averages"
        Me.checkCalcCountAvg.UseVisualStyleBackColor = True
        '
        'groupByRowView
        '
        Me.groupByRowView.Controls.Add(Me.lblByRowDecimals)
        Me.groupByRowView.Controls.Add(Me.spinByRowDecimals)
        Me.groupByRowView.Controls.Add(Me.checkFullCompanyNames)
        Me.groupByRowView.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupByRowView.Location = New System.Drawing.Point(59, 236)
        Me.groupByRowView.Name = "groupByRowView"
        Me.groupByRowView.Size = New System.Drawing.Size(484, 124)
        Me.groupByRowView.TabIndex = 9
        Me.groupByRowView.TabStop = False
        Me.groupByRowView.Text = "By Row View"
        '
        'lblByRowDecimals
        '
        Me.lblByRowDecimals.AutoSize = True
        Me.lblByRowDecimals.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblByRowDecimals.Location = New System.Drawing.Point(51, 76)
        Me.lblByRowDecimals.Name = "lblByRowDecimals"
        Me.lblByRowDecimals.Size = New System.Drawing.Size(271, 23)
        Me.lblByRowDecimals.TabIndex = 9
        Me.lblByRowDecimals.Text = "Decimal places for By Row View: "
        '
        'spinByRowDecimals
        '
        Me.spinByRowDecimals.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spinByRowDecimals.Location = New System.Drawing.Point(339, 76)
        Me.spinByRowDecimals.Name = "spinByRowDecimals"
        Me.spinByRowDecimals.Size = New System.Drawing.Size(47, 31)
        Me.spinByRowDecimals.TabIndex = 8
        '
        'checkFullCompanyNames
        '
        Me.checkFullCompanyNames.AutoSize = True
        Me.checkFullCompanyNames.Location = New System.Drawing.Point(55, 30)
        Me.checkFullCompanyNames.Name = "checkFullCompanyNames"
        Me.checkFullCompanyNames.Size = New System.Drawing.Size(220, 27)
        Me.checkFullCompanyNames.TabIndex = 7
        Me.checkFullCompanyNames.Text = "Use full company names"
        Me.checkFullCompanyNames.UseVisualStyleBackColor = True
        '
        'groupByColView
        '
        Me.groupByColView.Controls.Add(Me.checkConsolNodesFirst)
        Me.groupByColView.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupByColView.Location = New System.Drawing.Point(59, 383)
        Me.groupByColView.Name = "groupByColView"
        Me.groupByColView.Size = New System.Drawing.Size(484, 82)
        Me.groupByColView.TabIndex = 10
        Me.groupByColView.TabStop = False
        Me.groupByColView.Text = "By Column View"
        '
        'checkConsolNodesFirst
        '
        Me.checkConsolNodesFirst.AutoSize = True
        Me.checkConsolNodesFirst.Location = New System.Drawing.Point(55, 30)
        Me.checkConsolNodesFirst.Name = "checkConsolNodesFirst"
        Me.checkConsolNodesFirst.Size = New System.Drawing.Size(287, 27)
        Me.checkConsolNodesFirst.TabIndex = 0
        Me.checkConsolNodesFirst.Text = "Display Consolidated Nodes first"
        Me.checkConsolNodesFirst.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdBrowseDefConsolList)
        Me.GroupBox1.Controls.Add(Me.txtDefaultConsolidationList)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(59, 483)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(773, 94)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Default Consolidation List"
        '
        'cmdBrowseDefConsolList
        '
        Me.cmdBrowseDefConsolList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDefConsolList.Location = New System.Drawing.Point(664, 35)
        Me.cmdBrowseDefConsolList.Name = "cmdBrowseDefConsolList"
        Me.cmdBrowseDefConsolList.Size = New System.Drawing.Size(74, 24)
        Me.cmdBrowseDefConsolList.TabIndex = 63
        Me.cmdBrowseDefConsolList.Text = "Browse"
        Me.cmdBrowseDefConsolList.UseVisualStyleBackColor = True
        '
        'txtDefaultConsolidationList
        '
        Me.txtDefaultConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultConsolidationList.Location = New System.Drawing.Point(30, 35)
        Me.txtDefaultConsolidationList.Name = "txtDefaultConsolidationList"
        Me.txtDefaultConsolidationList.Size = New System.Drawing.Size(628, 26)
        Me.txtDefaultConsolidationList.TabIndex = 62
        '
        'pictHelp
        '
        Me.pictHelp.Image = CType(resources.GetObject("pictHelp.Image"), System.Drawing.Image)
        Me.pictHelp.Location = New System.Drawing.Point(564, 9)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictHelp.TabIndex = 64
        Me.pictHelp.TabStop = False
        '
        'frmConsolSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(875, 598)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.groupByColView)
        Me.Controls.Add(Me.groupByRowView)
        Me.Controls.Add(Me.groupConsolCalcs)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblConsolidationSettings)
        Me.Name = "frmConsolSettings"
        Me.Text = "frmConsolSettings"
        Me.groupConsolCalcs.ResumeLayout(False)
        Me.groupConsolCalcs.PerformLayout()
        Me.groupByRowView.ResumeLayout(False)
        Me.groupByRowView.PerformLayout()
        CType(Me.spinByRowDecimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupByColView.ResumeLayout(False)
        Me.groupByColView.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblConsolidationSettings As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents groupConsolCalcs As System.Windows.Forms.GroupBox
    Friend WithEvents checkNonZeroOnly As System.Windows.Forms.CheckBox
    Friend WithEvents checkCalcCountAvg As System.Windows.Forms.CheckBox
    Friend WithEvents groupByRowView As System.Windows.Forms.GroupBox
    Friend WithEvents lblByRowDecimals As System.Windows.Forms.Label
    Friend WithEvents spinByRowDecimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents checkFullCompanyNames As System.Windows.Forms.CheckBox
    Friend WithEvents groupByColView As System.Windows.Forms.GroupBox
    Friend WithEvents checkConsolNodesFirst As System.Windows.Forms.CheckBox
    Friend WithEvents checkSetConsolNodeNames As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseDefConsolList As System.Windows.Forms.Button
    Friend WithEvents txtDefaultConsolidationList As System.Windows.Forms.TextBox
    Friend WithEvents pictHelp As System.Windows.Forms.PictureBox
End Class
