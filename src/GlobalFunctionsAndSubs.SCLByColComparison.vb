Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Fills hMatrixSales with one column per level-filtered line of the by-row logic and returns
    ''' how many lines passed the level filter. A line still counts, and its column is still named,
    ''' when its node file is missing or the focus column can't be found. In that case no data is
    ''' extracted into the column.
    ''' </summary>
    Public Function SCLByColComparison(ByVal hMatrixSales As Long, ByVal SCLFileName As String, ByVal FocusCol As Short, ByVal FocusColName As String, ByVal FocusRow As Short, ByVal FromRepSpecFile As Short, ByVal FirstLevel As Short, ByVal LastLevel As Short, ByVal ConsolNodesFirst As Short) As Short

        Dim ByRowFileName As String

        Dim LastActMonth As String = ""
        Dim GlobLastActMonth As Short

        Dim theSubDir As String
        Dim mtxSCL As Long
        Dim MatrixRow As Long
        Dim Level As Short
        Dim NumSCLCols As Short
        Dim CurNodeFileName As String
        Dim NumOfCons As Long
        Dim NumSCLConCols As Short
        Dim CurCol As Short
        Dim SCLLine As String
        Dim Bmk As String
        Dim BenchMark As Short
        Dim ModelName As String
        Dim CurControlFileName As String
        Dim CurCtrlModelName As String
        Dim LogicFocusCol As Short
        Dim CurLevel As Short
        Dim CurColName As String

        Dim HyphenPos As Short
        Dim NewString As String

        Dim ndetail As Short
        Dim TotNumOfCols As Long
        Dim CurSCLLine As String
        Dim CurFileOnly As String
        Dim LenCurFileOnly As Short
        Dim ConOPos As Short
        Dim idx As Short
        Dim i As Short
        Dim SubStr As String
        Dim ConsolFlag As Short = 0
        Dim StrConCol As String
        Dim Consolidated As Short

        Dim StartNum As Short
        Dim StopNum As Short
        Dim BASEYEAR As Short
        Dim StartYear As Short
        Dim ThisYear As Short
        Dim PriorYear As Short
        Dim ThisMonth As String
        Dim ThisYearMonth As String
        Dim MidPart As String
        Dim ThisActYear As Short
        Dim PriorActYear As Short
        Dim LookupActYear As Short
        Dim GlobLastActYear As Short
        Dim ModYear As Short
        Dim SourceFile As String

        Dim test As Short
        
        '4.15.50 moved from field
        Dim ConsolCol As String
        Dim ConsolType As String
        Dim mtxSource As Long
        Dim RowNum As Integer
        Dim mtxCons As Long
        Dim BaseFile As String
        Dim BaseCol As Short
        Dim ConsolFileName As String
        Dim mtxOutput As Long
        Dim ConsolColNum As Short
        Dim LineStr As String = ""
        Dim mtxConLogic As Long
        Dim NumOfRows As Short
        Dim CurOutputCol As Short
        Dim CurRowName As String
        Dim CurRowNameWL As String
        Dim CurHSFileName As String
        Dim lpEx As EncoreFunctions.lpExtract
        Dim BaseColNum As Short
        Dim DestRow As Long


        ' given a map with explicit Rows, lookup the SCL Files and
        ' initialize
        ' the matrix hMatrixSales for comparing SCL Nodes for the same market
        ' returns
        ' the number of columns if OK, 0 if not

        Dim lpEx2 As EncoreFunctions.lpExtract

        Dim szPosition As String
        Dim HMType As String
        Dim CurSubDir As String
        Dim SourceName As String
        Dim FocusRowFileName, FocusRowName As String
        Dim MarketName As String


        ByRowFileName = GetByRowFileName(SCLFileName, ".XL")

        ' Exits before any scratch matrix is created, so this early return has nothing to destroy
        ' and leaves hMatrixSales untouched.
        If Not FileExists(ByRowFileName) Then
            '4.03.73 this should Not happen
            SCLByColComparison = 0
            Exit Function
        End If

        ' The last actual month comes from the executive variables when called from a report spec
        ' file, otherwise from a variable stored on the sales matrix itself.
        If FromRepSpecFile Then
            GetExecVariable("LastActMon", LastActMonth)
        Else
            LastActMonth = GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth", ""))
        End If

        If IsNumeric(LastActMonth) Then
            GlobLastActMonth = CInt(LastActMonth)
        End If
        ' NumSCLCols is both the next output column number and the function's return value.
        NumSCLCols = 0

        ZeroMatrix(hMatrixSales)
        ' Both scratch matrices are released at the end of the function; mtxSCL is reloaded for
        ' every node file inside the loop.
        mtxSCL = CreateMatrix(1, 0, 0)
        mtxCons = CreateMatrix(1, 0, 0)

        '4.09.76 Must now work with By Row LOGIC ONLY if exists
        '        Other wise with all rows
        AssociateLogicWithMatrix(mtxCons, ByRowFileName)

        NumOfRows = GetMatrixMetrics(mtxCons, 1)
        ' If a "~WorkRow" row exists, only the rows above it are treated as lines; for example
        ' ~WorkRow at row 12 leaves rows 1 to 11.
        RowNum = GetRowNum(mtxCons, "~WorkRow")

        If RowNum > 0 Then
            NumOfRows = RowNum - 1
        End If

        GlobCCFileName = SCLFileName
        GlobCCColNum = FocusCol
        GlobCCColName = FocusColName
        If NumOfRows > 0 Then
            SourceName = GlobDataPath
            ' The global model's logic is attached to the sales matrix only when a name comes back
            ' and that file exists.
            szPosition = GetLogicFileName(GlobModelName, -1)

            If szPosition <> "" Then
                If FileExists(szPosition) Then
                    AssociateLogicWithMatrix(hMatrixSales, szPosition)
                End If
            End If

            ' Columns are sized to the number of candidate lines, not to the number that later
            ' pass the level filter, so trailing columns can stay unnamed. For example, 52 rows
            ' and 10 lines give 520 cells, and the product is computed as Long.
            VLastCol = NumOfRows
            VLastRow = Int(GetMatrixMetrics(hMatrixSales, 1))
            TotNumOfCols = CLng(VLastCol) * VLastRow
            ResizeMatrix(hMatrixSales, TotNumOfCols)
            SetMatrixMetrics(hMatrixSales, 2, VLastCol)

            For Level = 1 To NumOfRows
                '4.10.07
                If ConsolNodesFirst Then
                    CurSCLLine = GetAPIString(GetRowName(mtxCons, Level, 0))
                Else
                    CurSCLLine = GetAPIString(GetRowName(mtxCons, ((NumOfRows - Level) + 1), 0))
                End If

                ' Blank row names are skipped without using up an output column.
                If CurSCLLine <> "" Then
                    'Only need the lines between First and Last Level
                    CurLevel = GetThisLevel(CurSCLLine)
                    ' Both level bounds are inclusive.
                    If FirstLevel <= CurLevel And CurLevel <= LastLevel Then

                        ' The column number is taken before the node file is checked, so columns
                        ' follow line order even when files are missing.
                        NumSCLCols = NumSCLCols + 1
                        ConsolFlag = False

                        ' Remove any spaces at begin or end of  made up line
                        CurSCLLine = Trim(CurSCLLine)
                        CurFileOnly = GetFileOnly(CurSCLLine)
                        '4.08.49
                        LenCurFileOnly = InStrRev(CurFileOnly, ".Con")
                        If LenCurFileOnly > 1 Then
                            CurFileOnly = Mid(CurFileOnly, 1, LenCurFileOnly - 1)
                        End If

                        'look for Connector to delineate market name
                        ConOPos = 0
                        ' Only the first separator is used, checking space first, then underscore,
                        ' then hyphen; a later kind is tried only when no earlier kind occurs at
                        ' all.
                        ConOPos = InStr(CurFileOnly, " ")
                        If ConOPos = 0 Then ConOPos = InStr(CurFileOnly, "_")
                        If ConOPos = 0 Then ConOPos = InStr(CurFileOnly, "-")

                        ' A name starting with "Consol" is split right after those six letters,
                        ' whatever separators it holds.
                        If InStr(CurFileOnly, "Consol") = 1 Then
                            ConOPos = 7
                            ConsolFlag = -1
                        End If

                        ' The separator character is replaced by "|", so "Boston East" becomes
                        ' "Boston|East". For Consol names the seventh character is kept after the
                        ' bar, so "ConsolWest" becomes "Consol|West".
                        If ConOPos > 0 Then
                            NewString = ""
                            For i = 1 To Len(CurFileOnly)
                                If i = ConOPos Then
                                    NewString = NewString & "|"
                                    If ConsolFlag = -1 Then
                                        NewString = NewString & Mid$(CurFileOnly, i, 1)
                                    End If
                                Else
                                    NewString = NewString & Mid$(CurFileOnly, i, 1)
                                End If
                            Next i
                            CurFileOnly = NewString
                        Else
                            ' A name with no separator gets an empty part before the bar, as in
                            ' "|Boston".
                            CurFileOnly = "|" & CurFileOnly
                        End If

                        SetColName(hMatrixSales, NumSCLCols, CurFileOnly)

                        ' Load each line (which is really a store nodes data file) and find the column
                        ' of the sales data. Then extract it into the sales matrix as a column

                        CurNodeFileName = SourceName & CurSCLLine

                        If FileExists(CurNodeFileName) Then
                            ' GetMatrix loads this node file into the shared mtxSCL, so each pass
                            ' works on the current file only.
                            GetMatrix(mtxSCL, CurNodeFileName)

                            ' Get the model of the file loaded

                            'find out the LOGIC for the SCL and Consolidated
                            CurColName = GetAPIString(GetColName(mtxSCL, FocusCol))
                            ModelName = GetAPIString(GetMatrixVar(mtxSCL, "ModelName", ""))

                            '4.09.10
                            Bmk = GetAPIString(GetMatrixVar(mtxSCL, "BenchMark", ""))

                            ' A missing BenchMark variable selects benchmark 0 for the logic
                            ' lookup.
                            If Bmk <> "" Then
                                BenchMark = CInt(Bmk)
                            Else
                                BenchMark = 0
                            End If

                            CurControlFileName = GetLogicFileName(ModelName, BenchMark)

                            ' The model-specific logic is attached only when its file exists;
                            ' otherwise column lookups use whatever the loaded file carries.
                            If FileExists(CurControlFileName) Then
                                AssociateLogicWithMatrix(mtxSCL, CurControlFileName)
                            End If

                            ' Fast path: if the file's column at FocusCol already has the wanted
                            ' name, that position is used. Otherwise the column is searched by
                            ' name, so files whose columns sit in a different order still match.
                            ' The string comparison ignores case under Option Compare Text.
                            If CurColName = FocusColName Then
                                LogicFocusCol = FocusCol
                            Else
                                LogicFocusCol = LookupColName(mtxSCL, FocusColName)
                            End If

                            ' A lookup result of zero or less leaves this column without data.
                            If LogicFocusCol > 0 Then

                                '4.08.25 saving all Columns not just those where
                                '1. The line is actually selected in the SCL
                                '2. various dates not within the range were being assigned too

                                lpEx.FileFirstRow = 1
                                lpEx.MtxFirstRow = 1
                                ' Copies the full row range of the sales matrix from one source
                                ' column into output column NumSCLCols, starting at row 1 on both
                                ' sides.
                                lpEx.NumRows = GetMatrixMetrics(hMatrixSales, 1)
                                lpEx.FileFirstCol = LogicFocusCol
                                lpEx.MtxFirstCol = NumSCLCols       'Column in the matrix
                                lpEx.NumCols = 1

                                ExtractActiveMatrix(hMatrixSales, 1, mtxSCL, lpEx, 16)
                            End If
                        End If

                    End If      '  If FirstLevel <= CurLevel And CurLevel <= LastLevel Then
                End If          '  If CurSCLLine <> "" Then
            Next Level
        End If

        ' The return value counts in-range lines, including those whose data could not be loaded.
        SCLByColComparison = NumSCLCols


        DestroyMatrix(mtxSCL)
        DestroyMatrix(mtxCons)
    End Function

    ''' <summary>
    ''' Scans header row 1 of the active sheet and returns the first column whose value matches one
    ''' of the three store-name spellings, or 0 if none do. The last column comes from jumping left
    ''' from column 256, so headers beyond 256 are never examined.
    ''' </summary>
    Public Function GetStoreNameCol(ByVal XLSFile As Object) As Short


        ' Look for the Store Name Col in the XLSX

        Dim LastCol As Short
        Dim i As Short

        GetStoreNameCol = 0
        LastCol = XLSFile.ActiveSheet.Cells(1, 256).End(XlDirection.xlToLeft).Column
        For i = 1 To LastCol
            If XLSFile.ActiveSheet.Cells(1, i).value = "RepStoreName" Or XLSFile.ActiveSheet.Cells(1, i).value = "Rep Store Name" Or XLSFile.ActiveSheet.Cells(1, i).value = "Report Name" Then
                GetStoreNameCol = i
                Exit For
            End If
        Next

    End Function

    ' returns an empty string when ModelName is empty
    Public Function GetStoreLogicFileName(ByVal ModelName As String) As String
        Dim storelogic, StoreLogicFileName As String
        Dim ControlFileName As String
        Dim theSubDir As String
        If ModelName <> "" Then
            '4.15.66 use control file name "Overall" stuff

            StoreLogicFileName = AppPath & "\models.ini"
            ' The subdirectory comes from the model's section in models.ini and falls back to the
            ' model name when blank.
            theSubDir = ReadINIString(ModelName, "SubDir", StoreLogicFileName, 0)
            If theSubDir = "" Then theSubDir = ModelName
            ControlFileName = GetControlFileName(ModelName)
            ' The store logic file name is read from the "Overall" section of the model's control
            ' file and defaults to "Stores.XL".
            storelogic = ReadINIString("Overall", "StoreLogic", ControlFileName, 0)
            If storelogic = "" Then storelogic = "Stores.XL"
            ' theSubDir defaults to ModelName, which is not empty here, so this branch is never
            ' taken and the path is always built from theSubDir.
            If theSubDir = "" Then
                GetStoreLogicFileName = AppPath & "\" & storelogic
            Else
                ' A subdirectory containing a drive colon or a double backslash is used as a full
                ' path, so "D:\Models" gives "D:\Models\Stores.XL". Otherwise it is taken relative
                ' to AppPath, so "Retail" gives AppPath\Retail\Stores.XL.
                If InStr(theSubDir, ":") > 0 Or InStr(theSubDir, "\\") > 0 Then
                    GetStoreLogicFileName = (theSubDir & "\" & storelogic)
                Else
                    GetStoreLogicFileName = (AppPath & "\" & theSubDir & "\" & storelogic)
                End If
            End If
        Else
            GetStoreLogicFileName = ""
        End If


    End Function

    ''' <summary>
    ''' Replaces only the first "&lt;AutoColName&gt;" token, found without regard to case, with
    ''' ColName. Text without the token is returned unchanged, so "Sales &lt;autocolname&gt; YTD"
    ''' with "Boston" gives "Sales Boston YTD".
    ''' </summary>
    Public Function SpecialSubAutoColName(ByVal Linestr As String, ByVal ColName As String) As String
        Dim i As Short
        Dim LeftPart, RightPart As String
        Dim SearchStr As String
        Dim LenSearchStr As Short

        SpecialSubAutoColName = Linestr

        SearchStr = "<AutoColName>"

        i = InStr(Linestr, SearchStr, CompareMethod.Text)
        If i > 0 Then
            If i > 1 Then
                LeftPart = Mid(Linestr, 1, i - 1)
            Else
                LeftPart = ""
            End If
            LenSearchStr = Len(SearchStr)
            ' Checks whether anything follows the token. For "Total <AutoColName>" (length 19,
            ' token at 7), 7 + 13 - 1 = 19 is not less than 19, so RightPart is empty.
            If Len(Linestr) > i + LenSearchStr - 1 Then
                RightPart = Mid(Linestr, i + LenSearchStr)
            Else
                RightPart = ""
            End If
            SpecialSubAutoColName = LeftPart & ColName & RightPart
        End If

    End Function

End Module
