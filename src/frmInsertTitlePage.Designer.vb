<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertTitlePage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertTitlePage))
        Me.gboxTitles = New System.Windows.Forms.GroupBox()
        Me.txtTitle2 = New System.Windows.Forms.TextBox()
        Me.txtTitle1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTitle1 = New System.Windows.Forms.Label()
        Me.lblInsertTitlePage = New System.Windows.Forms.Label()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        Me.gboxTitles.SuspendLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gboxTitles
        '
        Me.gboxTitles.Controls.Add(Me.txtTitle2)
        Me.gboxTitles.Controls.Add(Me.txtTitle1)
        Me.gboxTitles.Controls.Add(Me.Label2)
        Me.gboxTitles.Controls.Add(Me.lblTitle1)
        Me.gboxTitles.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxTitles.Location = New System.Drawing.Point(38, 59)
        Me.gboxTitles.Name = "gboxTitles"
        Me.gboxTitles.Size = New System.Drawing.Size(608, 149)
        Me.gboxTitles.TabIndex = 0
        Me.gboxTitles.TabStop = False
        '
        'txtTitle2
        '
        Me.txtTitle2.Location = New System.Drawing.Point(106, 86)
        Me.txtTitle2.Name = "txtTitle2"
        Me.txtTitle2.Size = New System.Drawing.Size(463, 26)
        Me.txtTitle2.TabIndex = 3
        '
        'txtTitle1
        '
        Me.txtTitle1.Location = New System.Drawing.Point(103, 33)
        Me.txtTitle1.Name = "txtTitle1"
        Me.txtTitle1.Size = New System.Drawing.Size(466, 26)
        Me.txtTitle1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Title 2:"
        '
        'lblTitle1
        '
        Me.lblTitle1.AutoSize = True
        Me.lblTitle1.Location = New System.Drawing.Point(35, 36)
        Me.lblTitle1.Name = "lblTitle1"
        Me.lblTitle1.Size = New System.Drawing.Size(50, 18)
        Me.lblTitle1.TabIndex = 0
        Me.lblTitle1.Text = "Title 1:"
        '
        'lblInsertTitlePage
        '
        Me.lblInsertTitlePage.AutoSize = True
        Me.lblInsertTitlePage.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsertTitlePage.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblInsertTitlePage.Location = New System.Drawing.Point(277, 19)
        Me.lblInsertTitlePage.Name = "lblInsertTitlePage"
        Me.lblInsertTitlePage.Size = New System.Drawing.Size(152, 26)
        Me.lblInsertTitlePage.TabIndex = 1
        Me.lblInsertTitlePage.Text = "Insert Title Page"
        '
        'cmdInsert
        '
        Me.cmdInsert.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.Location = New System.Drawing.Point(681, 46)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(94, 35)
        Me.cmdInsert.TabIndex = 2
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(681, 107)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 34)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(470, 19)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmInsertTitlePage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 237)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.lblInsertTitlePage)
        Me.Controls.Add(Me.gboxTitles)
        Me.Name = "frmInsertTitlePage"
        Me.Text = "frmInsertTitlePage"
        Me.gboxTitles.ResumeLayout(False)
        Me.gboxTitles.PerformLayout()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gboxTitles As GroupBox
    Friend WithEvents txtTitle2 As TextBox
    Friend WithEvents txtTitle1 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblTitle1 As Label
    Friend WithEvents lblInsertTitlePage As Label
    Friend WithEvents cmdInsert As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents pictHelpGR As PictureBox
End Class
