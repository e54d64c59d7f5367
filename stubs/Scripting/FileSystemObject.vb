' Stand-in for the Windows Scripting Runtime's FileSystemObject (COM "Scripting.FileSystemObject") with
' its File and TextStream, members the program calls, over System.IO.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function GetFile(FilePath As String) As ScriptFile
            If Not System.IO.File.Exists(FilePath) Then Throw New FileNotFoundException("File not found", FilePath)
            Return New ScriptFile(FilePath)
        End Function

        Public Function FolderExists(FolderSpec As String) As Boolean
            Return Directory.Exists(FolderSpec)
        End Function

        ' Copies the folder with all it holds, replacing files of the same name.
        Public Sub CopyFolder(Source As String, Destination As String)
            Directory.CreateDirectory(Destination)
            For Each FileName As String In Directory.GetFiles(Source)
                System.IO.File.Copy(FileName, Path.Combine(Destination, Path.GetFileName(FileName)), True)
            Next
            For Each SubFolder As String In Directory.GetDirectories(Source)
                CopyFolder(SubFolder, Path.Combine(Destination, Path.GetFileName(SubFolder)))
            Next
        End Sub

        ' A name such as "rad1F2C3.tmp"; no file is made.
        Public Function GetTempName() As String
            Return "rad" & Hex(New Random().Next(&H10000, &HFFFFF)) & ".tmp"
        End Function
    End Class

    Public Class ScriptFile
        Private FilePath As String

        Friend Sub New(FilePath As String)
            Me.FilePath = FilePath
        End Sub

        Public ReadOnly Property DateLastModified As Date
            Get
                Return System.IO.File.GetLastWriteTime(FilePath)
            End Get
        End Property

        ' IOMode 1 is ForReading, the only mode the program uses; Format -1 (TristateTrue) reads
        ' Unicode, otherwise the system's default code page.
        Public Function OpenAsTextStream(Optional IOMode As Integer = 1, Optional Format As Integer = 0) As TextStream
            Return New TextStream(New StreamReader(FilePath, If(Format = -1, System.Text.Encoding.Unicode, System.Text.Encoding.Default)))
        End Function
    End Class

    Public Class TextStream
        Private Reader As StreamReader

        Friend Sub New(Reader As StreamReader)
            Me.Reader = Reader
        End Sub

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return Reader.Peek() < 0
            End Get
        End Property

        ' Reading past the end is an error, as with the COM object.
        Public Function ReadLine() As String
            If Reader.Peek() < 0 Then Throw New EndOfStreamException("Input past end of file")
            Return Reader.ReadLine()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

End Namespace
