Option Compare Text
Imports System.IO

Partial Module GlobalFunctionsAndSubs

    Public Function GetGLobConsolPakFileName(ModelName As String) As String
        ' With Option Compare Text in force, string comparisons and InStr calls in this module
        ' ignore case, so "" checks and the "ConsolNodesLast" test below match regardless of
        ' letter case.
        If ModelName = "" Then Return ""
        GetGLobConsolPakFileName = ""
        ' Find the path where the models reside
        Dim iniFile As String = AppPath & "\models.ini"
        Dim FileNameFromINI As String
        Dim FileName As String
        Dim iniModelSubDir As String
        Dim n As Integer
        iniModelSubDir = ReadINIString(ModelName, "SubDir", iniFile, n)
        If iniModelSubDir = "" Then iniModelSubDir = ModelName

        FileName = GetControlFileName(ModelName)

        Dim iniUserFile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        ' The user's last-used pack, read from the profile of GlobModelName rather than of
        ' ModelName, takes priority over the control file's setting and is returned as stored,
        ' without any path built around it.
        FileNameFromINI = ReadINIString("ConsolPak", "LastConsolPakUsed", iniUserFile, n)
        If FileNameFromINI <> "" Then
            GetGLobConsolPakFileName = FileNameFromINI
        Else
            FileNameFromINI = ReadINIString("Overall", "ConsolPakFile", FileName, n)
            Dim ModelPath As String = GetPathOnly(GlobIniFileName_AllModels)
            If FileNameFromINI <> "" Then
                If iniModelSubDir = "" Then
                    GetGLobConsolPakFileName = ModelPath & ModelName & "\" & FileNameFromINI
                ElseIf InStr(iniModelSubDir, ":") > 0 Or InStr(iniModelSubDir, "\\") > 0 Then
                    GetGLobConsolPakFileName = iniModelSubDir & "\" & FileNameFromINI
                Else
                    GetGLobConsolPakFileName = ModelPath & iniModelSubDir & "\" & FileNameFromINI
                End If
            Else
                ' Used only when neither the user profile nor the control file names a pack.
                GetGLobConsolPakFileName = GlobDataPath & "DefaultConsolPak.CPK"
            End If
        End If
    End Function

    Public Function GetGlobSCFileName(ModelName As String) As String
        If ModelName = "" Then Return ""
        GetGlobSCFileName = ""
        ' Find the path where the models reside
        Dim iniFile As String = AppPath & "\models.ini"
        Dim iniModelSubDir As String
        Dim n As Integer
        iniModelSubDir = ReadINIString(ModelName, "SubDir", iniFile, n)
        If iniModelSubDir = "" Then iniModelSubDir = ModelName

        Dim FileName As String = GetControlFileName(ModelName)

        Dim iniUserFile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        ' The same lookup order as the consolidation pack: the user profile's last cart first,
        ' then the control file's ShoppingCartFile entry, with the same rule for full versus
        ' relative sub-directories.
        Dim FileNameFromINI As String = ReadINIString("ShoppingCart", "LastShoppingCartUsed", iniUserFile, n)
        If FileNameFromINI <> "" Then
            GetGlobSCFileName = FileNameFromINI
        Else
            FileNameFromINI = ReadINIString("Overall", "ShoppingCartFile", FileName, n)
            If FileNameFromINI = "" Then Return ""
            Dim ModelPath As String = GetPathOnly(GlobIniFileName_AllModels)
            If iniModelSubDir = "" Then
                GetGlobSCFileName = ModelPath & ModelName & "\" & FileNameFromINI
            ElseIf InStr(iniModelSubDir, ":") > 0 Or InStr(iniModelSubDir, "\\") > 0 Then
                GetGlobSCFileName = iniModelSubDir & "\" & FileNameFromINI
            Else
                GetGlobSCFileName = ModelPath & iniModelSubDir & "\" & FileNameFromINI
            End If
        End If
    End Function

    Sub CreateShoppingCartINPFile()
        Dim filename As String = GetModelPath(GlobModelName) & "ShoppingCartRows.INP"
        ' The existing file is removed and recreated empty before writing, so nothing from a
        ' previous cart survives.
        If FileExists(filename) Then Kill(filename)
        File.Create(filename).Close()
        Dim objWriter As New StreamWriter(filename)
        Dim i As Integer
        If GlobNumCartItems = 0 Then
            ' An empty cart still produces one default AutoRows line for row 1.
            objWriter.WriteLine("AutoRows " & " " & "1" & " " & "Decimals" & " " & "2")
        Else
            For i = 1 To GlobNumCartItems
                ' Row number 0 marks a cart entry whose row name could not be found when the cart
                ' was loaded; such entries are left out of the file.
                If GlobCartRowNum(i) = 0 Then Continue For
                ' An item with no stored input line gets a default one built from its row number,
                ' e.g. row 42 gives "AutoRows 42 Decimals 2"; a stored line is written verbatim.
                If GlobCartInpLine(i) = "" Then
                    objWriter.WriteLine("AutoRows " & Format(GlobCartRowNum(i), "") & " " & "Decimals" & " " & "2")
                Else
                    objWriter.WriteLine(GlobCartInpLine(i))
                End If
            Next
        End If
        objWriter.Close()
    End Sub

    Sub SaveShoppingCart(ByVal FileName As String)
        Dim APIString As String
        Dim RowNum As Integer
        Dim i As Integer
        Dim Section As String
        Section = "Overall"
        ' WriteINIString takes the file first, unlike ReadINIString, which takes it last.
        Call WriteINIString(FileName, Section, "NumItems", Format(GlobNumCartItems, ""))

        If GlobNumCartItems > 0 Then
            ' Cart arrays are 1-based; index 0 is never read or written here.
            For i = 1 To GlobNumCartItems
                RowNum = GlobCartRowNum(i)
                ' Items are saved by row name rather than row number, so GetShoppingCart can find
                ' them again even if the matrix rows have moved.
                APIString = EncoreFunctions.GetAPIString(GetRowName(hMatrixSales, RowNum, 0))
                Call WriteINIString(FileName, Section, "Item" & Format(i, ""), APIString)
                Call WriteINIString(FileName, Section, "InpLine" & Format(i, ""), GlobCartInpLine(i))
            Next
        End If
        ' Clearing the flag marks the in-memory cart as matching the file.
        GlobNeedToSaveShoppingCart = 0
    End Sub

    Sub GetShoppingCart(ByVal FileName As String)
        Dim RowNum As Integer
        Dim i As Integer
        Dim n As Integer
        Dim APIString As String
        Dim Section As String
        Section = "Overall"
        APIString = ReadINIString(Section, "NumItems", FileName, n)
        ' A file with no NumItems entry leaves the current cart untouched, though the save flag is
        ' still cleared at the end; a non-numeric value makes CInt throw.
        If APIString <> "" Then
            GlobNumCartItems = CInt(APIString)
            ' ReDim gives indices 0 to N, and only 1 to N are filled, matching the layout
            ' SaveShoppingCart writes.
            ReDim GlobCartRowNum(GlobNumCartItems)
            ReDim GlobCartInpLine(GlobNumCartItems)
            For i = 1 To GlobNumCartItems
                APIString = ReadINIString(Section, "Item" & Format(i, ""), FileName, n)
                RowNum = GetRowNum(hMatrixSales, APIString)
                ' An exact name lookup is tried first, then FindRowName as a fallback; if both
                ' return 0, the entry keeps row 0 and CreateShoppingCartINPFile skips it.
                If RowNum = 0 Then RowNum = FindRowName(hMatrixSales, 1, APIString, 1)
                GlobCartRowNum(i) = RowNum
                GlobCartInpLine(i) = ReadINIString(Section, "InpLine" & Format(i, ""), FileName, n)
            Next
        End If
        GlobNeedToSaveShoppingCart = 0
    End Sub

    Function GetLastHistDay() As Short
        GetLastHistDay = 0
        Dim LastHistDayRowNum As Short
        Dim LastHistDayVal As Double
        LastHistDayRowNum = GetRowNum(hMatrixSales, "Last Hist Day")
        ' Returns 0 when the matrix has no "Last Hist Day" row; otherwise column 1 of that row is
        ' converted from Double to Short, which rounds it and throws if it is above 32767.
        If LastHistDayRowNum > 0 Then
            GetCell(hMatrixSales, LastHistDayVal, LastHistDayRowNum, 1)
            GetLastHistDay = LastHistDayVal
        End If
    End Function

    Function GetRollingAvgCol(MonthCol As Short) As Short
        Dim LastProjMonth As Short
        LastProjMonth = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", ""))
        ' Months 1 to LastProjMon are moved past the history, YTD, budget and budget-YTD blocks,
        ' less the opening-balance columns; e.g. 12+1+12+1 with one opening column maps month 3 to
        ' 28. Other values pass through unchanged.
        If MonthCol >= 1 And MonthCol <= LastProjMonth Then
            GetRollingAvgCol = GetNumMonths(GlobModelName) + GetNumYTDMonths(GlobModelName) + GetBudMonths(GlobModelName) + GetBudYTDMonths(GlobModelName) + MonthCol - GetHistOpenBalCols(GlobModelName)
        Else
            GetRollingAvgCol = MonthCol
        End If
    End Function

    Sub SetByColViewVariables(ByVal hMatrixSales As Integer, GlobHistView As Short, FirstColName As String, LastColName As String,
                              ByRef SelectColArray() As Short)
        Dim FirstHistColNum As Short
        Dim LastHistColNum As Short
        Dim FirstSelectColNum As Short
        Dim LastSelectColNum As Short
        Dim SelectTotColCount As Short = 0
        ' View 0 sets HistMonths from the named columns; views 1 and up span columns 1 to
        ' GlobLastByColNum.
        If GlobHistView = 0 Then
            FirstHistColNum = LookupColName(hMatrixSales, FirstColName)
            LastHistColNum = LookupColName(hMatrixSales, LastColName)
            FirstSelectColNum = FirstHistColNum
            LastSelectColNum = LastHistColNum
            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstHistColNum, "") & "-" & Format(LastHistColNum, ""))
        ElseIf GlobHistView = 1 Then
            FirstHistColNum = 1
            LastHistColNum = GlobLastByColNum
            FirstSelectColNum = FirstHistColNum
            LastSelectColNum = LastHistColNum
            ' In view 1, ConsolNodesLast leaves the last column out of the selection, while any
            ' other preference leaves out the first.
            If GlobByColPref = "ConsolNodesLast" Then
                LastSelectColNum -= 1
                SelectTotColCount = 1
            Else
                FirstSelectColNum += 1
            End If
            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstSelectColNum, "") & "-" & Format(LastSelectColNum, ""))
        Else
            FirstHistColNum = 1
            LastHistColNum = GlobLastByColNum
            FirstSelectColNum = FirstHistColNum
            LastSelectColNum = LastHistColNum
            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstHistColNum, "") & "-" & Format(LastHistColNum, ""))
        End If
        ' SelectColArray is replaced only when the range is not reversed; it is 1-based, and slot
        ' 0 is unused.
        If LastHistColNum >= FirstHistColNum Then
            ReDim SelectColArray(LastSelectColNum - FirstSelectColNum + 1)
            For i As Short = FirstSelectColNum To LastSelectColNum
                If GlobByColPref = "ConsolNodesLast" Then
                    ' With ConsolNodesLast the order is reversed and shifted by SelectTotColCount;
                    ' e.g. GlobLastByColNum 5 in view 1 selects 1 to 4 and yields 5,4,3,2, while
                    ' other views yield 5,4,3,2,1.
                    SelectColArray(i - FirstSelectColNum + 1) = LastSelectColNum - i + FirstSelectColNum + SelectTotColCount
                Else
                    ' Otherwise the columns are kept in order; e.g. view 1 with 5 columns gives
                    ' HistMonths "2-5" and array 2,3,4,5.
                    SelectColArray(i - FirstSelectColNum + 1) = i
                End If
            Next
        End If
        GlobMarkCol = 999
    End Sub

End Module
