Option Compare Text

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Compares the column count GetTotMatrixCols gives for the model with the count
    ''' GetMatrixMetrics reports for the matrix handle. The Boolean is stored in a Short, so a
    ''' change returns -1 and no change returns 0.
    ''' </summary>
    Function NumColChange(ByVal hMatrixTemp As Long, ByVal ModelName As String) As Short

        'Make sure number of columns hasn't changed

        Dim TotMatrixCols, NumCols As Short

        TotMatrixCols = GetTotMatrixCols(ModelName)
        NumCols = GetMatrixMetrics(hMatrixTemp, 2)
        If TotMatrixCols <> NumCols Then
            NumColChange = True
        Else
            NumColChange = False
        End If

    End Function

    ''' <summary>
    ''' Reads ModelType from the Overall section of the model's settings file. Only "Daily" and
    ''' "Annual" are recognised, ignoring case under Option Compare Text. An empty model name, a
    ''' missing entry or any other text gives Monthly.
    ''' </summary>
    Function GetModelType(ByVal ModelName As String) As ModType

        Dim FileName, ModelType As String

        GetModelType = ModType.Monthly

        If ModelName <> "" Then
            FileName = GetControlFileName(ModelName)
            ModelType = ReadINIString("Overall", "ModelType", FileName)
            If ModelType = "Daily" Then
                GetModelType = ModType.Daily
            ElseIf ModelType = "Annual" Then
                GetModelType = ModType.Annual
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the MovAvgCols entry of ColumnSpecs. An empty model name or an empty entry gives 0.
    ''' </summary>
    Function GetMovAvgCols(ByVal ModelName As String) As Short

        Dim MovAvgCols, FileName As String

        If ModelName <> "" Then
            FileName = GetControlFileName(ModelName)
            GetMovAvgCols = 0
            MovAvgCols = ReadINIString("ColumnSpecs", "MovAvgCols", FileName)
            ' The text is converted to Short on assignment, so a non-numeric entry raises an
            ' exception here.
            If MovAvgCols <> "" Then
                GetMovAvgCols = MovAvgCols
            End If
        Else
            GetMovAvgCols = 0
        End If

    End Function

    ''' <summary>
    ''' Same pattern as GetMovAvgCols, for the NumYears entry. The entry must also be numeric text.
    ''' </summary>
    Function GetNumYears(ByVal ModelName As String) As Short

        Dim NumYears, FileName As String

        If ModelName <> "" Then
            FileName = GetControlFileName(ModelName)
            GetNumYears = 0
            NumYears = ReadINIString("ColumnSpecs", "NumYears", FileName)
            If NumYears <> "" Then
                GetNumYears = NumYears
            End If
        Else
            GetNumYears = 0
        End If

    End Function

    ''' <summary>
    ''' Replaces the leading folder of a path with a placeholder tag chosen by PathType. With
    ''' PathType "DataPath" and GlobDataPath "C:\Data\", "C:\Data\Sales\Jan.csv" becomes
    ''' "&lt;DataPath&gt;Sales\Jan.csv". An unrecognised PathType uses the application folder.
    ''' </summary>
    Function GetShortFileName(ByVal FileName As String, ByVal PathType As String) As String

        Dim RealPath, TempPath, ShortPath As String

        If PathType = "ModelPath" Then
            RealPath = GetModelPath(GlobModelName)
            TempPath = "<ModelPath>"
        ElseIf PathType = "UserPath" Then
            RealPath = GlobUserPath
            TempPath = "<UserPath>"
        ElseIf PathType = "CustIconPath" Then
            RealPath = GlobCustIconPath
            TempPath = "<CustIconPath>"
        ElseIf PathType = "DataPath" Then
            RealPath = GlobDataPath
            TempPath = "<DataPath>"
        Else
            ' Appending a backslash lets the placeholder absorb the separator, so the rest begins
            ' with a subfolder or file name.
            RealPath = AppPath & "\"
            TempPath = "<AppPath>"
        End If

        ' The test ignores case. A path that doesn't contain the folder comes back unchanged.
        If InStr(FileName, RealPath, vbTextCompare) > 0 Then

            ShortPath = Mid(FileName, Len(RealPath) + 1)
            Return TempPath & ShortPath

        Else

            Return FileName

        End If

    End Function

    ''' <summary>
    ''' The folder keeps its trailing backslash, so "C:\Models\Plan.ini" gives "C:\Models\".
    ''' </summary>
    Function GetPathOnly(ByVal FileName As String) As String

        Dim SlashPos As Short

        'This function gets a FilePath - Replaces CleanPathorField

        SlashPos = InStrRev(Replace(FileName, "/", "\"), "\", , vbTextCompare)
        If SlashPos > 0 Then

            'If it has at least one back slash
            'just take everything up to the right-most backslash
            Return Mid(FileName, 1, SlashPos)

        Else

            'If not have one back slash use DefaultProjectPath, it may
            'also be used in the future when the Session Files are
            'coded to remember where they were last saved
            Return DefaultProjectPath

        End If

    End Function

    'REFERENCED
    Function GetQuotedString(ByRef InOutString As String, ByVal ModifyForNextToken As Short) _
        As String
        ' Any runtime error jumps to ErrTrap and ends the function, returning whatever was
        ' assigned by then.
        On Error GoTo ErrTrap

        'Start with quote or single quote return everything inside the quotes

        GetQuotedString = ""

        ' InOutString is ByRef, so the caller receives the trimmed text even when no quoted part
        ' is found.
        InOutString = TrimOffStartString(InOutString)
        ' The closing quote must be at position 3 or later, so an empty pair is not matched and ""
        ' is returned. For "Light Blue" Bold the result is Light Blue.
        If Left(InOutString, 1) = Chr(34) And InStr(2, InOutString, Chr(34)) > 2 Then
            GetQuotedString = Mid(InOutString, 2, InStr(2, InOutString, Chr(34)) - 2)
            ' A nonzero ModifyForNextToken (callers pass -1) cuts the caller's string just after
            ' the closing quote, leaving the rest for the next read.
            If ModifyForNextToken Then
                InOutString = Mid(InOutString, InStr(2, InOutString, Chr(34)) + 1)
            End If
        ElseIf Left(InOutString, 1) = "'" And InStr(2, InOutString, "'") > 2 Then
            GetQuotedString = Mid(InOutString, 2, InStr(2, InOutString, "'") - 2)
            If ModifyForNextToken Then
                InOutString = Mid(InOutString, InStr(2, InOutString, "'") + 1)
            End If
        End If

ErrTrap:

    End Function

    ''' <summary>
    ''' Turns a colour name, quoted name or number into a palette index 0–15, or passes through a
    ''' number from 0 to 127. The name is the quoted text when a quote comes before the first space.
    ''' Otherwise it is the next token, with "Light" joined to the token after it.
    ''' </summary>
    Function GetColorFromString(ByVal StringToUse As String) As Short 'REFERENCED

        'If it has a quote use the quoted string for the color
        'Otherwise just trim off the end string

        Dim QuotePos, SpacePos As Short, ColourName As String

        StringToUse = Trim(StringToUse)
        ColourName = StringToUse
        ' A double quote is looked for only when there is no single quote anywhere in the string.
        QuotePos = InStr(StringToUse, "'")
        If QuotePos = 0 Then QuotePos = InStr(StringToUse, Chr(34))
        SpacePos = InStr(StringToUse, " ")
        ' With no space the whole string is one word, so any quote in it counts as coming before
        ' the space.
        If SpacePos = 0 Then SpacePos = Len(StringToUse)
        If QuotePos > 0 And QuotePos < SpacePos Then
            StringToUse = Trim(Mid(StringToUse, QuotePos))
            ColourName = GetQuotedString(StringToUse, -1)
        Else
            ColourName = GetNextToken(StringToUse, -1)
            ' Joining the next token lets "Light Blue" reach its own test instead of stopping at
            ' "Light".
            If ColourName = "Light" Then ColourName = ColourName & " " & _
                GetNextToken(StringToUse, -1)
        End If
        ' Each test only checks the start of the name, so trailing text is ignored ("Blueish"
        ' gives 1). Two-word names are still reached because no earlier name is a prefix of them.
        If InStr(ColourName, "Black", vbTextCompare) = 1 Then
            Return 0
        ElseIf InStr(ColourName, "Blue", vbTextCompare) = 1 Then
            Return 1
        ElseIf InStr(ColourName, "Green", vbTextCompare) = 1 Then
            Return 2
        ElseIf InStr(ColourName, "Cyan", vbTextCompare) = 1 Then
            Return 3
        ElseIf InStr(ColourName, "Red", vbTextCompare) = 1 Then
            Return 4
        ElseIf InStr(ColourName, "Magenta", vbTextCompare) = 1 Then
            Return 5
        ElseIf InStr(ColourName, "Yellow", vbTextCompare) = 1 Then
            Return 6
        ElseIf InStr(ColourName, "White", vbTextCompare) = 1 Then
            Return 7
        ElseIf InStr(ColourName, "Gray", vbTextCompare) = 1 Then
            Return 8
        ElseIf InStr(ColourName, "Light Blue", vbTextCompare) = 1 Then
            Return 9
        ElseIf InStr(ColourName, "Light Green", vbTextCompare) = 1 Then
            Return 10
        ElseIf InStr(ColourName, "Light Cyan", vbTextCompare) = 1 Then
            Return 11
        ElseIf InStr(ColourName, "Light Red", vbTextCompare) = 1 Then
            Return 12
        ElseIf InStr(ColourName, "Light Magenta", vbTextCompare) = 1 Then
            Return 13
        ElseIf InStr(ColourName, "Light Yellow", vbTextCompare) = 1 Then
            Return 14
        ElseIf InStr(ColourName, "Bright White", vbTextCompare) = 1 Then
            Return 15
        ElseIf Val(ColourName) >= 0 And Val(ColourName) <= 127 Then
            Return CShort(Val(ColourName))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Converts a colour description to an RGB value. An "&amp;"-prefixed literal such as
    ''' "&amp;HFF00" is converted directly. Names map to QBColor entries or fixed RGB values, and
    ''' "RGB(r, g, b)" is parsed. Anything else gives 0; because nothing is trimmed, this includes
    ''' text with leading spaces.
    ''' </summary>
    Function GetLongColorFromString(ByVal ColorString As String) As Integer

        Dim ColorLong As Integer

        ColorLong = 0

        ' CLng reads VB literal prefixes such as &H. Text it can't read raises an exception.
        If Mid(ColorString, 1, 1) = "&" Then
            ColorLong = CLng(ColorString)
        ElseIf InStr(ColorString, "Black", vbTextCompare) = 1 Then
            ColorLong = QBColor(0)
        ElseIf InStr(ColorString, "Blue", vbTextCompare) = 1 Then
            ColorLong = QBColor(1)
        ElseIf InStr(ColorString, "Green", vbTextCompare) = 1 Then
            ColorLong = QBColor(2)
        ElseIf InStr(ColorString, "Cyan", vbTextCompare) = 1 Then
            ColorLong = QBColor(3)
        ElseIf InStr(ColorString, "Red", vbTextCompare) = 1 Then
            ColorLong = QBColor(4)
        ElseIf InStr(ColorString, "Magenta", vbTextCompare) = 1 Then
            ColorLong = QBColor(5)
        ElseIf InStr(ColorString, "Yellow", vbTextCompare) = 1 Then
            ColorLong = QBColor(6)
        ElseIf InStr(ColorString, "White", vbTextCompare) = 1 Then
            ColorLong = QBColor(7)
        ElseIf InStr(ColorString, "Gray", vbTextCompare) = 1 Then
            ColorLong = QBColor(8)
        ElseIf InStr(ColorString, "Light Blue", vbTextCompare) = 1 Then
            ColorLong = QBColor(9)
        ElseIf InStr(ColorString, "Light Green", vbTextCompare) = 1 Then
            ColorLong = QBColor(10)
        ElseIf InStr(ColorString, "Light Cyan", vbTextCompare) = 1 Then
            ColorLong = QBColor(11)
        ElseIf InStr(ColorString, "Light Red", vbTextCompare) = 1 Then
            ColorLong = QBColor(12)
        ElseIf InStr(ColorString, "Light Magenta", vbTextCompare) = 1 Then
            ColorLong = QBColor(13)
        ElseIf InStr(ColorString, "Light Yellow", vbTextCompare) = 1 Then
            ColorLong = QBColor(14)
        ElseIf InStr(ColorString, "Bright White", vbTextCompare) = 1 Then
            ColorLong = QBColor(15)
        ElseIf InStr(ColorString, "Dark Yellow", vbTextCompare) = 1 Then
            ColorLong = RGB(255, 255, 0)
        ElseIf InStr(ColorString, "Pastel Yellow", vbTextCompare) = 1 Then
            ColorLong = RGB(255, 255, 0)
        ElseIf InStr(ColorString, "Dark Red", vbTextCompare) = 1 Then
            ColorLong = RGB(128, 0, 0)
        ElseIf InStr(ColorString, "Pastel Red", vbTextCompare) = 1 Then
            ColorLong = RGB(255, 159, 159)
        ElseIf InStr(ColorString, "Dark Green", vbTextCompare) = 1 Then
            ColorLong = RGB(0, 128, 0)
        ElseIf InStr(ColorString, "Pastel Green", vbTextCompare) = 1 Then
            ColorLong = RGB(159, 255, 159)
        ElseIf InStr(ColorString, "Dark Blue", vbTextCompare) = 1 Then
            ColorLong = RGB(0, 0, 128)
        ElseIf InStr(ColorString, "Pastel Blue", vbTextCompare) = 1 Then
            ColorLong = RGB(207, 207, 255)
        ElseIf InStr(ColorString, "Dark Cyan", vbTextCompare) = 1 Then
            ColorLong = RGB(0, 128, 128)
        ElseIf InStr(ColorString, "Pastel Cyan", vbTextCompare) = 1 Then
            ColorLong = RGB(207, 255, 255)
        ElseIf InStr(ColorString, "Dark Magenta", vbTextCompare) = 1 Then
            ColorLong = RGB(128, 0, 128)
        ElseIf InStr(ColorString, "Pastel Magenta", vbTextCompare) = 1 Then
            ColorLong = RGB(255, 191, 255)
        ElseIf InStr(ColorString, "Light Gray", vbTextCompare) = 1 Then
            ColorLong = RGB(233, 233, 233)
        ElseIf InStr(ColorString, "Dark Gray", vbTextCompare) = 1 Then
            ColorLong = RGB(128, 128, 128)
        ElseIf InStr(ColorString, "Olive", vbTextCompare) = 1 Then
            ColorLong = RGB(128, 128, 0)
        ElseIf InStr(ColorString, "Teal", vbTextCompare) = 1 Then
            ColorLong = RGB(0, 170, 170)
        ElseIf InStr(ColorString, "Purple", vbTextCompare) = 1 Then
            ColorLong = RGB(170, 0, 170)
        ElseIf InStr(ColorString, "Pink", vbTextCompare) = 1 Then
            ColorLong = RGB(255, 159, 255)
        ElseIf InStr(ColorString, "RGB", vbTextCompare) = 1 Then
            Dim RGBTrueString, RedString, GreenString, BlueString As String
            Dim CommaPos As Short
            ' Skips the letters "RGB", so "RGB(255, 128, 0)" and "RGB 255,128,0" are both
            ' accepted. Parentheses are dropped only when the text starts with "(" and ends with
            ' ")".
            RGBTrueString = Trim(Mid(ColorString, 4))
            RedString = ""
            GreenString = ""
            BlueString = ""
            If InStr(RGBTrueString, "(", vbTextCompare) = 1 Then
                RGBTrueString = Mid(RGBTrueString, 2)
                If InStr(RGBTrueString, ")", vbTextCompare) = Len(RGBTrueString) Then
                    RGBTrueString = Mid(RGBTrueString, 1, Len(RGBTrueString) - 1)
                End If
            End If
            CommaPos = InStr(RGBTrueString, ",", vbTextCompare)
            ' Each part needs text before its comma and something after it. For "255, 128, 0" the
            ' parts are "255", " 128" and " 0"; the spaces still pass IsNumeric and CInt.
            If CommaPos > 1 And Len(RGBTrueString) > CommaPos Then
                RedString = Mid(RGBTrueString, 1, CommaPos - 1)
                RGBTrueString = Mid(RGBTrueString, CommaPos + 1)
            End If
            CommaPos = InStr(RGBTrueString, ",", vbTextCompare)
            If CommaPos > 1 And Len(RGBTrueString) > CommaPos Then
                GreenString = Mid(RGBTrueString, 1, CommaPos - 1)
                BlueString = Mid(RGBTrueString, CommaPos + 1)
            End If
            ' The result is black whenever a part is missing or not numeric.
            ColorLong = RGB(0, 0, 0)
            If RedString <> "" And GreenString <> "" And BlueString <> "" Then
                If IsNumeric(RedString) And IsNumeric(GreenString) And IsNumeric(BlueString) Then
                    ColorLong = RGB(CInt(RedString), CInt(GreenString), CInt(BlueString))
                End If
            End If
        End If

        Return ColorLong

    End Function

    ''' <summary>
    ''' Maps a fiscal month to a calendar month, with the fiscal year ending in calendar month
    ''' GlobFYEnd. With GlobFYEnd = 6, fiscal 1 gives 7, fiscal 6 gives 12 and fiscal 7 gives 1.
    ''' Month 0 passes through unchanged.
    ''' </summary>
    Function GetCalMonthFromFiscalMonth(ByVal FiscalMonth As Short) As Short

        If GlobFYEnd = 12 Or FiscalMonth = 0 Then
            GetCalMonthFromFiscalMonth = FiscalMonth
        ElseIf FiscalMonth <= 12 - GlobFYEnd Then
            GetCalMonthFromFiscalMonth = FiscalMonth + GlobFYEnd
        Else
            GetCalMonthFromFiscalMonth = CShort(FiscalMonth + GlobFYEnd - 12)
        End If

    End Function

    ''' <summary>
    ''' Resolves a code such as "&lt;CYActMon-2&gt;" or "5+1" to a month number. Optional angle
    ''' brackets are removed and a numeric offset after "-" or "+" is split off. The base is either
    ''' a literal number or a named variable read from the sales matrix. If CYActMon holds 8,
    ''' "&lt;CYActMon-2&gt;" gives 6.
    ''' </summary>
    Function GetColNumFromCode(ByVal hMatrixSales As Integer, ByVal CodeStr As String) As Short

        Dim TempCodeStr As String, PlusPos, MinusPos, OffSetMonths As Short
        Dim OffSetStr As String
        Dim ActiveMonth As Short, hVal As Integer

        'First get locational part and offset part of code

        TempCodeStr = CodeStr
        If Len(TempCodeStr) > 2 Then
            If InStr(TempCodeStr, "<") = 1 Then TempCodeStr = Mid(TempCodeStr, 2)
            If InStr(TempCodeStr, ">") = Len(TempCodeStr) Then TempCodeStr = Mid(TempCodeStr, 1, Len(TempCodeStr) - 1)
        End If
        MinusPos = InStr(TempCodeStr, "-")
        PlusPos = InStr(TempCodeStr, "+")
        OffSetMonths = 0

        ' A minus sign takes precedence over a plus sign. A non-numeric offset leaves the code
        ' whole, so it matches no case and the base stays 0.
        If MinusPos > 0 Then
            OffSetStr = Mid(TempCodeStr, MinusPos + 1)
            If IsNumeric(OffSetStr) Then
                OffSetMonths = (0 - CInt(OffSetStr))
                TempCodeStr = Mid(TempCodeStr, 1, MinusPos - 1)
            End If
        ElseIf PlusPos > 0 Then
            OffSetStr = Mid(TempCodeStr, PlusPos + 1)
            If IsNumeric(OffSetStr) Then
                OffSetMonths = CInt(OffSetStr)
                TempCodeStr = Mid(TempCodeStr, 1, PlusPos - 1)
            End If
        End If

        ' A code that is only an offset, such as "-3", leaves an empty base that matches nothing,
        ' so the result is the offset alone.
        If IsNumeric(TempCodeStr) Then
            ActiveMonth = CInt(TempCodeStr)
        Else
            ' Select Case ignores case under Option Compare Text. Each name is read with
            ' GetMatrixVar and GetAPIString and must convert to an integer. An unlisted name
            ' leaves the base at 0.
            Select Case TempCodeStr
                Case "CYActMon"
                    hVal = GetMatrixVar(hMatrixSales, "CYActMon", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYActYTD"
                    hVal = GetMatrixVar(hMatrixSales, "CYActYTD", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYBudMon"
                    hVal = GetMatrixVar(hMatrixSales, "CYBudMon", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYBudYTD"
                    hVal = GetMatrixVar(hMatrixSales, "CYBudYTD", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYBudYear"
                    hVal = GetMatrixVar(hMatrixSales, "CYBudYear", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYBudYearInp"
                    hVal = GetMatrixVar(hMatrixSales, "CYBudYearInp", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYActYear"
                    hVal = GetMatrixVar(hMatrixSales, "CYActYear", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
                Case "CYActYearInp"
                    hVal = GetMatrixVar(hMatrixSales, "CYActYearInp", "")
                    ActiveMonth = CInt(GetAPIString(hVal))
            End Select
        End If
        ' The sum is not range-checked, so offsets can give values below 1.
        Return CShort(ActiveMonth + OffSetMonths)

    End Function

End Module
