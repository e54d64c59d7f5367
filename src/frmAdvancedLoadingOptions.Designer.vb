<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedLoadingOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdvancedLoadingOptions))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gboxFileOptions = New System.Windows.Forms.GroupBox()
        Me.optOneFile = New System.Windows.Forms.RadioButton()
        Me.optSeparateFiles = New System.Windows.Forms.RadioButton()
        Me.txtBSFile = New System.Windows.Forms.TextBox()
        Me.txtPLFile = New System.Windows.Forms.TextBox()
        Me.butBrowseBS = New System.Windows.Forms.Button()
        Me.butBrowsePL = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.butBSRowMap = New System.Windows.Forms.Button()
        Me.butBSFileLayout = New System.Windows.Forms.Button()
        Me.butBSColumnMap = New System.Windows.Forms.Button()
        Me.butPLRowMap = New System.Windows.Forms.Button()
        Me.butPLFileLayout = New System.Windows.Forms.Button()
        Me.butPLColumnMap = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cobMonthtoImport = New System.Windows.Forms.ComboBox()
        Me.numYear = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.imgImportData = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.gboxFileOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgImportData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FILE NAMES"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Balance Sheet:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Profit and Loss:"
        '
        'gboxFileOptions
        '
        Me.gboxFileOptions.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gboxFileOptions.Controls.Add(Me.optSeparateFiles)
        Me.gboxFileOptions.Controls.Add(Me.optOneFile)
        Me.gboxFileOptions.Location = New System.Drawing.Point(41, 12)
        Me.gboxFileOptions.Name = "gboxFileOptions"
        Me.gboxFileOptions.Size = New System.Drawing.Size(512, 52)
        Me.gboxFileOptions.TabIndex = 3
        Me.gboxFileOptions.TabStop = False
        Me.gboxFileOptions.Text = "File Options"
        '
        'optOneFile
        '
        Me.optOneFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.optOneFile.AutoSize = True
        Me.optOneFile.Location = New System.Drawing.Point(16, 24)
        Me.optOneFile.Name = "optOneFile"
        Me.optOneFile.Size = New System.Drawing.Size(114, 17)
        Me.optOneFile.TabIndex = 0
        Me.optOneFile.TabStop = True
        Me.optOneFile.Text = "One Combined File"
        Me.optOneFile.UseVisualStyleBackColor = True
        '
        'optSeparateFiles
        '
        Me.optSeparateFiles.AutoSize = True
        Me.optSeparateFiles.Location = New System.Drawing.Point(148, 24)
        Me.optSeparateFiles.Name = "optSeparateFiles"
        Me.optSeparateFiles.Size = New System.Drawing.Size(340, 17)
        Me.optSeparateFiles.TabIndex = 1
        Me.optSeparateFiles.TabStop = True
        Me.optSeparateFiles.Text = "Separate files or worksheets for Balance Sheet and Profit and Loss"
        Me.optSeparateFiles.UseVisualStyleBackColor = True
        '
        'txtBSFile
        '
        Me.txtBSFile.Location = New System.Drawing.Point(146, 100)
        Me.txtBSFile.Name = "txtBSFile"
        Me.txtBSFile.Size = New System.Drawing.Size(314, 20)
        Me.txtBSFile.TabIndex = 4
        '
        'txtPLFile
        '
        Me.txtPLFile.Location = New System.Drawing.Point(145, 132)
        Me.txtPLFile.Name = "txtPLFile"
        Me.txtPLFile.Size = New System.Drawing.Size(315, 20)
        Me.txtPLFile.TabIndex = 5
        '
        'butBrowseBS
        '
        Me.butBrowseBS.Location = New System.Drawing.Point(466, 98)
        Me.butBrowseBS.Name = "butBrowseBS"
        Me.butBrowseBS.Size = New System.Drawing.Size(75, 23)
        Me.butBrowseBS.TabIndex = 11
        Me.butBrowseBS.Text = "Browse"
        Me.butBrowseBS.UseVisualStyleBackColor = True
        '
        'butBrowsePL
        '
        Me.butBrowsePL.Location = New System.Drawing.Point(466, 130)
        Me.butBrowsePL.Name = "butBrowsePL"
        Me.butBrowsePL.Size = New System.Drawing.Size(75, 23)
        Me.butBrowsePL.TabIndex = 12
        Me.butBrowsePL.Text = "Browse"
        Me.butBrowsePL.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 174)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 18)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "FILE LAYOUT"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 221)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 18)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "ROW MAPPING"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 270)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 18)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "COLUMN MAPPING"
        '
        'butBSRowMap
        '
        Me.butBSRowMap.Location = New System.Drawing.Point(209, 219)
        Me.butBSRowMap.Name = "butBSRowMap"
        Me.butBSRowMap.Size = New System.Drawing.Size(101, 23)
        Me.butBSRowMap.TabIndex = 16
        Me.butBSRowMap.Text = "Balance Sheet"
        Me.butBSRowMap.UseVisualStyleBackColor = True
        '
        'butBSFileLayout
        '
        Me.butBSFileLayout.Location = New System.Drawing.Point(209, 172)
        Me.butBSFileLayout.Name = "butBSFileLayout"
        Me.butBSFileLayout.Size = New System.Drawing.Size(101, 23)
        Me.butBSFileLayout.TabIndex = 17
        Me.butBSFileLayout.Text = "Balance Sheet"
        Me.butBSFileLayout.UseVisualStyleBackColor = True
        '
        'butBSColumnMap
        '
        Me.butBSColumnMap.Location = New System.Drawing.Point(209, 268)
        Me.butBSColumnMap.Name = "butBSColumnMap"
        Me.butBSColumnMap.Size = New System.Drawing.Size(101, 23)
        Me.butBSColumnMap.TabIndex = 18
        Me.butBSColumnMap.Text = "Balance Sheet"
        Me.butBSColumnMap.UseVisualStyleBackColor = True
        '
        'butPLRowMap
        '
        Me.butPLRowMap.Location = New System.Drawing.Point(362, 219)
        Me.butPLRowMap.Name = "butPLRowMap"
        Me.butPLRowMap.Size = New System.Drawing.Size(106, 23)
        Me.butPLRowMap.TabIndex = 19
        Me.butPLRowMap.Text = "Profit and Loss"
        Me.butPLRowMap.UseVisualStyleBackColor = True
        '
        'butPLFileLayout
        '
        Me.butPLFileLayout.Location = New System.Drawing.Point(362, 172)
        Me.butPLFileLayout.Name = "butPLFileLayout"
        Me.butPLFileLayout.Size = New System.Drawing.Size(106, 23)
        Me.butPLFileLayout.TabIndex = 20
        Me.butPLFileLayout.Text = "Profit and Loss"
        Me.butPLFileLayout.UseVisualStyleBackColor = True
        '
        'butPLColumnMap
        '
        Me.butPLColumnMap.Location = New System.Drawing.Point(363, 268)
        Me.butPLColumnMap.Name = "butPLColumnMap"
        Me.butPLColumnMap.Size = New System.Drawing.Size(106, 23)
        Me.butPLColumnMap.TabIndex = 21
        Me.butPLColumnMap.Text = "Profit and Loss"
        Me.butPLColumnMap.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.numYear)
        Me.GroupBox1.Controls.Add(Me.cobMonthtoImport)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 319)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 55)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        '
        'cobMonthtoImport
        '
        Me.cobMonthtoImport.FormattingEnabled = True
        Me.cobMonthtoImport.Location = New System.Drawing.Point(103, 19)
        Me.cobMonthtoImport.Name = "cobMonthtoImport"
        Me.cobMonthtoImport.Size = New System.Drawing.Size(121, 21)
        Me.cobMonthtoImport.TabIndex = 0
        '
        'numYear
        '
        Me.numYear.Location = New System.Drawing.Point(295, 19)
        Me.numYear.Name = "numYear"
        Me.numYear.Size = New System.Drawing.Size(71, 20)
        Me.numYear.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Month to Import:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(257, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Year:"
        '
        'imgImportData
        '
        Me.imgImportData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgImportData.Image = CType(resources.GetObject("imgImportData.Image"), System.Drawing.Image)
        Me.imgImportData.Location = New System.Drawing.Point(497, 299)
        Me.imgImportData.Name = "imgImportData"
        Me.imgImportData.Size = New System.Drawing.Size(75, 75)
        Me.imgImportData.TabIndex = 23
        Me.imgImportData.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(115, 98)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(114, 129)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox2.TabIndex = 25
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(178, 171)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox3.TabIndex = 26
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(331, 171)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox4.TabIndex = 27
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(178, 218)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox5.TabIndex = 28
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(331, 218)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox6.TabIndex = 29
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(178, 267)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox7.TabIndex = 30
        Me.PictureBox7.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(332, 267)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox8.TabIndex = 31
        Me.PictureBox8.TabStop = False
        '
        'frmAdvancedLoadingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 384)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.imgImportData)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.butPLColumnMap)
        Me.Controls.Add(Me.butPLFileLayout)
        Me.Controls.Add(Me.butPLRowMap)
        Me.Controls.Add(Me.butBSColumnMap)
        Me.Controls.Add(Me.butBSFileLayout)
        Me.Controls.Add(Me.butBSRowMap)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.butBrowsePL)
        Me.Controls.Add(Me.butBrowseBS)
        Me.Controls.Add(Me.txtPLFile)
        Me.Controls.Add(Me.txtBSFile)
        Me.Controls.Add(Me.gboxFileOptions)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedLoadingOptions"
        Me.Text = "Advanced Loading Options"
        Me.gboxFileOptions.ResumeLayout(False)
        Me.gboxFileOptions.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgImportData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gboxFileOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optSeparateFiles As System.Windows.Forms.RadioButton
    Friend WithEvents optOneFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtBSFile As System.Windows.Forms.TextBox
    Friend WithEvents txtPLFile As System.Windows.Forms.TextBox
    Friend WithEvents butBrowseBS As System.Windows.Forms.Button
    Friend WithEvents butBrowsePL As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butBSRowMap As System.Windows.Forms.Button
    Friend WithEvents butBSFileLayout As System.Windows.Forms.Button
    Friend WithEvents butBSColumnMap As System.Windows.Forms.Button
    Friend WithEvents butPLRowMap As System.Windows.Forms.Button
    Friend WithEvents butPLFileLayout As System.Windows.Forms.Button
    Friend WithEvents butPLColumnMap As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents cobMonthtoImport As System.Windows.Forms.ComboBox
    Friend WithEvents imgImportData As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
End Class
