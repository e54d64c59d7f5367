<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskColName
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
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.listColNames = New System.Windows.Forms.ListBox()
        Me.lblSelectColName = New System.Windows.Forms.Label()
        Me.txtColName = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cmdSelect
        '
        Me.cmdSelect.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelect.Location = New System.Drawing.Point(457, 72)
        Me.cmdSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(100, 42)
        Me.cmdSelect.TabIndex = 1
        Me.cmdSelect.Text = "Select"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(457, 130)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 39)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'listColNames
        '
        Me.listColNames.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listColNames.FormattingEnabled = True
        Me.listColNames.ItemHeight = 18
        Me.listColNames.Location = New System.Drawing.Point(24, 106)
        Me.listColNames.Margin = New System.Windows.Forms.Padding(4)
        Me.listColNames.Name = "listColNames"
        Me.listColNames.Size = New System.Drawing.Size(400, 400)
        Me.listColNames.TabIndex = 3
        '
        'lblSelectColName
        '
        Me.lblSelectColName.AutoSize = True
        Me.lblSelectColName.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectColName.Location = New System.Drawing.Point(120, 24)
        Me.lblSelectColName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSelectColName.Name = "lblSelectColName"
        Me.lblSelectColName.Size = New System.Drawing.Size(188, 26)
        Me.lblSelectColName.TabIndex = 4
        Me.lblSelectColName.Text = "Select Column Name"
        '
        'txtColName
        '
        Me.txtColName.Location = New System.Drawing.Point(24, 72)
        Me.txtColName.Name = "txtColName"
        Me.txtColName.Size = New System.Drawing.Size(400, 26)
        Me.txtColName.TabIndex = 0
        '
        'frmAskColName
        '
        Me.AcceptButton = Me.cmdSelect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(584, 530)
        Me.Controls.Add(Me.txtColName)
        Me.Controls.Add(Me.lblSelectColName)
        Me.Controls.Add(Me.listColNames)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAskColName"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ask Col Name"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents listColNames As System.Windows.Forms.ListBox
    Friend WithEvents lblSelectColName As System.Windows.Forms.Label
    Friend WithEvents txtColName As System.Windows.Forms.TextBox
End Class
