Imports System.IO

''' <summary>
''' What the tests share: a copy of the shipped sample model in a temp folder, the main window opened on it
''' (the recent-files list next to the program points at the copy), and answers to the modal windows a job opens.
''' </summary>
Friend Module TestSupport
    Friend ReadOnly ProgramPath As String = System.Windows.Forms.Application.StartupPath

    ''' <summary>A new temp folder.</summary>
    Friend Function NewTempFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "wa1-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>Copies the sample model to a temp folder and makes it the most recent file; returns its path.</summary>
    Friend Function CopySampleModel() As String
        Dim ModelFile As String = Path.Combine(NewTempFolder(), "Sample.MTX")
        File.Copy(Path.Combine(ProgramPath, "Sample", "Data", "Sample.MTX"), ModelFile)
        File.WriteAllText(Path.Combine(ProgramPath, "SurvWare.INI"), "[FMRecentFiles]" & vbLf & "FMRecentFiles=1" & vbLf & "FMRecentFile1=" & ModelFile & vbLf & "FMRecentModel1=Sample" & vbLf)
        Return ModelFile
    End Function

    ''' <summary>Opens the main window (the program's own default instance) on a fresh copy of the sample model.</summary>
    Friend Function OpenDashboard() As frmDashboard
        CopySampleModel()
        Dim Dashboard As frmDashboard = WindowsApplication1.My.MyProject.Forms.frmDashboard
        Dashboard.Show()
        System.Windows.Forms.Application.DoEvents()
        Return Dashboard
    End Function

    ''' <summary>Closes the main window and forgets its default instance.</summary>
    Friend Sub CloseDashboard()
        For Each OpenForm As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            OpenForm.Dispose()
        Next
        WindowsApplication1.My.MyProject.Forms.frmDashboard = Nothing
    End Sub

    ''' <summary>
    ''' Runs Answer on the first window of type T that opens (a modal dialog the job shows), polling from a timer.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(Answer As Action(Of T))
        Dim Poll As New Timer With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  Dim Shown As T = System.Windows.Forms.Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                  If Shown IsNot Nothing AndAlso Shown.Visible Then
                                      Poll.Stop()
                                      Answer(Shown)
                                  End If
                              End Sub
        Poll.Start()
    End Sub
End Module
