Option Compare Text

Imports System.Text.RegularExpressions
Imports System.IO

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Builds a group matrix file name of the form "Group-&lt;FieldName&gt;-&lt;sanitized
    ''' value&gt;.MTX" for the matrix file BaseFileName. The value of FieldName comes from an .INI
    ''' beside that file when one exists, and otherwise from the store table workbook. On a match it
    ''' also stores the sanitized value in the matrix hMatrixSales. The result is an empty string
    ''' when no source or no match is found.
    ''' </summary>
    Public Function GetFieldBasedFileName(ByVal hMatrixSales As Integer, _
              ByVal StoreTableFileName As String, ByVal BaseFileName As String, _
              ByVal FieldName As String) As String
        'Returns file name which takes FLDName from a field based file
        '(e.g., File name has DC Name, then returns "DC abc".mtx based on
        'the value in the same row of another field, e.g., "Toledo Center"
        'Called by PostMultipMatrix
        'Both FieldName and FLDName are quoted, as in
        '"[File Name]" or '[Produit]'
        Dim FileExt As String
        Dim INIFileName As String
        Dim MTXPos As Short
        Dim INIFileExists As Short
        GetFieldBasedFileName = ""
        Dim FLDName As Int16, FieldNameNum As Int16
        Dim rfc As Int16
        Dim SheetNum As Integer
        Dim fc As Int16
        Dim PathPos As Int16
        Dim OffsetField As Int16
        Dim FileNameBase As String
        Dim RangeName As String
        Dim NumFields As String
        Dim NumFieldsNum As Int16
        Dim FieldValueStr As String
        Dim SanitizedFieldValueStr As String
        Dim j As Int16
        Dim cv
        Dim MXFieldValue As String
        INIFileName = ""
        ' The search ignores case, so ".mtx" and ".MTX" both give a position. The .INI name then
        ' replaces everything from that dot, e.g. "C:\Data\Toledo.mtx" becomes
        ' "C:\Data\Toledo.INI".
        MTXPos = InStrRev(BaseFileName, ".MTX", -1, CompareMethod.Text)
        INIFileExists = 0
        If MTXPos > 0 Then
            'Looks for a .INI file with the same name as the .MTX file
            INIFileName = Mid(BaseFileName, 1, MTXPos - 1) & ".INI"
            If FileExists(INIFileName) Then
                INIFileExists = -1
            End If
        End If
        ' INIFileExists holds -1 (True) only when the companion .INI was found. In that case the
        ' store table file is never opened, so the .INI takes precedence.
        If INIFileExists Then
            'Uses StoreTable values from INI file
            RangeName = "StoreTable"
            NumFields = ReadINIString(RangeName, "NumFields", INIFileName, fc)
            ' A missing NumFields key reads as an empty string and leaves the result empty; a
            ' non-numeric value makes CInt throw.
            If NumFields = "" Then
                'Do nothing here; ignores call
            Else
                NumFieldsNum = CInt(NumFields)
                ' Keys are numbered from 1 (FieldName1, FieldValue1, ...), and Format(j, "")
                ' yields the bare digits. The match against FieldName ignores case because of
                ' Option Compare Text.
                For j = 1 To NumFieldsNum
                    If ReadINIString(RangeName, "FieldName" & Format(j, ""), INIFileName, fc) = FieldName Then
                        FieldValueStr = ReadINIString(RangeName, "FieldValue" & Format(j, ""), INIFileName, fc)
                        SanitizedFieldValueStr = SanitizedFieldValue(FieldValueStr)
                        GetFieldBasedFileName = "Group-" & FieldName & "-" & SanitizedFieldValueStr & ".MTX"
                        MXFieldValue = "FieldValue:" & FieldName
                        cv = SetMatrixVar(hMatrixSales, MXFieldValue, SanitizedFieldValueStr)
                        Exit For    '(No need to go past the first matching field name)
                    End If
                Next j
            End If
        ElseIf FileExists(StoreTableFileName) = False Then
            'Nothing happens now; if error should notify user
        Else
            ' Takes the extension from the last dot, e.g. "C:\Data\Stores.xlsx" gives ".xlsx".
            ' That still passes the ".XLSX" test below because comparisons here ignore case.
            PathPos = InStrRev(StoreTableFileName, ".", -1, CompareMethod.Text)
            FileExt = Mid(StoreTableFileName, PathPos)
            ' OffsetField first holds the last backslash position. FileNameBase keeps the
            ' extension, so the sheet's file name column must list names such as "Toledo.MTX" for
            ' a row to match.
            OffsetField = InStrRev(BaseFileName, "\", -1, CompareMethod.Text)
            If OffsetField > 1 Then
                FileNameBase = Mid(BaseFileName, OffsetField + 1)
            Else
                FileNameBase = BaseFileName
            End If
            ' Only workbook files are read; any other extension leaves the result empty.
            If FileExt = ".XLS" Or FileExt = ".XLSX" Then
                Dim xlApp
                ' Late-bound Excel automation, so Excel must be installed. The instance created
                ' here is quit at the end of this block whether or not a match was found.
                xlApp = CreateObject("Excel.Application")
                Try
                xlApp.Workbooks.Open(StoreTableFileName)
                'FOR NOW:
                SheetNum = 1    'Worksheet Num
                rfc = 1   'WorksheetRowFirstCell
                ' OffsetField is reused as a count of blank or error cells, and each scan ends
                ' once it passes 10. So the header row is read from column 1 until the eleventh
                ' such cell, whether or not those cells are adjacent.
                OffsetField = 0
                fc = 1
                Dim fd As Integer, rd As Object
                While OffsetField <= 10
                    rd = xlApp.Worksheets(SheetNum).Cells(rfc, fc)
                    If Not IsNothing(rd) And Not IsError(rd) Then
                        If rd = "" Then
                            'Empty row, skip it
                            OffsetField = OffsetField + 1
                        ElseIf rd = "FileName" Or rd = "File Name" Then
                            ' If a header appears twice, the later column wins because the scan
                            ' keeps going.
                            FLDName = fc
                        ElseIf rd = FieldName Then
                            FieldNameNum = fc
                        End If
                    Else
                        OffsetField = OffsetField + 1
                    End If
                    fc = fc + 1
                End While
                ' Both the file name column and the requested field column must be present in the
                ' header row. Otherwise no data row is searched and the result stays empty.
                If FLDName > 0 And FieldNameNum > 0 Then
                    'Now look for a matching file name
                    OffsetField = 0
                    ' Data rows start just under the header row and are scanned down the file name
                    ' column with the same eleven-blank stopping rule.
                    fd = rfc + 1
                    Dim fv
                    While OffsetField <= 10
                        rd = xlApp.Worksheets(SheetNum).Cells(fd, FLDName)
                        If Not IsNothing(rd) And Not IsError(rd) Then
                            If rd = "" Then
                                OffsetField = OffsetField + 1
                            ElseIf rd = FileNameBase Then
                                'Now gets values from FieldName column
                                fv = xlApp.Worksheets(SheetNum).Cells(fd, FieldNameNum)
                                ' The loop does not stop on a match. When several rows carry the
                                ' same file name, the last one sets the result and the matrix
                                ' value.
                                If Not IsNothing(fv) And Not IsError(fv) Then
                                    fv = SanitizedFieldValue(fv)
                                    GetFieldBasedFileName = "Group" & "-" & FieldName & "-" & _
                                            fv & ".MTX"
                                End If
                                ' The value is recorded under "FieldValue:<FieldName>", the same
                                ' key the .INI branch uses, so it is stored the same way whichever
                                ' source supplied it.
                                MXFieldValue = "FieldValue:" & FieldName
                                cv = SetMatrixVar(hMatrixSales, MXFieldValue, CStr(fv))
                            End If
                        Else
                            OffsetField = OffsetField + 1
                        End If
                        fd = fd + 1
                    End While
                End If
                Finally
                ' Turning off alerts lets Close run without a save prompt, and Quit ends the Excel
                ' instance created above.
                xlApp.DisplayAlerts = False
                xlApp.Workbooks.Close
                xlApp.Application.Quit
                xlApp = Nothing
                End Try
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns 0 for labels shorter than three characters; otherwise the calendar month comes from
    ''' the label's first three letters. When GlobFYEnd is 12 the fiscal month equals that calendar
    ''' month, e.g. a label starting "Mar" gives 3.
    ''' </summary>
    Public Function GetFiscalMonthFromColName(ByVal DateStr As String) As Int16
        'Gets fiscal month using globFYEnd and ColNameToload
        GetFiscalMonthFromColName = 0
        If Len(DateStr) < 3 Then Exit Function
        Dim CalMo As Int16
        CalMo = GetCalMonthFromString(DateStr)
        ' When the fiscal year does not end in December, the result is shifted by GlobFYEnd. An
        ' unrecognized month prefix enters this arithmetic as month 0.
        If GlobFYEnd <> 12 Then
            If CalMo > GlobFYEnd Then
                GetFiscalMonthFromColName = CalMo - GlobFYEnd
            Else
                GetFiscalMonthFromColName = 12 - (GlobFYEnd - CalMo)
            End If
        Else
            GetFiscalMonthFromColName = CalMo
        End If
    End Function

    ''' <summary>
    ''' Expects a three-letter month followed by the year from the fourth character on. Mid passes
    ''' everything after the month to CInt, so that remainder must convert to a number or CInt
    ''' throws.
    ''' </summary>
    Public Function GetFiscalYearFromColName(ByVal DateStr As String) As Int16
        'Gets fiscal year using globFYEnd and ColNameToload
        GetFiscalYearFromColName = 0
        If Len(DateStr) < 3 Then Exit Function
        Dim CalMo As Int16, CalYr As Int16
        CalMo = GetCalMonthFromString(DateStr)
        CalYr = CInt(Mid(DateStr, 4))
        If GlobFYEnd <> 12 Then
            ' Months from GlobFYEnd onward are counted in the next fiscal year. With GlobFYEnd =
            ' 6, "Sep" followed by year Y gives Y + 1, while "Mar" followed by year Y gives Y.
            If CalMo >= GlobFYEnd Then
                GetFiscalYearFromColName = CalYr + 1
            Else
                GetFiscalYearFromColName = CalYr
            End If
        Else
            GetFiscalYearFromColName = CalYr  'Fiscal year is the same as calendar year when fiscal month =12
        End If
    End Function

    ''' <summary>
    ''' Only the first three characters after trimming are used. Select Case compares them without
    ''' regard to case under Option Compare Text, so "JAN" and "jan" both give 1, while "&lt;No"
    ''' labels and any unrecognized text give 0.
    ''' </summary>
    Public Function GetCalMonthFromString(ByVal ColNameToLoad As String) As Int16
        'Gets calendar month from string
        'Called from GetFiscalMonthFromColName and GetFiscalYearFromColName
        Dim PDateMo As String
        PDateMo = Mid(Trim(ColNameToLoad), 1, 3)
        GetCalMonthFromString = 0
        Select Case PDateMo
            Case "<No"
                GetCalMonthFromString = 0
            Case "Jan"
                GetCalMonthFromString = 1
            Case "Feb"
                GetCalMonthFromString = 2
            Case "Mar"
                GetCalMonthFromString = 3
            Case "Apr"
                GetCalMonthFromString = 4
            Case "May"
                GetCalMonthFromString = 5
            Case "Jun"
                GetCalMonthFromString = 6
            Case "Jul"
                GetCalMonthFromString = 7
            Case "Aug"
                GetCalMonthFromString = 8
            Case "Sep"
                GetCalMonthFromString = 9
            Case "Oct"
                GetCalMonthFromString = 10
            Case "Nov"
                GetCalMonthFromString = 11
            Case "Dec"
                GetCalMonthFromString = 12
        End Select
    End Function


  ''' <summary>
  ''' Reads a node name of the form "ConsolNode&lt;number&gt;.&lt;rest&gt;" and returns the larger
  ''' of that number and LastConsolNumUsed. Repeated calls over all node names therefore yield the
  ''' highest number in use; names in any other form return LastConsolNumUsed unchanged.
  ''' </summary>
  Public Function GetLastConsolNumFromString(ByVal NodeStr As String, ByVal LastConsolNumUsed As Int16) As Int16
    'See if next consolidation node is higher
    Dim Pos As Int16, ConsolNum As Int16, ConsolNumStr As String
    GetLastConsolNumFromString = LastConsolNumUsed
    If InStr(NodeStr, "ConsolNode", CompareMethod.Text) = 1 Then
      Pos = InStr(NodeStr, ".", CompareMethod.Text)
      ' Requires at least one character between the prefix and the first dot. For
      ' "ConsolNode12.Sales" the dot is at 13, so Mid takes two characters starting at 11 and
      ' gives "12".
      If Pos > Len("ConsolNode") + 1 Then
        ConsolNumStr = Mid(NodeStr, Len("ConsolNode") + 1, Pos - Len("ConsolNode") - 1)
        If IsNumeric(ConsolNumStr) Then
          ConsolNum = ConsolNumStr
          If ConsolNum > LastConsolNumUsed Then
            GetLastConsolNumFromString = ConsolNum
          End If
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Loads a consolidation hierarchy from an .INI file into treeConsol, up to five generations
  ''' below the root, and returns True only when the Root section's CalcElims key reads "Yes". Each
  ''' parent's section lists ChildName1..n. The root's child count comes from its own NumChildren
  ''' key, but every deeper count comes from NumChildren&lt;n&gt; in the parent's section, not from
  ''' the child's own section.
  ''' </summary>
  Public Function GetConsolListFile(ByVal FileName As String, ByVal treeConsol As System.Windows.Forms.TreeView) As Boolean
    Dim RangeName As String
    Dim bc As System.Windows.Forms.TreeNode, ic As Int16
    Dim MNumChild As String, ChildName As String
    Dim NumChild As Int16, NumChild2 As Int16, NumChild3 As Int16, NumChild4 As Int16, NumChild5 As Int16, NumChild6 As Int16
    Dim NodeName2 As String, NodeName3 As String, NodeName4 As String, NodeName5 As String, NodeName6 As String
    Dim cc As Int16, cp1 As Int16, cp2 As Int16, cp3 As Int16, cp4 As Int16
    Dim LastConsolNbr As Int16  'Use in generating new consolidation nodes
    GetConsolListFile = False
    'How this algorithm works:
    'Makes the parent and then child name generations. Then for every non-blank salesmatrix cell 
    ' in the child name generations creates a child. It also checks whether the cell at that
    ' child has a next generation section and numchildren<>0;
    '  if so then creates a child for every non-blank cell and so forth...
    'Generations are always at the same level of the tree, e.g., grandchildren of the parent
    If FileExists(FileName) Then
      ' Clearing first keeps repeated loads from stacking trees and makes the root Nodes(0), which
      ' the index paths below rely on.
      treeConsol.Nodes.Clear()
      LastConsolNbr = 0  'Use in generating new consolidation nodes
      RangeName = ReadINIString("Root", "Name", FileName, ic)
      LastConsolNbr = GetLastConsolNumFromString(RangeName, LastConsolNbr)
      bc = New System.Windows.Forms.TreeNode(RangeName)
      treeConsol.Nodes.Add(bc)
      'Root is a first-generation section
      NodeName2 = RangeName
      RangeName = ReadINIString("Root", "CalcElims", FileName, ic)
      ' This is a comparison, not a chained assignment: the result becomes True when CalcElims
      ' equals "Yes", ignoring case.
      GetConsolListFile = RangeName = "Yes"
      'NumChildren= # of generations based on first generation name
      MNumChild = ReadINIString(NodeName2, "NumChildren", FileName, ic)
      ' A missing count key reads as empty and means no children; a non-numeric count makes CInt
      ' throw.
      If MNumChild <> "" Then
        NumChild = CInt(MNumChild)
      Else
        NumChild = 0
      End If
      For cc = 1 To NumChild
        ChildName = ReadINIString(NodeName2, "ChildName" & Format(cc, ""), FileName, ic)
        LastConsolNbr = GetLastConsolNumFromString(ChildName, LastConsolNbr)
        ' Children are appended in reading order, so child cc sits at index cc - 1. The deeper
        ' loops address their parents by the same counter-minus-one path.
        treeConsol.Nodes(0).Nodes.Add(New System.Windows.Forms.TreeNode(ChildName))
        MNumChild = ReadINIString(NodeName2, "NumChildren" & Format(cc, ""), FileName, ic)
        If MNumChild <> "" Then
          NumChild2 = CInt(MNumChild)
        Else
          NumChild2 = 0
        End If
        If NumChild2 > 0 Then
          'Now do between  items
          NodeName3 = ChildName
          For cp1 = 1 To NumChild2
            ChildName = ReadINIString(NodeName3, "ChildName" & Format(cp1, ""), FileName, ic)
            LastConsolNbr = GetLastConsolNumFromString(ChildName, LastConsolNbr)
            treeConsol.Nodes(0).Nodes(cc - 1).Nodes.Add(New System.Windows.Forms.TreeNode(ChildName))
            MNumChild = ReadINIString(NodeName3, "NumChildren" & Format(cp1, ""), FileName, ic)
            If MNumChild <> "" Then
              NumChild3 = CInt(MNumChild)
            Else
              NumChild3 = 0
            End If
            If NumChild3 > 0 Then
              'Repeat for between1 item
              NodeName4 = ChildName
              For cp2 = 1 To NumChild3
                ChildName = ReadINIString(NodeName4, "ChildName" & Format(cp2, ""), FileName, ic)
                LastConsolNbr = GetLastConsolNumFromString(ChildName, LastConsolNbr)
                treeConsol.Nodes(0).Nodes(cc - 1).Nodes(cp1 - 1).Nodes.Add(New System.Windows.Forms.TreeNode(ChildName))
                MNumChild = ReadINIString(NodeName4, "NumChildren" & Format(cp2, ""), FileName, ic)
                If MNumChild <> "" Then
                  NumChild4 = CInt(MNumChild)
                Else
                  NumChild4 = 0
                End If
                If NumChild4 > 0 Then
                  'Repeat for between 2 item
                  NodeName5 = ChildName
                  For cp3 = 1 To NumChild4
                    ChildName = ReadINIString(NodeName5, "ChildName" & Format(cp3, ""), FileName, ic)
                    LastConsolNbr = GetLastConsolNumFromString(ChildName, LastConsolNbr)
                    treeConsol.Nodes(0).Nodes(cc - 1).Nodes(cp1 - 1).Nodes(cp2 - 1).Nodes.Add(New System.Windows.Forms.TreeNode(ChildName))
                    MNumChild = ReadINIString(NodeName5, "NumChildren" & Format(cp3, ""), FileName, ic)
                    If MNumChild <> "" Then
                      NumChild5 = CInt(MNumChild)
                    Else
                      NumChild5 = 0
                    End If
                    If NumChild5 > 0 Then
                      'Repeat to node 3 item
                      NodeName6 = ChildName
                      ' Nodes at this depth are the deepest the loader builds; entries below them
                      ' in the file are not added to the tree.
                      For cp4 = 1 To NumChild5
                        ChildName = ReadINIString(NodeName6, "ChildName" & Format(cp4, ""), FileName, ic)
                        LastConsolNbr = GetLastConsolNumFromString(ChildName, LastConsolNbr)
                        treeConsol.Nodes(0).Nodes(cc - 1).Nodes(cp1 - 1).Nodes(cp2 - 1).Nodes(cp3 - 1).Nodes.Add(New System.Windows.Forms.TreeNode(ChildName))
                        MNumChild = ReadINIString(NodeName6, "NumChildren" & Format(cp4, ""), FileName, ic)
                        If MNumChild <> "" Then
                          NumChild6 = CInt(MNumChild)
                        Else
                          NumChild6 = 0
                        End If
                      Next cp4
                    End If
                  Next cp3
                End If
              Next cp2
            End If
          Next cp1
        End If
      Next cc
    End If
    ' Runs even when the file is missing. In that case the tree keeps its previous contents and
    ' the function returns False.
    treeConsol.ExpandAll()
  End Function

    ''' <summary>
    ''' Uses the Scripting.FileSystemObject COM object to read the file's last-modified time; a
    ''' missing file gives an empty string.
    ''' </summary>
    Public Function GetFileDateTime(ByVal FileName As String, ByVal DateTimeFormatStr As String) As String
        'Gets file date and time
        'Called by any sub that saves VBA variables
        'Format option is given by Format() function in VBA and is usually something like "MM/dd/yyyy"
        If FileExists(FileName) = True Then
            Dim fso As Object
            Dim fd As Object
            fso = CreateObject("Scripting.FileSystemObject")
            fd = fso.GetFile(FileName)
            If DateTimeFormatStr <> "" Then
                GetFileDateTime = Format(CDate(fd.DateLastModified), DateTimeFormatStr)
            Else

                ' An empty format string falls back to the default ToString text of the date.
                GetFileDateTime = fd.DateLastModified.ToString
            End If
        Else
            GetFileDateTime = ""
        End If
  End Function

  ''' <summary>
  ''' Removes the extension first and then the folder, e.g. "C:\Data\Sales.MTX" becomes "Sales". A
  ''' dot in the first position is not treated as an extension.
  ''' </summary>
  Public Function GetFileOnly(ByVal FullFileName As String) As String
    'Gets file only from file name modified to have substitutions already applied
    'Called by BrowseForFile() and by ReadConfig()
      Dim stFilePortion As String, FileExtPos As Int16, OffsetField As Int16
      stFilePortion = FullFileName
      FileExtPos = InStrRev(stFilePortion, ".", -1, CompareMethod.Text)
      If FileExtPos > 1 Then
          stFilePortion = Mid(stFilePortion, 1, FileExtPos - 1)
      End If
      OffsetField = InStrRev(Replace(stFilePortion, "/", "\"), "\", -1, CompareMethod.Text)
      If OffsetField > 0 Then
          stFilePortion = Mid(stFilePortion, OffsetField + 1)
      End If
      GetFileOnly = stFilePortion
  End Function

  Public Function GetExtensionOnly(ByVal FileName As String) As String
    'Checks filename for "." and returns everything from the last "." on
    Dim DotLoc As Short
    GetExtensionOnly = ""
    If FileName = "" Then Exit Function
    DotLoc = InStrRev(FileName, ".", -1, CompareMethod.Text)
    ' "Report.MTX" gives ".MTX". A name with no dot, or whose only dot is the first character,
    ' gives an empty string.
    If DotLoc > 1 Then
        GetExtensionOnly = Mid(FileName, DotLoc)
    End If
End Function

  Public Function GetNextRepMtxFileName() As String
    'Gets next report file name; increments GlobReportMtxNum
      GlobReportMtxNum = GlobReportMtxNum + 1
      ' GlobArchivePath is joined without a separator, so it must already end with one. If the
      ' counter starts at 0, the first call gives GlobArchivePath followed by
      ' "TempForReport1.MTX".
      GetNextRepMtxFileName = GlobArchivePath & "TempForReport" & Format(GlobReportMtxNum, "") & ".MTX"
  End Function

    ''' <summary>
    ''' Keeps the last path segment with its extension, e.g. "C:\Data\Sales.MTX" gives "Sales.MTX";
    ''' a name with no folder is returned as it is.
    ''' </summary>
    Public Function GetFileAndExtension(ByVal FileName As String) As String
        'Gets filename & extension only from file path
        'Called by LoadSelectExpenseCurr, 
        Dim FileExtension As String, PosFileDot As Int16, FileNamePartOnly As String, PosFileSlash As Int16
        GetFileAndExtension = ""
        Dim FilePathPart As String
        FileExtension = ""
        If FileName = "" Then Exit Function
        PosFileDot = InStrRev(FileName, ".", -1, CompareMethod.Text)
        If PosFileDot > 1 Then
            FilePathPart = Mid(FileName, 1, PosFileDot - 1)
            FileExtension = Mid(FileName, PosFileDot)
        Else
            FilePathPart = FileName
        End If
        PosFileSlash = InStrRev(FilePathPart, "\", -1, CompareMethod.Text)
        ' A trailing backslash with no dot after it, as in "C:\Data\", leaves an empty name part,
        ' so the result is empty.
        If PosFileSlash > 0 And (PosFileSlash < Len(FilePathPart)) Then    'eliminates \ as last character as well
            FileNamePartOnly = Mid(FilePathPart, PosFileSlash + 1)
        ElseIf PosFileSlash = Len(FilePathPart) Then
            FileNamePartOnly = ""
        Else
            FileNamePartOnly = FilePathPart
        End If
        GetFileAndExtension = FileNamePartOnly & FileExtension
    End Function

    ''' <summary>
    ''' For each matrix row, looks up the row's name as a key in the FlexNames section of the .FLX
    ''' file. When a value is present it becomes that row's flex name; rows without an entry are
    ''' left unchanged.
    ''' </summary>
    Public Sub GetFLXFile(ByVal hMatrixSales As Long, ByVal FlxFileName As String)
        'Loads .FLX file
        'Called by LoadMatrixFromArchive
        Dim RangeName As String, FlexName As String
        Dim nc As Int16, fc As Int16
        RangeName = "FlexNames"
        For fc = 1 To CInt(GetMatrixMetrics(hMatrixSales, 1)) 'rows
            Dim rw As Integer = GetRowName(hMatrixSales, fc, 0)
            Dim rn As String = GetAPIString(rw)
            FlexName = ""
            FlexName = ReadINIString(RangeName, rn, FlxFileName, nc)
            If Not FlexName = "" Then
                SetFlexName(hMatrixSales, fc, FlexName)
            End If
        Next
    End Sub

    Public Function GetHistOpenBalCols(ByVal ModelName As String) As Int16
        'Gets number of historic opening balance columns from .INI file
        'Called by ReadConfig()
        Dim FileName As String, MDate As String
        Dim fc As Int16
        GetHistOpenBalCols = 0
        If ModelName = "" Then Exit Function
        FileName = GetControlFileName(ModelName)
        GetHistOpenBalCols = 0
        ' HistOpenBalCols is preferred, and OpenBalCols is read only when it is missing or empty.
        ' With neither key, or a blank model name, the result is 0; a non-numeric value makes
        ' CShort throw.
        MDate = ReadINIString("ColumnSpecs", "HistOpenBalCols", FileName, fc)
        If MDate = "" Then
           MDate = ReadINIString("ColumnSpecs", "OpenBalCols", FileName, fc)
        End If
        If Not MDate = "" Then
           GetHistOpenBalCols = CShort(MDate)
        Else
            Exit Function
        End If
    End Function
    Public Function GetGlobSaveDMF(ByVal ModelName As String) As Int16
        'Gets GlobSaveDMF from .INI file
        'Called by ReadConfig
        Dim FileName As String, DateStr As String, fc As Int16
        GetGlobSaveDMF = 0
        If ModelName = "" Then Exit Function
        FileName = GetControlFileName(ModelName)
        DateStr = ReadINIString("Overall", "SaveDMF", FileName, fc)
        ' True stored in an Int16 becomes -1. The result is -1 when SaveDMF reads "Yes" in any
        ' letter case, and 0 otherwise, including for a blank model name.
        If DateStr = "Yes" Then
            GetGlobSaveDMF = True
        Else
            GetGlobSaveDMF = False
        End If
    End Function

    Public Function GetGlobSaveZip(ByVal ModelName As String) As Int16
        'Gets GlobSaveZip from .INI file
        'Called by ReadConfig
        Dim FileName As String, DateStr As String, fc As Int16
        GetGlobSaveZip = 0
        If ModelName = "" Then Exit Function
        FileName = GetControlFileName(ModelName)
        DateStr = ReadINIString("Overall", "SaveZIP", FileName, fc)
        ' Same rule for SaveZIP: -1 when it reads "Yes", and 0 otherwise.
        If DateStr = "Yes" Then
            GetGlobSaveZip = True
        Else
            GetGlobSaveZip = False
        End If
    End Function

End Module
