<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayWebPage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayWebPage))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.pictLogo = New System.Windows.Forms.PictureBox()
        Me.lblPoweredBy = New System.Windows.Forms.Label()
        Me.pictRight = New System.Windows.Forms.PictureBox()
        Me.pictLeft = New System.Windows.Forms.PictureBox()
        Me.lblArticleTitle = New System.Windows.Forms.Label()
        Me.comboRecentSearch = New System.Windows.Forms.ComboBox()
        Me.pictFindRow = New System.Windows.Forms.PictureBox()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.cmdGettingStarted = New System.Windows.Forms.Button()
        Me.CmdNavigatingTheGrid = New System.Windows.Forms.Button()
        Me.cmdGraphs = New System.Windows.Forms.Button()
        Me.CmdPuttingInData = New System.Windows.Forms.Button()
        Me.cmdExportingData = New System.Windows.Forms.Button()
        Me.cmdRowMapping = New System.Windows.Forms.Button()
        Me.cmdForecasting = New System.Windows.Forms.Button()
        Me.cmdReporting = New System.Windows.Forms.Button()
        Me.cmdConsolidation = New System.Windows.Forms.Button()
        Me.cmdAutomator = New System.Windows.Forms.Button()
        Me.cmdToolbox = New System.Windows.Forms.Button()
        Me.cmdSettings = New System.Windows.Forms.Button()
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictFindRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(361, 117)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(903, 347)
        Me.WebBrowser1.TabIndex = 0
        '
        'pictLogo
        '
        Me.pictLogo.Image = CType(resources.GetObject("pictLogo.Image"), System.Drawing.Image)
        Me.pictLogo.Location = New System.Drawing.Point(-3, 1)
        Me.pictLogo.Name = "pictLogo"
        Me.pictLogo.Size = New System.Drawing.Size(305, 72)
        Me.pictLogo.TabIndex = 1
        Me.pictLogo.TabStop = False
        '
        'lblPoweredBy
        '
        Me.lblPoweredBy.AutoSize = True
        Me.lblPoweredBy.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoweredBy.Location = New System.Drawing.Point(768, 70)
        Me.lblPoweredBy.Name = "lblPoweredBy"
        Me.lblPoweredBy.Size = New System.Drawing.Size(146, 15)
        Me.lblPoweredBy.TabIndex = 2
        Me.lblPoweredBy.Text = "Help powered by Issuetrak"
        '
        'pictRight
        '
        Me.pictRight.Image = CType(resources.GetObject("pictRight.Image"), System.Drawing.Image)
        Me.pictRight.Location = New System.Drawing.Point(853, 9)
        Me.pictRight.Name = "pictRight"
        Me.pictRight.Size = New System.Drawing.Size(49, 45)
        Me.pictRight.TabIndex = 46
        Me.pictRight.TabStop = False
        '
        'pictLeft
        '
        Me.pictLeft.Image = CType(resources.GetObject("pictLeft.Image"), System.Drawing.Image)
        Me.pictLeft.Location = New System.Drawing.Point(740, 9)
        Me.pictLeft.Name = "pictLeft"
        Me.pictLeft.Size = New System.Drawing.Size(47, 44)
        Me.pictLeft.TabIndex = 47
        Me.pictLeft.TabStop = False
        '
        'lblArticleTitle
        '
        Me.lblArticleTitle.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleTitle.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblArticleTitle.Location = New System.Drawing.Point(320, 14)
        Me.lblArticleTitle.Name = "lblArticleTitle"
        Me.lblArticleTitle.Size = New System.Drawing.Size(320, 40)
        Me.lblArticleTitle.TabIndex = 48
        Me.lblArticleTitle.Text = "Label1"
        '
        'comboRecentSearch
        '
        Me.comboRecentSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.comboRecentSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.comboRecentSearch.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboRecentSearch.FormattingEnabled = True
        Me.comboRecentSearch.Location = New System.Drawing.Point(361, 68)
        Me.comboRecentSearch.Name = "comboRecentSearch"
        Me.comboRecentSearch.Size = New System.Drawing.Size(365, 27)
        Me.comboRecentSearch.TabIndex = 51
        '
        'pictFindRow
        '
        Me.pictFindRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictFindRow.Image = CType(resources.GetObject("pictFindRow.Image"), System.Drawing.Image)
        Me.pictFindRow.InitialImage = CType(resources.GetObject("pictFindRow.InitialImage"), System.Drawing.Image)
        Me.pictFindRow.Location = New System.Drawing.Point(732, 67)
        Me.pictFindRow.Name = "pictFindRow"
        Me.pictFindRow.Size = New System.Drawing.Size(28, 28)
        Me.pictFindRow.TabIndex = 50
        Me.pictFindRow.TabStop = False
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.Location = New System.Drawing.Point(313, 76)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(42, 19)
        Me.lblFind.TabIndex = 49
        Me.lblFind.Text = "Find:"
        '
        'txtFind
        '
        Me.txtFind.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.Location = New System.Drawing.Point(361, 35)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(365, 27)
        Me.txtFind.TabIndex = 52
        Me.txtFind.Visible = False
        '
        'cmdGettingStarted
        '
        Me.cmdGettingStarted.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdGettingStarted.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGettingStarted.ForeColor = System.Drawing.Color.White
        Me.cmdGettingStarted.Location = New System.Drawing.Point(12, 117)
        Me.cmdGettingStarted.Name = "cmdGettingStarted"
        Me.cmdGettingStarted.Size = New System.Drawing.Size(186, 32)
        Me.cmdGettingStarted.TabIndex = 53
        Me.cmdGettingStarted.Text = "Getting Started"
        Me.cmdGettingStarted.UseVisualStyleBackColor = False
        '
        'CmdNavigatingTheGrid
        '
        Me.CmdNavigatingTheGrid.BackColor = System.Drawing.Color.DodgerBlue
        Me.CmdNavigatingTheGrid.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNavigatingTheGrid.ForeColor = System.Drawing.Color.White
        Me.CmdNavigatingTheGrid.Location = New System.Drawing.Point(12, 155)
        Me.CmdNavigatingTheGrid.Name = "CmdNavigatingTheGrid"
        Me.CmdNavigatingTheGrid.Size = New System.Drawing.Size(186, 32)
        Me.CmdNavigatingTheGrid.TabIndex = 54
        Me.CmdNavigatingTheGrid.Text = "Navigating SurvivalWare"
        Me.CmdNavigatingTheGrid.UseVisualStyleBackColor = False
        '
        'cmdGraphs
        '
        Me.cmdGraphs.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdGraphs.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGraphs.ForeColor = System.Drawing.Color.White
        Me.cmdGraphs.Location = New System.Drawing.Point(12, 193)
        Me.cmdGraphs.Name = "cmdGraphs"
        Me.cmdGraphs.Size = New System.Drawing.Size(186, 32)
        Me.cmdGraphs.TabIndex = 55
        Me.cmdGraphs.Text = "Graphs"
        Me.cmdGraphs.UseVisualStyleBackColor = False
        '
        'CmdPuttingInData
        '
        Me.CmdPuttingInData.BackColor = System.Drawing.Color.DodgerBlue
        Me.CmdPuttingInData.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPuttingInData.ForeColor = System.Drawing.Color.White
        Me.CmdPuttingInData.Location = New System.Drawing.Point(12, 231)
        Me.CmdPuttingInData.Name = "CmdPuttingInData"
        Me.CmdPuttingInData.Size = New System.Drawing.Size(186, 32)
        Me.CmdPuttingInData.TabIndex = 56
        Me.CmdPuttingInData.Text = "Putting in Data"
        Me.CmdPuttingInData.UseVisualStyleBackColor = False
        '
        'cmdExportingData
        '
        Me.cmdExportingData.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdExportingData.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportingData.ForeColor = System.Drawing.Color.White
        Me.cmdExportingData.Location = New System.Drawing.Point(12, 269)
        Me.cmdExportingData.Name = "cmdExportingData"
        Me.cmdExportingData.Size = New System.Drawing.Size(186, 32)
        Me.cmdExportingData.TabIndex = 57
        Me.cmdExportingData.Text = "Exporting Data"
        Me.cmdExportingData.UseVisualStyleBackColor = False
        '
        'cmdRowMapping
        '
        Me.cmdRowMapping.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdRowMapping.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRowMapping.ForeColor = System.Drawing.Color.White
        Me.cmdRowMapping.Location = New System.Drawing.Point(12, 309)
        Me.cmdRowMapping.Name = "cmdRowMapping"
        Me.cmdRowMapping.Size = New System.Drawing.Size(186, 32)
        Me.cmdRowMapping.TabIndex = 58
        Me.cmdRowMapping.Text = "Row Mapping"
        Me.cmdRowMapping.UseVisualStyleBackColor = False
        '
        'cmdForecasting
        '
        Me.cmdForecasting.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdForecasting.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdForecasting.ForeColor = System.Drawing.Color.White
        Me.cmdForecasting.Location = New System.Drawing.Point(12, 347)
        Me.cmdForecasting.Name = "cmdForecasting"
        Me.cmdForecasting.Size = New System.Drawing.Size(186, 32)
        Me.cmdForecasting.TabIndex = 59
        Me.cmdForecasting.Text = "Forecasting"
        Me.cmdForecasting.UseVisualStyleBackColor = False
        '
        'cmdReporting
        '
        Me.cmdReporting.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdReporting.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReporting.ForeColor = System.Drawing.Color.White
        Me.cmdReporting.Location = New System.Drawing.Point(12, 385)
        Me.cmdReporting.Name = "cmdReporting"
        Me.cmdReporting.Size = New System.Drawing.Size(186, 32)
        Me.cmdReporting.TabIndex = 60
        Me.cmdReporting.Text = "Reporting"
        Me.cmdReporting.UseVisualStyleBackColor = False
        '
        'cmdConsolidation
        '
        Me.cmdConsolidation.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdConsolidation.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsolidation.ForeColor = System.Drawing.Color.White
        Me.cmdConsolidation.Location = New System.Drawing.Point(12, 423)
        Me.cmdConsolidation.Name = "cmdConsolidation"
        Me.cmdConsolidation.Size = New System.Drawing.Size(186, 32)
        Me.cmdConsolidation.TabIndex = 61
        Me.cmdConsolidation.Text = "Consolidation"
        Me.cmdConsolidation.UseVisualStyleBackColor = False
        '
        'cmdAutomator
        '
        Me.cmdAutomator.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdAutomator.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutomator.ForeColor = System.Drawing.Color.White
        Me.cmdAutomator.Location = New System.Drawing.Point(12, 461)
        Me.cmdAutomator.Name = "cmdAutomator"
        Me.cmdAutomator.Size = New System.Drawing.Size(186, 32)
        Me.cmdAutomator.TabIndex = 62
        Me.cmdAutomator.Text = "Automator"
        Me.cmdAutomator.UseVisualStyleBackColor = False
        '
        'cmdToolbox
        '
        Me.cmdToolbox.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdToolbox.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToolbox.ForeColor = System.Drawing.Color.White
        Me.cmdToolbox.Location = New System.Drawing.Point(12, 499)
        Me.cmdToolbox.Name = "cmdToolbox"
        Me.cmdToolbox.Size = New System.Drawing.Size(186, 32)
        Me.cmdToolbox.TabIndex = 63
        Me.cmdToolbox.Text = "Toolbox"
        Me.cmdToolbox.UseVisualStyleBackColor = False
        '
        'cmdSettings
        '
        Me.cmdSettings.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmdSettings.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSettings.ForeColor = System.Drawing.Color.White
        Me.cmdSettings.Location = New System.Drawing.Point(12, 537)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(186, 32)
        Me.cmdSettings.TabIndex = 64
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.UseVisualStyleBackColor = False
        '
        'frmDisplayWebPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1298, 612)
        Me.Controls.Add(Me.cmdSettings)
        Me.Controls.Add(Me.cmdToolbox)
        Me.Controls.Add(Me.cmdAutomator)
        Me.Controls.Add(Me.cmdConsolidation)
        Me.Controls.Add(Me.cmdReporting)
        Me.Controls.Add(Me.cmdForecasting)
        Me.Controls.Add(Me.cmdRowMapping)
        Me.Controls.Add(Me.cmdExportingData)
        Me.Controls.Add(Me.CmdPuttingInData)
        Me.Controls.Add(Me.cmdGraphs)
        Me.Controls.Add(Me.CmdNavigatingTheGrid)
        Me.Controls.Add(Me.cmdGettingStarted)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.comboRecentSearch)
        Me.Controls.Add(Me.pictFindRow)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.lblArticleTitle)
        Me.Controls.Add(Me.pictLeft)
        Me.Controls.Add(Me.pictRight)
        Me.Controls.Add(Me.lblPoweredBy)
        Me.Controls.Add(Me.pictLogo)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Name = "frmDisplayWebPage"
        Me.Text = "SurvivalWare Help"
        CType(Me.pictLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictFindRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents pictLogo As PictureBox
    Friend WithEvents lblPoweredBy As Label
    Friend WithEvents pictRight As PictureBox
    Friend WithEvents pictLeft As PictureBox
    Friend WithEvents lblArticleTitle As Label
    Friend WithEvents comboRecentSearch As ComboBox
    Friend WithEvents pictFindRow As PictureBox
    Friend WithEvents lblFind As Label
    Friend WithEvents txtFind As TextBox
    Friend WithEvents cmdGettingStarted As Button
    Friend WithEvents CmdNavigatingTheGrid As Button
    Friend WithEvents cmdGraphs As Button
    Friend WithEvents CmdPuttingInData As Button
    Friend WithEvents cmdExportingData As Button
    Friend WithEvents cmdRowMapping As Button
    Friend WithEvents cmdForecasting As Button
    Friend WithEvents cmdReporting As Button
    Friend WithEvents cmdConsolidation As Button
    Friend WithEvents cmdAutomator As Button
    Friend WithEvents cmdToolbox As Button
    Friend WithEvents cmdSettings As Button
End Class
