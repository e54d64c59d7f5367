Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' "Add to My Applets": copies an Automator script (.RCL) into the applets folder
''' AppPath\SystemApplets\, the folder the Automator's file helper and scripts know as
''' SystemAppletsPath.
''' </summary>
Public Class frmAddNewApplet

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        DoFileMenu(GlobUserPath, "*.RCL", "Add to My Applets", "FileMustExist", txtAppletFile.Text)
        If GlobFileMenu <> "" Then txtAppletFile.Text = GlobFileMenu
    End Sub

    ''' <summary>
    ''' The folder is made when it does not exist yet, and a script of the same name already there
    ''' is replaced.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim AppletPath As String = AppPath & "\SystemApplets\"
        Dim AppletFile As String = txtAppletFile.Text

        If Not FileExists(AppletFile) Then
            MsgBox("Applet file not found: " & AppletFile)
            Exit Sub
        End If
        System.IO.Directory.CreateDirectory(AppletPath)
        FileCopy(AppletFile, AppletPath & System.IO.Path.GetFileName(AppletFile))
        MsgBox(System.IO.Path.GetFileName(AppletFile) & " added to " & AppletPath)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
