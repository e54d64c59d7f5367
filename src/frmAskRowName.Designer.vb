<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskRowName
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
        Me.listRowNames = New System.Windows.Forms.ListBox()
        Me.gboxOptions = New System.Windows.Forms.GroupBox()
        Me.optAlphabeticalOrder = New System.Windows.Forms.RadioButton()
        Me.optNaturalOrder = New System.Windows.Forms.RadioButton()
        Me.lblSelectRowName = New System.Windows.Forms.Label()
        Me.txtRowName = New System.Windows.Forms.TextBox()
        Me.gboxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSelect
        '
        Me.cmdSelect.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelect.Location = New System.Drawing.Point(837, 147)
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
        Me.cmdCancel.Location = New System.Drawing.Point(837, 212)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 39)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'listRowNames
        '
        Me.listRowNames.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listRowNames.FormattingEnabled = True
        Me.listRowNames.ItemHeight = 18
        Me.listRowNames.Location = New System.Drawing.Point(24, 187)
        Me.listRowNames.Margin = New System.Windows.Forms.Padding(4)
        Me.listRowNames.Name = "listRowNames"
        Me.listRowNames.Size = New System.Drawing.Size(749, 526)
        Me.listRowNames.TabIndex = 3
        '
        'gboxOptions
        '
        Me.gboxOptions.Controls.Add(Me.optAlphabeticalOrder)
        Me.gboxOptions.Controls.Add(Me.optNaturalOrder)
        Me.gboxOptions.Location = New System.Drawing.Point(16, 73)
        Me.gboxOptions.Margin = New System.Windows.Forms.Padding(4)
        Me.gboxOptions.Name = "gboxOptions"
        Me.gboxOptions.Padding = New System.Windows.Forms.Padding(4)
        Me.gboxOptions.Size = New System.Drawing.Size(751, 65)
        Me.gboxOptions.TabIndex = 7
        Me.gboxOptions.TabStop = False
        '
        'optAlphabeticalOrder
        '
        Me.optAlphabeticalOrder.AutoSize = True
        Me.optAlphabeticalOrder.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlphabeticalOrder.Location = New System.Drawing.Point(239, 26)
        Me.optAlphabeticalOrder.Margin = New System.Windows.Forms.Padding(4)
        Me.optAlphabeticalOrder.Name = "optAlphabeticalOrder"
        Me.optAlphabeticalOrder.Size = New System.Drawing.Size(156, 23)
        Me.optAlphabeticalOrder.TabIndex = 7
        Me.optAlphabeticalOrder.Text = "Alphabetical Order"
        Me.optAlphabeticalOrder.UseVisualStyleBackColor = True
        '
        'optNaturalOrder
        '
        Me.optNaturalOrder.AutoSize = True
        Me.optNaturalOrder.Checked = True
        Me.optNaturalOrder.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaturalOrder.Location = New System.Drawing.Point(8, 25)
        Me.optNaturalOrder.Margin = New System.Windows.Forms.Padding(4)
        Me.optNaturalOrder.Name = "optNaturalOrder"
        Me.optNaturalOrder.Size = New System.Drawing.Size(123, 23)
        Me.optNaturalOrder.TabIndex = 6
        Me.optNaturalOrder.TabStop = True
        Me.optNaturalOrder.Text = "Natural Order"
        Me.optNaturalOrder.UseVisualStyleBackColor = True
        '
        'lblSelectRowName
        '
        Me.lblSelectRowName.AutoSize = True
        Me.lblSelectRowName.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectRowName.Location = New System.Drawing.Point(305, 33)
        Me.lblSelectRowName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSelectRowName.Name = "lblSelectRowName"
        Me.lblSelectRowName.Size = New System.Drawing.Size(166, 26)
        Me.lblSelectRowName.TabIndex = 8
        Me.lblSelectRowName.Text = "Select Row Name"
        '
        'txtRowName
        '
        Me.txtRowName.Location = New System.Drawing.Point(24, 154)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(749, 26)
        Me.txtRowName.TabIndex = 9
        '
        'frmAskRowName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 773)
        Me.Controls.Add(Me.txtRowName)
        Me.Controls.Add(Me.lblSelectRowName)
        Me.Controls.Add(Me.gboxOptions)
        Me.Controls.Add(Me.listRowNames)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAskRowName"
        Me.Text = "Ask Row Name"
        Me.gboxOptions.ResumeLayout(False)
        Me.gboxOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents listRowNames As System.Windows.Forms.ListBox
    Friend WithEvents gboxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optAlphabeticalOrder As System.Windows.Forms.RadioButton
    Friend WithEvents optNaturalOrder As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelectRowName As Label
    Friend WithEvents txtRowName As TextBox
End Class
