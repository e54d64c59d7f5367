<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMyApplets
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMyApplets))
        Me.lblAskColName = New System.Windows.Forms.Label()
        Me.imgAskColName = New System.Windows.Forms.PictureBox()
        Me.imgAskRowName = New System.Windows.Forms.PictureBox()
        Me.imgAskWorksheet = New System.Windows.Forms.PictureBox()
        Me.imgCompanySelector = New System.Windows.Forms.PictureBox()
        Me.imgCompanySetup = New System.Windows.Forms.PictureBox()
        Me.imgDisplayHelp = New System.Windows.Forms.PictureBox()
        Me.imgDisplayPDF = New System.Windows.Forms.PictureBox()
        Me.imgDisplayWebpage = New System.Windows.Forms.PictureBox()
        Me.imgEdit = New System.Windows.Forms.PictureBox()
        Me.imgRowMapTool = New System.Windows.Forms.PictureBox()
        Me.imgReports = New System.Windows.Forms.PictureBox()
        Me.imgSelectMonthYear = New System.Windows.Forms.PictureBox()
        Me.imgShowPrompts = New System.Windows.Forms.PictureBox()
        Me.imgSplashScreen = New System.Windows.Forms.PictureBox()
        Me.imgUserSetup = New System.Windows.Forms.PictureBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAskRowName = New System.Windows.Forms.Label()
        Me.lblAskWorksheet = New System.Windows.Forms.Label()
        Me.lblCompanySelector = New System.Windows.Forms.Label()
        Me.lblCompanySetup = New System.Windows.Forms.Label()
        Me.lblDisplayHelp = New System.Windows.Forms.Label()
        Me.lblDisplayPDF = New System.Windows.Forms.Label()
        Me.lblDisplayWebpage = New System.Windows.Forms.Label()
        Me.lblEdit = New System.Windows.Forms.Label()
        Me.lblRowMapTool = New System.Windows.Forms.Label()
        Me.lblReport = New System.Windows.Forms.Label()
        Me.lblSelectMonthYear = New System.Windows.Forms.Label()
        Me.lblSplashScreen = New System.Windows.Forms.Label()
        Me.lblUserSetup = New System.Windows.Forms.Label()
        CType(Me.imgAskColName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAskRowName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAskWorksheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCompanySelector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCompanySetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDisplayHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDisplayPDF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDisplayWebpage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgRowMapTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgReports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSelectMonthYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgShowPrompts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSplashScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgUserSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAskColName
        '
        Me.lblAskColName.AutoSize = True
        Me.lblAskColName.Location = New System.Drawing.Point(15, 95)
        Me.lblAskColName.Name = "lblAskColName"
        Me.lblAskColName.Size = New System.Drawing.Size(74, 13)
        Me.lblAskColName.TabIndex = 0
        Me.lblAskColName.Text = "Ask Col Name"
        '
        'imgAskColName
        '
        Me.imgAskColName.Image = CType(resources.GetObject("imgAskColName.Image"), System.Drawing.Image)
        Me.imgAskColName.Location = New System.Drawing.Point(12, 12)
        Me.imgAskColName.Name = "imgAskColName"
        Me.imgAskColName.Size = New System.Drawing.Size(80, 80)
        Me.imgAskColName.TabIndex = 1
        Me.imgAskColName.TabStop = False
        '
        'imgAskRowName
        '
        Me.imgAskRowName.Image = CType(resources.GetObject("imgAskRowName.Image"), System.Drawing.Image)
        Me.imgAskRowName.Location = New System.Drawing.Point(120, 12)
        Me.imgAskRowName.Name = "imgAskRowName"
        Me.imgAskRowName.Size = New System.Drawing.Size(80, 80)
        Me.imgAskRowName.TabIndex = 2
        Me.imgAskRowName.TabStop = False
        '
        'imgAskWorksheet
        '
        Me.imgAskWorksheet.Image = CType(resources.GetObject("imgAskWorksheet.Image"), System.Drawing.Image)
        Me.imgAskWorksheet.Location = New System.Drawing.Point(227, 12)
        Me.imgAskWorksheet.Name = "imgAskWorksheet"
        Me.imgAskWorksheet.Size = New System.Drawing.Size(80, 80)
        Me.imgAskWorksheet.TabIndex = 3
        Me.imgAskWorksheet.TabStop = False
        '
        'imgCompanySelector
        '
        Me.imgCompanySelector.Image = CType(resources.GetObject("imgCompanySelector.Image"), System.Drawing.Image)
        Me.imgCompanySelector.Location = New System.Drawing.Point(336, 12)
        Me.imgCompanySelector.Name = "imgCompanySelector"
        Me.imgCompanySelector.Size = New System.Drawing.Size(80, 80)
        Me.imgCompanySelector.TabIndex = 4
        Me.imgCompanySelector.TabStop = False
        '
        'imgCompanySetup
        '
        Me.imgCompanySetup.Image = CType(resources.GetObject("imgCompanySetup.Image"), System.Drawing.Image)
        Me.imgCompanySetup.Location = New System.Drawing.Point(442, 12)
        Me.imgCompanySetup.Name = "imgCompanySetup"
        Me.imgCompanySetup.Size = New System.Drawing.Size(80, 80)
        Me.imgCompanySetup.TabIndex = 5
        Me.imgCompanySetup.TabStop = False
        '
        'imgDisplayHelp
        '
        Me.imgDisplayHelp.Image = CType(resources.GetObject("imgDisplayHelp.Image"), System.Drawing.Image)
        Me.imgDisplayHelp.Location = New System.Drawing.Point(12, 135)
        Me.imgDisplayHelp.Name = "imgDisplayHelp"
        Me.imgDisplayHelp.Size = New System.Drawing.Size(80, 80)
        Me.imgDisplayHelp.TabIndex = 6
        Me.imgDisplayHelp.TabStop = False
        '
        'imgDisplayPDF
        '
        Me.imgDisplayPDF.Image = CType(resources.GetObject("imgDisplayPDF.Image"), System.Drawing.Image)
        Me.imgDisplayPDF.Location = New System.Drawing.Point(120, 135)
        Me.imgDisplayPDF.Name = "imgDisplayPDF"
        Me.imgDisplayPDF.Size = New System.Drawing.Size(80, 80)
        Me.imgDisplayPDF.TabIndex = 7
        Me.imgDisplayPDF.TabStop = False
        '
        'imgDisplayWebpage
        '
        Me.imgDisplayWebpage.Image = CType(resources.GetObject("imgDisplayWebpage.Image"), System.Drawing.Image)
        Me.imgDisplayWebpage.Location = New System.Drawing.Point(227, 135)
        Me.imgDisplayWebpage.Name = "imgDisplayWebpage"
        Me.imgDisplayWebpage.Size = New System.Drawing.Size(80, 80)
        Me.imgDisplayWebpage.TabIndex = 8
        Me.imgDisplayWebpage.TabStop = False
        '
        'imgEdit
        '
        Me.imgEdit.Image = CType(resources.GetObject("imgEdit.Image"), System.Drawing.Image)
        Me.imgEdit.Location = New System.Drawing.Point(336, 135)
        Me.imgEdit.Name = "imgEdit"
        Me.imgEdit.Size = New System.Drawing.Size(80, 80)
        Me.imgEdit.TabIndex = 9
        Me.imgEdit.TabStop = False
        '
        'imgRowMapTool
        '
        Me.imgRowMapTool.Image = CType(resources.GetObject("imgRowMapTool.Image"), System.Drawing.Image)
        Me.imgRowMapTool.Location = New System.Drawing.Point(442, 135)
        Me.imgRowMapTool.Name = "imgRowMapTool"
        Me.imgRowMapTool.Size = New System.Drawing.Size(80, 80)
        Me.imgRowMapTool.TabIndex = 10
        Me.imgRowMapTool.TabStop = False
        '
        'imgReports
        '
        Me.imgReports.Image = CType(resources.GetObject("imgReports.Image"), System.Drawing.Image)
        Me.imgReports.Location = New System.Drawing.Point(12, 259)
        Me.imgReports.Name = "imgReports"
        Me.imgReports.Size = New System.Drawing.Size(80, 80)
        Me.imgReports.TabIndex = 11
        Me.imgReports.TabStop = False
        '
        'imgSelectMonthYear
        '
        Me.imgSelectMonthYear.Image = CType(resources.GetObject("imgSelectMonthYear.Image"), System.Drawing.Image)
        Me.imgSelectMonthYear.Location = New System.Drawing.Point(120, 259)
        Me.imgSelectMonthYear.Name = "imgSelectMonthYear"
        Me.imgSelectMonthYear.Size = New System.Drawing.Size(80, 80)
        Me.imgSelectMonthYear.TabIndex = 12
        Me.imgSelectMonthYear.TabStop = False
        '
        'imgShowPrompts
        '
        Me.imgShowPrompts.Image = CType(resources.GetObject("imgShowPrompts.Image"), System.Drawing.Image)
        Me.imgShowPrompts.Location = New System.Drawing.Point(227, 259)
        Me.imgShowPrompts.Name = "imgShowPrompts"
        Me.imgShowPrompts.Size = New System.Drawing.Size(80, 80)
        Me.imgShowPrompts.TabIndex = 13
        Me.imgShowPrompts.TabStop = False
        '
        'imgSplashScreen
        '
        Me.imgSplashScreen.Image = CType(resources.GetObject("imgSplashScreen.Image"), System.Drawing.Image)
        Me.imgSplashScreen.Location = New System.Drawing.Point(336, 259)
        Me.imgSplashScreen.Name = "imgSplashScreen"
        Me.imgSplashScreen.Size = New System.Drawing.Size(80, 80)
        Me.imgSplashScreen.TabIndex = 14
        Me.imgSplashScreen.TabStop = False
        '
        'imgUserSetup
        '
        Me.imgUserSetup.Image = CType(resources.GetObject("imgUserSetup.Image"), System.Drawing.Image)
        Me.imgUserSetup.Location = New System.Drawing.Point(442, 259)
        Me.imgUserSetup.Name = "imgUserSetup"
        Me.imgUserSetup.Size = New System.Drawing.Size(80, 80)
        Me.imgUserSetup.TabIndex = 15
        Me.imgUserSetup.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(432, 366)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(93, 13)
        Me.LinkLabel1.TabIndex = 16
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Add to My Applets"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(230, 342)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Show Prompts"
        '
        'lblAskRowName
        '
        Me.lblAskRowName.AutoSize = True
        Me.lblAskRowName.Location = New System.Drawing.Point(120, 95)
        Me.lblAskRowName.Name = "lblAskRowName"
        Me.lblAskRowName.Size = New System.Drawing.Size(81, 13)
        Me.lblAskRowName.TabIndex = 18
        Me.lblAskRowName.Text = "Ask Row Name"
        '
        'lblAskWorksheet
        '
        Me.lblAskWorksheet.AutoSize = True
        Me.lblAskWorksheet.Location = New System.Drawing.Point(228, 95)
        Me.lblAskWorksheet.Name = "lblAskWorksheet"
        Me.lblAskWorksheet.Size = New System.Drawing.Size(80, 13)
        Me.lblAskWorksheet.TabIndex = 19
        Me.lblAskWorksheet.Text = "Ask Worksheet"
        '
        'lblCompanySelector
        '
        Me.lblCompanySelector.AutoSize = True
        Me.lblCompanySelector.Location = New System.Drawing.Point(331, 95)
        Me.lblCompanySelector.Name = "lblCompanySelector"
        Me.lblCompanySelector.Size = New System.Drawing.Size(93, 13)
        Me.lblCompanySelector.TabIndex = 20
        Me.lblCompanySelector.Text = "Company Selector"
        '
        'lblCompanySetup
        '
        Me.lblCompanySetup.AutoSize = True
        Me.lblCompanySetup.Location = New System.Drawing.Point(441, 95)
        Me.lblCompanySetup.Name = "lblCompanySetup"
        Me.lblCompanySetup.Size = New System.Drawing.Size(82, 13)
        Me.lblCompanySetup.TabIndex = 21
        Me.lblCompanySetup.Text = "Company Setup"
        '
        'lblDisplayHelp
        '
        Me.lblDisplayHelp.AutoSize = True
        Me.lblDisplayHelp.Location = New System.Drawing.Point(19, 218)
        Me.lblDisplayHelp.Name = "lblDisplayHelp"
        Me.lblDisplayHelp.Size = New System.Drawing.Size(66, 13)
        Me.lblDisplayHelp.TabIndex = 22
        Me.lblDisplayHelp.Text = "Display Help"
        '
        'lblDisplayPDF
        '
        Me.lblDisplayPDF.AutoSize = True
        Me.lblDisplayPDF.Location = New System.Drawing.Point(127, 218)
        Me.lblDisplayPDF.Name = "lblDisplayPDF"
        Me.lblDisplayPDF.Size = New System.Drawing.Size(65, 13)
        Me.lblDisplayPDF.TabIndex = 23
        Me.lblDisplayPDF.Text = "Display PDF"
        '
        'lblDisplayWebpage
        '
        Me.lblDisplayWebpage.AutoSize = True
        Me.lblDisplayWebpage.Location = New System.Drawing.Point(222, 218)
        Me.lblDisplayWebpage.Name = "lblDisplayWebpage"
        Me.lblDisplayWebpage.Size = New System.Drawing.Size(91, 13)
        Me.lblDisplayWebpage.TabIndex = 24
        Me.lblDisplayWebpage.Text = "Display Webpage"
        '
        'lblEdit
        '
        Me.lblEdit.AutoSize = True
        Me.lblEdit.Location = New System.Drawing.Point(366, 218)
        Me.lblEdit.Name = "lblEdit"
        Me.lblEdit.Size = New System.Drawing.Size(25, 13)
        Me.lblEdit.TabIndex = 25
        Me.lblEdit.Text = "Edit"
        '
        'lblRowMapTool
        '
        Me.lblRowMapTool.AutoSize = True
        Me.lblRowMapTool.Location = New System.Drawing.Point(444, 218)
        Me.lblRowMapTool.Name = "lblRowMapTool"
        Me.lblRowMapTool.Size = New System.Drawing.Size(77, 13)
        Me.lblRowMapTool.TabIndex = 26
        Me.lblRowMapTool.Text = "Row Map Tool"
        '
        'lblReport
        '
        Me.lblReport.AutoSize = True
        Me.lblReport.Location = New System.Drawing.Point(34, 342)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(44, 13)
        Me.lblReport.TabIndex = 27
        Me.lblReport.Text = "Reports"
        '
        'lblSelectMonthYear
        '
        Me.lblSelectMonthYear.AutoSize = True
        Me.lblSelectMonthYear.Location = New System.Drawing.Point(112, 342)
        Me.lblSelectMonthYear.Name = "lblSelectMonthYear"
        Me.lblSelectMonthYear.Size = New System.Drawing.Size(95, 13)
        Me.lblSelectMonthYear.TabIndex = 28
        Me.lblSelectMonthYear.Text = "Select Month Year"
        '
        'lblSplashScreen
        '
        Me.lblSplashScreen.AutoSize = True
        Me.lblSplashScreen.Location = New System.Drawing.Point(338, 342)
        Me.lblSplashScreen.Name = "lblSplashScreen"
        Me.lblSplashScreen.Size = New System.Drawing.Size(76, 13)
        Me.lblSplashScreen.TabIndex = 29
        Me.lblSplashScreen.Text = "Splash Screen"
        '
        'lblUserSetup
        '
        Me.lblUserSetup.AutoSize = True
        Me.lblUserSetup.Location = New System.Drawing.Point(452, 342)
        Me.lblUserSetup.Name = "lblUserSetup"
        Me.lblUserSetup.Size = New System.Drawing.Size(60, 13)
        Me.lblUserSetup.TabIndex = 30
        Me.lblUserSetup.Text = "User Setup"
        '
        'frmMyApplets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 388)
        Me.Controls.Add(Me.lblUserSetup)
        Me.Controls.Add(Me.lblSplashScreen)
        Me.Controls.Add(Me.lblSelectMonthYear)
        Me.Controls.Add(Me.lblReport)
        Me.Controls.Add(Me.lblRowMapTool)
        Me.Controls.Add(Me.lblEdit)
        Me.Controls.Add(Me.lblDisplayWebpage)
        Me.Controls.Add(Me.lblDisplayPDF)
        Me.Controls.Add(Me.lblDisplayHelp)
        Me.Controls.Add(Me.lblCompanySetup)
        Me.Controls.Add(Me.lblCompanySelector)
        Me.Controls.Add(Me.lblAskWorksheet)
        Me.Controls.Add(Me.lblAskRowName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.imgUserSetup)
        Me.Controls.Add(Me.imgSplashScreen)
        Me.Controls.Add(Me.imgShowPrompts)
        Me.Controls.Add(Me.imgSelectMonthYear)
        Me.Controls.Add(Me.imgReports)
        Me.Controls.Add(Me.imgRowMapTool)
        Me.Controls.Add(Me.imgEdit)
        Me.Controls.Add(Me.imgDisplayWebpage)
        Me.Controls.Add(Me.imgDisplayPDF)
        Me.Controls.Add(Me.imgDisplayHelp)
        Me.Controls.Add(Me.imgCompanySetup)
        Me.Controls.Add(Me.imgCompanySelector)
        Me.Controls.Add(Me.imgAskWorksheet)
        Me.Controls.Add(Me.imgAskRowName)
        Me.Controls.Add(Me.imgAskColName)
        Me.Controls.Add(Me.lblAskColName)
        Me.Name = "frmMyApplets"
        Me.Text = "My Applets"
        CType(Me.imgAskColName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAskRowName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAskWorksheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCompanySelector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCompanySetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDisplayHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDisplayPDF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDisplayWebpage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgRowMapTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgReports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSelectMonthYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgShowPrompts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSplashScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgUserSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblAskColName As Label
    Friend WithEvents imgAskColName As PictureBox
    Friend WithEvents imgAskRowName As PictureBox
    Friend WithEvents imgAskWorksheet As PictureBox
    Friend WithEvents imgCompanySelector As PictureBox
    Friend WithEvents imgCompanySetup As PictureBox
    Friend WithEvents imgDisplayHelp As PictureBox
    Friend WithEvents imgDisplayPDF As PictureBox
    Friend WithEvents imgDisplayWebpage As PictureBox
    Friend WithEvents imgEdit As PictureBox
    Friend WithEvents imgRowMapTool As PictureBox
    Friend WithEvents imgReports As PictureBox
    Friend WithEvents imgSelectMonthYear As PictureBox
    Friend WithEvents imgShowPrompts As PictureBox
    Friend WithEvents imgSplashScreen As PictureBox
    Friend WithEvents imgUserSetup As PictureBox
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents lblAskRowName As Label
    Friend WithEvents lblAskWorksheet As Label
    Friend WithEvents lblCompanySelector As Label
    Friend WithEvents lblCompanySetup As Label
    Friend WithEvents lblDisplayHelp As Label
    Friend WithEvents lblDisplayPDF As Label
    Friend WithEvents lblDisplayWebpage As Label
    Friend WithEvents lblEdit As Label
    Friend WithEvents lblRowMapTool As Label
    Friend WithEvents lblReport As Label
    Friend WithEvents lblSelectMonthYear As Label
    Friend WithEvents lblSplashScreen As Label
    Friend WithEvents lblUserSetup As Label
End Class
