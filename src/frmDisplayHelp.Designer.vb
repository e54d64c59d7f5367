<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayHelp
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
        Me.cmdDisplay = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.listArticles = New System.Windows.Forms.ListBox()
        Me.lblHelpTopics = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdDisplay
        '
        Me.cmdDisplay.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDisplay.Location = New System.Drawing.Point(537, 72)
        Me.cmdDisplay.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDisplay.Name = "cmdDisplay"
        Me.cmdDisplay.Size = New System.Drawing.Size(100, 42)
        Me.cmdDisplay.TabIndex = 1
        Me.cmdDisplay.Text = "Display"
        Me.cmdDisplay.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(537, 130)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 39)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'listArticles
        '
        Me.listArticles.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listArticles.FormattingEnabled = True
        Me.listArticles.ItemHeight = 18
        Me.listArticles.Location = New System.Drawing.Point(24, 72)
        Me.listArticles.Margin = New System.Windows.Forms.Padding(4)
        Me.listArticles.Name = "listArticles"
        Me.listArticles.Size = New System.Drawing.Size(480, 400)
        Me.listArticles.TabIndex = 0
        '
        'lblHelpTopics
        '
        Me.lblHelpTopics.AutoSize = True
        Me.lblHelpTopics.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpTopics.Location = New System.Drawing.Point(200, 24)
        Me.lblHelpTopics.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHelpTopics.Name = "lblHelpTopics"
        Me.lblHelpTopics.Size = New System.Drawing.Size(120, 26)
        Me.lblHelpTopics.TabIndex = 3
        Me.lblHelpTopics.Text = "Help Topics"
        '
        'frmDisplayHelp
        '
        Me.AcceptButton = Me.cmdDisplay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(664, 500)
        Me.Controls.Add(Me.lblHelpTopics)
        Me.Controls.Add(Me.listArticles)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdDisplay)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayHelp"
        Me.Text = "Display Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdDisplay As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents listArticles As System.Windows.Forms.ListBox
    Friend WithEvents lblHelpTopics As System.Windows.Forms.Label
End Class
