''' <summary>
''' Runs the consolidation-list editor: a tree of consolidated nodes (.CON.MTX) that input matrix
''' files from the data folder are mapped under, saved to and loaded from an INI-style SCL file,
''' with a ten-entry recent-files menu. Edits through the buttons, arrows and mapping set the
''' SCLChangedForSave flag; saving clears it, and New, Open, a recent-file click and closing all ask
''' SCLNeedToSave first, stopping if the user cancels. SaveConsolListFile walks the tree five levels
''' deep into Root, LevelN and per-parent sections, then builds the by-row logic file from the saved
''' list. The recent list lives in the 1-based SCLRecentFile array: it is read from the user profile
''' on load, reordered on open and save, shown through UpdateRecentSCLMenuItems and written back
''' when the form closes. Calc Consolidation runs either the elimination or the plain consolidation
''' over the current SCL file and reports the elapsed time.
''' </summary>
Public Class frmConsolidator
    ''' <summary>
    ''' Holds Chr(9), set once in the Load handler.
    ''' </summary>
    Private TabChar As String
    ''' <summary>
    ''' Dirty flag for the tree: set True by every edit and by a new unsaved list, cleared after a
    ''' save, an open or a No answer in SCLNeedToSave.
    ''' </summary>
    Private SCLChangedForSave As Boolean = False
    ''' <summary>
    ''' Counter behind the generated ConsolNodeNNN names; it only grows, so a number is never
    ''' offered twice in one session even if the node was deleted.
    ''' </summary>
    Private GlobLastConsolNumUsed As Short
    ''' <summary>
    ''' Count of filled slots in SCLRecentFile, from 0 up to SCLMaxRecentFiles.
    ''' </summary>
    Private SCLNumRecentFiles As Short
    ''' <summary>
    ''' Recent SCL paths, 1-based: slot 0 is never used and slot 1 is the most recent file, so ReDim
    ''' to SCLMaxRecentFiles gives 11 elements.
    ''' </summary>
    Private SCLRecentFile() As String
    Private Const SCLMaxRecentFiles As Integer = 10
    ''' <summary>
    ''' Asks whether to save a changed list and returns True only when the user chose Cancel, so
    ''' callers stop the New, Open, recent-file or close action; with no pending change it returns
    ''' False without asking.
    ''' </summary>
    Private Function SCLNeedToSave() As Boolean
        If SCLChangedForSave Then
            Dim response As DialogResult
            response = MessageBox.Show("SCL file has been changed.  Save changes?", "Need to Save SCL File", MessageBoxButtons.YesNoCancel)
            If response = DialogResult.Yes Then
                ' Yes saves under the current list name and moves it to the top of the recent list
                ' before clearing the flag; a new list goes through Save As, and cancelling that
                ' dialog keeps the flag set.
                If GlobConsolListFileName = "<New File>" Then
                    DoSaveAs()
                Else
                    SaveConsolListFile(GlobConsolListFileName, CheckBoxAutoCalcElims.Checked)
                    UpdateRecentSCLFileList(GlobConsolListFileName)
                    SCLChangedForSave = False
                End If
            ElseIf response = DialogResult.Cancel Then
                ' Cancel keeps the flag set, so the change is still pending and the caller aborts.
                SCLChangedForSave = True
            Else
                ' No drops the change: the flag is cleared and the caller goes ahead, discarding
                ' the unsaved tree.
                SCLChangedForSave = False
            End If
        End If
        Return SCLChangedForSave
    End Function

    ''' <summary>
    ''' Returns the first recent-file entry stored in the all-models INI file, or "" when the stored
    ''' count is missing or zero.
    ''' </summary>
    Private Function GetMostRecentFIle() As String
        Dim n As Short = 0
        Dim MostRecentFile As String = ""

        Dim Section As String
        Dim NumRecentFileStr As String
        Dim KeyName As String
        Dim NumRecentFiles As Short = 0

        Section = "SCLRecentFiles"
        NumRecentFiles = 0
        NumRecentFileStr = ReadINIString(Section, "SCLRecentFiles", GlobIniFileName_AllModels, n)
        If NumRecentFileStr <> "" Then
            ' Implicit string-to-Short conversion; a non-numeric stored count throws here.
            NumRecentFiles = NumRecentFileStr
        End If
        If NumRecentFiles = 0 Then
            GetMostRecentFIle = ""
        Else
            GetMostRecentFIle = ReadINIString(Section, "SCLRecentFile1", GlobIniFileName_AllModels, n)
        End If
    End Function
    ''' <summary>
    ''' Records the current list name as entry 1 in the all-models INI file, so GetMostRecentFIle
    ''' reads it back next time.
    ''' </summary>
    Private Sub WriteMostRecentFile()
        Dim Section As String
        Dim NumRecentFiles As Short
        Dim NumRecentFilesStr As String

        Section = "SCLRecentFiles"
        NumRecentFiles = 0
        NumRecentFilesStr = ReadINIString(Section, "SCLRecentFiles", GlobIniFileName_AllModels, 0)
        If NumRecentFilesStr <> "" Then
            NumRecentFiles = CInt(NumRecentFilesStr)
        End If
        ' Only a missing or zero count is raised to 1; a larger stored count is left as is while
        ' entry 1 is overwritten.
        If NumRecentFiles = 0 Then
            WriteINIString(GlobIniFileName_AllModels, Section, "SCLRecentFiles", "1")
        End If
        WriteINIString(GlobIniFileName_AllModels, Section, "SCLRecentFile1", GlobConsolListFileName)
    End Sub

    ''' <summary>
    ''' Loads the recent list from the profile file returned for GlobModelName and GlobUserName into
    ''' SCLRecentFile and refreshes the menu.
    ''' </summary>
    Private Sub ReadRecentSCLFileList()
        Dim NumRecentFiles As Integer
        Dim Section As String
        Dim NumRecentFilesStr As String
        Dim RecentKeyName As String
        Dim i As Integer
        Dim SCLFileName As String

        Dim FileName As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Section = "SCLRecentFiles"
        NumRecentFilesStr = ReadINIString(Section, "SCLRecentFiles", FileName, NumRecentFiles)
        ' Re-creates the array with slots 0..10 so leftover entries from an earlier read cannot
        ' linger.
        ReDim SCLRecentFile(SCLMaxRecentFiles)

        SCLNumRecentFiles = 0
        For i = 1 To SCLMaxRecentFiles
            SCLRecentFile(i) = ""
        Next

        ' A missing or "0" count leaves every slot empty, which hides all ten recent menu items.
        If NumRecentFilesStr <> "" And NumRecentFilesStr <> "0" Then
            ' The stored count is taken as is; it is not clamped to SCLMaxRecentFiles, so a value
            ' above 10 would index past the array in the loop below.
            SCLNumRecentFiles = NumRecentFilesStr

            For i = 1 To SCLNumRecentFiles

                ' Keys are SCLRecentFile1, SCLRecentFile2 and so on, since Format with an empty
                ' pattern gives the plain number.
                SCLFileName = ReadINIString(Section, "SCLRecentFile" & Format(i, ""), FileName, NumRecentFiles)
                SCLRecentFile(i) = SCLFileName
            Next i
        End If

        UpdateRecentSCLMenuItems()
    End Sub

    ''' <summary>
    ''' Writes the count and every filled slot to the profile file for GlobModelName and
    ''' GlobUserName, using the same key names ReadRecentSCLFileList reads; called from FormClosed.
    ''' </summary>
    Private Sub WriteRecentSCLFileList()
        Dim Section As String
        Dim NumRecentFilesStr As String
        Dim RecentKeyName As String
        Dim FileName As String
        Dim SCLFileName As String
        Dim i As Integer

        FileName = GetUserProfileFile(GlobModelName, GlobUserName)
        Section = "SCLRecentFiles"
        WriteINIString(FileName, Section, "SCLRecentFiles", Format(SCLNumRecentFiles, ""))
        For i = 1 To SCLNumRecentFiles
            SCLFileName = SCLRecentFile(i)
            WriteINIString(FileName, Section, "SCLRecentFile" & Format(i, ""), SCLFileName)
        Next i
    End Sub

    ''' <summary>
    ''' Moves FileName to slot 1 of the recent list, shifting the others down by one, then refreshes
    ''' the menu.
    ''' </summary>
    Private Sub UpdateRecentSCLFileList(FileName As String)

        Dim i, j, k As Integer
        Dim IFound As Integer

        ' Empty list: the name simply becomes the only entry.
        If SCLNumRecentFiles = 0 Then
            SCLNumRecentFiles = 1
            SCLRecentFile(1) = FileName
        Else
            IFound = 0
            ' Linear search by exact, case-sensitive string comparison; on a match Exit For leaves
            ' i at the matching slot, which k uses below.
            For i = 1 To SCLNumRecentFiles
                If FileName = SCLRecentFile(i) Then
                    IFound = -1
                    Exit For
                End If
            Next

            ' k is the highest slot to shift into; 0 means nothing moves, which happens when the
            ' name is already in slot 1.
            k = 0
            If IFound = 0 Then
                ' New name: the count grows until it reaches 10; after that the last entry falls
                ' off during the shift.
                If SCLNumRecentFiles < SCLMaxRecentFiles Then
                    SCLNumRecentFiles = SCLNumRecentFiles + 1
                End If
                k = 1
            ElseIf i > 1 Then
                ' Existing name at slot i: only slots 1..i-1 move down, overwriting the old copy.
                ' Example: [A,B,C] opening C gives i=3, slots 3 and 2 take B and A, slot 1 takes
                ' C, giving [C,A,B].
                k = i
            End If

            If k > 0 Then
                ' For a new name the shift runs from slot 10, so [A,B,C] plus D becomes [D,A,B,C];
                ' empty slots shift empty strings harmlessly.
                If IFound = 0 Then k = SCLMaxRecentFiles
                For j = k To 2 Step -1
                    SCLRecentFile(j) = SCLRecentFile(j - 1)
                Next j
                SCLRecentFile(1) = FileName
            End If
        End If
        UpdateRecentSCLMenuItems()
    End Sub

    ''' <summary>
    ''' Copies slots 1..10 into the ten recent menu items, showing an item only when its slot is
    ''' non-empty; the item Text is the full path the click handlers open.
    ''' </summary>
    Private Sub UpdateRecentSCLMenuItems()

        Dim i As Integer
        For i = 1 To SCLMaxRecentFiles
            If i = 1 Then
                Recent1ToolStripMenuItem1.Text = SCLRecentFile(1)
                Recent1ToolStripMenuItem1.Enabled = True
                If SCLRecentFile(1) <> "" Then
                    Recent1ToolStripMenuItem1.Visible = True
                Else
                    Recent1ToolStripMenuItem1.Visible = False
                End If
            ElseIf i = 2 Then
                Recent2ToolStripMenuItem.Text = SCLRecentFile(2)
                Recent2ToolStripMenuItem.Enabled = True
                If SCLRecentFile(2) <> "" Then
                    Recent2ToolStripMenuItem.Visible = True
                Else
                    Recent2ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 3 Then
                Recent3ToolStripMenuItem.Text = SCLRecentFile(3)
                Recent3ToolStripMenuItem.Enabled = True
                If SCLRecentFile(3) <> "" Then
                    Recent3ToolStripMenuItem.Visible = True
                Else
                    Recent3ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 4 Then

                Recent4ToolStripMenuItem.Text = SCLRecentFile(4)
                Recent4ToolStripMenuItem.Enabled = True
                If SCLRecentFile(4) <> "" Then
                    Recent4ToolStripMenuItem.Visible = True
                Else
                    Recent4ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 5 Then

                Recent5ToolStripMenuItem.Text = SCLRecentFile(5)
                Recent5ToolStripMenuItem.Enabled = True
                If SCLRecentFile(5) <> "" Then
                    Recent5ToolStripMenuItem.Visible = True
                Else
                    Recent5ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 6 Then

                Recent6ToolStripMenuItem.Text = SCLRecentFile(6)
                Recent6ToolStripMenuItem.Enabled = True
                If SCLRecentFile(6) <> "" Then
                    Recent6ToolStripMenuItem.Visible = True
                Else
                    Recent6ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 7 Then

                Recent7ToolStripMenuItem.Text = SCLRecentFile(7)
                Recent7ToolStripMenuItem.Enabled = True
                If SCLRecentFile(7) <> "" Then
                    Recent7ToolStripMenuItem.Visible = True
                Else
                    Recent7ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 8 Then

                Recent8ToolStripMenuItem.Text = SCLRecentFile(8)
                Recent8ToolStripMenuItem.Enabled = True
                If SCLRecentFile(8) <> "" Then
                    Recent8ToolStripMenuItem.Visible = True
                Else
                    Recent8ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 9 Then

                Recent9ToolStripMenuItem.Text = SCLRecentFile(9)
                Recent9ToolStripMenuItem.Enabled = True
                If SCLRecentFile(9) <> "" Then
                    Recent9ToolStripMenuItem.Visible = True
                Else
                    Recent9ToolStripMenuItem.Visible = False
                End If
            ElseIf i = SCLMaxRecentFiles Then

                ' Slot 10 is reached through i = SCLMaxRecentFiles, so the menu has exactly as
                ' many items as the array has usable slots.
                Recent10ToolStripMenuItem.Text = SCLRecentFile(SCLMaxRecentFiles)
                Recent10ToolStripMenuItem.Enabled = True
                If SCLRecentFile(SCLMaxRecentFiles) <> "" Then
                    Recent10ToolStripMenuItem.Visible = True
                Else
                    Recent10ToolStripMenuItem.Visible = False
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the whole tree to FileName in INI form, then derives the by-row logic file (and, when
    ''' enabled, the long-name version) from it. Each node with children gets its own section named
    ''' by its text with NumChildren, ChildNameN and NumChildrenN keys; LevelK sections list under
    ''' ParentN the nodes whose children sit at level K.
    ''' </summary>
    Private Sub SaveConsolListFile(FileName As String, CalcAutoElims As Boolean)
        Dim FirstChild As TreeNode
        Dim NextChild As TreeNode
        ' Index 1..5 counts the parents recorded per level; index 0 is unused.
        Dim NumChildrenOfLevel(5) As Int16
        Dim currNodeName As String
        Dim Consol001 As TreeNode
        Dim LastChild As TreeNode
        Dim CalcElimsStr As String
        Dim NumTopNodes As Int16
        Dim NumChildren As Int16
        Dim ChildName As String
        Dim i As Int16
        Dim Section As String
        Dim CNumChildren As Int16
        Dim LevelNum As Int16
        Dim SectionName As String
        Dim Level1 As Int16
        Dim ParentParent As String

        Dim CChildNode, CLastChild As TreeNode
        Dim NumNodesAtLevel2 As Int16
        Dim NumNodesAtLevel3 As Int16
        Dim NumNodesAtLevel4 As Int16
        Dim NumNodesAtLevel5 As Int16


        For i = 1 To 5
            NumChildrenOfLevel(i) = 0
        Next i
        Section = "Root"
        ' Deleting first ensures the file holds only the keys written by this save, with nothing
        ' left from an earlier, larger tree.
        If FileExists(FileName) Then Kill(FileName)
        If CalcAutoElims Then
            CalcElimsStr = "Yes"
        Else
            CalcElimsStr = "No"
        End If
        WriteINIString(FileName, Section, "CalcElims", CalcElimsStr)

        ' Assumes the tree always has a root at index 0; New and Load both create one and Delete
        ' refuses to remove it.
        Consol001 = treeConsol.Nodes.Item(0)
        currNodeName = Consol001.Text

        NumTopNodes = treeConsol.Nodes.Count
        ' NumItems records how many top-level nodes exist, though only the first one is walked
        ' below.
        WriteINIString(FileName, Section, "NumItems", Format(NumTopNodes, ""))

        NumChildren = Consol001.Nodes.Count
        WriteINIString(FileName, Section, "Name", currNodeName)
        WriteINIString(FileName, Section, "NumChildren", Format(NumChildren, ""))

        LevelNum = 1
        ' The root is always Level1 Parent1, so NumChildrenOfLevel(1) is 1 and NumLevels is at
        ' least 1.
        WriteINIString(FileName, "Level1", "Parent1", currNodeName)
        NumChildrenOfLevel(LevelNum) = 1

        ' A root with no children skips the walk entirely and the file holds only the Root and
        ' Level1 entries.
        If Consol001.LastNode IsNot Nothing AndAlso Consol001.LastNode.Text <> "" Then
            SectionName = currNodeName
            NumChildren = Consol001.Nodes.Count
            FirstChild = Consol001.FirstNode
            NextChild = FirstChild.NextNode
            LastChild = Consol001.LastNode

            CNumChildren = 1
            WriteINIString(FileName, SectionName, "NumChildren", Format(NumChildren, ""))
            Dim done As Int16 = -1
            ' Each nested loop walks one sibling list from FirstNode by NextNode and stops after
            ' the sibling whose text equals the last sibling's text, so sibling names are expected
            ' to be distinct.
            While done <> 0
                If FirstChild.Text = LastChild.Text Then
                    done = 0
                End If
                ChildName = FirstChild.Text
                WriteINIString(FileName, SectionName, "ChildName" & Format(CNumChildren, ""), ChildName)
                NumNodesAtLevel2 = FirstChild.Nodes.Count
                WriteINIString(FileName, SectionName, "NumChildren" & Format(CNumChildren, ""), Format(NumNodesAtLevel2, ""))
                ' A child with children becomes a parent: it is listed in the Level2 section and
                ' then gets its own section, filled by the loop below.
                If NumNodesAtLevel2 > 0 Then
                    LevelNum = 2
                    NumChildrenOfLevel(LevelNum) += 1
                    ' The key is "Parent" plus the running count for that level, so Level2 gets
                    ' Parent1, Parent2 and so on in tree order.
                    WriteINIString(FileName, "Level" & Format(LevelNum, ""), "Parent" & NumChildrenOfLevel(LevelNum), ChildName)

                    ParentParent = ChildName
                    CChildNode = FirstChild.FirstNode
                    NextChild = CChildNode.NextNode
                    CLastChild = FirstChild.LastNode

                    Dim CNumChildren2 As Int16 = 1
                    ' Because node text is the section name, two parents anywhere in the tree with
                    ' the same text would write into the same section.
                    WriteINIString(FileName, ParentParent, "NumChildren", Format(NumNodesAtLevel2, ""))
                    Dim done2 As Int16 = -1
                    While done2 <> 0
                        If CChildNode.Text = CLastChild.Text Then
                            done2 = 0
                        End If
                        ChildName = CChildNode.Text
                        WriteINIString(FileName, ParentParent, "ChildName" & Format(CNumChildren2, ""), ChildName)
                        NumNodesAtLevel3 = CChildNode.Nodes.Count
                        WriteINIString(FileName, ParentParent, "NumChildren" & Format(CNumChildren2, ""), Format(NumNodesAtLevel3, ""))
                        If NumNodesAtLevel3 > 0 Then
                            LevelNum = 3
                            NumChildrenOfLevel(LevelNum) += 1
                            WriteINIString(FileName, "Level" & Format(LevelNum, ""), "Parent" & NumChildrenOfLevel(LevelNum), ChildName)

                            Dim ParentParentParent As String = ChildName
                            Dim GrandChild As TreeNode = CChildNode.FirstNode
                            NextChild = GrandChild.NextNode
                            Dim LastGrandChild As TreeNode = CChildNode.LastNode

                            Dim CNumChildren3 As Int16 = 1
                            WriteINIString(FileName, ParentParentParent, "NumChildren", Format(NumNodesAtLevel3, ""))
                            Dim done3 As Int16 = -1
                            While done3 <> 0
                                If GrandChild.Text = LastGrandChild.Text Then
                                    done3 = 0
                                End If
                                ChildName = GrandChild.Text
                                WriteINIString(FileName, ParentParentParent, "ChildName" & Format(CNumChildren3, ""), ChildName)
                                NumNodesAtLevel4 = GrandChild.Nodes.Count
                                WriteINIString(FileName, ParentParentParent, "NumChildren" & Format(CNumChildren3, ""), Format(NumNodesAtLevel4, ""))
                                If NumNodesAtLevel4 > 0 Then
                                    LevelNum = 4
                                    NumChildrenOfLevel(LevelNum) += 1
                                    WriteINIString(FileName, "Level" & Format(LevelNum, ""), "Parent" & NumChildrenOfLevel(LevelNum), ChildName)

                                    Dim ParentParentParentParent As String = ChildName
                                    Dim GreatGrandChild As TreeNode = GrandChild.FirstNode
                                    NextChild = GreatGrandChild.NextNode
                                    Dim LastGreatGrandChild As TreeNode = GrandChild.LastNode

                                    Dim CNumChildren4 As Int16 = 1
                                    WriteINIString(FileName, ParentParentParentParent, "NumChildren", Format(NumNodesAtLevel4, ""))
                                    Dim done4 As Int16 = -1
                                    While done4 <> 0
                                        If GreatGrandChild.Text = LastGreatGrandChild.Text Then
                                            done4 = 0
                                        End If
                                        ChildName = GreatGrandChild.Text
                                        WriteINIString(FileName, ParentParentParentParent, "ChildName" & Format(CNumChildren4, ""), ChildName)
                                        NumNodesAtLevel5 = GreatGrandChild.Nodes.Count
                                        WriteINIString(FileName, ParentParentParentParent, "NumChildren" & Format(CNumChildren4, ""), Format(NumNodesAtLevel5, ""))
                                        ' Level 5 is the deepest level walked: children of these
                                        ' nodes are recorded with their counts but not descended
                                        ' into, matching cmdInsert, which refuses to create nodes
                                        ' below Level 4.
                                        If NumNodesAtLevel5 > 0 Then
                                            LevelNum = 5
                                            NumChildrenOfLevel(LevelNum) += 1
                                            WriteINIString(FileName, "Level" & Format(LevelNum, ""), "Parent" & NumChildrenOfLevel(LevelNum), ChildName)

                                            Dim ParentParentParentParentParent As String = ChildName
                                            Dim FirstChildChild As TreeNode = GreatGrandChild.FirstNode
                                            NextChild = FirstChildChild.NextNode
                                            Dim LastChildChild As TreeNode = GreatGrandChild.LastNode

                                            Dim CNumChildren5 As Int16 = 1
                                            Dim NumNodesAtLevel6 As Int16

                                            WriteINIString(FileName, ParentParentParentParentParent, "NumChildren", Format(NumNodesAtLevel5, ""))

                                            Dim done5 As Int16 = -1
                                            While done5 <> 0
                                                If FirstChildChild.Text = LastChildChild.Text Then
                                                    done5 = 0
                                                End If
                                                ChildName = FirstChildChild.Text
                                                WriteINIString(FileName, ParentParentParentParentParent, "ChildName" & Format(CNumChildren5, ""), ChildName)
                                                NumNodesAtLevel6 = FirstChildChild.Nodes.Count
                                                WriteINIString(FileName, ParentParentParentParentParent, "NumChildren" & Format(CNumChildren5, ""), Format(NumNodesAtLevel6, ""))
                                                ' The pointer advances only while not done, so after
                                                ' the loop it still refers to the last sibling.
                                                If done5 <> 0 Then
                                                    FirstChildChild = FirstChildChild.NextNode
                                                    CNumChildren5 += 1
                                                End If
                                            End While
                                            ' The LevelNum resets after each inner loop only
                                            ' restore the depth counter; the counts already
                                            ' written are what the file keeps.
                                            LevelNum = 4
                                        End If
                                        If done4 <> 0 Then
                                            GreatGrandChild = GreatGrandChild.NextNode
                                            CNumChildren4 += 1
                                        End If
                                    End While
                                    LevelNum = 3
                                End If
                                If done3 <> 0 Then
                                    GrandChild = GrandChild.NextNode
                                    CNumChildren3 += 1
                                End If
                            End While
                            LevelNum = 2
                        End If
                        If done2 <> 0 Then
                            CChildNode = CChildNode.NextNode
                            CNumChildren2 += 1
                        End If
                    End While
                    LevelNum = 1
                End If
                If done <> 0 Then
                    FirstChild = FirstChild.NextNode
                    CNumChildren += 1
                End If
            End While
        End If

        Dim MaxLevel As Int16
        ' Writes NumParents for every level that has parents and keeps the deepest such level as
        ' NumLevels; for a root whose children are all leaves, NumLevels is 1.
        For Level1 = 1 To 5
            If NumChildrenOfLevel(Level1) > 0 Then
                MaxLevel = Level1
                WriteINIString(FileName, "Level" & Format(Level1, ""), "NumParents", Format(NumChildrenOfLevel(Level1), ""))
            End If
        Next
        WriteINIString(FileName, "Root", "NumLevels", Format(MaxLevel, ""))
        WriteINIString(FileName, "Root", "ModelName", GlobModelName)

        ' The by-row logic file name is derived from the SCL file name with a .LOG extension.
        Dim ByRowModFileName As String = GetByRowFileName(FileName, ".LOG")
        ' The flag is cleared before the logic is generated, so the list counts as saved even if
        ' that step later fails.
        SCLChangedForSave = False
        CreateByRowLogic(FileName, ByRowModFileName, GlobConsolPref, GlobShowTopLevelForecast)

        'Long labels
        If GlobUseByrowLongNames = -1 Then
            ' The long-name logic file is built only when long by-row names are on (-1) and the
            ' preference is "Save".
            If GlobByRowLongNamesPref = "Save" Then
                Dim LongByRowModFileName As String = GetLongByRowFileName(FileName, ".LOG")
                CreateLongByRowLogic(FileName, LongByRowModFileName, GlobConsolPref, GlobShowTopLevelForecast)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Persists the current list as most recent and the whole recent list once the form has
    ''' actually closed.
    ''' </summary>
    Private Sub frmConsolidator_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        WriteMostRecentFile()
        WriteRecentSCLFileList()
    End Sub
    ''' <summary>
    ''' Shows the team logo when GlobUseTeamLogo is "Yes", otherwise the model's logo, and leaves
    ''' the picture empty when the chosen file does not exist.
    ''' </summary>
    Private Sub LoadLogo()
        Dim ModelLogoFileName As String = ""
        If GlobUseTeamLogo = "Yes" Then
            If FileExists(GlobAlmaLogoFileName) Then
                If FileExists(GlobAlmaLogoFileName) Then
                    ' Load reads the image at once, while the model logo below is set through
                    ' ImageLocation and loaded by the picture box itself.
                    pictModelLogo.Load(GlobAlmaLogoFileName)
                    Exit Sub
                End If
            End If
        Else
            ModelLogoFileName = GetModelLogoFileName(GlobModelName)
            If FileExists(ModelLogoFileName) Then
                pictModelLogo.ImageLocation = ModelLogoFileName
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing runs the save prompt; Cancel keeps the form open, and Yes or No let it close.
    ''' </summary>
    Private Sub frmConsolidator_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SCLNeedToSave() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Refills the matrix list from the *.MTX files in GlobDataPath; "All" lists every file, and
    ''' any other value lists only files not already somewhere in the tree.
    ''' </summary>
    Private Sub LoadListViewMTXFile(ListPref As String)
        listViewMTXFiles.Items.Clear()

        ' Dir returns one name per call without the path, so GlobDataPath must end with a
        ' backslash; cmdChangeFolder adds one.
        Dim fileName As String = Dir(GlobDataPath + "*.MTX")
        Dim FileNameNoPath As String
        Dim IsCon As Boolean

        While fileName <> ""
            FileNameNoPath = fileName
            IsCon = IsConsol(FileNameNoPath)

            Dim DateLastModified As String = GetFileDateTime(GlobDataPath & FileNameNoPath, "")
            If ListPref = "All" Then
                listViewMTXFiles.Items.Add(FileNameNoPath)
            Else
                ' NodeExists searches the whole tree, so a file mapped under any node is left out.
                If NodeExists(treeConsol, FileNameNoPath) = 0 Then
                    listViewMTXFiles.Items.Add(FileNameNoPath)
                End If
            End If
            ' Dir() with no arguments continues the same search and returns "" when no files
            ' remain, which ends the loop.
            fileName = Dir()
        End While
    End Sub

    ''' <summary>
    ''' Prepares the form: data path label, matrix list, recent-file menu, then either loads the
    ''' current SCL file into the tree or starts a new list with a single root.
    ''' </summary>
    Private Sub frmConsolidator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TabChar = Chr(9)

        lblDataPath.Text = GlobDataPath
        ' A width of -2 sizes the column to its header text.
        listViewMTXFiles.Columns.Add("Name", -2)

        LoadListViewMTXFile("All")


        ReDim SCLRecentFile(SCLMaxRecentFiles)
        ReadRecentSCLFileList()

        UpdateRecentSCLMenuItems()

        If GlobConsolListFileName <> "" Then
            ' GetConsolListFile fills the tree and its result sets the auto-eliminations checkbox.
            CheckBoxAutoCalcElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
            Dim LastUpdated As String = GetFileDateTime(GlobConsolListFileName, "")
            lblLastUpdated.Text = "Last updated: " & LastUpdated
        Else
            ' A new list starts marked changed, so closing or opening another file asks to save
            ' it; "<New File>" is the marker Save uses to route to Save As.
            SCLChangedForSave = True
            GlobConsolListFileName = "<New File>"
            treeConsol.Nodes.Clear()
            Dim tempNode As New TreeNode("Consol001.CON.MTX")
            treeConsol.Nodes.Add(tempNode)
        End If
        UpdateFormCaption()

        LoadLogo()

        ToolTip1.SetToolTip(cmdInsert, "Add a Consolidated Node (.CON.MTX) as a Child to highlighted Node.")
        ToolTip1.SetToolTip(cmdDelete, "Delete Highlghted Node plus child nodes, if any.")
        ToolTip1.SetToolTip(pictUpArrow, "Move Highlghted Node up one position.")
        ToolTip1.SetToolTip(pictDownArrow, "Move Highlghted Node down one position.")
        ToolTip1.SetToolTip(cmdMapInpMTXFile, "Map highlighted Matrix File from left to highlighted Consolidated Node to right.")
    End Sub
    ''' <summary>
    ''' Shows the full list path in the caption and only the file name and extension in the label.
    ''' </summary>
    Private Sub UpdateFormCaption()
        Me.Text = "Consolidation List File: " & GlobConsolListFileName
        lblSCLFileName.Text = GetFileAndExtension(GlobConsolListFileName)
    End Sub
    ''' <summary>
    ''' Depth-first search of n and its descendants for a node whose text equals NodeStr exactly;
    ''' returns -1 on the first match and 0 otherwise.
    ''' </summary>
    Private Function PrintRecursive(n As TreeNode, NodeStr As String) As Int16
        If NodeStr = n.Text Then
            Return -1
        End If
        For Each child As TreeNode In n.Nodes
            If PrintRecursive(child, NodeStr) = -1 Then Return -1
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Returns -1 if any node in the tree, at any depth, has text NodeStr, else 0; this is how
    ''' duplicates and unmapped files are detected.
    ''' </summary>
    Public Function NodeExists(ByVal ConsolTree As TreeView, NodeStr As String) As Int16
        For Each Tn As TreeNode In ConsolTree.Nodes
            If PrintRecursive(Tn, NodeStr) = -1 Then Return -1
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Asks to save pending changes, then lets the user pick an SCL file, loads it into the tree
    ''' and moves it to the top of the recent list.
    ''' </summary>
    Public Sub DoTheFileOpen()
        Dim theDialog As OpenFileDialog = New OpenFileDialog()
        Dim FileToOpen As String
        ' True here means the user cancelled the save prompt, so the open is abandoned.
        If SCLNeedToSave() Then Exit Sub
        theDialog.InitialDirectory = GlobDataPath
        theDialog.Filter = "Consolidation List files (*.SCL)|*.SCL"
        theDialog.RestoreDirectory = True
        If theDialog.ShowDialog() = DialogResult.OK Then
            FileToOpen = theDialog.FileName
            If FileToOpen = "" Then Exit Sub
            GlobConsolListFileName = FileToOpen
            ' Called after GlobConsolListFileName is set so it works with the newly chosen file.
            SetGlobSCLFileName(GlobModelName)
            CheckBoxAutoCalcElims.Checked = GetConsolListFile(FileToOpen, treeConsol)
            Dim LastUpdated As String = GetFileDateTime(GlobConsolListFileName, "")
            lblLastUpdated.Text = "Last updated: " & LastUpdated
            UpdateFormCaption()
            UpdateRecentSCLFileList(GlobConsolListFileName)
            SCLChangedForSave = False
        End If
    End Sub
    ''' <summary>
    ''' Opens a file from the recent menu; a path that no longer exists is ignored without a
    ''' message, and the recent order is left unchanged.
    ''' </summary>
    Private Sub ReadRecentFileIfExists(FileName As String)
        If SCLNeedToSave() Then Exit Sub

        If FileExists(FileName) Then
            GlobConsolListFileName = FileName
            SetGlobSCLFileName(GlobModelName)
            CheckBoxAutoCalcElims.Checked = GetConsolListFile(FileName, treeConsol)
            Dim LastUpdated As String = GetFileDateTime(GlobConsolListFileName, "")
            lblLastUpdated.Text = "Last updated: " & LastUpdated
            UpdateFormCaption()
            SCLChangedForSave = False
        End If
    End Sub


    Private Sub cmdBrowseSCLFileName_Click(sender As Object, e As EventArgs)
        DoTheFileOpen()
    End Sub

    ''' <summary>
    ''' Adds each selected matrix file as a child of the selected tree node, skipping files already
    ''' anywhere in the tree.
    ''' </summary>
    Private Sub cmdMapInpMTXFile_Click(sender As Object, e As EventArgs) Handles cmdMapInpMTXFile.Click
        Dim MatrixFiles As ListView.SelectedListViewItemCollection = Me.listViewMTXFiles.SelectedItems
        ' Mapping is allowed only onto a consolidated node; an input node just beeps.
        If (IsConsol(treeConsol.SelectedNode.Text) = 0) Then
            Beep()
            Exit Sub
        End If
        For Each item As ListViewItem In MatrixFiles
            If (NodeExists(treeConsol, item.Text) = 0) Then
                treeConsol.SelectedNode.Nodes.Add(item.Text)
                SCLChangedForSave = True
            End If
        Next item
        ' In unmapped-only mode the list is rebuilt so the files just mapped disappear from it.
        If optUnMappedOnly.Checked Then
            LoadListViewMTXFile("Un-mapped")
        End If
    End Sub

    Private Sub treeConsol_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeConsol.AfterSelect

    End Sub

    ''' <summary>
    ''' Handles matrix files dropped from the list view: the node under the drop point must be
    ''' consolidated, and each dragged file is added as its child.
    ''' </summary>
    Private Sub treeConsol_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeConsol.DragDrop

        If (e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection).ToString(), False)) Then

            ' Drop coordinates arrive in screen space and must be converted to tree client space
            ' before GetNodeAt.
            Dim pt As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim node As TreeNode = CType(sender, TreeView).GetNodeAt(pt)

            If node IsNot Nothing AndAlso (IsConsol(node.Text)) Then

                Dim MatrixFiles As ListView.SelectedListViewItemCollection = DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)
                For Each item As ListViewItem In MatrixFiles
                    If (NodeExists(treeConsol, item.Text) = 0) Then
                        node.Nodes.Add(item.Text)
                        SCLChangedForSave = True
                    End If
                Next item
                If optUnMappedOnly.Checked Then
                    LoadListViewMTXFile("Un-mapped")
                End If
            Else
                MsgBox("Must select a Consolidated Node to drag drop to")
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Allows a move only when the drag carries the list view's selected-items collection; any
    ''' other data keeps the default no-drop effect.
    ''' </summary>
    Private Sub treeConsol_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeConsol.DragEnter
        If (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))) Then

            e.Effect = DragDropEffects.Move

        End If
    End Sub

    ''' <summary>
    ''' Starts a drag whose payload is the selected-items collection itself, the type DragEnter and
    ''' DragDrop test for.
    ''' </summary>
    Private Sub listViewMTXFiles_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles listViewMTXFiles.ItemDrag
        Me.listViewMTXFiles.DoDragDrop(Me.listViewMTXFiles.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub listViewMTXFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listViewMTXFiles.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Asks for a new SCL path, saves the tree there, makes it the current list and the top recent
    ''' entry, and refreshes the caption and date label.
    ''' </summary>
    Private Sub DoSaveAs()
        Dim dialog As New SaveFileDialog
        dialog.DefaultExt = "*.SCL"
        dialog.Filter = "SCL Files|*.SCL"
        ' And evaluates both sides, so FileName is read even after Cancel, where it is an empty
        ' string.
        If dialog.ShowDialog() = DialogResult.OK And dialog.FileName.Length > 0 Then
            GlobConsolListFileName = dialog.FileName()
            Cursor.Current = Cursors.WaitCursor
            SaveConsolListFile(GlobConsolListFileName, CheckBoxAutoCalcElims.Checked)
            UpdateRecentSCLFileList(GlobConsolListFileName)
            SCLChangedForSave = False
            Cursor.Current = Cursors.Default
            Dim LastUpdated As String = GetFileDateTime(GlobConsolListFileName, "")
            lblLastUpdated.Text = "Last updated: " & LastUpdated
            UpdateFormCaption()
        End If
    End Sub
    ''' <summary>
    ''' Saves to the current list file; a list still named "&lt;New File&gt;" is sent to Save As so
    ''' it gets a real path first.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        If GlobConsolListFileName = "<New File>" Then
            DoSaveAs()
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        SaveConsolListFile(GlobConsolListFileName, CheckBoxAutoCalcElims.Checked)
        UpdateRecentSCLFileList(GlobConsolListFileName)
        SCLChangedForSave = False
        Cursor.Current = Cursors.Default
        Dim LastUpdated As String = GetFileDateTime(GlobConsolListFileName, "")
        lblLastUpdated.Text = "Last updated: " & LastUpdated
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        DoSaveAs()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        DoTheFileOpen()
    End Sub

    ''' <summary>
    ''' Adds a child consolidated node named ConsolNodeNNN.CON.MTX under the selected consolidated
    ''' node, using the first number not already in the tree.
    ''' </summary>
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
        Dim NodeText As String = ""
        Dim level As Short
        Dim NodeNumStr As String

        Dim FoundUnusedNodeNum As Short = -1
        While FoundUnusedNodeNum = -1
            GlobLastConsolNumUsed = GlobLastConsolNumUsed + 1
            ' "00#" pads to three digits: 1 gives "001", 12 gives "012", 123 stays "123".
            NodeNumStr = Format(GlobLastConsolNumUsed, "00#")
            NodeText = "ConsolNode" + NodeNumStr + ".CON.MTX"
            If NodeExists(treeConsol, NodeText) = 0 Then
                FoundUnusedNodeNum = 0
            End If
        End While
        ' The name is chosen before the checks, so a rejected insert still uses up a number.
        If (IsConsol(treeConsol.SelectedNode.Text) = 0) Then
            MsgBox("Cannot add a Node under an Input entity.  Can only add to a Consolidated entity (.Con.MTX)")
            Exit Sub
        End If
        ' The root is Level 0, so a child of the root is level 1; a node at Level 4 cannot take
        ' children, which keeps the tree within the five levels SaveConsolListFile walks.
        level = treeConsol.SelectedNode.Level + 1
        If level >= 5 Then
            MsgBox("Cannot add additional levels.  Level of this node: " & level)
            Exit Sub
        End If
        SCLChangedForSave = True
        treeConsol.SelectedNode.Nodes.Add(New TreeNode(NodeText))
    End Sub

    ''' <summary>
    ''' Removes the selected node with all its descendants; the root cannot be deleted.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim selNode As TreeNode = treeConsol.SelectedNode
        If selNode.Level = 0 Then Beep() : Exit Sub
        selNode.Remove()
        SCLChangedForSave = True
    End Sub

    ''' <summary>
    ''' Moves the selected node, with its children, up one place before the previous sibling and
    ''' keeps it selected.
    ''' </summary>
    Private Sub pictUpArrow_Click(sender As Object, e As EventArgs) Handles pictUpArrow.Click
        Dim SelNode As TreeNode = treeConsol.SelectedNode
        If SelNode.Level = 0 Then Beep() : Exit Sub
        Dim prevNode As TreeNode = treeConsol.SelectedNode.PrevNode
        If IsNothing(prevNode) Then Beep() : Exit Sub
        If prevNode.Level = 0 Then Beep() : Exit Sub

        ' The node is moved as a whole, so its children move with it.
        Dim ParentNode As TreeNode = SelNode.Parent
        Dim SelIndex As Integer = SelNode.Index
        SelNode.Remove()
        ParentNode.Nodes.Insert(SelIndex - 1, SelNode)
        treeConsol.SelectedNode = SelNode
        SCLChangedForSave = True
    End Sub

    ''' <summary>
    ''' Mirror of the up arrow: moves the node, with its children, after the next sibling and keeps
    ''' it selected.
    ''' </summary>
    Private Sub pictDownArrow_Click(sender As Object, e As EventArgs) Handles pictDownArrow.Click
        Dim SelNode As TreeNode = treeConsol.SelectedNode
        If SelNode.Level = 0 Then Beep() : Exit Sub
        Dim nextNode As TreeNode = treeConsol.SelectedNode.NextNode
        If IsNothing(nextNode) Then Beep() : Exit Sub
        If nextNode.Level = 0 Then Beep() : Exit Sub

        Dim ParentNode As TreeNode = SelNode.Parent
        Dim SelIndex As Integer = SelNode.Index
        SelNode.Remove()
        ParentNode.Nodes.Insert(SelIndex + 1, SelNode)
        treeConsol.SelectedNode = SelNode
        SCLChangedForSave = True
    End Sub

    Private Sub lblConsolidationList_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub txtSCLFileName_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdInsert_MouseHover(sender As Object, e As EventArgs) Handles cmdInsert.MouseHover

    End Sub

    ''' <summary>
    ''' Each recent handler opens the path held in its menu item's Text, which
    ''' UpdateRecentSCLMenuItems filled from the matching slot.
    ''' </summary>
    Private Sub Recent1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent1ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent1ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent2ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent2ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent3ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent3ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent4ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent4ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent5ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent5ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent5ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent6ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent6ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent7ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent7ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent8ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent8ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent8ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent9ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent9ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent9ToolStripMenuItem.Text)
    End Sub

    Private Sub Recent10ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recent10ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent10ToolStripMenuItem.Text)
    End Sub

    ''' <summary>
    ''' Starts an empty list with one root node once any pending changes are saved or discarded;
    ''' Cancel on the prompt leaves the tree as it is.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click

        If Not SCLNeedToSave() Then
            ' The new list counts as changed so leaving it prompts for a save.
            SCLChangedForSave = True
            GlobConsolListFileName = "<New File>"
            UpdateFormCaption()
            treeConsol.Nodes.Clear()
            Dim tempNode As New TreeNode("Consol001.CON.MTX")
            treeConsol.Nodes.Add(tempNode)
        End If
    End Sub

    Private Sub Recent1ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles Recent1ToolStripMenuItem1.Click
        ReadRecentFileIfExists(Recent1ToolStripMenuItem1.Text)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Choosing All reloads every matrix file in the data folder.
    ''' </summary>
    Private Sub optAllMtxFiles_CheckedChanged(sender As Object, e As EventArgs) Handles optAllMtxFiles.CheckedChanged
        If optAllMtxFiles.Checked Then
            LoadListViewMTXFile("All")
        End If
    End Sub

    ''' <summary>
    ''' Choosing unmapped-only reloads the list without files already in the tree; any value other
    ''' than "All" selects that mode.
    ''' </summary>
    Private Sub optUnMappedOnly_CheckedChanged(sender As Object, e As EventArgs) Handles optUnMappedOnly.CheckedChanged
        If optUnMappedOnly.Checked Then

            LoadListViewMTXFile("Un-Mapped")
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a new data folder, starting from the current one.
    ''' </summary>
    Private Sub cmdChangeFolder_Click(sender As Object, e As EventArgs) Handles cmdChangeFolder.Click
        Dim folderDialog As FolderBrowserDialog = New FolderBrowserDialog()

        Dim BaseDir As String = ""
        With folderDialog
            .RootFolder = Environment.SpecialFolder.MyComputer
            Dim i As Int32 = Len(GlobDataPath)
            If i > 1 Then
                ' Drops the trailing backslash for the dialog, e.g. "C:\Data\" becomes "C:\Data",
                ' and it is added back after the choice.
                BaseDir = Mid(GlobDataPath, 1, i - 1)
            End If
            .SelectedPath = BaseDir
            If .ShowDialog = DialogResult.OK Then
                GlobDataPath = .SelectedPath + "\"
                lblDataPath.Text = GlobDataPath
                If optUnMappedOnly.Checked Then
                    LoadListViewMTXFile("Un-mapped")
                Else
                    LoadListViewMTXFile("All")
                End If
            End If
        End With
        folderDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the plain consolidation on the current list and sets GlobDidOK to -1 when it returns.
    ''' </summary>
    Private Sub CalculateConsolidationToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Cursor.Current = Cursors.WaitCursor
        DoConsolidateSCLFile(GlobConsolListFileName, GlobDataPath, GlobConsolPref, GlobCurrFiscalYear, GlobUseByrowLongNames, GlobConsolCountPref, GlobConsolCreateNodeNames, "", "")
        GlobDidOK = -1
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmConsolidator_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'Make the Selection box be the width of 1.5 buttons. Make the following three elements evenly spaced in 0.9 of the width
        Dim Width As Integer
        ' Two equal columns fill 90% of the width with a 1.5-button gap for Browse. Example:
        ' client width 983 and button 93 give (884.7 - 139.5) / 2, about 373 pixels per column.
        Width = EnsurePositiveLong(0.9 * Me.ClientSize.Width - (cmdChangeFolder.Width * 1.5)) / 2

        ' The matrix title is bottom-aligned with the logo and centred over the left column.
        lblMatrixFiles.Top = (pictModelLogo.Top + pictModelLogo.Height) - lblMatrixFiles.Height
        lblMatrixFiles.Left = EnsurePositiveLong(0.05 * Me.ClientSize.Width + (Width - lblMatrixFiles.Width) / 2)

        pictModelLogo.Left = EnsurePositiveLong((Me.ClientSize.Width - pictModelLogo.Width) / 2)

        groupBoxOptions.Top = pictModelLogo.Top + pictModelLogo.Height
        groupBoxOptions.Left = 0.05 * Me.ClientSize.Width
        groupBoxOptions.Width = Width

        lblDataPath.Top = groupBoxOptions.Top + groupBoxOptions.Height
        lblDataPath.Width = Width
        lblDataPath.Left = groupBoxOptions.Left

        cmdChangeFolder.Top = lblDataPath.Top
        cmdChangeFolder.Left = lblDataPath.Left + lblDataPath.Width

        'To get the Left position of  the Right-side box
        Dim Left2 As Integer = groupBoxOptions.Left + Width + 1.5 * cmdChangeFolder.Width

        listViewMTXFiles.Left = groupBoxOptions.Left
        listViewMTXFiles.Width = Width
        listViewMTXFiles.Top = lblDataPath.Top + lblDataPath.Height
        ' Leaves room at the bottom for the arrow row and the Calc button, matching the tree
        ' height below.
        listViewMTXFiles.Height = (0.95 * Me.ClientSize.Height) - listViewMTXFiles.Top - 2 * pictUpArrow.Height - 1.1 * (cmdCalcConsol.Height)

        'Move the SCL Label and filename
        lblSCLFileName.Left = EnsurePositiveLong(0.95 * Me.ClientSize.Width - lblSCLFileName.Width - ((Width - lblSCLFileName.Width) / 2))
        lblSCLFileName.Top = lblMatrixFiles.Top
        lblLastUpdated.Top = lblSCLFileName.Top + 1.1 * lblSCLFileName.Height
        lblLastUpdated.Left = EnsurePositiveLong(Me.ClientSize.Width * 0.95 - lblLastUpdated.Width - ((Width - lblLastUpdated.Width) / 2))

        ' Left2 is the left column start plus its width plus the gap; with the example above, 49 +
        ' 373 + 139.5 gives about 562.
        treeConsol.Left = Left2
        treeConsol.Top = lblDataPath.Top
        treeConsol.Width = Width
        treeConsol.Height = EnsurePositiveLong(((0.95 * Me.ClientSize.Height) - (2 * pictUpArrow.Height) - (1.1 * cmdCalcConsol.Height)) - treeConsol.Top)

        pictDownArrow.Left = treeConsol.Left
        pictDownArrow.Top = treeConsol.Top + treeConsol.Height + 0.1 * pictUpArrow.Height
        pictUpArrow.Left = pictDownArrow.Left + pictDownArrow.Width * 1.2
        pictUpArrow.Top = pictDownArrow.Top

        cmdMapInpMTXFile.Left = pictUpArrow.Left + cmdMapInpMTXFile.Width
        cmdMapInpMTXFile.Top = pictUpArrow.Top

        cmdCalcConsol.Left = treeConsol.Left
        ' The Calc button sits two arrow heights below the arrow row, with the checkbox vertically
        ' centred beside it.
        cmdCalcConsol.Top = pictUpArrow.Top + (2 * pictUpArrow.Height)
        CheckBoxAutoCalcElims.Top = cmdCalcConsol.Top + (cmdCalcConsol.Height - CheckBoxAutoCalcElims.Height) / 2
        CheckBoxAutoCalcElims.Left = cmdCalcConsol.Left + cmdCalcConsol.Width + pictUpArrow.Width

        cmdInsert.Top = pictDownArrow.Top
        ' Insert and Delete are right-aligned under the tree with half an arrow width between
        ' them.
        cmdInsert.Left = Left2 + Width - cmdInsert.Width - cmdDelete.Width - pictDownArrow.Width

        cmdDelete.Top = pictDownArrow.Top
        cmdDelete.Left = cmdInsert.Left + cmdInsert.Width + pictDownArrow.Width * 0.5

    End Sub

    Private Sub ToolsToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Runs the elimination calculation when the checkbox is ticked, otherwise the plain
    ''' consolidation, both on the current SCL file, then shows how long it took.
    ''' </summary>
    Private Sub cmdCalcConsol_Click(sender As Object, e As EventArgs) Handles cmdCalcConsol.Click
        Dim TimeStart As Object
        TimeStart = Now()
        Cursor.Current = Cursors.WaitCursor
        If CheckBoxAutoCalcElims.Checked Then
            DoCalcEliminations(GlobConsolListFileName, GlobDataPath, GlobConsolPref, GlobCurrFiscalYear, GlobUseByrowLongNames, GlobConsolCountPref, GlobConsolCreateNodeNames, "")
        Else
            DoConsolidateSCLFile(GlobConsolListFileName, GlobDataPath, GlobConsolPref, GlobCurrFiscalYear, GlobUseByrowLongNames, GlobConsolCountPref, GlobConsolCreateNodeNames, "", "")
        End If
        GlobDidOK = -1
        ' TimeStart holds a Date in an Object, so the subtraction and TotalSeconds are resolved
        ' late-bound at run time.
        Dim TimeDiff As Object = Now.Subtract(CDate(TimeStart))
        Cursor.Current = Cursors.Default
        MsgBox("  Elapsed time: " & FormatSeconds(TimeDiff.TotalSeconds))
    End Sub

    ''' <summary>
    ''' The home picture closes the form, which still goes through the save prompt in FormClosing.
    ''' </summary>
    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click
        Close()
    End Sub

    Private Sub lblLastUpdated_Click(sender As Object, e As EventArgs) Handles lblLastUpdated.Click

    End Sub

    ''' <summary>
    ''' Opens the settings form modally through its default instance.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        frmConsolSettings.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the article number and an empty anchor before showing the web page form, which reads
    ''' these globals.
    ''' </summary>
    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        GlobArticleNum = 5
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
