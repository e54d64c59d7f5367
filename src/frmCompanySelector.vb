Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' Applet that asks for one of the registered companies (models): the list comes from the
''' numbered ModelName entries of the Models section of AppPath\models.ini, the list RegisterModel
''' appends to. Select hands the name back in GlobInsertStr with GlobDidOK True; Cancel hands back
''' "" with GlobDidOK False.
''' </summary>
Public Class frmCompanySelector

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        GlobInsertStr = listCompanies.Text
        GlobDidOK = (GlobInsertStr <> "")
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobInsertStr = ""
        GlobDidOK = False
        Me.Close()
    End Sub

    Private Sub frmCompanySelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim FileName As String = AppPath & "\" & "models.ini"
        Dim ModelNumString As String
        Dim i, NumModels As Short

        GlobInsertStr = ""
        GlobDidOK = False
        listCompanies.Items.Clear()
        ModelNumString = ReadINIString("Models", "NumModels", FileName, 0)
        If ModelNumString <> "" Then
            NumModels = CShort(ModelNumString)
            For i = 1 To NumModels
                listCompanies.Items.Add(ReadINIString("Models", "ModelName" & Format(i), FileName, 0))
            Next
        End If
        ' The open model starts selected.
        listCompanies.SelectedIndex = listCompanies.FindStringExact(GlobModelName)
    End Sub

    Private Sub listCompanies_DoubleClick(sender As Object, e As EventArgs) Handles listCompanies.DoubleClick
        If listCompanies.SelectedIndex >= 0 Then cmdSelect_Click(sender, e)
    End Sub
End Class
