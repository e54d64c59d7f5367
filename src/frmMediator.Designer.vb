<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMediator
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
        Me.check5Pct = New System.Windows.Forms.CheckBox()
        Me.check25Pct = New System.Windows.Forms.CheckBox()
        Me.check50Pct = New System.Windows.Forms.CheckBox()
        Me.check75Pct = New System.Windows.Forms.CheckBox()
        Me.check95Pct = New System.Windows.Forms.CheckBox()
        Me.gboxPercentiles = New System.Windows.Forms.GroupBox()
        Me.lblConsolidationList = New System.Windows.Forms.Label()
        Me.cmdBrowseSCLFileName = New System.Windows.Forms.Button()
        Me.txtSCLFileName = New System.Windows.Forms.TextBox()
        Me.treeConsol = New System.Windows.Forms.TreeView()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.gboxPercentiles.SuspendLayout()
        Me.SuspendLayout()
        '
        'check5Pct
        '
        Me.check5Pct.AutoSize = True
        Me.check5Pct.Location = New System.Drawing.Point(26, 36)
        Me.check5Pct.Name = "check5Pct"
        Me.check5Pct.Size = New System.Drawing.Size(117, 22)
        Me.check5Pct.TabIndex = 0
        Me.check5Pct.Text = "5th  Percentile"
        Me.check5Pct.UseVisualStyleBackColor = True
        '
        'check25Pct
        '
        Me.check25Pct.AutoSize = True
        Me.check25Pct.Location = New System.Drawing.Point(26, 70)
        Me.check25Pct.Name = "check25Pct"
        Me.check25Pct.Size = New System.Drawing.Size(121, 22)
        Me.check25Pct.TabIndex = 1
        Me.check25Pct.Text = "25th Percentile"
        Me.check25Pct.UseVisualStyleBackColor = True
        '
        'check50Pct
        '
        Me.check50Pct.AutoSize = True
        Me.check50Pct.Checked = True
        Me.check50Pct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check50Pct.Location = New System.Drawing.Point(26, 110)
        Me.check50Pct.Name = "check50Pct"
        Me.check50Pct.Size = New System.Drawing.Size(75, 22)
        Me.check50Pct.TabIndex = 2
        Me.check50Pct.Text = "Median"
        Me.check50Pct.UseVisualStyleBackColor = True
        '
        'check75Pct
        '
        Me.check75Pct.AutoSize = True
        Me.check75Pct.Location = New System.Drawing.Point(26, 150)
        Me.check75Pct.Name = "check75Pct"
        Me.check75Pct.Size = New System.Drawing.Size(121, 22)
        Me.check75Pct.TabIndex = 3
        Me.check75Pct.Text = "75th Percentile"
        Me.check75Pct.UseVisualStyleBackColor = True
        '
        'check95Pct
        '
        Me.check95Pct.AutoSize = True
        Me.check95Pct.Location = New System.Drawing.Point(26, 194)
        Me.check95Pct.Name = "check95Pct"
        Me.check95Pct.Size = New System.Drawing.Size(121, 22)
        Me.check95Pct.TabIndex = 4
        Me.check95Pct.Text = "95th Percentile"
        Me.check95Pct.UseVisualStyleBackColor = True
        '
        'gboxPercentiles
        '
        Me.gboxPercentiles.Controls.Add(Me.check95Pct)
        Me.gboxPercentiles.Controls.Add(Me.check75Pct)
        Me.gboxPercentiles.Controls.Add(Me.check50Pct)
        Me.gboxPercentiles.Controls.Add(Me.check25Pct)
        Me.gboxPercentiles.Controls.Add(Me.check5Pct)
        Me.gboxPercentiles.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxPercentiles.Location = New System.Drawing.Point(57, 253)
        Me.gboxPercentiles.Name = "gboxPercentiles"
        Me.gboxPercentiles.Size = New System.Drawing.Size(362, 232)
        Me.gboxPercentiles.TabIndex = 0
        Me.gboxPercentiles.TabStop = False
        Me.gboxPercentiles.Text = "Percentiles to Calculate for each Consolidated Node"
        '
        'lblConsolidationList
        '
        Me.lblConsolidationList.AutoSize = True
        Me.lblConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsolidationList.Location = New System.Drawing.Point(54, 28)
        Me.lblConsolidationList.Name = "lblConsolidationList"
        Me.lblConsolidationList.Size = New System.Drawing.Size(122, 18)
        Me.lblConsolidationList.TabIndex = 11
        Me.lblConsolidationList.Text = "Consolidation List:"
        '
        'cmdBrowseSCLFileName
        '
        Me.cmdBrowseSCLFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseSCLFileName.Location = New System.Drawing.Point(693, 25)
        Me.cmdBrowseSCLFileName.Name = "cmdBrowseSCLFileName"
        Me.cmdBrowseSCLFileName.Size = New System.Drawing.Size(85, 25)
        Me.cmdBrowseSCLFileName.TabIndex = 10
        Me.cmdBrowseSCLFileName.Text = "Browse"
        Me.cmdBrowseSCLFileName.UseVisualStyleBackColor = True
        '
        'txtSCLFileName
        '
        Me.txtSCLFileName.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSCLFileName.Location = New System.Drawing.Point(182, 24)
        Me.txtSCLFileName.Name = "txtSCLFileName"
        Me.txtSCLFileName.Size = New System.Drawing.Size(493, 26)
        Me.txtSCLFileName.TabIndex = 9
        '
        'treeConsol
        '
        Me.treeConsol.AllowDrop = True
        Me.treeConsol.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeConsol.LabelEdit = True
        Me.treeConsol.Location = New System.Drawing.Point(57, 67)
        Me.treeConsol.Name = "treeConsol"
        Me.treeConsol.Size = New System.Drawing.Size(362, 159)
        Me.treeConsol.TabIndex = 8
        '
        'cmdCalc
        '
        Me.cmdCalc.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalc.Location = New System.Drawing.Point(658, 271)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(89, 40)
        Me.cmdCalc.TabIndex = 12
        Me.cmdCalc.Text = "Calculate"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(657, 334)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 40)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(60, 503)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(686, 30)
        Me.ProgressBar1.TabIndex = 14
        '
        'frmMediator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(854, 561)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.lblConsolidationList)
        Me.Controls.Add(Me.cmdBrowseSCLFileName)
        Me.Controls.Add(Me.txtSCLFileName)
        Me.Controls.Add(Me.treeConsol)
        Me.Controls.Add(Me.gboxPercentiles)
        Me.Name = "frmMediator"
        Me.Text = "Mediator"
        Me.gboxPercentiles.ResumeLayout(False)
        Me.gboxPercentiles.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents check5Pct As CheckBox
    Friend WithEvents check25Pct As CheckBox
    Friend WithEvents check50Pct As CheckBox
    Friend WithEvents check75Pct As CheckBox
    Friend WithEvents check95Pct As CheckBox
    Friend WithEvents gboxPercentiles As GroupBox
    Friend WithEvents lblConsolidationList As Label
    Friend WithEvents cmdBrowseSCLFileName As Button
    Friend WithEvents txtSCLFileName As TextBox
    Friend WithEvents treeConsol As TreeView
    Friend WithEvents cmdCalc As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents ProgressBar1 As ProgressBar
End Class
