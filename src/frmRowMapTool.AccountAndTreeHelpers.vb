Option Compare Text
Imports Microsoft.Office.Interop

Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the slot where GLStr was stored. For example, with NumRowNames 10, GlobLastPLRowNum
    ''' 6 and DoingPL nonzero, the count becomes 11 and the last PL row becomes 7. Slots 7..10 move
    ''' up to 8..11, and GLStr lands in 7, so the return value is 7. Balance-sheet adds go to the
    ''' new last slot.
    ''' </summary>
    Public Function AddQBAccountToEnd(GLStr As String, DoingPL As Integer) As Integer

        NumRowNames = NumRowNames + 1
        ReDim Preserve GLRowNames(NumRowNames)
        ReDim Preserve GLRowDesc(NumRowNames)
        ReDim Preserve GLMappedTo(NumRowNames)
        ReDim Preserve GLOmitted(NumRowNames)

        If DoingPL Then ' add row at end of PL
            GlobLastPLRowNum = GlobLastPLRowNum + 1
            ' Walks downward so that each entry is copied before it is overwritten. GLMappedTo and
            ' GLOmitted are not moved by this loop.
            For k = NumRowNames To (GlobLastPLRowNum + 1) Step -1
                GLRowNames(k) = GLRowNames(k - 1)
                GLRowDesc(k) = GLRowDesc(k - 1)
            Next k
            BSStart = BSStart + 1
            GLRowNames(GlobLastPLRowNum) = GLStr
            GLRowDesc(GlobLastPLRowNum) = ""
            AddQBAccountToEnd = GlobLastPLRowNum
        Else
            GLRowNames(NumRowNames) = GLStr
            GLRowDesc(NumRowNames) = ""
            AddQBAccountToEnd = NumRowNames
        End If

        ' Assigning True to a Short stores -1.
        AddedQBAccount = True

    End Function

    ''' <summary>
    ''' Returns 0 when RowName is absent or the list is empty, so 0 serves as "not found". If
    ''' ItemNum lies in the PL block, for example 3 with GlobLastPLRowNum 7, only slots 3..7 are
    ''' searched. Otherwise, for example 9, only the balance-sheet slots 8..NumRowNames are
    ''' searched. Option Compare Text makes the match case-insensitive.
    ''' </summary>
    Private Function GetArrayIndex(RowName As String, ItemNum As Integer) As Integer

        Dim J As Integer
        Dim TempIndex As Integer

        TempIndex = 0
        If NumRowNames > 0 Then
            If ItemNum <= GlobLastPLRowNum And ItemNum <= UBound(GLRowNames) Then
                For J = ItemNum To GlobLastPLRowNum
                    If RowName = GLRowNames(J) Then
                        TempIndex = J
                        Exit For
                    End If
                Next
            Else
                For J = GlobLastPLRowNum + 1 To NumRowNames
                    If RowName = GLRowNames(J) Then
                        TempIndex = J
                        Exit For
                    End If
                Next
            End If
        End If
        GetArrayIndex = TempIndex

    End Function

    ''' <summary>
    ''' Returns -1 (True) or 0 as an Integer. RowNum 0 or less, or a class value of 0 or less,
    ''' always yields 0.
    ''' </summary>
    Public Function CanBeImported(hMatrix As Int64, RowNum As Integer) As Integer

        Dim TempRowClass, CanImport As Integer
        Dim RowClassName As String

        ' The 20-space buffer is passed with its length so RCGetClassName has room to write the
        ' name.
        RowClassName = Space(20)
        CanImport = False
        If RowNum > 0 Then
            TempRowClass = RCGetRowClass(hMatrix, RowNum, 1)
            If TempRowClass > 0 Then
                RCGetClassName(hMatrix, 1, TempRowClass, RowClassName, 20)
                ' Only the first eight characters count, and Option Compare Text ignores case, so
                ' "importPLx" matches too.
                If Mid(RowClassName, 1, 8) = "ImportPL" Or Mid(RowClassName, 1, 8) = "ImportBS" Or Mid(RowClassName, 1, 8) = "ImportOt" Or Mid(RowClassName, 1, 8) = "ImportSa" Then
                    CanImport = True
                End If
            End If
        End If
        CanBeImported = CanImport

    End Function

    ''' <summary>
    ''' Anything other than an ImportPL or ImportBS class gives "Other", including a row that is not
    ''' found in hMatrixSales and the ImportOt and ImportSa classes.
    ''' </summary>
    Public Function GetClassType(RowName As String) As String
        Dim XLRow As Short
        Dim TempRowClass As Integer
        Dim RowClassName As String

        RowClassName = Space(20)
        GetClassType = "Other"
        XLRow = GetRowNum(hMatrixSales, RowName)
        If XLRow > 0 Then
            TempRowClass = RCGetRowClass(hMatrixSales, XLRow, 1)
            If TempRowClass > 0 Then
                RCGetClassName(hMatrixSales, 1, TempRowClass, RowClassName, 20)
                If Mid(RowClassName, 1, 8) = "ImportPL" Then
                    GetClassType = "PL"
                ElseIf Mid(RowClassName, 1, 8) = "ImportBS" Then
                    GetClassType = "BS"
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Depth-first and preorder: a node is checked before its children, and the search stops at the
    ''' first case-insensitive match of n.Text. It returns -1 on a hit and 0 otherwise.
    ''' </summary>
    Private Function PrintRecursive(n As TreeNode, NodeStr As String) As Short
        Dim aNode As TreeNode

        If NodeStr = n.Text Then
            PrintRecursive = True
            Exit Function
        End If
        PrintRecursive = False
        For Each aNode In n.Nodes
            If PrintRecursive(aNode, NodeStr) = True Then
                PrintRecursive = True
                Exit Function
            End If
        Next aNode
        Exit Function

    End Function

    ''' <summary>
    ''' Returns 0 for an empty tree. Otherwise each root and its subtree is searched in order until
    ''' the first match.
    ''' </summary>
    Public Function NodeExists(TreeConsol As TreeView, NodeStr As String) As Short
        Dim aNode As TreeNode

        NodeExists = False
        For Each aNode In TreeConsol.Nodes
            If PrintRecursive(aNode, NodeStr) = True Then
                NodeExists = True
                Exit Function
            End If
        Next aNode
        Exit Function

    End Function

    ''' <summary>
    ''' With InitAction "Clear" the list is emptied first. Otherwise names are appended, and the
    ''' arrays are rebuilt from the whole list, including earlier entries.
    ''' </summary>
    Private Sub LoadSDailyStatsRownameFile(FileName As String, WS As String, InitAction As String)
        Dim i As Integer
        Dim RowNameCol As Short
        Dim RowNameFromXLS As String
        Dim SRowName As String
        Dim BlankCount As Short

        Dim oExcel As Object
        Dim oBook As Object
        Dim oBooks As Object
        Dim oSheet As Object
        Dim RowName As Excel.Range

        BlankCount = 0
        If FileName <> "" AndAlso FileExists(FileName) Then
            If InitAction = "Clear" Then
                listQBRowNames.Items.Clear()
            End If

            oExcel = CreateObject("Excel.Application")
            Try
            oBooks = oExcel.Workbooks
            oBook = oBooks.Open(FileName)

            If WS = "" Then
                ' Moves left from column 256 of row 1 to find the last filled header column.
                RowNameCol = oExcel.ActiveSheet.Cells(1, 256).End(Excel.XlDirection.xlToLeft).Column
            Else
                oSheet = oExcel.Worksheets(WS)
                RowNameCol = oSheet.Cells(1, 256).End(Excel.XlDirection.xlToLeft).Column
            End If

            i = 1
            ' Reading stops after five consecutive blank or error cells, or past the last header
            ' column. Blanks are not added, so the list can hold fewer names than RowNameCol.
            While BlankCount < 5 And i <= RowNameCol
                If WS = "" Then
                    RowName = oExcel.ActiveSheet.Cells(1, i)
                Else
                    RowName = oSheet.Cells(1, i)
                End If
                If oExcel.WorksheetFunction.IsError(RowName) Then
                    RowNameFromXLS = ""
                Else
                    RowNameFromXLS = RowName.Value
                End If
                If Len(RowNameFromXLS) > 0 Then
                    RowNameFromXLS = Trim(RowNameFromXLS)
                End If

                If RowNameFromXLS = "" Then
                    BlankCount = BlankCount + 1
                Else
                    BlankCount = 0
                    SRowName = RowNameFromXLS
                    listQBRowNames.Items.Add(SRowName)
                End If

                i = i + 1
            End While

            Finally
            ' Turning alerts off lets the workbooks close without a save prompt before Excel
            ' quits.
            oExcel.DisplayAlerts = False
            oExcel.Workbooks.Close()
            oExcel.Application.Quit()
            End Try
            oExcel = Nothing

            NumRowNames = listQBRowNames.Items.Count
            If NumRowNames > 0 Then
                ReDim Preserve GLRowNames(NumRowNames)
                ReDim Preserve GLRowDesc(NumRowNames)
                ReDim Preserve GLMappedTo(NumRowNames)
                ReDim Preserve GLOmitted(NumRowNames)

                ' The list is 0-based and the arrays are 1-based, so item i-1 fills slot i. Each
                ' description starts as a copy of its name.
                For i = 1 To NumRowNames
                    GLRowNames(i) = listQBRowNames.Items.Item(i - 1).ToString
                    GLRowDesc(i) = GLRowNames(i)
                    GLMappedTo(i) = ""
                    GLOmitted(i) = False
                Next
                ReDim TempRank(NumRowNames)
                For i = 1 To NumRowNames
                    TempRank(i) = i
                Next i
                ShellSortStringArray(GLRowDesc, TempRank)
            End If
        End If

    End Sub

End Class
