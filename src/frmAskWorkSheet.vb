Option Compare Text
Imports System.Windows.Forms
Public Class frmAskWorkSheet

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobInsertStr = ""
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        GlobInsertStr = comboWorkSheets.Text
        GlobDidOK = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' GlobAddNewStr gives the workbook path and GlobInsertStr the sheet name to preselect; Excel
    ''' is started, the sheet names read, then Excel is closed.
    ''' </summary>
    Private Sub frmAskWorkSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Long
        Dim FilePath As String
        Dim Wb As Object
        Dim GlobChoosenWorksheet As Integer
        Dim xlS As Object

        comboWorkSheets.Items.Clear()
        lblPrompt.Text = GlobFileMenu

        GlobChoosenWorksheet = 0
        FilePath = GlobAddNewStr
        ' Wb holds the Excel application, so Worksheets refers to the workbook just opened, the
        ' active one.
        Wb = CreateObject("Excel.Application")
        Try
        Wb.Workbooks.Open(FilePath)
        Dim xlCount As Integer = Wb.Worksheets.Count
        GlobChoosenWorksheet = 0
        For i = 1 To xlCount
            xlS = CType(Wb.Worksheets(i), Microsoft.Office.Interop.Excel.Worksheet).Name
            If IsError(xlS) Then xlS = ""
            If xlS <> "" Then
                ' Sheets count from 1 and combo items from 0, so sheet 3 becomes index 2; Option
                ' Compare Text ignores case.
                If xlS = GlobInsertStr Then GlobChoosenWorksheet = i - 1
                comboWorkSheets.Items.Add(xlS)
            End If
        Next i
        ' With no matching name, index 0 selects the first sheet.
        If comboWorkSheets.Items.Count > 0 Then comboWorkSheets.SelectedIndex = GlobChoosenWorksheet
        Finally
        Wb.DisplayAlerts = False
        Wb.Workbooks.Close()
        Wb.Application.Quit()
        Wb = Nothing
        End Try
    End Sub
End Class
