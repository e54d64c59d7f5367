Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net.WebRequestMethods
Imports VSLib
Imports FileIO = Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports WindowsApplication1.PrintDocument1
Imports Microsoft.Office.Interop
Imports System.Net.Mail
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports System.Diagnostics
Imports System.Runtime.Serialization.Formatters.Binary
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.ComponentModel
Imports WindowsApplication1.EncoreFunctions

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Sub ReadRecentMTXFileList()
        Dim Ret As Integer
        Dim SectionTitle As String
        Dim KeyStr As String
        Dim i As Integer

        Dim p As Integer
        Dim j As Integer

        SectionTitle = "FMRecentFiles"

        'Get the name of the most recent tab, select it if found
        KeyStr = ReadINIString(SectionTitle, "FMRecentFiles", GlobIniFileName_AllModels, p)

        ' Every slot up to MTXMaxRecentFiles is blanked first, so slots past the stored count stay
        ' empty and UpdateRecentMTXMenuItems hides their menu items.
        For j = 1 To MTXMaxRecentFiles
            MTXRecentFile(j) = ""
        Next j

        ' An empty or "0" count skips all reads, so MTXNumRecentFiles keeps whatever value it
        ' already held while every slot is blank.
        If KeyStr <> "" And KeyStr <> "0" Then

            MTXNumRecentFiles = CShort(KeyStr)

            For i = 1 To MTXNumRecentFiles
                ' Format(i, "") renders the index as plain digits, so slot 3 is read from key
                ' FMRecentFile3, the same key WriteRecentMTXFileList writes for slot 3.
                KeyStr = ReadINIString(SectionTitle, "FMRecentFile" & Format(i, ""), GlobIniFileName_AllModels, p)
                MTXRecentFile(i) = KeyStr
            Next i
        End If
        UpdateRecentMTXMenuItems()
    End Sub
    ''' <summary>
    ''' Saves the list in the layout ReadRecentMTXFileList reads back: the count under key
    ''' FMRecentFiles, then one FMRecentFile&lt;n&gt; key per slot from 1 to the count; slots past
    ''' the count are not written.
    ''' </summary>
    Private Sub WriteRecentMTXFileList()
        Dim i As Integer
        Dim SectionTitle As String
        Dim KeyStr As String
        Dim p As Integer

        ' Runs ahead of the writes, which all go to GlobIniFileName_AllModels in section
        ' FMRecentFiles.
        GetUserProfileFile(GlobModelName, GlobUserName)

        SectionTitle = "FMRecentFiles"

        ' The count is written as plain digits, e.g. "4" for four entries.
        WriteINIString(GlobIniFileName_AllModels, SectionTitle, "FMRecentFiles", Format$(MTXNumRecentFiles, ""))
        For i = 1 To MTXNumRecentFiles
            KeyStr = MTXRecentFile(i)
            WriteINIString(GlobIniFileName_AllModels, SectionTitle, "FMRecentFile" & Format$(i, ""), KeyStr)
        Next i
    End Sub
    ''' <summary>
    ''' Moves FileName to slot 1 as the most recent entry and keeps the others in their order. The
    ''' list grows by one until MTXMaxRecentFiles is reached, and the menu is refreshed. Saving the
    ''' list is left to WriteRecentMTXFileList.
    ''' </summary>
    Private Sub UpdateRecentMTXFileList(ByVal FileName As String)
        Dim i As Integer
        Dim J As Integer
        Dim Found As Integer
        Dim inserting As Integer

        ' The first file added to an empty list goes straight into slot 1 with no shifting.
        If MTXNumRecentFiles = 0 Then
            MTXNumRecentFiles = 1
            MTXRecentFile(1) = FileName
        Else
            'Look to see if the tab already exists
            Found = 0
            ' Matching follows Option Compare Text, so two paths that differ only in letter case
            ' count as the same file.
            For i = 1 To MTXNumRecentFiles
                If FileName = MTXRecentFile(i) Then
                    Found = -1
                    Exit For
                End If
            Next i

            'i holds the index of where we found it, whether we found it or not
            inserting = 0
            ' A new name shifts every slot from MTXMaxRecentFiles down to 2, so a full list drops
            ' its last entry; e.g. with a maximum of 10 and 10 entries, slot 10 is lost and slots
            ' 1–9 move to 2–10.
            If Found = 0 Then 'Tab not found. Make the list longer if needed
                If MTXNumRecentFiles < MTXMaxRecentFiles Then
                    MTXNumRecentFiles = MTXNumRecentFiles + 1S
                End If
                inserting = 1
            ElseIf i > 1 Then
                ' A name found at slot i > 1 shifts only slots 1 to i-1 down by one, which
                ' overwrites its old position, so no duplicate is left; e.g. found at 4, slots 1–3
                ' move to 2–4. A name already in slot 1 leaves inserting at 0 and nothing moves.
                inserting = i
            End If
            ' When the name is new, the shift starts at MTXMaxRecentFiles rather than at the
            ' count, so blank trailing slots are copied down and stay blank.
            If inserting > 0 Then
                'Move the items down in the list by one
                For J = If(inserting > 1, inserting, MTXMaxRecentFiles) To 2 Step -1
                    MTXRecentFile(J) = MTXRecentFile(J - 1)
                Next J
                'Put the new tab name in slot 1
                MTXRecentFile(1) = FileName
            End If
        End If

        UpdateRecentMTXMenuItems()
    End Sub
    ''' <summary>
    ''' Copies slots 1 to MTXMaxRecentFiles onto the ten Recent menu items in order. Each item shows
    ''' its slot's file name, is always enabled, and is visible only when that slot is non-empty.
    ''' </summary>
    Private Sub UpdateRecentMTXMenuItems()
        Dim i As Integer

        For i = 1 To MTXMaxRecentFiles
            If i = 1 Then
                RecentToolStripMenuItem.Text = MTXRecentFile(1)
                RecentToolStripMenuItem.Enabled = True
                If MTXRecentFile(1) <> "" Then
                    RecentToolStripMenuItem.Visible = True
                Else
                    RecentToolStripMenuItem.Visible = False
                End If
            ElseIf i = 2 Then
                Recent2ToolStripMenuItem.Text = MTXRecentFile(2)
                Recent2ToolStripMenuItem.Enabled = True
                If MTXRecentFile(2) <> "" Then
                    Recent2ToolStripMenuItem.Visible = True
                Else
                    Recent2ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 3 Then
                Recent3ToolStripMenuItem.Text = MTXRecentFile(3)
                Recent3ToolStripMenuItem.Enabled = True
                If MTXRecentFile(3) <> "" Then
                    Recent3ToolStripMenuItem.Visible = True
                Else
                    Recent3ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 4 Then
                Recent4ToolStripMenuItem.Text = MTXRecentFile(4)
                Recent4ToolStripMenuItem.Enabled = True
                If MTXRecentFile(4) <> "" Then
                    Recent4ToolStripMenuItem.Visible = True
                Else
                    Recent4ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 5 Then
                Recent5ToolStripMenuItem.Text = MTXRecentFile(5)
                Recent5ToolStripMenuItem.Enabled = True
                If MTXRecentFile(5) <> "" Then
                    Recent5ToolStripMenuItem.Visible = True
                Else
                    Recent5ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 6 Then
                Recent6ToolStripMenuItem.Text = MTXRecentFile(6)
                Recent6ToolStripMenuItem.Enabled = True
                If MTXRecentFile(6) <> "" Then
                    Recent6ToolStripMenuItem.Visible = True
                Else
                    Recent6ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 7 Then
                Recent7ToolStripMenuItem.Text = MTXRecentFile(7)
                Recent7ToolStripMenuItem.Enabled = True
                If MTXRecentFile(7) <> "" Then
                    Recent7ToolStripMenuItem.Visible = True
                Else
                    Recent7ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 8 Then
                Recent8ToolStripMenuItem.Text = MTXRecentFile(8)
                Recent8ToolStripMenuItem.Enabled = True
                If MTXRecentFile(8) <> "" Then
                    Recent8ToolStripMenuItem.Visible = True
                Else
                    Recent8ToolStripMenuItem.Visible = False
                End If
            ElseIf i = 9 Then
                Recent9ToolStripMenuItem.Text = MTXRecentFile(9)
                Recent9ToolStripMenuItem.Enabled = True
                If MTXRecentFile(9) <> "" Then
                    Recent9ToolStripMenuItem.Visible = True
                Else
                    Recent9ToolStripMenuItem.Visible = False
                End If
            ElseIf i = MTXMaxRecentFiles Then
                ' The last item is driven by slot MTXMaxRecentFiles, so it shows the tenth slot
                ' only while that maximum is 10.
                Recent10ToolStripMenuItem.Text = MTXRecentFile(MTXMaxRecentFiles)
                Recent10ToolStripMenuItem.Enabled = True
                If MTXRecentFile(MTXMaxRecentFiles) <> "" Then
                    Recent10ToolStripMenuItem.Visible = True
                Else
                    Recent10ToolStripMenuItem.Visible = False
                End If
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Builds the window title from a fixed label, SWTier, a fixed version text and FileName, with
    ''' optional tags after them.
    ''' </summary>
    Private Sub UpdateFormCaption(ByVal FileName As String)

        Dim CaptionSuffix, ActualString As String
        Dim Col As Short

        CaptionSuffix = ""
        ' Only the company view adds an actuals date. The matrix variable CYActMon gives a column
        ' number, and that column's name is shown in the title, e.g. "  [Actuals through: <column
        ' name>]  ".
        If GlobViewState = "CompanyView" Then
            Col = GetIntMatrixVar(hMatrixSales, "CYActMon")
            ActualString = GetAPIString(GetColName(hMatrixSales, Col))

            CaptionSuffix = "  [Actuals through: " & ActualString & "]  "
        End If
        ' The read-only tag is appended after any actuals tag, so both tags can appear together.
        If GlobDoingReadOnly Then
            CaptionSuffix = CaptionSuffix & "  [READ ONLY]"
        End If

        Me.Text = "BrisaTra " & SWTier & "  2023.1.21  " & FileName & CaptionSuffix
    End Sub

    ''' <summary>
    ''' Counts the entries in a report package file. Section RepPack1 holds NumReports plus one
    ''' ReportType&lt;n&gt; key per report, and every report whose type is not "Graph Control" is
    ''' counted.
    ''' </summary>
    Public Function GetNumGraphs(ByVal ReportPackageFileName As String) As Short
        Dim KeyStr As String
        Dim SectionTitle As String
        Dim RepItemNum As Short
        Dim Ret As Short
        Dim RepLoop As Short
        Dim ReportType As String
        Dim NumGraphsSoFar As Short


        KeyStr = ""
        NumGraphsSoFar = 0


        SectionTitle = "RepPack1"
        KeyStr = ReadINIString(SectionTitle, "NumReports", ReportPackageFileName, Ret)

        ' A missing NumReports key returns 0 and nothing more is read.
        GetNumGraphs = 0
        If KeyStr <> "" Then
            For RepLoop = 1 To CShort(KeyStr)
                ReportType = ReadINIString(SectionTitle, "ReportType" & Format$(RepLoop, ""), ReportPackageFileName, Ret)
                ' Under Option Compare Text this test ignores case; e.g. three reports typed
                ' Table, Graph Control, Table give a result of 2.
                If ReportType <> "Graph Control" Then
                    NumGraphsSoFar = NumGraphsSoFar + 1S
                End If
            Next RepLoop
        End If

        GetNumGraphs = NumGraphsSoFar
    End Function
    ''' <summary>
    ''' Shows the count for the current default report package; Refresh repaints the label at once
    ''' instead of waiting for the next paint.
    ''' </summary>
    Private Sub UpdateNumReports()

        lblNumReports.Text = Format$(GetNumGraphs(GlobDefReportPackage), "")
        lblNumReports.Refresh()
    End Sub
    ''' <summary>
    ''' Resets the drill-down state to the top level, so any drill-down from earlier is gone before
    ''' a new input form is built.
    ''' </summary>
    Private Sub DBstartFresh()
        'If we don't do this now, then it doesn't happen soon enough for mouse click
        'events to be able to access variables
        GlobDDLevel1 = 0
        cmdDrillBack.Visible = False
        ' ReDim without Preserve throws away the old contents, giving fresh arrays with indices 0
        ' to 100, one entry per drill-down level.
        ReDim GlobDDRowNum1(100)
        ReDim GlobDDTabNum1(100)
        ReDim GlobDDFocusRow1(100)
        ReDim GlobDDFocusCol1(100)
        ReDim GlobDDType(100)
        GlobShowingDiff = 0 'False
        ' DefaultProjectPath is filled only when it is empty, from the control file's folder plus
        ' "Data\", so a path that is already set is kept.
        Dim s As String = GetControlFileName(GlobModelName)
        If DefaultProjectPath = "" Then DefaultProjectPath = GetPathOnly(s) & "Data\"
    End Sub

    ''' <summary>
    ''' Reads the logic file, which is the given name's base plus .LOG, into LogicStr. It also
    ''' records where the first block of each kind starts and ends: historic months (ByRow or
    ''' ByColumn), projected months, budget months and projected years.
    ''' </summary>
    Private Sub ReadInSOurceLogic(ByVal LogicFIleName As String)
        Dim LogicFile As String
        Dim TempStr As String
        Dim RowNum As Integer
        Dim FoundByColumn_Hist_Months As Boolean = False
        Dim FoundByRow_Hist_Months As Boolean = False
        Dim FoundByColumn_Proj_Months As Boolean = False
        Dim FoundByColumn_Budget_Months As Boolean = False
        Dim FoundByColumn_Proj_Years As Boolean = False

        LogicFile = GetBaseFileName(LogicFIleName) & ".LOG"
        ' When no .LOG file exists, the markers and LogicStr keep their previous values.
        If FileExists(LogicFile) Then
            FirstHistMonRowStart = 0
            LastHistMonRowStart = 0
            FirstProjMonRowStart = 0
            LastProjMonRowStart = 0
            FirstBudMonRowStart = 0
            LastBudMonRowStart = 0
            FirstProjYearRowStart = 0
            LastProjYearRowStart = 0
            Using sr As StreamReader = New StreamReader(LogicFile)
                ' The first line only seeds LogicStr and is never checked for markers.
                TempStr = sr.ReadLine()
                LogicStr = TempStr
                ' RowNum is not a line count. It starts at 1 and grows by each line's length plus
                ' 2 for its CRLF, so it tracks a character position. Example: if the second line
                ' is "ByColumn For_Hist_Months" (24 characters), FirstHistMonRowStart becomes 1
                ' and the third line is recorded at 27.
                RowNum = 1
                Do While TempStr IsNot Nothing
                    ' The loop reads before it checks, so its last pass gets Nothing. VB's Trim
                    ' turns that into "", which matches no marker, and the append then adds a
                    ' trailing line break to LogicStr.
                    TempStr = sr.ReadLine
                    Dim LineStripped As String = Trim(TempStr)
                    ' Each First...RowStart is set only while it is still zero, so only the first
                    ' block of each kind is recorded. Once a ByRow historic block is found, a
                    ' later ByColumn historic block is ignored, and the reverse also holds.
                    If LineStripped = "ByRow For_Hist_Months" Then
                        If FirstHistMonRowStart = 0 Then
                            FirstHistMonRowStart = RowNum
                            FoundByRow_Hist_Months = True
                        End If
                    ElseIf LineStripped = "EndByRow" Then
                        ' EndByRow closes only an open ByRow historic block; any other EndByRow
                        ' changes nothing.
                        If FoundByRow_Hist_Months Then
                            LastHistMonRowStart = RowNum
                            FoundByRow_Hist_Months = False
                        End If
                    ElseIf LineStripped = "ByColumn For_Hist_Months" Then
                        If FirstHistMonRowStart = 0 Then
                            FirstHistMonRowStart = RowNum
                            FoundByColumn_Hist_Months = True
                        End If
                    ElseIf LineStripped = "EndByColumn" Then

                        ' EndByColumn closes the first open block in the fixed order historic,
                        ' projected, budget, years, whatever order the blocks were opened in.
                        If FoundByColumn_Hist_Months Then
                            LastHistMonRowStart = RowNum
                            FoundByColumn_Hist_Months = False
                        ElseIf FoundByColumn_Proj_Months Then
                            LastProjMonRowStart = RowNum
                            FoundByColumn_Proj_Months = False
                        ElseIf FoundByColumn_Budget_Months Then
                            LastBudMonRowStart = RowNum
                            FoundByColumn_Budget_Months = False
                        ElseIf FoundByColumn_Proj_Years Then
                            LastProjYearRowStart = RowNum
                            FoundByColumn_Proj_Years = False
                        End If
                    ElseIf LineStripped = "ByColumn For_Proj_Months" Then
                        If FirstProjMonRowStart = 0 Then
                            FirstProjMonRowStart = RowNum
                            FoundByColumn_Proj_Months = True
                        End If
                    ElseIf LineStripped = "ByColumn For_Budget_Months" Then
                        If FirstBudMonRowStart = 0 Then
                            FirstBudMonRowStart = RowNum
                            FoundByColumn_Budget_Months = True
                        End If
                    ElseIf LineStripped = "ByColumn For_Proj_Years" Then
                        If FirstProjYearRowStart = 0 Then
                            FirstProjYearRowStart = RowNum
                            FoundByColumn_Proj_Years = True
                        End If
                    End If
                    ' The untrimmed line is appended, so LogicStr keeps the file's original
                    ' indentation.
                    LogicStr = LogicStr & vbCrLf & TempStr
                    RowNum = RowNum + Len(TempStr) + 2
                Loop
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Opens a project. It unpacks a zip if given one, loads the .MTX into a new hMatrixSales and,
    ''' if the file's model differs from the current one, reloads that model's settings, logos and
    ''' report package. It then attaches and parses the logic file, names the columns and migrates
    ''' or restores saved data. Finally it resets the period controls if the model type changed,
    ''' recalculates and reloads the combos.
    ''' </summary>
    Private Sub OpenTheMTXFile(ByVal MTXFileName As String)
        Dim ZipFileName As String
        ZipFileName = MTXFileName

        Dim ConFileName As String
        Dim DatFileName As String = ""
        Dim CalFileName As String = ""

        Dim MTXPath As String
        Dim slashpos As Integer

        Dim iMTXType As String

        Dim ModelFileName As String

        Dim OldModelName, ThisModelName As String
        Dim OldModelType As ModType
        Dim ExceptionMsg As String

        Dim tempname As String
        Dim FirstHistOrActualCol As Short
        Dim WhichTab As Short
        Dim LastActDateOld As String
        Dim LastActCol As Double

        Dim LogicFile As String
        Dim ModelLogoFileName As String

        Dim DoingUpdate As Short

        ' DoneLoad's value on entry is saved here so it can be restored after the report-combo
        ' reload below sets it to zero.
        DoingUpdate = DoneLoad

        ' The previous model name and type are captured before the new file overwrites the
        ' globals; later steps compare against them.
        ThisModelName = GlobModelName
        OldModelType = GlobModelType

        Dim L1ListStr As String
        Dim L2ListStr As String

        ' This is true only when the first ".ZIP", in any case, ends the name; e.g. "C:\p\a.zip"
        ' has length 10 and InStr returns 7, which equals 10 - 3.
        If InStr(MTXFileName, ".ZIP", VB.CompareMethod.Text) = Len(MTXFileName) - 3 Then

            Dim Str1 As String = MTXFileName

            Dim MTXFileNameSlash As Integer = InStrRev(Str1, "\")
            Dim MTXPathFromFileName As String = Mid(Str1, 1, MTXFileNameSlash)
            ' The archive is extracted into its own folder, replacing any files that an earlier
            ' open already extracted there.
            Using archive As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(MTXFileName)
                For Each entry As System.IO.Compression.ZipArchiveEntry In archive.Entries
                    Dim EntryDest As String = Path.Combine(MTXPathFromFileName, entry.FullName)
                    If entry.Name = "" Then
                        Directory.CreateDirectory(EntryDest)
                    Else
                        Directory.CreateDirectory(Path.GetDirectoryName(EntryDest))
                        System.IO.Compression.ZipFileExtensions.ExtractToFile(entry, EntryDest, True)
                    End If
                Next
            End Using
            Dim Tempstring As String = Mid(MTXFileName, 1, Len(MTXFileName) - 4)

            ' After extraction the name becomes the same base with .MTX, so the archive must
            ' contain a file of that name for the existence check to pass.
            MTXFileName = Mid(MTXFileName, 1, Len(MTXFileName) - 4) & ".MTX"


        End If

        'MTXFileName May be name of ZIP file or name of MTX File.. Issue: BIG LEague Stores Actuals data in CSV file inside of the zip file!
        'Need to process in such a way to handle all particulars and work for Triple Play and BigLeague


        If FileExists(MTXFileName) = False Then
            ' This covers both a plain .MTX that is missing and a zip that had no matching .MTX.
            MsgBox("Doesn't exist: " & MTXFileName)
            Exit Sub
        End If

        ' Every open starts in the company view, which also makes UpdateFormCaption add the
        ' actuals tag.
        ByCompanyToolStripMenuItem.Checked = True
        ByRowToolStripMenuItem.Checked = False
        ByColumnToolStripMenuItem.Checked = False
        GlobViewState = "CompanyView"

        ' The old matrix is destroyed and a new one created before loading, so nothing from the
        ' previous project stays in hMatrixSales.
        DestroyMatrix(hMatrixSales)
        hMatrixSales = CreateMatrix(1, 0, 0)
        GetMatrix(hMatrixSales, MTXFileName)
        ExtractProjectParts(MTXFileName, DatFileName, CalFileName)
        ' DefaultProjectPath takes whatever DatFileName holds after ExtractProjectParts;
        ' DatFileName started as "".
        DefaultProjectPath = DatFileName

        UpdateFormCaption(MTXFileName)

        ModelFileName = GetAPIString(GetMatrixVar(hMatrixSales, "ModelName", ""))
        ' A file with no ModelName variable is treated as model "Simple", so the block below
        ' always runs.
        If ModelFileName = "" Then
            ModelFileName = "Simple"
        End If

        If ModelFileName <> "" Then
            GlobModelName = ModelFileName
            ' Model-wide setup is redone only when the model changes: registration, preferences
            ' for user Admin, search strings, hierarchy, logos and report package. Reopening a
            ' file of the same model skips all of it.
            If ThisModelName <> GlobModelName Then
                'Need to create structures to hold information coming.
                GlobDDNeedToCreateArrays = True
                RegisterModel(GlobModelName, "")
                GlobUserName = "Admin"
                ReadUserPreferences(GlobUserName)

                ReadRecentSearchStrings()

                If DoingTreeView = True Then
                    'If we are doing consolidation or other structure then read in the file (Custom Category and Sector Heirarchy)
                    checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
                    ' GetConsolListFile's result sets the auto-eliminations checkbox, and
                    ' NeedToGetConsolFile is cleared once the hierarchy has been read.
                    NeedToGetConsolFile = 0
                End If

                txtHierarchyFile.Text = GlobConsolListFileName

                If GlobShowFootBall = "Yes" Then
                    pictFootball.Visible = True
                Else
                    pictFootball.Visible = False
                End If
                If GlobUseTeamLogo = "Yes" Then
                    'Name of new file is
                    'GlobAlmaLogoFileName
                    If FileExists(GlobAlmaLogoFileName) Then
                        If FileExists(GlobAlmaLogoFileName) Then
                            pictModelLogo.ImageLocation = GlobAlmaLogoFileName
                            pictModelLogoRight.ImageLocation = GlobAlmaLogoFileName
                        End If
                    End If
                Else
                    'Display different model logo in top right hand of screen
                    ModelLogoFileName = GetModelLogoFileName(GlobModelName)
                    If FileExists(ModelLogoFileName) Then
                        pictModelLogo.ImageLocation = ModelLogoFileName
                        pictModelLogoRight.ImageLocation = ModelLogoFileName

                    End If
                End If


                GlobSCFileName = GetGlobSCFileName(GlobModelName)

                GlobDefReportPackage = GetDefReportPackage(GlobModelName, GlobUserName)
                ' DoneLoad is held at zero while the report combo loads and the report count
                ' refreshes, then restored from DoingUpdate.
                DoneLoad = 0
                LoadRPKCombo(GlobDefReportPackage, comboRPK)
                UpdateNumReports()
                DoneLoad = DoingUpdate
            End If

            ' The model type is refreshed on every open, not only on a model change, so the
            ' period-type check below sees the new value.
            GlobModelType = GetModelType(GlobModelName)
            SetLastActVisibility()

            If GlobModelType = ModType.Daily Then
                GlobPeriodType = "Days"
                Dim TempDate As String
                ' For daily models the name of column 7 is stored as GlobEndDateWeek1.
                TempDate = GetAPIString(GetColName(hMatrixSales, 7))
                GlobEndDateWeek1 = TempDate

                'Lets figure out the last actual date
                Dim LastHistCol As Short
                ' Column 1 of row "Last Hist Col" holds the number of the last actual column. If
                ' the row is missing or the cell is 0, column 1 is used instead. Example: a cell
                ' value of 45 makes column 45's name the last actual date.
                LastHistCol = GetRowNum(hMatrixSales, "Last Hist Col")
                If LastHistCol > 0 Then
                    Call GetCell(hMatrixSales, LastActCol, LastHistCol, 1)
                End If
                If LastActCol > 0 Then
                    FirstHistOrActualCol = CShort(LastActCol)
                Else
                    FirstHistOrActualCol = 1
                End If
                LastActDateOld = GetAPIString(GetColName(hMatrixSales, FirstHistOrActualCol))

                'Set GlobLastActDate
                GlobLastActDate = LastActDateOld
            End If

            'Read the other important model information from the .MTX file
            GetMatrixVarsFromFile(hMatrixSales)

            'Read in the logic file associated with this workspace.
            If GlobDoingConsol Then
                ' Consolidation uses its own logic file; otherwise GlobBenchMarkOnly also affects
                ' which file is chosen.
                LogicFile = GetConsolLogicFileName(GlobModelName)
            Else
                LogicFile = GetLogicFileName(GlobModelName, GlobBenchMarkOnly)
            End If

            ' The same logic file is attached to the matrix here and then scanned by
            ' ReadInSOurceLogic for block positions.
            AssociateLogicWithMatrix(hMatrixSales, LogicFile)

            ReadInSOurceLogic(LogicFile)

            ' Column names are built from the fiscal-year, model and year-end globals as they
            ' stand at this point.
            SetFMColNames(hMatrixSales, GlobCurrFiscalYear, GlobModelName, GlobFYEnd)

            ' DBstartFresh runs after the columns are named and clears the drill-down levels, so
            ' no drill-down from the previous project survives.
            DBstartFresh()

            GlobSaveDMF = GetGlobSaveDMF(GlobModelName)
            GlobSaveZip = GetGlobSaveZip(GlobModelName)

            ' When NumColChange reports a change, the file goes through MigrateFromOldVersion and
            ' RestoreDMF is skipped; otherwise RestoreDMF runs only when GlobSaveDMF is set.
            If NumColChange(hMatrixSales, GlobModelName) Then
                'Doing a migrate of the old version to a new version
                MigrateFromOldVersion(MTXFileName, hMatrixSales)
            Else
                'Need to restore a DMF version of save in the .MTX file into the punch
                If GlobSaveDMF Then
                    Call RestoreDMF(hMatrixSales, MTXFileName)
                End If
            End If

            ' After a zip open, FMFileName holds the .MTX name, not the zip name.
            FMFileName = MTXFileName

            ' The period controls are reset only when the model type differs from the one held
            ' before this open and DoneLoad is nonzero.
            If OldModelType <> GlobModelType And DoneLoad <> 0 Then
                'Need to update the period type (Monthly or Daily)
                If GlobModelType = ModType.Daily Then
                    'non-quarterly models
                    GlobPeriodType = "Days"
                    GlobActProjBud = "Act"
                    gboxColumns.Visible = False 'Active or Historic Column group of buttons
                    gboxDailyColumns.Visible = True 'only
                    cmdProjections.Visible = False
                    cmdBudget.Visible = False
                    pictRoll.Visible = True 'Daily Rolls Button
                Else
                    'Quarterly model
                    GlobPeriodType = "Months"
                    GlobActProjBud = "Act"
                    gboxColumns.Visible = True 'Active or Historic Column group of buttons
                    gboxDailyColumns.Visible = False
                    cmdProjections.Visible = True
                    cmdBudget.Visible = True
                    ' Monthly models show the roll button only when GlobDoingMovAvg is nonzero.
                    pictRoll.Visible = Not (GlobDoingMovAvg = 0)
                End If
                ' Chart, anchor, tree-view and roll state go back to their defaults, so nothing
                ' from the other period type carries over.
                GlobSmallMediumLarge = "Medium"
                dvchartanchor.Visible = False
                imgAnchor2.Visible = False
                imgAnchor.Visible = False
                DoingAnchorRow = 0
                DoingTreeView = False
                DVGraphState = "FocusRowGraph"
                GlobChartingMovAvg = 0
                GlobDailyRollState = 0

                Call ResetActProjBudButtons()
                Call ResetSmallMediumLargeButtons()
                Call ResetPeriodTypeButtons()
                Call ResetModuleButtons()
            End If

            Call UpdateNYFlag()


            'Going to assume that the file was saved in the Calculated state. If it has to do with a Cleaved model, then that is not true
            'in fact it is the cleaved matrix that is saved. Only for Cleaved do we need to offer to do a "Recalc".
            'Actually if it shows the Update Page the first time then it has already done a Daily Add matrix Add by putting up the first page 
            'with all of the Daily information. Also it corrected the problem between ActualOLD and ACTUAL components that sometimes do not add
            'to the correct value.
            ModelFileName = GetModelMtxType(GlobModelName)
            ' Every model type except "Cleaved" is recalculated on open; a Cleaved file is shown
            ' as it was saved.
            If ModelFileName <> "Cleaved" Then 'No Longer including 
                CalcMatrix(hMatrixSales)
            End If


            ' This runs only when DoneLoad is nonzero. It resets the column selection and, only on
            ' a model change, reloads the searchable row names from hMatrixSales and hInput.
            If DoneLoad Then
                Call ResetColSelection(False)

                'Reload RowNamesTo Search
                If GlobModelName <> ThisModelName Then
                    LoadRowNamestoSearch(hMatrixSales, hInput)
                End If
            End If

            LoadCombos()

            ' This runs on every open, so when the model logo file exists it replaces any team
            ' logo set above.
            ModelLogoFileName = GetModelLogoFileName(GlobModelName)
            If FileExists(ModelLogoFileName) Then
                pictModelLogo.ImageLocation = ModelLogoFileName
                pictModelLogoRight.ImageLocation = ModelLogoFileName
            End If

            Call ReadForecastStickyStuff()

            SetMatrixMetrics(hMatrixSales, 4, 0)

        End If

    End Sub

    ''' <summary>
    ''' Writes a cash-flow layout to TempDD.INP beside the settings file and points the matrix at
    ''' it. It then rebuilds the input form from the drill-down file for the current Act, Proj or
    ''' Budget mode, pushes a drill-down level and focuses a cell. Nothing happens when
    ''' GetCFFocusFile returns "".
    ''' </summary>
    Public Sub DoCFFocusDrilldown(ByVal FocusColNum As Short, ByVal FocusRowNum As Short)

        Dim CurrTab As Short
        Dim LastCol As Short
        Dim i As Short
        Dim DDFileNameAbs As String
        Dim ColString As String
        Dim DDFile As String
        Dim TempINPFile As String
        Dim TempRow As Short
        Dim TempStr As String
        Dim NumTabs As Short
        Dim NumCols As Short
        Dim Ret As Object

        Dim InputType As String


        DDFile = GetCFFocusFile(GlobModelName)

        Dim LoopVar, ThisPeriodColName, LastPeriodColName, LastPerCalc, CurrPerCalc, FirstCol As Short

        If DDFile <> "" Then
            'Lets do a BfSC
            DoCreateFocusData(3, DDFile, FocusColNum)

            ' DoCreateFocusData runs before the layout is written, and the layout reads
            ' GlobCFFocusRowname and the other GlobCFFocus values.
            TempINPFile = GetPathOnly(GlobIniFileName_AllModels) & "TempDD.INP"
            LastTempFile = TempINPFile
            ' Any earlier temp file is deleted and an empty one created, which the StreamWriter
            ' then writes over.
            If FileExists(TempINPFile) Then
                Kill(TempINPFile)
            End If
            System.IO.File.Create(TempINPFile).Close()

            Dim CFFile As StreamWriter
            CFFile = New StreamWriter(TempINPFile)
            ' Row-name indices are counted from GlobCFFocusTopRows; e.g. with 5 top rows, the
            ' items are 1–5, Total is 6, Beginning Cash is 8 and Ending Cash is 9, and index 7 is
            ' not written.
            CFFile.WriteLine("Section 'Beginning Cash'")

            ' Each row name is wrapped in double quotes inside its AutoRows line.
            TempStr = """" & GlobCFFocusRowname(GlobCFFocusTopRows + 3) & """"
            CFFile.WriteLine("AutoRows " & TempStr & " Protected")

            CFFile.WriteLine("Section 'Top " & Format(GlobCFFocusTopRows, "") & " Cash Flow Items..'")
            For i = 1 To GlobCFFocusTopRows
                TempStr = """" & GlobCFFocusRowname(i) & """"
                CFFile.WriteLine("AutoRows " & TempStr & " Protected")
            Next i
            ' The remaining "other" row is written by its number, without quotes.
            CFFile.WriteLine("AutoRows " & Format(GlobCFFocusOtherRownum, "") & " Protected")

            CFFile.WriteLine("Section 'Total'")
            TempStr = """" & GlobCFFocusRowname(GlobCFFocusTopRows + 1) & """"
            CFFile.WriteLine("AutoRows " & TempStr & " Protected")

            CFFile.WriteLine("Section 'Ending Cash'")
            TempStr = """" & GlobCFFocusRowname(GlobCFFocusTopRows + 4) & """"
            CFFile.WriteLine("AutoRows " & TempStr & " Protected")

            ' The writer is closed here, before the matrix is pointed at the file and the form is
            ' created.
            CFFile.Close()


            ' The active tab is saved at the current level before the old form is destroyed, so
            ' the tab can be found again on drill-back.
            CurrTab = IFMGetActiveTab(hInput)
            GlobDDTabNum1(GlobDDLevel1) = CurrTab

            ' A non-empty GlobDDFileName overrides the mode-based choice; otherwise Act uses
            ' DataViewer, Proj uses Projections and any other mode uses Budget.
            If GlobDDFileName = "" Then
                If GlobActProjBud = "Act" Then
                    DDFileNameAbs = GetDDFileName(GlobModelName, "DataViewer")
                ElseIf GlobActProjBud = "Proj" Then
                    DDFileNameAbs = GetDDFileName(GlobModelName, "Projections")
                Else
                    DDFileNameAbs = GetDDFileName(GlobModelName, "Budget")
                End If
            Else
                DDFileNameAbs = GlobDDFileName
            End If

            Ret = IFMDestroyForm(hInput, 0)
            InputForm.hWndOwner = gboxMTX.Handle.ToInt32
            ' The temp layout's path is stored in IncludeFileName with quotes around it (Chr(34)).
            Ret = SetMatrixVar(hMatrixSales, "IncludeFileName", Chr(34) + TempINPFile + Chr(34))

            InputForm.hMatrix = hMatrixSales
            Ret = SetMatrixVar(hMatrixSales, "Decimals", "2")
            LastCol = GetMatrixMetrics(hMatrixSales, 2)
            ' DefCols covers every column, e.g. "1-24" when LastCol is 24.
            ColString = "1-" & Format$(LastCol, "")
            Ret = SetMatrixVar(hMatrixSales, "DefCols", ColString)


            InputForm.FileName = VBStrAddr(DDFileNameAbs)
            hInput = IFMCreateForm(InputForm)

            ' When FocusColNum is 999 the level stays the same, so the entries below overwrite the
            ' current level's row and tab instead of pushing a new level.
            If FocusColNum <> 999 Then
                GlobDDLevel1 = GlobDDLevel1 + 1S
            End If

            GlobCFFocusCol = FocusColNum
            GlobDDRowNum1(GlobDDLevel1) = FocusRowNum
            GlobDDFocusRow1(GlobDDLevel1) = FocusRowNum
            GlobDDTabNum1(GlobDDLevel1) = CurrTab

            NumTabs = IFMGetNumTabs(hInput)
            ' The saved tab is clamped to the new form's tab count; e.g. tab 5 on a form with 3
            ' tabs becomes tab 3.
            If CurrTab > NumTabs Then
                CurrTab = NumTabs
            End If
            Ret = IFMSetActiveTab(hInput, CurrTab)

            Dim FocusRowNum1 As Short

            ' The focus row is the first top cash-flow item's row. FocusRowNum is only stored in
            ' the drill-down arrays and does not pick the row.
            FocusRowNum1 = GetRowNum(hMatrixSales, GlobCFFocusRowname(1))
            Ret = IFMSetFocusCell(hInput, hMatrixSales, FocusRowNum1, FocusColNum)

        End If

    End Sub

End Class
