' Stand-in for Microsoft Word's automation objects (COM "Word.Application"): Application, Documents and
' Document with the members the program calls. Word is a whole host program and there is none here:
' PrintOut prints the document's text lines on the default printer.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    Public Interface _Application
        ReadOnly Property Documents As Documents
        Sub Quit()
    End Interface

    <ProgId("Word.Application")>
    Public Class Application
        Implements _Application

        Public ReadOnly Property Documents As Documents = New Documents() Implements _Application.Documents

        ''' <summary>
        ''' Quit does nothing in this stub, unlike Word, where it closes the Word application.
        ''' </summary>
        Public Sub Quit() Implements _Application.Quit
        End Sub
    End Class

    Public Class Documents
        ''' <summary>
        ''' Only the file name is taken here; Word's Documents.Open also accepts optional arguments
        ''' such as ReadOnly.
        ''' </summary>
        Public Function Open(FileName As Object) As Document
            Return New Document(CStr(FileName))
        End Function
    End Class

    Public Interface _Document
        Sub PrintOut()
        Sub Close()
    End Interface

    Public Class Document
        Implements _Document
        Private FileName As String

        Friend Sub New(FileName As String)
            If Not File.Exists(FileName) Then Throw New FileNotFoundException("'" & FileName & "' could not be found.", FileName)
            Me.FileName = FileName
        End Sub

        ' The text of a .docx is its paragraphs; any other file is printed as plain text.
        Public Sub PrintOut() Implements _Document.PrintOut
            Dim Lines As New List(Of String)
            If LCase(Path.GetExtension(FileName)) = ".docx" Then
                Using Zip = ZipFile.OpenRead(FileName)
                    Dim Body = XDocument.Load(Zip.GetEntry("word/document.xml").Open())
                    Dim W As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
                    For Each Para In Body.Descendants(W + "p")
                        Lines.Add(String.Concat(Para.Descendants(W + "t").Select(Function(t) t.Value)))
                    Next
                End Using
            Else
                Lines.AddRange(File.ReadAllLines(FileName))
            End If
            Dim LineNum As Integer = 0
            Using Doc As New PrintDocument(), TextFont As New Font("Courier New", 10)
                Doc.DocumentName = Path.GetFileName(FileName)
                AddHandler Doc.PrintPage, Sub(sender As Object, ev As PrintPageEventArgs)
                                              Dim y As Single = ev.MarginBounds.Top
                                              Do While LineNum < Lines.Count AndAlso y + TextFont.GetHeight(ev.Graphics) <= ev.MarginBounds.Bottom
                                                  ev.Graphics.DrawString(Lines(LineNum), TextFont, Brushes.Black, ev.MarginBounds.Left, y)
                                                  y = y + TextFont.GetHeight(ev.Graphics)
                                                  LineNum = LineNum + 1
                                              Loop
                                              ev.HasMorePages = LineNum < Lines.Count
                                          End Sub
                Doc.Print()
            End Using
        End Sub

        ''' <summary>
        ''' Close does nothing in this stub, unlike Word, where it closes the document.
        ''' </summary>
        Public Sub Close() Implements _Document.Close
        End Sub
    End Class

End Namespace
