Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Windows.Forms

Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds TreeView1 from the rows of hMatrix. Each row goes under a root chosen by the first
    ''' 8 characters of its level-1 class name, and rows with class 0 are skipped. Nodes are always
    ''' added to SelectedNode, so each root is selected before its loop fills it. A nonzero DoingAll
    ''' instead lists every row under one Other Data Items root. GetMap later indexes the
    ''' second-level nodes built here.
    ''' </summary>
    Private Sub LoadMappedToVariables(ByVal hMatrix As Integer, ByVal MapType As String, ByVal DoingAll As Integer)
        Dim k As Short, i As Short
        Dim NumRows As Short, j As Short, hSubMatrix As Integer
        Dim ClassNameStr As String
        Dim SubClassNameStr As String
        Dim OptionStr As String
        Dim RowName As String
        Dim TempNode As TreeNode
        Dim BSStr As String
        Dim OthStr As String


        ' RCGetClassName is passed these strings with a length of 20, so they are sized to 20
        ' characters before the first call.
        ClassNameStr = Space(20)
        SubClassNameStr = Space(20)

        NumPLs = 0
        NumBSs = 0

        ' The value returned for dimension 1 is used as the row count, and rows are addressed 1 to
        ' NumRows.
        NumRows = GetMatrixMetrics(hMatrix, 1)
        TreeView1.Nodes.Clear()

        If DoingAll Then
            OptionStr = "Other Data Items"
        Else
            OptionStr = "Income Statement"
        End If

        TempNode = New TreeNode(OptionStr)
        TreeView1.Nodes.Add(TempNode)
        TreeView1.SelectedNode = TempNode
        PLIndex = TempNode.Index
        TempNode.Expand()

        If DoingAll Then
            For i = 1 To NumRows
                RowName = GetAPIString(GetRowName(hMatrix, i, 1))
                ' Option Compare Text makes this match case-insensitive, and rows after the match
                ' are never listed.
                If RowName = "ImportPL 001" Then Exit Sub 'quit at the first pl with no mapping
                TreeView1.SelectedNode.Nodes.Add(RowName)
            Next
            Exit Sub
        End If

        ' First of two income-statement passes. Rows whose subclass starts with "Sales" are added
        ' here, so they come first under Income Statement. For example, class "ImportPL", subclass
        ' "Sales Retail" is added in this pass.
        For i = 1 To NumRows
            k = RCGetRowClass(hMatrix, i, 1)
            j = RCGetRowClass(hMatrix, i, 2)
            If k > 0 Then
                RowName = GetAPIString(GetRowName(hMatrix, i, 1))
                RCGetClassName(hMatrix, 1, k, ClassNameStr, 20)
                SubClassNameStr = "                   "
                If j > 0 Then
                    RCGetClassName(hMatrix, 2, j, SubClassNameStr, 20)
                    If Mid(ClassNameStr, 1, 8) = "ImportPL" And Mid(SubClassNameStr, 1, 5) = "Sales" Then
                        TreeView1.SelectedNode.Nodes.Add(RowName)
                        NumPLs = NumPLs + 1
                    End If
                End If
            End If
        Next i

        ' The second pass takes the remaining ImportPL rows, including those with no subclass (j =
        ' 0). Together the two passes add each ImportPL row exactly once.
        For i = 1 To NumRows
            k = RCGetRowClass(hMatrix, i, 1)
            j = RCGetRowClass(hMatrix, i, 2)
            If k > 0 Then
                RowName = GetAPIString(GetRowName(hMatrix, i, 1))
                RCGetClassName(hMatrix, 1, k, ClassNameStr, 20)
                SubClassNameStr = "                   "
                If j > 0 Then RCGetClassName(hMatrix, 2, j, SubClassNameStr, 20)
                If Mid(ClassNameStr, 1, 8) = "ImportPL" And Not Mid(SubClassNameStr, 1, 5) = "Sales" Then
                    NumPLs = NumPLs + 1
                    TreeView1.SelectedNode.Nodes.Add(RowName)
                End If
            End If
        Next i

        'do bs
        BSStr = "Balance Sheet"
        TempNode = New TreeNode(BSStr)
        TreeView1.Nodes.Add(TempNode)
        TreeView1.SelectedNode = TempNode
        BSIndex = TempNode.Index
        TempNode.Expand()

        For i = 1 To NumRows
            k = RCGetRowClass(hMatrix, i, 1)
            If k > 0 Then
                RowName = GetAPIString(GetRowName(hMatrix, i, 1))
                ClassNameStr = "                   "
                RCGetClassName(hMatrix, 1, k, ClassNameStr, 20)
                If Mid(ClassNameStr, 1, 8) = "ImportBS" Then
                    TreeView1.SelectedNode.Nodes.Add(RowName)
                    NumBSs = NumBSs + 1
                End If
            End If
        Next i

        'do oth

        OthStr = "Other Data Items"
        TempNode = New TreeNode(OthStr)
        TreeView1.Nodes.Add(TempNode)
        TreeView1.SelectedNode = TempNode
        OthIndex = TempNode.Index
        TempNode.Expand()

        ' For DailyStats the date indicator becomes the first node under Other Data Items. GetMap
        ' attaches accounts mapped to GlobDateIndicatorStr to this node.
        If MapType = "DailyStats" Then
            TreeView1.SelectedNode.Nodes.Add(GlobDateIndicatorStr)
        End If

        For i = 1 To NumRows
            k = RCGetRowClass(hMatrix, i, 1)
            If k > 0 Then
                RowName = GetAPIString(GetRowName(hMatrix, i, 1))
                RCGetClassName(hMatrix, 1, k, ClassNameStr, 20)
                If Mid(ClassNameStr, 1, 8) = "ImportOt" Then
                    TreeView1.SelectedNode.Nodes.Add(RowName)
                End If
            End If
        Next i
        'just do pl & bs & other
    End Sub
    ''' <summary>
    ''' Writes the mapping to the INI file FileName in three sections. GLRowMapping holds the counts
    ''' plus the name, target and omitted flag for each slot from 1 to NumRowNames. Version holds a
    ''' fixed value. FileFormat describes the import layout for the checked button. GetMap reads
    ''' back the same keys. Nothing is written when NumRowNames is 0. GLobImportType is updated as a
    ''' side effect.
    ''' </summary>
    Public Sub SaveMap(ByVal FileName As String)
        Dim i As Integer
        Dim n1 As String
        Dim ConvSignStr As String
        Dim n3 As String
        Dim ColName As Short
        Dim ColDesc As Short
        Dim FirstCol As Short
        Dim NumHeads As Short
        Dim AddWhich As Short

        ' For QuickBooks and Other, ColName, ColDesc, FirstCol and NumHeads are never assigned, so
        ' they are written as 0. ConvertSign is written empty for QuickBooks, DailyStats and
        ' Other.
        ConvSignStr = ""
        If (NumRowNames <> 0) Then
            If optQuickBooks.Checked Then
                GLobImportType = "QB"
                ' The value assigned to n3 is written as MultiMonths, and AddWhich is written as
                ' DateRow.
                n3 = "Y"
                AddWhich = 1
            ElseIf optMas90.Checked Then
                GLobImportType = "MAS90"
                n3 = "N"
                AddWhich = 0
                ColName = 1
                ColDesc = 2
                FirstCol = 3
                NumHeads = 1
                ConvSignStr = "Y"

            ElseIf optSage.Checked Then
                ' "SAGE" is written here, but GetMap still matches it against "Sage" because
                ' Option Compare Text makes the comparison case-insensitive.
                GLobImportType = "SAGE"
                n3 = "N"
                AddWhich = 0
                ColName = 1
                ColDesc = 2
                FirstCol = 3
                NumHeads = 1
                ConvSignStr = "N"
            ElseIf optDailyStats.Checked Then
                GLobImportType = "DailyStats"
                n3 = "Y"
                AddWhich = 1
                ColName = 0
                ColDesc = 0
                FirstCol = 1
                NumHeads = 1

            Else
                GLobImportType = "Other"
                n3 = "e"
                AddWhich = 1
            End If


            n1 = "GLRowMapping"

            ' GetMap uses LastPLItem to split saved lines into the income-statement part (lines up
            ' to that number) and the rest.
            WriteINIString(FileName, n1, "NumItems", Format(NumRowNames, ""))
            WriteINIString(FileName, n1, "LastPLItem", Format(GlobLastPLRowNum, ""))
            ' GLRowNames, GLMappedTo and GLOmitted are read as 1-based arrays with at least
            ' NumRowNames entries.
            For i = 1 To NumRowNames
                WriteINIString(FileName, n1, "GLLine" & Format(i, ""), GLRowNames(i))
                WriteINIString(FileName, n1, "MappedTo" & Format(i, ""), GLMappedTo(i))
                ' Any nonzero value counts as omitted, and GetMap stores -1 for "Yes".
                If (GLOmitted(i) = 0) Then
                    WriteINIString(FileName, n1, "Omitted" & Format(i, ""), "No")
                Else
                    WriteINIString(FileName, n1, "Omitted" & Format(i, ""), "Yes")
                End If
            Next i
            n1 = "Version"
            WriteINIString(FileName, n1, "SWVersion", "2021")

            n1 = "FileFormat"
            WriteINIString(FileName, n1, "FileType", GLobImportType)
            WriteINIString(FileName, n1, "ColumnWithGLAccts", Format(ColName, ""))
            WriteINIString(FileName, n1, "ColumnWithGLDescs", Format(ColDesc, ""))
            WriteINIString(FileName, n1, "FirstDataCol", Format(FirstCol, ""))
            WriteINIString(FileName, n1, "NumHeaderLines", Format(NumHeads, ""))
            WriteINIString(FileName, n1, "MultiMonths", n3)
            WriteINIString(FileName, n1, "DateRow", Format(AddWhich, ""))
            WriteINIString(FileName, n1, "ConvertSign", ConvSignStr)

        End If
    End Sub

    ''' <summary>
    ''' Binary search over data as seen through the permutation TVRankNum. data(TVRankNum(1..n))
    ''' must be in ascending order under the case-insensitive comparison used here, and slot 0 is
    ''' ignored. The function returns the position in TVRankNum, not in data, or -1 if the value is
    ''' absent. Example: data(1..3) = "Rent","Cash","Sales" with TVRankNum(1..3) = 2,1,3. Searching
    ''' "Rent" starts with left = 1 and right = 3, so middle = 2, and data(TVRankNum(2)) = data(1) =
    ''' "Rent", which returns 2.
    ''' </summary>
    Private Function FindNodeRankNum(ByVal data() As String, ByVal value As String, ByVal TVRankNum() As Short) As Integer
        Dim left As Integer
        Dim right As Integer
        Dim middle As Integer

        FindNodeRankNum = -1
        left = 1
        ' With only slot 0 present, right is 0, the loop never runs, and the result stays -1.
        right = data.Length - 1
        middle = 0
        Do While left <= right
            ' This gives the same midpoint as (left + right) \ 2 without adding the two ends.
            middle = left + ((right - left) \ 2)
            If value = data(TVRankNum(middle)) Then
                FindNodeRankNum = middle
                Exit Function
            ElseIf value < data(TVRankNum(middle)) Then
                right = middle - 1
            Else
                left = middle + 1
            End If

        Loop


    End Function
    ''' <summary>
    ''' Loads a saved mapping onto the tree that LoadMappedToVariables built. It sets the
    ''' import-type buttons from FileType, clears the mapping arrays, and indexes the tree's
    ''' second-level nodes by name. Then, for each saved line, it finds or adds the GL account slot
    ''' and stores its target and omitted flag. Mapped, non-omitted accounts are added as child
    ''' nodes under the matching row. When MergeStr is "Merge", accounts not already present are
    ''' skipped rather than added.
    ''' </summary>
    Private Sub GetMap(ByVal FileName As String, ByVal hMatrix As Integer, ByVal MergeStr As String)
        Dim AccountName As String
        Dim SubClass As String
        Dim HDIndex As Short
        Dim INIIndex As Short
        Dim n1, n2, n3, n4 As String
        Dim ColName As Short
        Dim ColDesc As Short
        Dim FirstCol As Short
        Dim NumHeads As Short
        Dim PLAdd As Boolean
        Dim rowi As Short
        Dim ColNameRow As Short
        Dim LastPlRowNum As Short
        Dim ItemName As String
        Dim GLMappedRowNum As Short
        Dim ParentCount As Integer = 0
        Dim SubCount As Integer = 0
        Dim PHIndex(0) As Integer
        Dim SUBIndex(0) As Integer
        Dim STName(0) As String
        Dim RankNum(0) As Short
        Dim RowCount As Integer
        Dim RowIndex As Integer = 0
        Dim Pnode As TreeNode

        n1 = "FileFormat"
        ' A missing or unrecognised FileType falls through to QuickBooks.
        GLobImportType = ReadINIString(n1, "FileType", FileName, INIIndex)
        If GLobImportType = "Other" Then
            optQuickBooks.Checked = False
            optMas90.Checked = False
            optOther.Checked = True
            optSage.Checked = False
            optDailyStats.Checked = False
        ElseIf GLobImportType = "MAS90" Then
            optQuickBooks.Checked = False
            optMas90.Checked = True
            optOther.Checked = False
            optSage.Checked = False
            optDailyStats.Checked = False
        ElseIf GLobImportType = "Sage" Then
            optQuickBooks.Checked = False
            optMas90.Checked = False
            optOther.Checked = False
            optSage.Checked = True
            optDailyStats.Checked = False
        ElseIf GLobImportType = "DailyStats" Then
            optQuickBooks.Checked = False
            optMas90.Checked = False
            optOther.Checked = False
            optSage.Checked = False
            optDailyStats.Checked = True
        Else
            optQuickBooks.Checked = True
            optMas90.Checked = False
            optOther.Checked = False
            optSage.Checked = False
            optDailyStats.Checked = False
        End If
        n1 = "GLRowMapping"

        n2 = ReadINIString(n1, "NumItems", FileName, INIIndex)
        ' This default applies only when NumItems is absent. Otherwise a missing LastPLItem gives
        ' 0, and every saved line is then treated as balance-sheet or other.
        LastPlRowNum = GlobLastPLRowNum
        AddedQBAccount = 0

        ' An empty NumItems means the file has no GLRowMapping data, so the arrays and the tree
        ' are left as they are.
        If Not n2 = "" Then
            Me.Text = "Map Rows: " & FileName
            ' CShort throws if NumItems is not numeric.
            ColNameRow = CShort(n2)
            'GlobLastPLRowNum = adding this for dialy stats mapfile
            n2 = ReadINIString(n1, "LastPLItem", FileName, INIIndex)
            If Not n2 = "" Then
                LastPlRowNum = CShort(n2)
            Else
                LastPlRowNum = 0
            End If
            'coding this in for the integrity check which changes but can be changed for files with errors in row names
            If GlobMappingAfterErrors Then
                ReDim GLMappedTo(ColNameRow)
                ReDim GLOmitted(ColNameRow)
            Else
                For rowi = 1 To NumRowNames
                    GLOmitted(rowi) = 0
                    GLMappedTo(rowi) = ""
                Next rowi
            End If
            ' Taken from the global, not from LastPLItem. For example, GlobLastPLRowNum 40 gives
            ' BSStart 41.
            BSStart = GlobLastPLRowNum + 1

            'create info for rankfind()
            For Each Pnode In TreeView1.Nodes
                SubCount = 0
                For Each Node As TreeNode In Pnode.Nodes

                    AccountName = Node.Text
                    ParentCount = ParentCount + 1

                    ReDim Preserve PHIndex(ParentCount)
                    ReDim Preserve SUBIndex(ParentCount)
                    ReDim Preserve STName(ParentCount)

                    PHIndex(ParentCount) = RowIndex
                    SUBIndex(ParentCount) = SubCount
                    STName(ParentCount) = AccountName
                    SubCount = SubCount + 1
                Next Node
                ' RowIndex advances once per root, so it matches that root's index in
                ' TreeView1.Nodes.
                RowIndex = RowIndex + 1
            Next

            'set rownamerank 

            ReDim RankNum(ParentCount)
            ' RankNum starts as the identity, 1 to ParentCount, before ShellSortStringArray is
            ' called with STName and RankNum.
            For rowi = 1 To ParentCount
                RankNum(rowi) = rowi
            Next

            Call ShellSortStringArray(STName, RankNum)

            For rowi = 1 To ColNameRow
                n2 = ReadINIString(n1, "GLLine" & Format(rowi, ""), FileName, INIIndex)
                n3 = ReadINIString(n1, "MappedTo" & Format(rowi, ""), FileName, INIIndex)
                n4 = ReadINIString(n1, "Omitted" & Format(rowi, ""), FileName, INIIndex)
                ' Saved lines up to LastPlRowNum are income-statement accounts. They are looked up
                ' with start value 1, and later lines with BSStart.
                If rowi <= LastPlRowNum Then
                    HDIndex = CShort(GetArrayIndex(n2, 1))
                Else
                    HDIndex = CShort(GetArrayIndex(n2, BSStart))
                End If

                ' HDIndex 0 means the account was not found. Unless merging, AddQBAccountToEnd
                ' supplies a slot, with -1 for income-statement lines and 0 otherwise.
                If HDIndex = 0 And Not MergeStr = "Merge" Then
                    If rowi <= LastPlRowNum Then
                        HDIndex = CShort(AddQBAccountToEnd(n2, -1))
                    Else
                        HDIndex = CShort(AddQBAccountToEnd(n2, 0))
                    End If
                End If
                GLMappedRowNum = CShort(GetRowNum(hMatrix, n3))
                If HDIndex > 0 Then
                    ' A target is kept only if CanBeImported accepts its row or it is the date
                    ' indicator. Clearing n3 also prevents a tree node from being added below.
                    If CanBeImported(hMatrix, GLMappedRowNum) = True Or n3 = GlobDateIndicatorStr Then
                        GLMappedTo(HDIndex) = n3
                    Else
                        n3 = ""
                        GLMappedTo(HDIndex) = ""
                    End If
                    ' An omitted account also marks, as -1, any positive index that GetArrayIndex
                    ' returns for the same name with HDIndex + 1. This happens only when HDIndex
                    ' is below GlobLastPLRowNum.
                    If n4 = "Yes" Then
                        GLOmitted(HDIndex) = -1
                        Dim SecondHalfRowIndex As Short
                        SecondHalfRowIndex = 0
                        If HDIndex < GlobLastPLRowNum Then
                            SecondHalfRowIndex = CShort(GetArrayIndex(n2, HDIndex + 1))

                        End If
                        If SecondHalfRowIndex > 0 Then GLOmitted(SecondHalfRowIndex) = -1

                    Else
                        GLOmitted(HDIndex) = 0
                    End If

                    'add pl nodes if exist in maptofile
                    If n3 <> "" And GLOmitted(HDIndex) = 0 Then
                        If rowi <= LastPlRowNum Then
                            PLAdd = True
                        Else
                            PLAdd = False
                        End If
                        If n3 = GlobDateIndicatorStr Then
                            ItemName = n3
                        Else


                            ' The row number was found in hMatrix but its name is read from
                            ' hMatrixSales. Load builds the tree from hMatrixSales.
                            ItemName = GetAPIString(GetRowName(hMatrixSales, GLMappedRowNum, 1))
                        End If

                        ' Positions start at 1, so only -1 can mean no match.
                        RowCount = FindNodeRankNum(STName, ItemName, RankNum)
                        If RowCount > 0 Then
                            ' The found row node becomes SelectedNode and is used as the parent
                            ' for the account node. This changes the user's selection as a side
                            ' effect.
                            TreeView1.SelectedNode = TreeView1.Nodes.Item(PHIndex(RankNum(RowCount))).Nodes(SUBIndex(RankNum(RowCount)))
                            ' Income-statement lines attach only under Income Statement rows, and
                            ' all other lines only under the other roots. If the matched row sits
                            ' in the other group, no node is added.
                            If PLAdd Then
                                If TreeView1.SelectedNode.Parent.Text = "Income Statement" Then
                                    TreeView1.SelectedNode.Nodes.Add(n2)
                                End If
                            Else
                                If Not TreeView1.SelectedNode.Parent.Text = "Income Statement" Then
                                    TreeView1.SelectedNode.Nodes.Add(n2)
                                End If
                            End If

                        End If

                    End If
                End If
            Next rowi
        ElseIf GlobDoingModelToModel Then
            Me.Text = "Map Rows: " & FileName
        Else
            Me.Text = "Map Rows: [New rowmap]"
        End If
        ' Compares with -1, so the list is refilled from GLRowNames only when AddedQBAccount holds
        ' -1.
        If AddedQBAccount = True Then
            listQBRowNames.Items.Clear()
            For rowi = 1 To NumRowNames
                listQBRowNames.Items.Add(GLRowNames(rowi))
            Next rowi
        End If
    End Sub

    Private Sub frmRowMapTool_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the save prompt keeps the form open.
        If RMNeedToSave() Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Asks the user about unsaved changes only when the flag holds -1. Yes saves to
    ''' GlobRowMapFileName, No discards the changes, and Cancel keeps the flag set. The returned
    ''' flag is True only when the close should be stopped.
    ''' </summary>
    Private Function RMNeedToSave() As Boolean
        Dim result As DialogResult
        If NeedToSaveRowMap = True Then
            result = MessageBox.Show("Rowmap file has been changed.  Save changes?", "Need to Save Rowmap File", _
                                      MessageBoxButtons.YesNoCancel)
            If result = DialogResult.Yes Then
                Cursor.Current = Cursors.WaitCursor
                Call SaveMap(GlobRowMapFileName)
                Cursor.Current = Cursors.Default
                NeedToSaveRowMap = False
            ElseIf result = DialogResult.Cancel Then
                NeedToSaveRowMap = True
            Else
                NeedToSaveRowMap = False
            End If
        End If
        RMNeedToSave = NeedToSaveRowMap
    End Function

    ''' <summary>
    ''' Fills the form from the global settings. It shows a logo, builds the three-group tree from
    ''' hMatrixSales with the date-indicator node, and copies file and sheet names into the
    ''' controls. It then sets the import-type buttons for the tier and lists columns 1 to
    ''' LastProjMon in comboMonthYear.
    ''' </summary>
    Private Sub frmRowMapTool_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim ModelLogoFileName As String
        ModelLogoFileName = ""
        DoneLoad = False
        Cursor.Current = Cursors.WaitCursor

        If GlobUseTeamLogo = "Yes" Then
            If FileExists(GlobAlmaLogoFileName) Then
                If FileExists(GlobAlmaLogoFileName) Then
                    pictModelLogo.Load(GlobAlmaLogoFileName)
                End If
            End If
        Else
            ModelLogoFileName = GetModelLogoFileName(GlobModelName)
            If FileExists(ModelLogoFileName) = True Then
                pictModelLogo.ImageLocation = ModelLogoFileName
            End If
        End If

        ' Always builds the three-group layout with DailyStats, so the date indicator node is
        ' present whatever the import type.
        Call LoadMappedToVariables(hMatrixSales, "DailyStats", False)

        CSVChanged = True
        RowMapChanged = False
        txtPLFileName.Text = GlobPLImportFile
        txtBSFileName.Text = GlobBSImportFile
        txtRowMapFileName.Text = GlobRowMapFileName
        comboPLWorkSheet.Text = GlobPLWorkSheetName
        comboBSWorksheet.Text = GlobBSWorkSheetName
        lblBSFileNameMain.Text = GlobBSImportFile
        lblPLDataFileNameMain.Text = GlobPLImportFile


        ' The FREE tier forces QuickBooks and hides the other types and the month picker. Other
        ' tiers hide only the DailyStats button, though GLobImportType can still check it.
        If SWTier = "FREE" Then
            optQuickBooks.Checked = True
            optMas90.Visible = False
            optOther.Visible = False
            optSage.Visible = False
            optDailyStats.Visible = False

            lblImportMonth.Visible = False
            comboMonthYear.Visible = False
        Else

            optDailyStats.Visible = False

            If (GLobImportType = "Other") Then
                optQuickBooks.Checked = False
                optMas90.Checked = False
                optOther.Checked = True
                optSage.Checked = False
                optDailyStats.Checked = False
            ElseIf (GLobImportType = "MAS90") Then
                optQuickBooks.Checked = False
                optMas90.Checked = True
                optOther.Checked = False
                optSage.Checked = False
                optDailyStats.Checked = False
            ElseIf (GLobImportType = "Sage") Then
                optQuickBooks.Checked = False
                optMas90.Checked = False
                optOther.Checked = False
                optSage.Checked = True
                optDailyStats.Checked = False
            ElseIf (GLobImportType = "DailyStats") Then
                optQuickBooks.Checked = False
                optMas90.Checked = False
                optOther.Checked = False
                optSage.Checked = False
                optDailyStats.Checked = True
            Else
                optQuickBooks.Checked = True
                optMas90.Checked = False
                optOther.Checked = False
                optSage.Checked = False
                optDailyStats.Checked = False
            End If
        End If
        Dim LastProjMon As Short
        Dim tempstr As String

        ' CShort throws if LastProjMon is not numeric, and a value of 0 leaves the combo empty.
        LastProjMon = CShort(GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", "")))
        For i As Short = 1 To LastProjMon
            tempstr = GetAPIString(GetColName(hMatrixSales, i))
            comboMonthYear.Items.Add(tempstr)
        Next i

        ' Set after the items are added, so the text can match an entry in the list.
        comboMonthYear.Text = GlobLastMonthLoadedStr
        TabControl1.SelectedIndex = 0
        optAll.Checked = True
        DoneLoad = True

        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Removes only the third-level account nodes that GetMap attaches. The group and row levels
    ''' built by LoadMappedToVariables are kept, so another map can be loaded onto the same tree.
    ''' </summary>
    Private Sub ClearTreeViewNodes()
        For Each P As TreeNode In TreeView1.Nodes
            For Each N As TreeNode In P.Nodes
                N.Nodes.Clear()
            Next
        Next

    End Sub

End Class
