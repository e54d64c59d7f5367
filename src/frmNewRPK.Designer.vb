<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewRPK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewRPK))
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDotRPK = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblNewReportPackage = New System.Windows.Forms.Label()
        Me.pictHelpGR = New System.Windows.Forms.PictureBox()
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(56, 113)
        Me.lblName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(49, 18)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(22, 161)
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(83, 18)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Description:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(112, 105)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(324, 26)
        Me.txtName.TabIndex = 2
        '
        'lblDotRPK
        '
        Me.lblDotRPK.AutoSize = True
        Me.lblDotRPK.Location = New System.Drawing.Point(442, 108)
        Me.lblDotRPK.Name = "lblDotRPK"
        Me.lblDotRPK.Size = New System.Drawing.Size(36, 18)
        Me.lblDotRPK.TabIndex = 3
        Me.lblDotRPK.Text = ".RPK"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(112, 153)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(647, 26)
        Me.txtDescription.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(808, 42)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(106, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(809, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(105, 26)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblNewReportPackage
        '
        Me.lblNewReportPackage.AutoSize = True
        Me.lblNewReportPackage.Font = New System.Drawing.Font("Calibri", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewReportPackage.Location = New System.Drawing.Point(321, 18)
        Me.lblNewReportPackage.Name = "lblNewReportPackage"
        Me.lblNewReportPackage.Size = New System.Drawing.Size(289, 39)
        Me.lblNewReportPackage.TabIndex = 7
        Me.lblNewReportPackage.Text = "New Report Package"
        '
        'pictHelpGR
        '
        Me.pictHelpGR.Image = CType(resources.GetObject("pictHelpGR.Image"), System.Drawing.Image)
        Me.pictHelpGR.Location = New System.Drawing.Point(668, 18)
        Me.pictHelpGR.Name = "pictHelpGR"
        Me.pictHelpGR.Size = New System.Drawing.Size(32, 32)
        Me.pictHelpGR.TabIndex = 88
        Me.pictHelpGR.TabStop = False
        '
        'frmNewRPK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(943, 212)
        Me.Controls.Add(Me.pictHelpGR)
        Me.Controls.Add(Me.lblNewReportPackage)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDotRPK)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblName)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmNewRPK"
        Me.Text = "frmNewRPK"
        CType(Me.pictHelpGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblName As Label
    Friend WithEvents lblDescription As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents lblDotRPK As Label
    Friend WithEvents txtDescription As TextBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblNewReportPackage As Label
    Friend WithEvents pictHelpGR As PictureBox
End Class
