' Stand-in for kernel32 GetPrivateProfileString / WritePrivateProfileString (their Declares in
' src/GlobalFunctionsAndSubs.vb and GlobalFunctionsAndSubs.ColumnDatesAndSorting.vb are fenced by ENGINE_DLL): Windows
' INI files read and written in place. Sections and keys match without regard to case or to the
' spaces around their names (a write keeps the names without them); a missing file, section or
' key gives the default; a write creates the file and the section and replaces or appends the key;
' a Nothing value deletes the key and a Nothing key the section.
Imports System.IO

Partial Module GlobalFunctionsAndSubs

    ' The file's lines; none when the file or its folder is missing, Nothing when it can't be read.
    Private Function ReadProfileLines(ByVal FileName As String) As List(Of String)
        Dim Lines As New List(Of String)
        Try
            If FileName <> "" Then Lines.AddRange(File.ReadAllLines(FileName, Text.Encoding.Default))
        Catch ex As FileNotFoundException
        Catch ex As DirectoryNotFoundException
        Catch ex As Exception
            Return Nothing
        End Try
        Return Lines
    End Function

    ' Line index of the [Section] header, -1 when missing.
    Private Function ProfileSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        Dim i, e As Integer
        Dim t As String
        For i = 0 To Lines.Count - 1
            t = Lines(i).Trim
            e = t.IndexOf("]"c)
            If t.StartsWith("[") And e > 0 Then
                If String.Equals(t.Substring(1, e - 1).Trim, Trim(Section), StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    ' Index of the line after the section's last line.
    Private Function ProfileSectionEnd(ByVal Lines As List(Of String), ByVal s As Integer) As Integer
        Dim i As Integer = s + 1
        Do While i < Lines.Count AndAlso Not Lines(i).TrimStart.StartsWith("[")
            i += 1
        Loop
        Return i
    End Function

    ' Line index of Key= within the section starting at s, -1 when missing.
    Private Function ProfileKey(ByVal Lines As List(Of String), ByVal s As Integer, ByVal Key As String) As Integer
        Dim i, e As Integer
        For i = s + 1 To ProfileSectionEnd(Lines, s) - 1
            e = Lines(i).IndexOf("="c)
            If e > 0 AndAlso String.Equals(Lines(i).Substring(0, e).Trim, Trim(Key), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ' Copies the value (or the default) and a NUL into lpReturnedString, at most nSize - 1
    ' characters, and returns the number of characters copied.
    Private Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim Value As String = If(lpDefault, "")
        Dim Lines As List(Of String) = ReadProfileLines(lpFileName)
        If Lines Is Nothing Then Lines = New List(Of String)
        Dim s As Integer = ProfileSection(Lines, lpApplicationName)
        Dim k As Integer = -1
        If s >= 0 Then k = ProfileKey(Lines, s, lpKeyName)
        If k >= 0 Then
            Value = Lines(k).Substring(Lines(k).IndexOf("="c) + 1).Trim
            If Value.Length >= 2 AndAlso (Value.StartsWith("""") And Value.EndsWith("""") Or Value.StartsWith("'") And Value.EndsWith("'")) Then
                Value = Value.Substring(1, Value.Length - 2)
            End If
        End If
        If nSize < 1 Then Return 0
        Value = Left(Value, nSize - 1)
        EncoreFunctions.PutCString(lpReturnedString, Value, nSize)
        Return Len(Value)
    End Function

    ' Returns non-zero on success.
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Or lpFileName = "" Then Return 0
        lpApplicationName = Trim(lpApplicationName)
        If lpKeyName IsNot Nothing Then lpKeyName = Trim(lpKeyName)
        Dim Lines As List(Of String) = ReadProfileLines(lpFileName)
        If Lines Is Nothing Then Return 0
        Dim s As Integer = ProfileSection(Lines, lpApplicationName)
        Dim k, i As Integer
        If s < 0 Then
            If lpKeyName Is Nothing Or lpString Is Nothing Then Return 1
            Lines.Add("[" & lpApplicationName & "]")
            Lines.Add(lpKeyName & "=" & lpString)
        ElseIf lpKeyName Is Nothing Then
            Lines.RemoveRange(s, ProfileSectionEnd(Lines, s) - s)
        Else
            k = ProfileKey(Lines, s, lpKeyName)
            If lpString Is Nothing Then
                If k >= 0 Then Lines.RemoveAt(k)
            ElseIf k >= 0 Then
                Lines(k) = lpKeyName & "=" & lpString
            Else
                ' After the section's last non-blank line.
                i = ProfileSectionEnd(Lines, s)
                Do While i - 1 > s AndAlso Lines(i - 1).Trim = ""
                    i -= 1
                Loop
                Lines.Insert(i, lpKeyName & "=" & lpString)
            End If
        End If
        Try
            File.WriteAllBytes(lpFileName, Text.Encoding.Default.GetBytes(String.Join(vbCrLf, Lines) & vbCrLf))
        Catch ex As Exception
            Return 0
        End Try
        Return 1
    End Function
End Module
