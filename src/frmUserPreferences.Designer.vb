<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserPreferences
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserPreferences))
        Me.cmdBrowseDataPath = New System.Windows.Forms.Button()
        Me.cmdBrowseArchivePath = New System.Windows.Forms.Button()
        Me.cmdBrowseUserPath = New System.Windows.Forms.Button()
        Me.cmdBrowseDefaultLogoFileforAlmaMater = New System.Windows.Forms.Button()
        Me.txtDataPath = New System.Windows.Forms.TextBox()
        Me.txtArchivePath = New System.Windows.Forms.TextBox()
        Me.txtUserPath = New System.Windows.Forms.TextBox()
        Me.txtDefaultLogoFileforAlmaMater = New System.Windows.Forms.TextBox()
        Me.txtCSVSeparator = New System.Windows.Forms.TextBox()
        Me.lblDataPath = New System.Windows.Forms.Label()
        Me.lblArchivePath = New System.Windows.Forms.Label()
        Me.lblUserPath = New System.Windows.Forms.Label()
        Me.lblDefaultLogoFileforAlmaMater = New System.Windows.Forms.Label()
        Me.lblCSVSeparator = New System.Windows.Forms.Label()
        Me.lblKeyFilesandFolders = New System.Windows.Forms.Label()
        Me.pictHome = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblDefaultConsolidationList = New System.Windows.Forms.Label()
        Me.txtDefaultConsolidationList = New System.Windows.Forms.TextBox()
        Me.cmdBrowseDefConsolList = New System.Windows.Forms.Button()
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdBrowseDataPath
        '
        Me.cmdBrowseDataPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDataPath.Location = New System.Drawing.Point(834, 72)
        Me.cmdBrowseDataPath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseDataPath.Name = "cmdBrowseDataPath"
        Me.cmdBrowseDataPath.Size = New System.Drawing.Size(75, 25)
        Me.cmdBrowseDataPath.TabIndex = 0
        Me.cmdBrowseDataPath.Text = "Browse"
        Me.cmdBrowseDataPath.UseVisualStyleBackColor = True
        '
        'cmdBrowseArchivePath
        '
        Me.cmdBrowseArchivePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseArchivePath.Location = New System.Drawing.Point(834, 114)
        Me.cmdBrowseArchivePath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseArchivePath.Name = "cmdBrowseArchivePath"
        Me.cmdBrowseArchivePath.Size = New System.Drawing.Size(75, 28)
        Me.cmdBrowseArchivePath.TabIndex = 2
        Me.cmdBrowseArchivePath.Text = "Browse"
        Me.cmdBrowseArchivePath.UseVisualStyleBackColor = True
        '
        'cmdBrowseUserPath
        '
        Me.cmdBrowseUserPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseUserPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseUserPath.Location = New System.Drawing.Point(834, 161)
        Me.cmdBrowseUserPath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseUserPath.Name = "cmdBrowseUserPath"
        Me.cmdBrowseUserPath.Size = New System.Drawing.Size(75, 25)
        Me.cmdBrowseUserPath.TabIndex = 3
        Me.cmdBrowseUserPath.Text = "Browse"
        Me.cmdBrowseUserPath.UseVisualStyleBackColor = True
        '
        'cmdBrowseDefaultLogoFileforAlmaMater
        '
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(857, 310)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Name = "cmdBrowseDefaultLogoFileforAlmaMater"
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(75, 36)
        Me.cmdBrowseDefaultLogoFileforAlmaMater.TabIndex = 7
        Me.cmdBrowseDefaultLogoFileforAlmaMater.Text = "Browse"
        Me.cmdBrowseDefaultLogoFileforAlmaMater.UseVisualStyleBackColor = True
        '
        'txtDataPath
        '
        Me.txtDataPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataPath.Location = New System.Drawing.Point(202, 72)
        Me.txtDataPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDataPath.Name = "txtDataPath"
        Me.txtDataPath.Size = New System.Drawing.Size(628, 25)
        Me.txtDataPath.TabIndex = 10
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArchivePath.Location = New System.Drawing.Point(202, 117)
        Me.txtArchivePath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(628, 25)
        Me.txtArchivePath.TabIndex = 12
        '
        'txtUserPath
        '
        Me.txtUserPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserPath.Location = New System.Drawing.Point(202, 161)
        Me.txtUserPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUserPath.Name = "txtUserPath"
        Me.txtUserPath.Size = New System.Drawing.Size(628, 25)
        Me.txtUserPath.TabIndex = 13
        '
        'txtDefaultLogoFileforAlmaMater
        '
        Me.txtDefaultLogoFileforAlmaMater.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(226, 316)
        Me.txtDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDefaultLogoFileforAlmaMater.Name = "txtDefaultLogoFileforAlmaMater"
        Me.txtDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(628, 25)
        Me.txtDefaultLogoFileforAlmaMater.TabIndex = 18
        '
        'txtCSVSeparator
        '
        Me.txtCSVSeparator.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSVSeparator.Location = New System.Drawing.Point(226, 354)
        Me.txtCSVSeparator.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCSVSeparator.Name = "txtCSVSeparator"
        Me.txtCSVSeparator.Size = New System.Drawing.Size(32, 25)
        Me.txtCSVSeparator.TabIndex = 19
        '
        'lblDataPath
        '
        Me.lblDataPath.AutoSize = True
        Me.lblDataPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataPath.Location = New System.Drawing.Point(131, 75)
        Me.lblDataPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDataPath.Name = "lblDataPath"
        Me.lblDataPath.Size = New System.Drawing.Size(67, 18)
        Me.lblDataPath.TabIndex = 21
        Me.lblDataPath.Text = "Data Path"
        '
        'lblArchivePath
        '
        Me.lblArchivePath.AutoSize = True
        Me.lblArchivePath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArchivePath.Location = New System.Drawing.Point(112, 116)
        Me.lblArchivePath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblArchivePath.Name = "lblArchivePath"
        Me.lblArchivePath.Size = New System.Drawing.Size(86, 18)
        Me.lblArchivePath.TabIndex = 23
        Me.lblArchivePath.Text = "Archive Path"
        '
        'lblUserPath
        '
        Me.lblUserPath.AutoSize = True
        Me.lblUserPath.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserPath.Location = New System.Drawing.Point(131, 161)
        Me.lblUserPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUserPath.Name = "lblUserPath"
        Me.lblUserPath.Size = New System.Drawing.Size(67, 18)
        Me.lblUserPath.TabIndex = 24
        Me.lblUserPath.Text = "User Path"
        '
        'lblDefaultLogoFileforAlmaMater
        '
        Me.lblDefaultLogoFileforAlmaMater.AutoSize = True
        Me.lblDefaultLogoFileforAlmaMater.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultLogoFileforAlmaMater.Location = New System.Drawing.Point(16, 318)
        Me.lblDefaultLogoFileforAlmaMater.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDefaultLogoFileforAlmaMater.Name = "lblDefaultLogoFileforAlmaMater"
        Me.lblDefaultLogoFileforAlmaMater.Size = New System.Drawing.Size(208, 18)
        Me.lblDefaultLogoFileforAlmaMater.TabIndex = 28
        Me.lblDefaultLogoFileforAlmaMater.Text = "Default Logo File for Alma Mater"
        '
        'lblCSVSeparator
        '
        Me.lblCSVSeparator.AutoSize = True
        Me.lblCSVSeparator.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSVSeparator.Location = New System.Drawing.Point(131, 357)
        Me.lblCSVSeparator.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCSVSeparator.Name = "lblCSVSeparator"
        Me.lblCSVSeparator.Size = New System.Drawing.Size(95, 18)
        Me.lblCSVSeparator.TabIndex = 29
        Me.lblCSVSeparator.Text = "CSV Separator"
        '
        'lblKeyFilesandFolders
        '
        Me.lblKeyFilesandFolders.AutoSize = True
        Me.lblKeyFilesandFolders.Font = New System.Drawing.Font("Calibri", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeyFilesandFolders.Location = New System.Drawing.Point(371, 20)
        Me.lblKeyFilesandFolders.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblKeyFilesandFolders.Name = "lblKeyFilesandFolders"
        Me.lblKeyFilesandFolders.Size = New System.Drawing.Size(130, 27)
        Me.lblKeyFilesandFolders.TabIndex = 31
        Me.lblKeyFilesandFolders.Text = "User Settings"
        '
        'pictHome
        '
        Me.pictHome.Image = CType(resources.GetObject("pictHome.Image"), System.Drawing.Image)
        Me.pictHome.Location = New System.Drawing.Point(9, 10)
        Me.pictHome.Margin = New System.Windows.Forms.Padding(2)
        Me.pictHome.Name = "pictHome"
        Me.pictHome.Size = New System.Drawing.Size(55, 65)
        Me.pictHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictHome.TabIndex = 33
        Me.pictHome.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(778, 382)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 36)
        Me.cmdOK.TabIndex = 34
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(858, 382)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 36)
        Me.cmdCancel.TabIndex = 35
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblDefaultConsolidationList
        '
        Me.lblDefaultConsolidationList.AutoSize = True
        Me.lblDefaultConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultConsolidationList.Location = New System.Drawing.Point(32, 211)
        Me.lblDefaultConsolidationList.Name = "lblDefaultConsolidationList"
        Me.lblDefaultConsolidationList.Size = New System.Drawing.Size(166, 18)
        Me.lblDefaultConsolidationList.TabIndex = 36
        Me.lblDefaultConsolidationList.Text = "Default Consolidation List"
        '
        'txtDefaultConsolidationList
        '
        Me.txtDefaultConsolidationList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultConsolidationList.Location = New System.Drawing.Point(202, 212)
        Me.txtDefaultConsolidationList.Name = "txtDefaultConsolidationList"
        Me.txtDefaultConsolidationList.Size = New System.Drawing.Size(628, 26)
        Me.txtDefaultConsolidationList.TabIndex = 37
        '
        'cmdBrowseDefConsolList
        '
        Me.cmdBrowseDefConsolList.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDefConsolList.Location = New System.Drawing.Point(834, 211)
        Me.cmdBrowseDefConsolList.Name = "cmdBrowseDefConsolList"
        Me.cmdBrowseDefConsolList.Size = New System.Drawing.Size(74, 24)
        Me.cmdBrowseDefConsolList.TabIndex = 38
        Me.cmdBrowseDefConsolList.Text = "Browse"
        Me.cmdBrowseDefConsolList.UseVisualStyleBackColor = True
        '
        'frmUserPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(957, 442)
        Me.Controls.Add(Me.cmdBrowseDefConsolList)
        Me.Controls.Add(Me.txtDefaultConsolidationList)
        Me.Controls.Add(Me.lblDefaultConsolidationList)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.pictHome)
        Me.Controls.Add(Me.lblKeyFilesandFolders)
        Me.Controls.Add(Me.lblCSVSeparator)
        Me.Controls.Add(Me.lblDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.lblUserPath)
        Me.Controls.Add(Me.lblArchivePath)
        Me.Controls.Add(Me.lblDataPath)
        Me.Controls.Add(Me.txtCSVSeparator)
        Me.Controls.Add(Me.txtDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.txtUserPath)
        Me.Controls.Add(Me.txtArchivePath)
        Me.Controls.Add(Me.txtDataPath)
        Me.Controls.Add(Me.cmdBrowseDefaultLogoFileforAlmaMater)
        Me.Controls.Add(Me.cmdBrowseUserPath)
        Me.Controls.Add(Me.cmdBrowseArchivePath)
        Me.Controls.Add(Me.cmdBrowseDataPath)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmUserPreferences"
        Me.Text = "User Settings"
        CType(Me.pictHome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseDataPath As Button
    Friend WithEvents cmdBrowseArchivePath As Button
    Friend WithEvents cmdBrowseUserPath As Button
    Friend WithEvents cmdBrowseDefaultLogoFileforAlmaMater As Button
    Friend WithEvents txtDataPath As TextBox
    Friend WithEvents txtArchivePath As TextBox
    Friend WithEvents txtUserPath As TextBox
    Friend WithEvents txtDefaultLogoFileforAlmaMater As TextBox
    Friend WithEvents txtCSVSeparator As TextBox
    Friend WithEvents lblDataPath As Label
    Friend WithEvents lblArchivePath As Label
    Friend WithEvents lblUserPath As Label
    Friend WithEvents lblDefaultLogoFileforAlmaMater As Label
    Friend WithEvents lblCSVSeparator As Label
    Friend WithEvents lblKeyFilesandFolders As Label
    Friend WithEvents pictHome As PictureBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblDefaultConsolidationList As Label
    Friend WithEvents txtDefaultConsolidationList As TextBox
    Friend WithEvents cmdBrowseDefConsolList As Button
End Class
