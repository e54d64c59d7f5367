Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' Message window of CustomMsgBox and of the script command MsgBox: GlobInsertStr holds the
''' message and GlobAddNewStr the title. OK closes it; nothing is handed back.
''' </summary>
Public Class frmCustomMsgBox

    Private Sub frmCustomMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = GlobAddNewStr
        lblMessage.Text = GlobInsertStr
        Me.ActiveControl = cmdOK
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
