<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterEditNote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnterEditNote))
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.lblRowName = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gboxColumnSelector = New System.Windows.Forms.GroupBox()
        Me.pictRight = New System.Windows.Forms.PictureBox()
        Me.pictLeft = New System.Windows.Forms.PictureBox()
        Me.lblColName = New System.Windows.Forms.Label()
        Me.optGraphLevel = New System.Windows.Forms.RadioButton()
        Me.optCellLevel = New System.Windows.Forms.RadioButton()
        Me.lblGraphNote = New System.Windows.Forms.Label()
        Me.txtGraphNote = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gboxNoteColor = New System.Windows.Forms.GroupBox()
        Me.optNeutral = New System.Windows.Forms.RadioButton()
        Me.optBad = New System.Windows.Forms.RadioButton()
        Me.optGood = New System.Windows.Forms.RadioButton()
        Me.pictHelp = New System.Windows.Forms.PictureBox()
        Me.gboxColumnSelector.SuspendLayout()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboxNoteColor.SuspendLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(130, 54)
        Me.txtNote.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(591, 27)
        Me.txtNote.TabIndex = 12
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(52, 54)
        Me.lblNote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(75, 19)
        Me.lblNote.TabIndex = 1
        Me.lblNote.Text = "Cell Note:"
        '
        'lblRowName
        '
        Me.lblRowName.AutoSize = True
        Me.lblRowName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRowName.ForeColor = System.Drawing.Color.Blue
        Me.lblRowName.Location = New System.Drawing.Point(126, 98)
        Me.lblRowName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRowName.Name = "lblRowName"
        Me.lblRowName.Size = New System.Drawing.Size(47, 19)
        Me.lblRowName.TabIndex = 2
        Me.lblRowName.Text = "Row: "
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(953, 64)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(105, 41)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(955, 132)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(103, 41)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'gboxColumnSelector
        '
        Me.gboxColumnSelector.Controls.Add(Me.pictRight)
        Me.gboxColumnSelector.Controls.Add(Me.pictLeft)
        Me.gboxColumnSelector.Controls.Add(Me.lblColName)
        Me.gboxColumnSelector.Location = New System.Drawing.Point(585, 150)
        Me.gboxColumnSelector.Name = "gboxColumnSelector"
        Me.gboxColumnSelector.Size = New System.Drawing.Size(266, 116)
        Me.gboxColumnSelector.TabIndex = 8
        Me.gboxColumnSelector.TabStop = False
        Me.gboxColumnSelector.Text = "Column"
        '
        'pictRight
        '
        Me.pictRight.Image = CType(resources.GetObject("pictRight.Image"), System.Drawing.Image)
        Me.pictRight.Location = New System.Drawing.Point(157, 56)
        Me.pictRight.Margin = New System.Windows.Forms.Padding(4)
        Me.pictRight.Name = "pictRight"
        Me.pictRight.Size = New System.Drawing.Size(59, 42)
        Me.pictRight.TabIndex = 6
        Me.pictRight.TabStop = False
        '
        'pictLeft
        '
        Me.pictLeft.Image = CType(resources.GetObject("pictLeft.Image"), System.Drawing.Image)
        Me.pictLeft.InitialImage = CType(resources.GetObject("pictLeft.InitialImage"), System.Drawing.Image)
        Me.pictLeft.Location = New System.Drawing.Point(44, 56)
        Me.pictLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.pictLeft.Name = "pictLeft"
        Me.pictLeft.Size = New System.Drawing.Size(60, 42)
        Me.pictLeft.TabIndex = 5
        Me.pictLeft.TabStop = False
        '
        'lblColName
        '
        Me.lblColName.AutoSize = True
        Me.lblColName.Location = New System.Drawing.Point(93, 23)
        Me.lblColName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblColName.Name = "lblColName"
        Me.lblColName.Size = New System.Drawing.Size(65, 19)
        Me.lblColName.TabIndex = 4
        Me.lblColName.Text = "Column:"
        '
        'optGraphLevel
        '
        Me.optGraphLevel.AutoSize = True
        Me.optGraphLevel.Location = New System.Drawing.Point(130, 150)
        Me.optGraphLevel.Name = "optGraphLevel"
        Me.optGraphLevel.Size = New System.Drawing.Size(146, 23)
        Me.optGraphLevel.TabIndex = 9
        Me.optGraphLevel.TabStop = True
        Me.optGraphLevel.Text = "Graph Level Note"
        Me.optGraphLevel.UseVisualStyleBackColor = True
        '
        'optCellLevel
        '
        Me.optCellLevel.AutoSize = True
        Me.optCellLevel.Location = New System.Drawing.Point(393, 150)
        Me.optCellLevel.Name = "optCellLevel"
        Me.optCellLevel.Size = New System.Drawing.Size(128, 23)
        Me.optCellLevel.TabIndex = 10
        Me.optCellLevel.TabStop = True
        Me.optCellLevel.Text = "Cell Level Note"
        Me.optCellLevel.UseVisualStyleBackColor = True
        '
        'lblGraphNote
        '
        Me.lblGraphNote.AutoSize = True
        Me.lblGraphNote.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGraphNote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraphNote.Location = New System.Drawing.Point(51, 10)
        Me.lblGraphNote.Name = "lblGraphNote"
        Me.lblGraphNote.Size = New System.Drawing.Size(93, 19)
        Me.lblGraphNote.TabIndex = 11
        Me.lblGraphNote.Text = "Graph Note:"
        '
        'txtGraphNote
        '
        Me.txtGraphNote.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGraphNote.ForeColor = System.Drawing.Color.Red
        Me.txtGraphNote.Location = New System.Drawing.Point(176, 10)
        Me.txtGraphNote.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGraphNote.Name = "txtGraphNote"
        Me.txtGraphNote.Size = New System.Drawing.Size(707, 33)
        Me.txtGraphNote.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(293, -56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(89, 39)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'gboxNoteColor
        '
        Me.gboxNoteColor.Controls.Add(Me.optNeutral)
        Me.gboxNoteColor.Controls.Add(Me.optBad)
        Me.gboxNoteColor.Controls.Add(Me.optGood)
        Me.gboxNoteColor.Location = New System.Drawing.Point(130, 196)
        Me.gboxNoteColor.Name = "gboxNoteColor"
        Me.gboxNoteColor.Size = New System.Drawing.Size(249, 160)
        Me.gboxNoteColor.TabIndex = 14
        Me.gboxNoteColor.TabStop = False
        Me.gboxNoteColor.Text = "Note Color"
        '
        'optNeutral
        '
        Me.optNeutral.AutoSize = True
        Me.optNeutral.Checked = True
        Me.optNeutral.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNeutral.Location = New System.Drawing.Point(24, 106)
        Me.optNeutral.Name = "optNeutral"
        Me.optNeutral.Size = New System.Drawing.Size(95, 30)
        Me.optNeutral.TabIndex = 2
        Me.optNeutral.TabStop = True
        Me.optNeutral.Text = "Neutral"
        Me.optNeutral.UseVisualStyleBackColor = True
        '
        'optBad
        '
        Me.optBad.AutoSize = True
        Me.optBad.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBad.ForeColor = System.Drawing.Color.Red
        Me.optBad.Location = New System.Drawing.Point(24, 71)
        Me.optBad.Name = "optBad"
        Me.optBad.Size = New System.Drawing.Size(63, 30)
        Me.optBad.TabIndex = 1
        Me.optBad.Text = "Bad"
        Me.optBad.UseVisualStyleBackColor = True
        '
        'optGood
        '
        Me.optGood.AutoSize = True
        Me.optGood.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGood.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.optGood.Location = New System.Drawing.Point(24, 36)
        Me.optGood.Name = "optGood"
        Me.optGood.Size = New System.Drawing.Size(76, 30)
        Me.optGood.TabIndex = 0
        Me.optGood.Text = "Good"
        Me.optGood.UseVisualStyleBackColor = True
        '
        'pictHelp
        '
        Me.pictHelp.Image = My.Resources.Resources._216643_help_icon_322
        Me.pictHelp.Location = New System.Drawing.Point(1026, 7)
        Me.pictHelp.Name = "pictHelp"
        Me.pictHelp.Size = New System.Drawing.Size(32, 32)
        Me.pictHelp.TabIndex = 31
        Me.pictHelp.TabStop = False
        '
        'frmEnterEditNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1103, 369)
        Me.Controls.Add(Me.pictHelp)
        Me.Controls.Add(Me.gboxNoteColor)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtGraphNote)
        Me.Controls.Add(Me.lblGraphNote)
        Me.Controls.Add(Me.optCellLevel)
        Me.Controls.Add(Me.optGraphLevel)
        Me.Controls.Add(Me.gboxColumnSelector)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblRowName)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.txtNote)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEnterEditNote"
        Me.Text = "Enter / Edit Note"
        Me.gboxColumnSelector.ResumeLayout(False)
        Me.gboxColumnSelector.PerformLayout()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboxNoteColor.ResumeLayout(False)
        Me.gboxNoteColor.PerformLayout()
        CType(Me.pictHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtNote As TextBox
    Friend WithEvents lblNote As Label
    Friend WithEvents lblRowName As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents gboxColumnSelector As GroupBox
    Friend WithEvents pictRight As PictureBox
    Friend WithEvents pictLeft As PictureBox
    Friend WithEvents lblColName As Label
    Friend WithEvents optGraphLevel As RadioButton
    Friend WithEvents optCellLevel As RadioButton
    Friend WithEvents lblGraphNote As Label
    Friend WithEvents txtGraphNote As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents gboxNoteColor As GroupBox
    Friend WithEvents optNeutral As RadioButton
    Friend WithEvents optBad As RadioButton
    Friend WithEvents optGood As RadioButton
    Friend WithEvents pictHelp As PictureBox
End Class
