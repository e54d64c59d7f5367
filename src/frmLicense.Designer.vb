<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblNewLicenseKey = New System.Windows.Forms.Label()
        Me.lblPasteHere = New System.Windows.Forms.Label()
        Me.txtNewLicenseKey = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblNewLicenseType = New System.Windows.Forms.Label()
        Me.lblNewExpirationDate = New System.Windows.Forms.Label()
        Me.lblNewFirstName = New System.Windows.Forms.Label()
        Me.lblNewLastName = New System.Windows.Forms.Label()
        Me.lblNewEmail = New System.Windows.Forms.Label()
        Me.lblOldLicenseKeyStr = New System.Windows.Forms.Label()
        Me.lblOldLicenseKey = New System.Windows.Forms.Label()
        Me.lblNewLicenseTypeVal = New System.Windows.Forms.Label()
        Me.lblExpirationDateVal = New System.Windows.Forms.Label()
        Me.lblFirstNameVal = New System.Windows.Forms.Label()
        Me.lblLastNameVal = New System.Windows.Forms.Label()
        Me.lblEmailVal = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblNewLicenseKey
        '
        Me.lblNewLicenseKey.AutoSize = True
        Me.lblNewLicenseKey.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewLicenseKey.Location = New System.Drawing.Point(105, 47)
        Me.lblNewLicenseKey.Name = "lblNewLicenseKey"
        Me.lblNewLicenseKey.Size = New System.Drawing.Size(143, 23)
        Me.lblNewLicenseKey.TabIndex = 0
        Me.lblNewLicenseKey.Text = "New License Key"
        '
        'lblPasteHere
        '
        Me.lblPasteHere.AutoSize = True
        Me.lblPasteHere.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasteHere.Location = New System.Drawing.Point(21, 84)
        Me.lblPasteHere.Name = "lblPasteHere"
        Me.lblPasteHere.Size = New System.Drawing.Size(82, 19)
        Me.lblPasteHere.TabIndex = 1
        Me.lblPasteHere.Text = "Paste here:"
        '
        'txtNewLicenseKey
        '
        Me.txtNewLicenseKey.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewLicenseKey.Location = New System.Drawing.Point(109, 78)
        Me.txtNewLicenseKey.Name = "txtNewLicenseKey"
        Me.txtNewLicenseKey.Size = New System.Drawing.Size(863, 23)
        Me.txtNewLicenseKey.TabIndex = 2
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(1127, 35)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(89, 35)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(1127, 128)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 33)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.Location = New System.Drawing.Point(971, 77)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(107, 31)
        Me.cmdBrowse.TabIndex = 5
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblNewLicenseType
        '
        Me.lblNewLicenseType.AutoSize = True
        Me.lblNewLicenseType.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewLicenseType.Location = New System.Drawing.Point(151, 292)
        Me.lblNewLicenseType.Name = "lblNewLicenseType"
        Me.lblNewLicenseType.Size = New System.Drawing.Size(151, 23)
        Me.lblNewLicenseType.TabIndex = 6
        Me.lblNewLicenseType.Text = "New License Type"
        '
        'lblNewExpirationDate
        '
        Me.lblNewExpirationDate.AutoSize = True
        Me.lblNewExpirationDate.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewExpirationDate.Location = New System.Drawing.Point(151, 128)
        Me.lblNewExpirationDate.Name = "lblNewExpirationDate"
        Me.lblNewExpirationDate.Size = New System.Drawing.Size(132, 23)
        Me.lblNewExpirationDate.TabIndex = 7
        Me.lblNewExpirationDate.Text = "Expiration Date"
        '
        'lblNewFirstName
        '
        Me.lblNewFirstName.AutoSize = True
        Me.lblNewFirstName.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewFirstName.Location = New System.Drawing.Point(151, 214)
        Me.lblNewFirstName.Name = "lblNewFirstName"
        Me.lblNewFirstName.Size = New System.Drawing.Size(97, 23)
        Me.lblNewFirstName.TabIndex = 8
        Me.lblNewFirstName.Text = "First Name"
        '
        'lblNewLastName
        '
        Me.lblNewLastName.AutoSize = True
        Me.lblNewLastName.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewLastName.Location = New System.Drawing.Point(151, 254)
        Me.lblNewLastName.Name = "lblNewLastName"
        Me.lblNewLastName.Size = New System.Drawing.Size(93, 23)
        Me.lblNewLastName.TabIndex = 9
        Me.lblNewLastName.Text = "Last Name"
        '
        'lblNewEmail
        '
        Me.lblNewEmail.AutoSize = True
        Me.lblNewEmail.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewEmail.Location = New System.Drawing.Point(151, 171)
        Me.lblNewEmail.Name = "lblNewEmail"
        Me.lblNewEmail.Size = New System.Drawing.Size(53, 23)
        Me.lblNewEmail.TabIndex = 10
        Me.lblNewEmail.Text = "Email"
        '
        'lblOldLicenseKeyStr
        '
        Me.lblOldLicenseKeyStr.AutoSize = True
        Me.lblOldLicenseKeyStr.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldLicenseKeyStr.Location = New System.Drawing.Point(106, 384)
        Me.lblOldLicenseKeyStr.Name = "lblOldLicenseKeyStr"
        Me.lblOldLicenseKeyStr.Size = New System.Drawing.Size(120, 23)
        Me.lblOldLicenseKeyStr.TabIndex = 11
        Me.lblOldLicenseKeyStr.Text = "old license key"
        '
        'lblOldLicenseKey
        '
        Me.lblOldLicenseKey.AutoSize = True
        Me.lblOldLicenseKey.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldLicenseKey.Location = New System.Drawing.Point(105, 348)
        Me.lblOldLicenseKey.Name = "lblOldLicenseKey"
        Me.lblOldLicenseKey.Size = New System.Drawing.Size(210, 23)
        Me.lblOldLicenseKey.TabIndex = 12
        Me.lblOldLicenseKey.Text = "Old License Key Contents"
        '
        'lblNewLicenseTypeVal
        '
        Me.lblNewLicenseTypeVal.AutoSize = True
        Me.lblNewLicenseTypeVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNewLicenseTypeVal.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewLicenseTypeVal.Location = New System.Drawing.Point(324, 295)
        Me.lblNewLicenseTypeVal.Name = "lblNewLicenseTypeVal"
        Me.lblNewLicenseTypeVal.Size = New System.Drawing.Size(89, 21)
        Me.lblNewLicenseTypeVal.TabIndex = 13
        Me.lblNewLicenseTypeVal.Text = "license type"
        '
        'lblExpirationDateVal
        '
        Me.lblExpirationDateVal.AutoSize = True
        Me.lblExpirationDateVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExpirationDateVal.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationDateVal.Location = New System.Drawing.Point(304, 128)
        Me.lblExpirationDateVal.Name = "lblExpirationDateVal"
        Me.lblExpirationDateVal.Size = New System.Drawing.Size(109, 21)
        Me.lblExpirationDateVal.TabIndex = 14
        Me.lblExpirationDateVal.Text = "expiration date"
        '
        'lblFirstNameVal
        '
        Me.lblFirstNameVal.AutoSize = True
        Me.lblFirstNameVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFirstNameVal.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNameVal.Location = New System.Drawing.Point(304, 217)
        Me.lblFirstNameVal.Name = "lblFirstNameVal"
        Me.lblFirstNameVal.Size = New System.Drawing.Size(76, 21)
        Me.lblFirstNameVal.TabIndex = 15
        Me.lblFirstNameVal.Text = "first name"
        '
        'lblLastNameVal
        '
        Me.lblLastNameVal.AutoSize = True
        Me.lblLastNameVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLastNameVal.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastNameVal.Location = New System.Drawing.Point(305, 254)
        Me.lblLastNameVal.Name = "lblLastNameVal"
        Me.lblLastNameVal.Size = New System.Drawing.Size(75, 21)
        Me.lblLastNameVal.TabIndex = 16
        Me.lblLastNameVal.Text = "last name"
        '
        'lblEmailVal
        '
        Me.lblEmailVal.AutoSize = True
        Me.lblEmailVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEmailVal.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailVal.Location = New System.Drawing.Point(304, 174)
        Me.lblEmailVal.Name = "lblEmailVal"
        Me.lblEmailVal.Size = New System.Drawing.Size(47, 21)
        Me.lblEmailVal.TabIndex = 17
        Me.lblEmailVal.Text = "email"
        '
        'frmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1257, 537)
        Me.Controls.Add(Me.lblEmailVal)
        Me.Controls.Add(Me.lblLastNameVal)
        Me.Controls.Add(Me.lblFirstNameVal)
        Me.Controls.Add(Me.lblExpirationDateVal)
        Me.Controls.Add(Me.lblNewLicenseTypeVal)
        Me.Controls.Add(Me.lblOldLicenseKey)
        Me.Controls.Add(Me.lblOldLicenseKeyStr)
        Me.Controls.Add(Me.lblNewEmail)
        Me.Controls.Add(Me.lblNewLastName)
        Me.Controls.Add(Me.lblNewFirstName)
        Me.Controls.Add(Me.lblNewExpirationDate)
        Me.Controls.Add(Me.lblNewLicenseType)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtNewLicenseKey)
        Me.Controls.Add(Me.lblPasteHere)
        Me.Controls.Add(Me.lblNewLicenseKey)
        Me.Name = "frmLicense"
        Me.Text = "frmLicense"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNewLicenseKey As Label
    Friend WithEvents lblPasteHere As Label
    Friend WithEvents txtNewLicenseKey As TextBox
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents lblNewLicenseType As Label
    Friend WithEvents lblNewExpirationDate As Label
    Friend WithEvents lblNewFirstName As Label
    Friend WithEvents lblNewLastName As Label
    Friend WithEvents lblNewEmail As Label
    Friend WithEvents lblOldLicenseKeyStr As Label
    Friend WithEvents lblOldLicenseKey As Label
    Friend WithEvents lblNewLicenseTypeVal As Label
    Friend WithEvents lblExpirationDateVal As Label
    Friend WithEvents lblFirstNameVal As Label
    Friend WithEvents lblLastNameVal As Label
    Friend WithEvents lblEmailVal As Label
End Class
