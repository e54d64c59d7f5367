Public Class frmLicense
    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles lblNewLastName.Click

    End Sub

    Private Sub frmLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim LicenseKey As String

        'Use IsLicensed() to get the license key of the current product.

        LicenseKey = IsLicensed(LicenseFileName)

        'Show the current license key

        lblOldLicenseKeyStr.Text = LicenseKey

    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click

        Dim LicenseKey As String
        Dim FileDialog As New OpenFileDialog()

        FileDialog.InitialDirectory = AppPath
        FileDialog.Filter = "License Key files (*.LIC)|*.LIC"
        FileDialog.RestoreDirectory = True

        If FileDialog.ShowDialog() = DialogResult.OK Then

            Dim NewFileName As String = FileDialog.FileName

            If NewFileName <> "" Then

                LicenseKey = ReadLicenseFile(NewFileName)

                'Display the text from the license file in the License Key textbox

                txtNewLicenseKey.Text = LicenseKey

            End If

        End If


    End Sub

    Private Sub txtNewLicenseKey_TextChanged(sender As Object, e As EventArgs) Handles txtNewLicenseKey.TextChanged

        Dim LicenseKey As String
        Dim PlainText As String

        LicenseKey = txtNewLicenseKey.Text

        If LicenseKey <> "" Then

            'Decrypt The LicenseKey

            PlainText = DecryptText(LicenseKey)

            If PlainText <> "" Then

                'Display the license info from the license file on the screen

                lblNewLicenseTypeVal.Text = GetCSVItem(PlainText, 5)
                lblExpirationDateVal.Text = GetCSVItem(PlainText, 1)
                lblFirstNameVal.Text = GetCSVItem(PlainText, 3)
                lblLastNameVal.Text = GetCSVItem(PlainText, 4)
                lblEmailVal.Text = GetCSVItem(PlainText, 2)
            End If

        End If


    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Dim LicenseKey As String
        Dim IsValidKey As Boolean

        LicenseKey = txtNewLicenseKey.Text

        If LicenseKey <> "" Then

            'Check that the LicenseKey is valid Base64

            Try
                Convert.FromBase64String(LicenseKey)
                IsValidKey = True
            Catch ex As FormatException
                IsValidKey = False
            End Try

            If Not IsValidKey Then

                'The license key is not valid

                MsgBox("Invalid key: " + LicenseKey)
                Exit Sub

            Else
                'The license key is valid.  Write the license key to the license file.

                WriteLicenseFile(LicenseFileName, LicenseKey)

                'After the license is replaced, we no longer need to continue displaying this form.

                Me.Close()

            End If

        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub
End Class
