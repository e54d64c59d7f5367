Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Resources
Imports System.Reflection

Partial Module GlobalFunctionsAndSubs
#Region " Text File Import Utility Stuff "
    ''' <summary>
    ''' Walks a delimited line field by field, finding each delimiter with GetNextDelimPos and
    ''' passing each field through StripQuotes; it returns True (-1 as a Short) once a field with a
    ''' value follows an empty first field, and otherwise returns the initial False (0).
    ''' </summary>
    Public Function CheckForHeaderLine(ByVal Linestr As String, ByVal TabChar As String) As Short

        CheckForHeaderLine = False

        ' An empty line skips the scan and returns False.
        If Not Linestr = "" Then
            Dim LastPos, NextPos, FieldNumber As Short
            Dim FieldValue As String
            Dim GotLastField, FieldCountGreaterThanOne As Short

            LastPos = 0

            GotLastField = 0

            FieldNumber = 0

            FieldValue = ""

            FieldCountGreaterThanOne = False

            Do Until GotLastField = True
                NextPos = GetNextDelimPos(LastPos + 1, Linestr, TabChar)

                FieldNumber = FieldNumber + 1

                ' A position not beyond LastPos means no further delimiter, so the rest of the
                ' line is the last field.
                If NextPos > LastPos Then
                    If NextPos - LastPos > 1 Then
                        ' Example: LastPos 3 and NextPos 7 take 3 characters starting at position
                        ' 4.
                        FieldValue = StripQuotes(Mid(Linestr, LastPos + 1, NextPos - LastPos - 1))
                    Else
                        FieldValue = ""
                    End If
                Else
                    FieldValue = StripQuotes(Mid(Linestr, LastPos + 1))

                    GotLastField = True
                End If

                ' Only the first field can set this flag.
                If FieldNumber = 1 And FieldValue = "" Then
                    FieldCountGreaterThanOne = True
                End If

                If ((FieldNumber > 1 And Not FieldValue = "") And FieldCountGreaterThanOne) Then
                    Return True
                End If

                LastPos = NextPos
            Loop
        End If
    End Function

#End Region
End Module
