Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO.Compression
Imports System.Security.Permissions
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Resources

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Runs the batch steps that load, roll over and re-save a budget matrix file, import ledger
    ''' data into a matrix, and build a menu from batch script lines. The rollover loads the file
    ''' into the shared hMatrixSales handle and puts the caller's handle back before returning. The
    ''' import turns text options into the -1/0 flags that ImportGLData takes. The menu builder
    ''' fills the shared Glob menu arrays and counters from the script, then shows frmBatchMenu
    ''' modally. It returns GlobBatchCtr as it stands once that dialog closes.
    ''' </summary>
    Public Function IsZero(NumStr As String) As Short
        Dim NumValue As Double

        ' The result is -1 (true) for empty or non-numeric input as well as for zero, so only a
        ' numeric non-zero string yields 0.
        IsZero = -1
        If NumStr = "" Then Exit Function
        If Not IsNumeric(NumStr) Then Exit Function
        ' Implicit conversion under Option Strict Off, so "0.00" becomes 0 and returns -1.
        NumValue = NumStr
        If NumValue = 0 Then
            IsZero = -1
        Else
            IsZero = 0
        End If
    End Function

    Public Function SheetExists(XLSFile As Object, SheetName As String) As Boolean
        Dim ErrorStr As String
        ' Any failure of the late-bound sheet lookup is caught here and reported through
        ' Err.Number as False.
        On Error Resume Next
        ErrorStr = XLSFile.Worksheets(SheetName).Name
        If Err.Number = 0 Then
            SheetExists = True
        Else
            SheetExists = False
        End If
    End Function

    Public Sub DoBatchRollOver(ByVal FileName As String, ByVal BudgetOption As String, ByVal NewFiscalYear As Short, ByVal RollOverDaysStr As String)
        Dim hSaveMatrixSales As Long
        Dim CurrFiscalYearStr As String
        Dim CurrFiscalYear As Short
        Dim NewFiscalYear1 As Short
        Dim FileNameOnly As String
        Dim OutFileName As String

        Dim CurrCurrMonth As Short
        Dim DummyFYEnd As Short
        Dim DummyFYEndStr As String
        Dim CurrMonthRlo As Double
        Dim CurrRowNumCur As Short

        ' Keeps the caller's matrix handle so the shared variable can hold this file's matrix
        ' until the restore at the end.
        hSaveMatrixSales = hMatrixSales
        hMatrixSales = CreateMatrix(1, 0, 0)
        GetMatrix(hMatrixSales, FileName)
        ' A changed column count sends the file through migration, and DMF data is restored only
        ' when no migration is needed.
        If NumColChange(hMatrixSales, GlobModelName) <> 0 Then
            MigrateFromOldVersion(FileName, hMatrixSales)
        Else
            If GlobSaveDMF <> 0 Then RestoreDMF(hMatrixSales, FileName)
        End If
        ' With no stored CurrFiscalYear, the current calendar year is used.
        CurrFiscalYearStr = GetAPIString(GetMatrixVar(hMatrixSales, "CurrFiscalYear", ""))
        If CurrFiscalYearStr <> "" Then
            CurrFiscalYear = CInt(CurrFiscalYearStr)
        Else
            CurrFiscalYear = VB.Year(Now)
        End If
        ' Zero means roll forward one year, so a stored year Y gives Y+1.
        If NewFiscalYear = 0 Then
            NewFiscalYear1 = CurrFiscalYear + 1
        Else
            NewFiscalYear1 = NewFiscalYear
        End If
        ' Equal years skip the rollover, and the file is then only re-saved below.
        If CurrFiscalYear <> NewFiscalYear1 Then
            ' Only names containing ".mtx" (any case, under Option Compare Text) are archived and
            ' rolled over.
            If CShort(InStrRev(FileName, ".mtx", -1, CompareMethod.Text)) > 0 Then
                FileNameOnly = GetFileOnly(FileName)
                ' The archive name is the file name, a hyphen, the old fiscal year and
                ' "Archive.MTX". It is written before DoTheRollOVer runs, so it keeps the old
                ' year's data.
                OutFileName = GlobArchivePath & FileNameOnly & "-" & VB.Format(CurrFiscalYear, "") & "Archive.MTX"
                SaveMatrix(hMatrixSales, OutFileName, 1)
                SaveDMF(hMatrixSales, OutFileName)
                If GlobSaveZip <> 0 Then SaveZip(OutFileName)
                SetMatrixMetrics(hMatrixSales, 4, 0)
                DummyFYEndStr = GetAPIString(GetMatrixVar(hMatrixSales, "FYEnd", ""))
                If DummyFYEndStr <> "" Then
                    DummyFYEnd = CInt(DummyFYEndStr)
                End If

                ' The new year starts at month 1. That month goes to LastActMonth and to column 1
                ' of the "Current Month" and "YTD Month" rows, but only where GetRowNum finds
                ' those rows.
                CurrCurrMonth = 1
                DoTheRollOVer(hMatrixSales, OutFileName, CurrFiscalYear, NewFiscalYear1, BudgetOption, 0, FileName)
                SetMatrixVar(hMatrixSales, "CurrFiscalYear", VB.Format(NewFiscalYear1, ""))
                SetMatrixVar(hMatrixSales, "LastActMonth", VB.Format(CurrCurrMonth, ""))
                CurrMonthRlo = CurrCurrMonth
                CurrRowNumCur = GetRowNum(hMatrixSales, "Current Month")
                If CurrRowNumCur > 0 Then
                    PutCell(hMatrixSales, CurrMonthRlo, CurrRowNumCur, 1)
                End If
                CurrRowNumCur = GetRowNum(hMatrixSales, "YTD Month")
                If CurrRowNumCur > 0 Then
                    PutCell(hMatrixSales, CurrMonthRlo, CurrRowNumCur, 1)
                End If
            End If
        End If
        ' The source file is always overwritten, whether or not a rollover happened.
        SaveMatrix(hMatrixSales, FileName, 1)
        If GlobSaveDMF <> 0 Then SaveDMF(hMatrixSales, FileName)
        If GlobSaveZip <> 0 Then SaveZip(FileName)
        DestroyMatrix(hMatrixSales)
        hMatrixSales = hSaveMatrixSales
    End Sub

    Public Function DoBatchRunQBImport(ByVal hMatrixSales As Long, ByVal RowMapFileName As String, ByVal FileType As String,
                                       ByVal FileName As String, ByVal WorkSheetName As String, ByVal ImportStatus As Control,
                                       ByVal DoingJobClassStr As String, ByVal JobClassColName As String, ByVal JobClassHeaderLinesStr As String) As Short
        Dim DoingPL As Short
        Dim DoingBS As Short
        Dim DependOnRowHeading As Short
        Dim FormatNoRowHeadings As Short
        Dim DoingJobClass, JobClassCol, JobClassHeaderLines As Short

        ' Option Compare Text makes "pl" and "PL" match. Any other type leaves both flags at 0.
        If FileType = "PL" Then
            DoingPL = -1
        Else
            DoingPL = 0
        End If
        If FileType = "BS" Then
            DoingBS = -1
        Else
            DoingBS = 0
        End If
        ' Both row-heading flags are always passed as true.
        DependOnRowHeading = -1
        FormatNoRowHeadings = -1
        If DoingJobClassStr = "Class" Then
            DoingJobClass = -1
        Else
            DoingJobClass = 0
        End If
        ' Without a column name, JobClassCol stays 0.
        If JobClassColName <> "" Then JobClassCol = LookupColName(hMatrixSales, JobClassColName)
        ' Implicit string-to-Short conversion, so non-numeric text raises a conversion error.
        If JobClassHeaderLinesStr <> "" Then JobClassHeaderLines = JobClassHeaderLinesStr Else JobClassHeaderLines = GlobClassHeaderLines
        DoBatchRunQBImport = ImportGLData(hMatrixSales, FileName, WorkSheetName, RowMapFileName, "", DoingPL, DoingBS,
                                  FormatNoRowHeadings, DependOnRowHeading, ImportStatus, "", 0, 0, 0, DoingJobClass, JobClassCol, JobClassHeaderLines)
    End Function

    Public Function DoBatchInLineMenu(ByVal MenuTitleStr As String, ByVal BackColorStr As String,
                                      ByVal BatchFilename As String, ByVal BatchLineStr() As String,
                                      ByVal NumBatchLines As Integer, ByVal MainCtr As Integer,
                                      ByVal txtBatchFileDisplay As Control,
                                      ByVal CurrMonth As Integer, ByVal CurrYear As Integer) As Integer
        Dim i As Integer
        Dim Command As String = ""
        Dim Name As String = ""
        Dim num1str As String = ""
        Dim Subject As String = ""
        Dim Body As String = ""
        Dim num4Str As String = ""
        Dim Link As String = ""
        Dim View As String = ""
        Dim BS As String = ""
        Dim PL As String = ""
        Dim BothC As String = ""
        Dim LastMenuItem As Integer
        Dim MenuCtr As Integer
        Dim ItemCtr As Integer

        MenuCtr = 0
        GlobFromBatchFileName = BatchFilename
        GlobMenuTitle = MenuTitleStr
        LastMenuItem = 0

        ' Scans from MainCtr through NumBatchLines inclusive, so BatchLineStr must have an element
        ' at NumBatchLines.
        For ItemCtr = MainCtr To NumBatchLines
            BatchParse(BatchLineStr(ItemCtr), Command, Name, num1str, Subject, Body,
                        num4Str, Link, View, BS, PL, BothC, CurrMonth, CurrYear)
            If Command <> "" Then Command = Trim(Command)
            Select Case Command
                Case "MenuItem"
                    ' A blank name numbers the item one past the previous one, "Home" forces 10, a
                    ' number sets it directly, and any other name reuses the current number. For
                    ' example, MenuItem, MenuItem, Home gives 1, 2, 10.
                    If Name = "" Then
                        MenuCtr = MenuCtr + 1
                    ElseIf Name = "Home" Then
                        MenuCtr = 10
                    ElseIf IsNumeric(Name) Then
                        MenuCtr = CInt(Name)
                    End If
                    ' Only items numbered below 10 count toward GlobNumMenuItems. In the example
                    ' above that count is 2, and Home is not counted.
                    If MenuCtr < 10 Then
                        If MenuCtr > LastMenuItem Then
                            LastMenuItem = MenuCtr
                        End If
                    End If
                    ReDim Preserve GlobMenuItemStart(MenuCtr)
                    ' Stores the script line where this menu item begins, so later steps can find
                    ' it by item number.
                    GlobMenuItemStart(MenuCtr) = ItemCtr
                ' These commands are recognised but need no work while building the menu.
                Case "SetMenuIcon"
                Case "SetMenuStyle"
                Case "SetShortText"
                    ' An explicit index targets that item; otherwise the text goes to the most
                    ' recent MenuItem.
                    If num1str = "" Then
                        i = MenuCtr
                    Else
                        i = CInt(num1str)
                    End If
                    If GlobMenuItemShortText Is Nothing OrElse i > UBound(GlobMenuItemShortText) Then ReDim Preserve GlobMenuItemShortText(i)
                    GlobMenuItemShortText(i) = Name
                Case "SetLongText"
                    If num1str = "" Then
                        i = MenuCtr
                    Else
                        i = CInt(num1str)
                    End If
                    If GlobMenuItemLongText Is Nothing OrElse i > UBound(GlobMenuItemLongText) Then ReDim Preserve GlobMenuItemLongText(i)
                    GlobMenuItemLongText(i) = Name
                Case "MenuPicture"
                Case "MenuIconUpperRight"
                Case "MenuRightClick"
                ' EndMenu fixes the item count and the end line and stops the scan. Without it,
                ' GlobNumMenuItems and GlobEndMenuCtr keep their earlier values.
                Case "EndMenu"
                    GlobNumMenuItems = LastMenuItem
                    GlobEndMenuCtr = ItemCtr
                    Exit For
            End Select
        Next
        ' Modal, so the form works from the globals filled above before this function continues.
        frmBatchMenu.ShowDialog()

        DoBatchInLineMenu = GlobBatchCtr

    End Function

End Module
