Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports System.IO.Compression
Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Resolves one report variable name to its text in VarValue. Names holding "MV:" or
    ''' "FieldValue:" go to the matrix first. Names starting with "@" map to system values. A fixed
    ''' set of plain names maps to global paths and files. Any other name is looked up as an exec
    ''' variable, then as a batch variable. Since VarName is ByVal, changing it here never reaches
    ''' the caller.
    ''' </summary>
    Public Sub GetExecVariable(ByVal VarName As String, ByRef VarValue As String)

        Dim B As Short
        Dim VarX As String
        Dim PeriodCol As Short
        Dim PlusCol As Short
        Dim POSPOS As Short
        Dim POS1 As Short
        Dim POS2 As Short
        Dim Increment As Short
        Dim PeriodYear As Short
        Dim PeriodQtr As Short
        Dim SaveVarName As String
        Dim Rest As String
        Dim ChosenQtr As Short
        Dim ChosenYear As Short
        Dim TempVName As String
        Dim IgnoreMultiSelectVar As Boolean
        Dim aNode As TreeNode
        Dim TestCode As Short
        Dim POSOPEN As Short
        Dim POSCLOSE As Short
        Dim POSCOMMA As Short
        Dim FieldKeyWord As String
        Dim VarOK As Short
        Dim hApp As Long
        Dim retval As Long
        Dim templen As Short
        Dim buffer As String
        Dim Test As Short
        Dim MType As Short
        Dim TempDispStr As String
        Dim CrossVariable As Short
        Dim RCLChoice() As Short
        Dim VarDefault As String
        Dim LN As Short
        Dim PNum As Short


        ' Clearing the result first means every name that matches no branch comes back as an empty
        ' string.
        VarValue = ""
        ' With Option Compare Text these InStr calls ignore case. "MV:" is found anywhere in the
        ' name and wins over "FieldValue:" when both appear.
        POSPOS = InStr(1, VarName, "MV:")
        POS1 = InStr(1, VarName, "FieldValue:")

        If POSPOS > 0 Then
            VarOK = 0
            If Len(VarName) > 3 Then
                ' Takes everything after "MV:": for "MV:Year", Len is 7 and POSPOS is 1, so Mid
                ' starts at 4 for 4 characters and gives "Year".
                VarX = Mid(VarName, POSPOS + 3, Len(VarName) - POSPOS - 2)
                Call DoGetMatrixVar(hMatrix, VarX, VarValue)
                ' An empty matrix answer is not final; the bare name drops into the exec and batch
                ' lookups below.
                If VarValue = "" Then
                    VarName = VarX
                    VarOK = -1
                End If
            Else
                ' A name that is exactly "MV:" gives an empty value and is not looked up anywhere
                ' else.
                VarValue = ""
            End If
        ElseIf POS1 > 0 Then
            VarOK = 0
            ' A "FieldValue:" name is passed whole to the matrix, and an empty answer is returned
            ' as is, with no fallback.
            VarX = VarName
            Call DoGetMatrixVar(hMatrix, VarX, VarValue)
        Else
            VarOK = -1
        End If

        If VarOK = -1 Then
            POS2 = InStr(1, VarName, "@")

            ' The "@" names only count when "@" is the first character; an unknown "@" name leaves
            ' the value empty.
            If POS2 = 1 Then
                If StrComp(VarName, "@systime", CompareMethod.Text) = 0 Then
                    VarValue = Format(Now, "hh:mm:ss tt")
                ElseIf StrComp(VarName, "@sysdate", CompareMethod.Text) = 0 Then
                    VarValue = Format(Now, "MMMM d, yyyy")
                ElseIf StrComp(VarName, "@pagenum", CompareMethod.Text) = 0 Then
                    VarValue = Format(PageNum, "")
                ElseIf StrComp(VarName, "@filename", CompareMethod.Text) = 0 Then
                    VarValue = RepSpecFile
                ElseIf StrComp(VarName, "@shoppingcart", CompareMethod.Text) = 0 Then
                    VarValue = GlobSCFileName
                ElseIf StrComp(VarName, "@logicfile", CompareMethod.Text) = 0 Then
                    VarValue = GetAPIString(GetMatrixMetrics(hMatrix, 6)) 'Logic file
                ElseIf StrComp(VarName, "@title1", CompareMethod.Text) = 0 Then
                    ' The matrix title call is given a 120-space buffer to write into, then the
                    ' padding is trimmed.
                    TempDispStr = Space(120)
                    Call GetMatrixTitle(hMatrix, 1, TempDispStr)
                    TempDispStr = Trim(TempDispStr)
                    If Len(TempDispStr) > 0 Then
                        ' The last character of the trimmed title is dropped, so a returned "Q1X"
                        ' becomes "Q1"; an empty title stays empty.
                        VarValue = Left(TempDispStr, Len(TempDispStr) - 1)
                    Else
                        VarValue = TempDispStr
                    End If
                ElseIf StrComp(VarName, "@title2", CompareMethod.Text) = 0 Then
                    TempDispStr = Space(120)
                    Call GetMatrixTitle(hMatrix, 2, TempDispStr)
                    TempDispStr = Trim(TempDispStr)
                    If Len(TempDispStr) > 0 Then
                        VarValue = Left(TempDispStr, Len(TempDispStr) - 1)
                    Else
                        VarValue = TempDispStr
                    End If
                ElseIf StrComp(VarName, "@title3", CompareMethod.Text) = 0 Then
                    TempDispStr = Space(120)
                    Call GetMatrixTitle(hMatrix, 3, TempDispStr)
                    TempDispStr = Trim(TempDispStr)
                    If Len(TempDispStr) > 0 Then
                        VarValue = Left(TempDispStr, Len(TempDispStr) - 1)
                    Else
                        VarValue = TempDispStr
                    End If
                ElseIf StrComp(VarName, "@logofile", CompareMethod.Text) = 0 Then
                    ' When no small company logo name is found, the exec variable "LogoFile" is
                    ' used instead.
                    TempDispStr = GetCompanyLogoFileName(GlobModelName, hMatrix, "Small")
                    If TempDispStr = "" Then
                        GetExecVarNum("LogoFile", LN, PNum)
                        VarValue = ExecVar(LN)
                    Else
                        VarValue = TempDispStr
                    End If
                End If
            ElseIf VarName = "MasterTable" Then
                VarValue = GlobMasterStoreTable
            ElseIf VarName = "RCLCurrentFile" Then
                VarValue = GlobCurrBatchFileName
            ElseIf VarName = "RCLParentFile" Then
                VarValue = GlobFromBatchFileName
            ElseIf VarName = "DataPath" Then
                VarValue = GlobDataPath
            ElseIf VarName = "ImportPath" Then
                VarValue = GlobImportPath
            ElseIf VarName = "ArchivePath" Then
                VarValue = GlobArchivePath
            ElseIf VarName = "UserPath" Then
                VarValue = GlobUserPath
            ElseIf VarName = "LogoPath" Then
                VarValue = GlobLogoPath
            ElseIf VarName = "ComparisonGroupPath" Then
                VarValue = GlobComparisonGroupPath
            ElseIf VarName = "ComparisonGroupName" Then
                VarValue = CheckForRMALongName(GlobComparisonGroup)
            ElseIf VarName = "ModelPath" Then
                VarValue = GetModelPath(GlobModelName)
            ElseIf VarName = "SurvWareImagesPath" Then
                VarValue = AppPath & "\images\"
            ElseIf VarName = "SystemAppletsPath" Then
                VarValue = AppPath & "\SystemApplets\"
            ElseIf VarName = "AppPath" Then
                VarValue = AppPath & "\"
            ElseIf VarName = "CustIconPath" Then
                VarValue = GlobCustIconPath
            Else
                ' GetExecVarNum gives the exec variable's slot in LN (0 when not found) and a
                ' numeric offset in PNum.
                Call GetExecVarNum(VarName, LN, PNum)
                If LN = 0 Then
                    ' Batch variables are only searched when the name is not an exec variable and
                    ' some batch variables exist; otherwise the value stays empty.
                    If GlobNumBatchVars > 0 Then
                        LN = GetBatchVarNum(VarName)
                        If LN > 0 Then
                            VarValue = BatchTxtVal(LN)
                        End If
                    End If
                ElseIf PNum = 0 Then
                    VarValue = ExecVar(LN)
                Else
                    ' A numeric value is shifted by PNum: ExecVar "2019" with PNum 1 gives "2020".
                    ' Both steps go through Short, so results past 32767 overflow. Non-numeric
                    ' values ignore PNum.
                    If IsNumeric(ExecVar(LN)) Then
                        VarValue = Format(CShort(CShort(ExecVar(LN)) + CShort(PNum)), "")
                    Else
                        VarValue = ExecVar(LN)
                    End If
                End If
            End If
        End If

        ' Text from a "[***" marker onward is cut off, so "2020[***x" becomes "2020". A marker at
        ' position 1 leaves the value whole.
        POS2 = InStr(1, VarValue, "[***", CompareMethod.Text)
        If POS2 > 1 Then
            VarValue = Mid(VarValue, 1, POS2 - 1)
        End If

    End Sub
    ''' <summary>
    ''' Ranks one column/row slice of DataArray in ascending order without moving the data.
    ''' Afterwards Rank(k, Col, RowNum) holds the first index of the k-th smallest value. Rank is
    ''' passed ByVal, but it is an array reference, so its filled entries are seen by the caller.
    ''' Only indices 1 to Upper are used.
    ''' </summary>
    Public Sub ShellSort3d(ByVal Col As Short, ByVal DataArray(,,) As Double, ByVal Rank(,,) As Short, ByVal RowNum As Short)

        Dim Lower As Short
        Dim Upper As Short
        Dim Incr As Short
        Dim Swap As Short
        Dim I As Short
        Dim J As Short
        Dim K As Short
        Dim L As Short

        ' The rank count comes from the first dimension, so index 0 of that dimension is never
        ' ranked.
        Upper = UBound(DataArray, 1)

        ' Ranks start as the identity order 1..Upper, and the sort permutes them.
        For I = 1 To Upper
            Rank(I, Col, RowNum) = I
        Next I

        Incr = 1

        L = 1
        Do While L <> 0
            ' Gaps grow as 2, 5, 14, 41, 122... until the first one past Upper. For Upper 10 this
            ' stops at 14.
            Incr = 3 * Incr - 1
            If Incr > Upper Then L = 0
        Loop

        L = 1
        Do While L <> 0
            ' Dividing first skips the gap that was too large. For Upper 10 the passes use 4, 1
            ' and then 0.
            Incr = Incr \ 3
            For I = Incr + 1 To Upper
                Swap = Rank(I, Col, RowNum)
                J = I
                K = 1
                Do While K <> 0
                    ' Stopping on "<=" means equal values are never moved past each other within a
                    ' gap chain.
                    If DataArray(Rank((J - Incr), Col, RowNum), Col, RowNum) <= DataArray(Swap, Col, RowNum) Then
                        K = 0
                    Else
                        Rank(J, Col, RowNum) = Rank((J - Incr), Col, RowNum)
                        J = J - Incr
                        ' Stops when J - Incr would fall below index 1.
                        If J <= Incr Then
                            K = 0
                        End If
                    End If
                Loop
                ' The held rank drops into the slot freed by shifting larger values up by one gap.
                Rank(J, Col, RowNum) = Swap
            Next I

            ' The loop ends after the pass with gap 0, which compares each entry with itself and
            ' moves nothing.
            If Incr = 0 Then L = 0
        Loop

    End Sub
    ''' <summary>
    ''' Turns a column reference into a column number. "&lt;Name&gt;" or
    ''' "&lt;Name+n&gt;"/"&lt;Name-n&gt;" reads Name as a variable and applies the offset. A bare
    ''' number is used as is. Any other text is looked up as a column name in the matrix.
    ''' </summary>
    Public Function LookupColumnVariable(ByVal hMatrixVar As Long, ByVal VarStr As String, ByVal FromRepSpecFile As Short) As Short
        Dim VarName As String
        Dim VarValue As String = ""
        Dim TempAns As Short = 0
        Dim TempVar As String
        Dim POS1 As Short
        Dim POS2 As Short
        Dim POSM As Short
        Dim OffsetStr As String
        Dim Offset As Short = 0

        VarName = Trim(VarStr)

        ' The leading "<" is stripped, and a ">" is only stripped when its first occurrence is the
        ' last character.
        If InStr(VarName, "<") = 1 Then
            VarName = Mid(VarName, 2)
            If InStr(VarName, ">") = Len(VarName) Then
                VarName = Mid(VarName, 1, Len(VarName) - 1)
            End If
            ' "+" wins over "-": in "A-1+2", TempVar is "A-1" and the offset is 2.
            POS1 = InStr(VarName, "+")
            POS2 = InStr(VarName, "-")
            POSM = POS1
            If POSM = 0 Then POSM = POS2
            ' The offset is parsed only when the sign is not the first character and text follows
            ' it. "<X+>" and "<+2>" keep offset 0.
            If POSM > 1 Then
                TempVar = Mid(VarName, 1, POSM - 1)
                If POSM < Len(VarName) Then
                    OffsetStr = Mid(VarName, POSM + 1)
                    If IsNumeric(OffsetStr) Then
                        Offset = CShort(OffsetStr)
                    End If
                End If
            Else
                TempVar = VarName
            End If

            ' A nonzero FromRepSpecFile resolves the name through GetExecVariable; zero reads it
            ' from the matrix given by hMatrixVar.
            If FromRepSpecFile Then
                Call GetExecVariable(TempVar, VarValue)
            Else
                VarValue = GetAPIString(GetMatrixVar(hMatrixVar, TempVar, ""))
            End If

            TempAns = 0
            ' A missing or non-numeric value counts as 0, so "<Missing+2>" gives 2; "<FirstCol+2>"
            ' with FirstCol 5 gives 7.
            If IsNumeric(VarValue) Then TempAns = CShort(VarValue)

            If POS1 > 0 Then
                TempAns = TempAns + Offset
            ElseIf POS2 > 0 Then
                TempAns = TempAns - Offset
            End If
        Else
            ' Without angle brackets, a numeric string is a literal column number and is not
            ' looked up.
            If IsNumeric(VarName) Then
                TempAns = CShort(VarName)
            Else
                TempAns = LookupColName(hMatrixVar, VarName)
            End If

        End If

        LookupColumnVariable = TempAns

    End Function
    ''' <summary>
    ''' Returns the first column in row 1 of the active sheet whose header is "File name" or
    ''' "fileName", or 0 when none matches. The late-bound comparison follows Option Compare Text,
    ''' so case does not matter.
    ''' </summary>
    Public Function GetFileNameCol(ByVal XLSFile As Object) As Short

        Dim I As Short
        Dim NumCols As Short
        Dim CurrRange As Excel.Range
        Dim RowNum As Integer
        Dim ColNum As Short

        RowNum = 1
        GetFileNameCol = 0
        ' The search goes left from column 256 to the last filled header cell, so headers beyond
        ' column 256 are never scanned. An empty row still yields column 1.
        NumCols = XLSFile.ActiveSheet.Cells(RowNum, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
        For I = 1 To NumCols
            CurrRange = XLSFile.ActiveSheet.Cells(1, I)

            ' The Or evaluates both comparisons, and Exit For keeps the leftmost match.
            If CurrRange.Value = "File name" Or CurrRange.Value = "fileName" Then
                GetFileNameCol = I
                Exit For
            End If
        Next I

    End Function
    ''' <summary>
    ''' Same header scan as GetFileNameCol, but it matches FieldName and returns the leftmost
    ''' matching column or 0.
    ''' </summary>
    Public Function GetFieldColNum(ByVal XLSFile As Object, ByVal FieldName As String) As Short

        Dim I As Short
        Dim J As Short
        Dim NumCols As Short
        Dim CurrRange As Excel.Range
        Dim RowNum As Integer
        Dim ColNum As Short

        RowNum = 1
        GetFieldColNum = 0
        NumCols = XLSFile.ActiveSheet.Cells(RowNum, 256).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
        For J = 1 To NumCols
            CurrRange = XLSFile.ActiveSheet.Cells(1, J)

            ' An empty cell compares equal to "", so an empty FieldName matches the first blank
            ' header within range.
            If CurrRange.Value = FieldName Then
                GetFieldColNum = J
                Exit For
            End If
        Next J

    End Function
    ''' <summary>
    ''' Walks the children listed for consolidation ConsolFileName in SCLFileName and gathers the
    ''' non-consolidation names into CompNames from index 1. Consolidation children are expanded up
    ''' to three levels. It returns the top-level NumChildren count, or 0 when that entry is empty.
    ''' </summary>
    Function CalcSingleMedian(ByVal SCLFileName As String, ByVal ConsolFileName As String) As Short
        Dim INIConsolFile As String
        Dim HoldIni2File As String
        Dim HoldIni3File As String
        Dim CntQ As Short
        Dim CntQ2 As Short
        Dim CntQ3 As Short
        Dim STempString As String
        Dim NumKids As Short
        Dim RLim As Short
        Dim CompNames() As String
        Dim SRCount As Short = 0
        Dim INIStatus As Short

        CalcSingleMedian = 0

        INIConsolFile = ConsolFileName

        ' A non-numeric NumChildren entry makes CShort throw; an empty one skips the walk.
        STempString = ReadINIString(INIConsolFile, "NumChildren", SCLFileName, INIStatus)
        If STempString <> "" Then
            NumKids = CShort(STempString)
            For CntQ = 1 To NumKids
                STempString = ReadINIString(INIConsolFile, "ChildName" & Format(CntQ), SCLFileName, INIStatus)
                ' IsConsol returning 0 marks a leaf name to collect; any other result is treated
                ' as a nested consolidation.
                If IsConsol(STempString) = 0 Then
                    SRCount = SRCount + 1
                    ' Resizing by one per leaf keeps earlier names and leaves index 0 unused.
                    ReDim Preserve CompNames(SRCount)
                    CompNames(SRCount) = STempString
                Else
                    HoldIni2File = STempString
                    STempString = ReadINIString(HoldIni2File, "NumChildren", SCLFileName, INIStatus)
                    If STempString <> "" Then
                        RLim = CShort(STempString)
                        For CntQ2 = 1 To RLim
                            STempString = ReadINIString(HoldIni2File, "ChildName" & Format(CntQ2), SCLFileName, INIStatus)
                            If IsConsol(STempString) = 0 Then
                                SRCount = SRCount + 1
                                ReDim Preserve CompNames(SRCount)
                                CompNames(SRCount) = STempString
                            Else    '3rd level
                                HoldIni3File = STempString
                                STempString = ReadINIString(HoldIni3File, "NumChildren", SCLFileName, INIStatus)
                                If STempString <> "" Then
                                    RLim = CShort(STempString)
                                    For CntQ3 = 1 To RLim
                                        STempString = ReadINIString(HoldIni3File, "ChildName" & Format(CntQ3), SCLFileName, INIStatus)
                                        If IsConsol(STempString) = 0 Then
                                            SRCount = SRCount + 1
                                            ReDim Preserve CompNames(SRCount)
                                            CompNames(SRCount) = STempString
                                        End If
                                    Next CntQ3
                                End If
                            End If
                        Next CntQ2
                    End If
                End If
            Next CntQ
        End If

        ' The gathered companies' percentiles are saved beside the consolidation in the data path.
        If SRCount > 0 Then CreatePercentileFiles(GlobDataPath & ConsolFileName, hMatrixSales, CompNames)
        ' The result is the top-level child count, not the number of names gathered in SRCount.
        CalcSingleMedian = NumKids
    End Function
    ''' <summary>
    ''' Starts at the consolidation named by the "Name" entry of the "Root" section. It runs
    ''' CalcSingleMedian on it and on the consolidation children it lists. Nothing happens when that
    ''' entry is empty.
    ''' </summary>
    Sub CalcAllMedians(ByVal SCLFileName As String)
        Dim INIConsolFile As String
        Dim CntQ As Short
        Dim CntQ2 As Short
        Dim NumKids As Short
        Dim STempString As String
        Dim ChildIni As String
        Dim SectionName As String = "Root"
        Dim INIStatus As Short

        ' The root consolidation's name also becomes the section that the child names are read
        ' from below.
        INIConsolFile = ReadINIString(SectionName, "Name", SCLFileName, INIStatus)
        If INIConsolFile <> "" Then
            NumKids = CalcSingleMedian(SCLFileName, INIConsolFile)
            SectionName = INIConsolFile
            ' A For bound is evaluated once, so reassigning NumKids inside the loop does not
            ' change how many children are visited.
            For CntQ = 1 To NumKids
                ChildIni = ReadINIString(SectionName, "ChildName" & Format(CntQ), SCLFileName, INIStatus)
                ' Only children that IsConsol reports as nonzero get their own CalcSingleMedian
                ' call; leaf children are skipped.
                If IsConsol(ChildIni) Then
                    NumKids = CalcSingleMedian(SCLFileName, ChildIni)
                    If NumKids > 0 Then
                        For CntQ2 = 1 To NumKids
                            STempString = ReadINIString(ChildIni, "ChildName" & Format(CntQ2), SCLFileName, INIStatus)
                            If IsConsol(STempString) Then
                                NumKids = CalcSingleMedian(SCLFileName, STempString)
                            End If
                        Next CntQ2
                    End If
                End If
            Next CntQ
        End If


    End Sub
End Module
