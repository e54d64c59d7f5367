Option Compare Text
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.TeamFoundation.Discussion
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices


Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Builds an INI-style structure file from an Excel workbook, using the file-name column and up
    ''' to two grouping columns found by their row-1 headers. Data rows from row 3 on pass an
    ''' optional filter, go to a temporary CSV as group values followed by the file name, are sorted
    ''' and are walked as a control break that writes parent and child sections. Numlevels 0, 1 and
    ''' 2 give one, two and three levels; with 0 the rows go straight from the sheet. Excel closes
    ''' before the Overall section is written, and the by-row logic files are generated last from
    ''' the finished file.
    ''' </summary>
    Function CreateSCLFile(ByVal XLSFileName As String, ByVal WorkSheetName As String, ByVal Numlevels As Int16, ByVal FieldName1 As String, ByVal FieldName2 As String,
                           ByVal SCLFileName As String, ByVal CreateListSpecFile As String, ByVal Section As String, ByVal ASOfDateStr As String) As String

        Dim field1col As Int16
        Dim field2col As Int16
        Dim CopyFromWS As Object
        Dim NumRows As Integer
        Dim NumCols As Int16
        Dim ThisColumn As Int16
        Dim XlApp As Object
        Dim XlRange As Excel.Range
        Dim FoundField As Int16
        Dim r As Integer
        Dim datafname As String
        Dim SortedDatafname As String
        Dim c As Int16
        Dim strval As String
        Dim strfld1 As String
        Dim strfld2 As String
        Dim strfld3 As String
        Dim datafnamefil As Object
        Dim CRow As Int16
        Dim ItemFir As String = ""
        Dim ItemSec As String = ""
        Dim FileRoot As String = ""
        Dim objFSO As Object
        Dim Datafilestream As Object
        Dim strDataFromFile As String
        Dim ItemCount As Int16
        Dim EOF As Int16
        Dim NumLevel3Ch As Int16
        Dim NumLevel2Ch As Int16
        Dim NumItems As Int16
        Dim NumParentsLevel3 As Int16
        Dim NumParentsLevel2 As Int16
        Dim Level3Chnum As Int16
        Dim Level2Chnum As Int16
        Dim Level3Parentnum As Int16
        Dim strItemForLevel3 As String
        Dim strItemForLevel2 As String
        Dim strItemForRoot As String
        Dim PrevItem As String = ""
        Dim PrevItemL2 As String = ""
        Dim strLastItemL2 As String = ""
        Dim strLastItemL3 As String = ""
        Dim NumParentsL2 As Int16
        Dim NumChildren As Int16
        Dim NumChildrenL2 As Int16
        Dim NumL3Ch As Int16
        Dim FirstChildItem As String
        Dim SecChildItem As String
        Dim ItemL3 As String
        Dim FN As Int16
        Dim m As Int16
        Dim FilterInclude As String
        Dim FilterFileIni As String
        Dim ReadSection As String
        Dim n As Int16
        Dim FilterString(0) As String
        Dim strValue As String
        Dim ByRowFilename As String
        Dim LongbyrowFileName As String

        ' The result starts empty and ends as "OK" on completion, or as a message beginning "Error
        ' - " when the workbook or a required header column is missing; other failures are not
        ' turned into messages.
        CreateSCLFile = ""
        If Not FileExists(XLSFileName) Then
            CreateSCLFile = "Error - File Not Found - " & XLSFileName
            Exit Function
        End If

        ' Excel is started late-bound and has to be shut down on every exit path, which is why
        ' each early error return below repeats the close-and-quit sequence.
        XlApp = CreateObject("Excel.Application")
        XlApp.Workbooks.Open(XLSFileName)

        ' An empty WorkSheetName means the active sheet of the workbook just opened. The header
        ' width comes from jumping left from column 256 of row 1, so only the first 256 columns
        ' are considered. The row count is the last non-empty cell in column 1, found by jumping
        ' up from the sheet's bottom row.
        If WorkSheetName = "" Then
            NumCols = XlApp.ActiveSheet.Cells(1, 256).End(XlDirection.xlToLeft).Column
            NumRows = XlApp.ActiveSheet.Cells(XlApp.Rows.Count, 1).End(XlDirection.xlUp).Row
        Else
            NumCols = XlApp.Worksheets(WorkSheetName).Cells(1, 256).End(XlDirection.xlToLeft).Column
            NumRows = XlApp.Worksheets(WorkSheetName).Cells(XlApp.Rows.Count, 1).End(XlDirection.xlUp).Row
        End If

        '
        '   Find Column with field name FileName
        '
        FoundField = 0
        ' Header matching is case-insensitive because of Option Compare Text, so "filename" or
        ' "FILE NAME" also select the column; the leftmost match wins.
        For c = 1 To NumCols
            If WorkSheetName = "" Then
                XlRange = XlApp.ActiveSheet.Cells(1, c)
            Else
                XlRange = XlApp.WorkSheets(WorkSheetName).Cells(1, c)
            End If
            If CStr(XlRange.value) = "FileName" Or CStr(XlRange.value) = "File Name" Then
                ThisColumn = c
                FoundField = -1
                Exit For
            End If
        Next c
        ' DisplayAlerts is turned off before closing so Excel does not stop to ask about saving
        ' the workbook.
        If FoundField = 0 Then
            XlApp.DisplayAlerts = False
            XlApp.Workbooks.Close()
            XlApp.Application.Quit()
            XlApp = Nothing
            CreateSCLFile = "Error - 'FileName' field not found."
            Exit Function
        End If

        ' The first grouping field is needed for Numlevels 1 and 2. A field name beginning with
        ' "VF1:" (any case) is not a sheet column: field1col becomes -1, and the row loops then
        ' take that level's value from FilterString instead of a cell.
        If Numlevels >= 1 Then
            '
            '   Select the vf_ if it exists
            '
            If InStr(FieldName1, "VF1:", vbTextCompare) = 1 Then
                field1col = -1
            Else
                '
                '   Find Column with field name FieldName1
                '
                FoundField = 0
                For c = 1 To NumCols
                    If WorkSheetName = "" Then
                        XlRange = XlApp.ActiveSheet.Cells(1, c)
                    Else
                        XlRange = XlApp.Worksheets(WorkSheetName).Cells(1, c)
                    End If
                    If CStr(XlRange.value) = FieldName1 Then
                        field1col = c
                        FoundField = -1
                        Exit For
                    End If
                Next c
                If FoundField = 0 Then
                    XlApp.DisplayAlerts = False
                    XlApp.Workbooks.Close()
                    XlApp.Application.Quit()
                    XlApp = Nothing
                    CreateSCLFile = "Error - Field1 not found - " & FieldName1
                    Exit Function
                End If
            End If
        End If

        ' The same lookup runs for the second grouping field, needed only when Numlevels is 2. A
        ' missing header stops the run after Excel has been closed.
        If Numlevels >= 2 Then
            '
            '   Select the vf_ if it exists
            '
            If InStr(FieldName2, "VF1:", vbTextCompare) = 1 Then
                field2col = -1
            Else
                '
                '   Find Column with field name FieldName2
                '
                FoundField = 0
                For c = 1 To NumCols
                    If WorkSheetName = "" Then
                        XlRange = XlApp.ActiveSheet.Cells(1, c)
                    Else
                        XlRange = XlApp.WorkSheets(WorkSheetName).Cells(1, c)
                    End If
                    If CStr(XlRange.value) = FieldName2 Then
                        field2col = c
                        FoundField = -1
                        Exit For
                    End If
                Next c
                If FoundField = 0 Then
                    XlApp.DisplayAlerts = False
                    XlApp.Workbooks.Close()
                    XlApp.Application.Quit()
                    XlApp = Nothing
                    CreateSCLFile = "Error - Field2 not found - " & FieldName2
                    Exit Function
                End If
            End If
        End If

        ' The three temporary files sit beside GlobIniFileName_AllModels. They are deleted up
        ' front so a CSV, sorted copy or filter from an earlier run cannot be reused. Nothing here
        ' deletes them after the run.
        datafname = GetPathOnly(GlobIniFileName_AllModels) & "Temp.csv"
        If FileExists(datafname) Then
            Kill(datafname)
        End If
        SortedDatafname = GetPathOnly(GlobIniFileName_AllModels) & "Temp-sorted.csv"
        If FileExists(SortedDatafname) Then
            Kill(SortedDatafname)
        End If
        '
        '   Check for filter file
        '
        FilterFileIni = GetPathOnly(GlobIniFileName_AllModels) & "Temp-Filter.INI"
        If FileExists(FilterFileIni) Then
            Kill(FilterFileIni)
        End If
        ' CreateFilterFile gets the caller's Section and the file-name column. A result of 0
        ' clears FilterFileIni, which every row loop reads as "no filter", so all rows then pass.
        If CreateFilterFile(CreateListSpecFile, Section, FilterFileIni, FilterString, XlApp, WorkSheetName, ThisColumn, NumRows) = 0 Then
            FilterFileIni = ""
        End If


        '   Re-assign values of variables if VF1? Being used
        CreateVFArray(FilterString, XlApp, WorkSheetName, ThisColumn, NumRows, CreateListSpecFile, Section, ASOfDateStr)
        ' This is reassigned only after CreateFilterFile and CreateVFArray have used the caller's
        ' section. From here on, Section names the filter INI section whose keys are file names;
        ' it changes again to "Overall" once Excel is closed.
        Section = "FilterResults"


        ' Two grouping fields produce a three-level structure: the root, one section per
        ' first-field value, and one section per first-and-second value pair, each pair section
        ' listing its files.
        If Numlevels = 2 Then
            '
            '   Write one file with three fields
            '
            datafnamefil = New System.IO.StreamWriter(datafname)
            ' Row 1 holds the headers and row 2 is skipped, so data rows start at 3; FilterString
            ' is indexed by the same sheet row number.
            For r = 3 To NumRows
                If WorkSheetName = "" Then
                    XlRange = XlApp.ActiveSheet.Cells(r, ThisColumn)
                Else
                    XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, ThisColumn)
                End If
                strfld1 = XlRange.value
                If field1col < 0 Then
                    strfld2 = FilterString(r)
                Else
                    If WorkSheetName = "" Then
                        XlRange = XlApp.ActiveSheet.Cells(r, field1col)
                    Else
                        XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, field1col)
                    End If
                    strfld2 = XlRange.value
                End If
                If field2col < 0 Then
                    strfld3 = FilterString(r)
                Else
                    If WorkSheetName = "" Then
                        XlRange = XlApp.ActiveSheet.Cells(r, field2col)
                    Else
                        XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, field2col)
                    End If
                    strfld3 = XlRange.value
                End If
                strValue = "Pass"
                If Not FilterFileIni = "" Then
                    strValue = ReadINIString(Section, strfld1, FilterFileIni, n)
                End If
                ' Only rows whose filter entry reads "Pass" are kept; with no filter file,
                ' strValue stays "Pass".
                If strValue = "Pass" Then
                    ' Group values come first and the file name last, each in double quotes, so a
                    ' line sort orders rows by first field, then second field, then file name.
                    datafnamefil.WriteLine(Chr(34) + strfld2 + Chr(34) + "," + Chr(34) + strfld3 + Chr(34) + "," + Chr(34) + strfld1 + Chr(34))
                End If
            Next
            datafnamefil.Close()
            ' The tree-building loop below depends on rows with equal group values being adjacent
            ' in SortedDatafname.
            SortTextFile(datafname, SortedDatafname)
            '
            '   Create SCL file with 3 levels
            '
            If FileExists(SCLFileName) Then
                ' The file is removed so the structure starts empty and no sections or keys of an
                ' earlier run remain among the new ones.
                Kill(SCLFileName)
            End If

            '
            '   Format FileRoot
            '
            CRow = InStrRev(Replace(SCLFileName, "/", "\"), "\")
            ' FileRoot is the file name without its folder and without the .SCL suffix. For
            ' "C:\Models\Sales.SCL", CRow lands at the last backslash, giving "Sales.SCL";
            ' InStrRev then finds ".SCL" at 6, and Mid keeps the first 5 characters, "Sales". A
            ' path ending in a backslash is used whole.
            If CRow > 0 And CRow < Len(SCLFileName) Then
                FileRoot = Mid(SCLFileName, CRow + 1)
            Else
                FileRoot = SCLFileName
            End If
            CRow = InStrRev(FileRoot, ".SCL")
            If CRow > 1 Then
                FileRoot = Mid(FileRoot, 1, CRow - 1)
            End If

            ' The root section is named FileRoot & ".Con.Mtx", for example "Sales.Con.Mtx"; the
            ' break branches later list the first-field sections as its children.
            strItemForLevel2 = FileRoot & ".Con.Mtx"

            WriteINIString(SCLFileName, "Root", "Name", strItemForLevel2)
            WriteINIString(SCLFileName, "Root", "ModelName", GlobModelName)
            ' Numlevels 2 is recorded as NumLevels 3 because the root counts as a level.
            WriteINIString(SCLFileName, "Root", "NumLevels", "3")
            WriteINIString(SCLFileName, "Level1", "Parent1", strItemForLevel2)
            WriteINIString(SCLFileName, "Level1", "Numparents", "1")
            NumLevel2Ch = 0
            NumParentsLevel2 = 0
            NumItems = 0
            objFSO = CreateObject("Scripting.FileSystemObject")
            ' The sorted CSV is read through a Scripting.FileSystemObject text stream opened for
            ' reading (mode 1).
            Datafilestream = objFSO.GetFile(SortedDatafname).openastextstream(1)
            ItemCount = 1
            EOF = Datafilestream.AtEndOfStream
            ' EOF takes AtEndOfStream after each ReadLine, so the last line is still processed
            ' before the loop ends. EOF starts from AtEndOfStream, so an empty sorted file skips
            ' the loop.
            Do While EOF = 0
                strDataFromFile = Datafilestream.ReadLine
                EOF = Datafilestream.AtEndOfStream
                ' The first line seeds the previous-group pair ItemSec/ItemFir with its own
                ' values. It therefore always falls into the same-group branch and becomes the
                ' first child of the first pair section.
                If ItemCount = 1 Then
                    ItemSec = GetCSVItem(strDataFromFile, 1)
                    ItemFir = GetCSVItem(strDataFromFile, 2)
                    GetCSVItem(strDataFromFile, 3)
                    NumChildren = 1
                    NumChildrenL2 = 1
                    NumParentsL2 = 1
                    NumLevel3Ch = 0
                    NumLevel2Ch = 0
                End If
                FirstChildItem = GetCSVItem(strDataFromFile, 1)
                SecChildItem = GetCSVItem(strDataFromFile, 2)
                ItemL3 = GetCSVItem(strDataFromFile, 3)

                ' strItemForLevel3 is built from the current line's groups, while strItemForLevel2
                ' and strItemForRoot come from the previous line's. That split is what lets the
                ' break branches close the group that just ended.
                strItemForLevel3 = FirstChildItem + "-" + SecChildItem + ".CON.MTX"
                strItemForLevel2 = ItemSec + "-" + ItemFir + ".CON.MTX"
                strItemForRoot = ItemSec + ".CON.MTX"

                ' Exactly one of the three branches runs per line: same first and second value
                ' adds a file; same first but new second value closes the previous pair; a new
                ' first value closes the previous pair and the previous first-field group. Traced
                ' with lines A,X,f1 / A,X,f2 / A,Y,f3 / B,X,f4, f1 and f2 become ChildName1 and
                ' ChildName2 of "A-X.CON.MTX", and NumChildren reaches 3.
                If SecChildItem = ItemFir AndAlso FirstChildItem = ItemSec Then
                    ' The item is at the third level
                    WriteINIString(SCLFileName, strItemForLevel3, "ChildName" + Format(NumChildren, ""), ItemL3)
                    WriteINIString(SCLFileName, strItemForLevel3, "NumChildren" + Format(NumChildren, ""), "0")
                    NumChildren = NumChildren + 1
                    NumItems = NumItems + 1
                End If

                ' On a second-value break within the same first value, the finished pair section
                ' is counted, registered under its first-field section and listed as a Level3
                ' parent. The current file then starts the new pair section.
                If FirstChildItem = ItemSec AndAlso SecChildItem <> ItemFir Then
                    ' NumChildren is always one past the last child written, so subtracting 1
                    ' gives the finished pair's file count. For A,Y,f3 in the trace this is 2: it
                    ' goes to "A-X.CON.MTX", and "A.CON.MTX" gains ChildName1 "A-X.CON.MTX" with
                    ' NumChildren1 2.
                    NumL3Ch = NumChildren - 1
                    ' The new second level item has arrived
                    ' Close out the prev second level item
                    WriteINIString(SCLFileName, strItemForLevel2, "NumChildren", Format(NumL3Ch, ""))
                    WriteINIString(SCLFileName, strItemForRoot, "ChildName" + Format(NumChildrenL2, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, strItemForRoot, "NumChildren" + Format(NumChildrenL2, ""), Format(NumL3Ch, ""))
                    NumParentsLevel3 = NumParentsLevel3 + 1
                    WriteINIString(SCLFileName, "Level3", "Parent" + Format(NumParentsLevel3, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, "Level3", "NumParents", Format(NumParentsLevel3, ""))
                    NumChildren = 1
                    WriteINIString(SCLFileName, strItemForLevel3, "ChildName" + Format(NumChildren, ""), ItemL3)
                    WriteINIString(SCLFileName, strItemForLevel3, "NumChildren" + Format(NumChildren, ""), "0")
                    ' NumChildren restarts at 2 because the new pair section already holds one
                    ' file. NumChildrenL2 counts the pair sections under the current first value.
                    NumChildren = 2
                    NumChildrenL2 = NumChildrenL2 + 1
                    NumItems = NumItems + 2
                End If
                ' On a first-value break, the previous pair is closed as above. In addition, the
                ' previous first-field section gets its NumChildren, is added to the root section
                ' as Childname number NumParentsL2 and is listed as a Level2 parent. In the trace,
                ' B,X,f4 closes "A-Y.CON.MTX" with 1 file, gives "A.CON.MTX" NumChildren 2, and
                ' makes it root Childname1 with NumChildren1 2.
                If FirstChildItem <> ItemSec Then
                    NumL3Ch = NumChildren - 1
                    ' The new First level item has arrived
                    ' Close out the prev second level item
                    ' Close out the prev First level item
                    WriteINIString(SCLFileName, strItemForLevel2, "NumChildren", Format(NumL3Ch, ""))
                    WriteINIString(SCLFileName, strItemForRoot, "ChildName" + Format(NumChildrenL2, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, strItemForRoot, "NumChildren" + Format(NumChildrenL2, ""), Format(NumL3Ch, ""))
                    NumParentsLevel3 = NumParentsLevel3 + 1
                    WriteINIString(SCLFileName, "Level3", "Parent" + Format(NumParentsLevel3, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, "Level3", "NumParents", Format(NumParentsLevel3, ""))
                    NumChildren = 1
                    WriteINIString(SCLFileName, strItemForLevel3, "ChildName" + Format(NumChildren, ""), ItemL3)
                    WriteINIString(SCLFileName, strItemForLevel3, "NumChildren" + Format(NumChildren, ""), "0")
                    NumChildren = 2
                    WriteINIString(SCLFileName, strItemForRoot, "NumChildren", Format(NumChildrenL2, ""))
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "Childname" + Format(NumParentsL2, ""), strItemForRoot)
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren" + Format(NumParentsL2, ""), Format(NumChildrenL2, ""))
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren", Format(NumParentsL2, ""))
                    NumParentsLevel2 = NumParentsLevel2 + 1
                    WriteINIString(SCLFileName, "Level2", "Parent" + Format(NumParentsLevel2, ""), strItemForRoot)
                    WriteINIString(SCLFileName, "Level2", "NumParents", Format(NumParentsLevel2, ""))
                    ' The counters restart for the new first value, with one pair section so far,
                    ' and NumParentsL2 moves to the next root child slot (2 in the trace).
                    NumChildrenL2 = 1
                    NumParentsL2 = NumParentsL2 + 1
                    NumItems = NumItems + 3
                End If

                ' The current line becomes the previous group pair for the next comparison.
                ItemSec = FirstChildItem
                ItemFir = SecChildItem
                ItemCount = ItemCount + 1
            Loop
            Datafilestream.Close()
            ' No break inside the loop ever closes the last groups, so the final pair and
            ' first-field sections are closed here in the same way. In the trace this closes
            ' "B-X.CON.MTX" with 1 file and adds "B.CON.MTX" as root Childname2, giving Root
            ' NumChildren 2.
            strItemForLevel2 = ItemSec + "-" + ItemFir + ".CON.MTX"
            strItemForRoot = ItemSec + ".CON.MTX"
            NumL3Ch = NumChildren - 1
            WriteINIString(SCLFileName, strItemForLevel2, "NumChildren", Format(NumL3Ch, ""))
            WriteINIString(SCLFileName, strItemForRoot, "ChildName" + Format(NumChildrenL2, ""), strItemForLevel2)
            WriteINIString(SCLFileName, strItemForRoot, "NumChildren", Format(NumChildrenL2, ""))
            WriteINIString(SCLFileName, strItemForRoot, "NumChildren" + Format(NumChildrenL2, ""), Format(NumL3Ch, ""))
            NumParentsLevel3 = NumParentsLevel3 + 1
            WriteINIString(SCLFileName, "Level3", "Parent" + Format(NumParentsLevel3, ""), strItemForLevel2)
            WriteINIString(SCLFileName, "Level3", "NumParents", Format(NumParentsLevel3, ""))
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "Childname" + Format(NumParentsL2, ""), strItemForRoot)
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren" + Format(NumParentsL2, ""), Format(NumChildrenL2, ""))
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren", Format(NumParentsL2, ""))
            NumParentsLevel2 = NumParentsLevel2 + 1
            WriteINIString(SCLFileName, "Level2", "Parent" + Format(NumParentsLevel2, ""), strItemForRoot)
            WriteINIString(SCLFileName, "Level2", "NumParents", Format(NumParentsLevel2, ""))
            WriteINIString(SCLFileName, "Root", "NumChildren", Format(NumParentsL2, ""))
            NumItems = NumItems + 3
            ' NumItems ends as files plus pair sections plus first-field sections plus the root: 4
            ' + 3 + 2 + 1 = 10 in the trace.
            WriteINIString(SCLFileName, "Root", "NumItems", Format(NumItems, ""))
        End If

        ' One grouping field gives a two-level structure: the root lists one section per field
        ' value, and each of those lists its files.
        If Numlevels = 1 Then
            '
            '   Write one file with two fields
            '
            datafnamefil = New System.IO.StreamWriter(datafname)
            For r = 3 To NumRows
                If WorkSheetName = "" Then
                    XlRange = XlApp.ActiveSheet.Cells(r, ThisColumn)
                Else
                    XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, ThisColumn)
                End If
                strfld1 = XlRange.value
                If field1col < 0 Then
                    strfld2 = FilterString(r)
                Else
                    If WorkSheetName = "" Then
                        XlRange = XlApp.ActiveSheet.Cells(r, field1col)
                    Else
                        XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, field1col)
                    End If
                    strfld2 = XlRange.value
                End If
                strValue = "Pass"
                If Not FilterFileIni = "" Then
                    strValue = ReadINIString(Section, strfld1, FilterFileIni, n)
                End If
                If strValue = "Pass" Then
                    ' The layout matches the three-field case, with the group value first, so the
                    ' sort gathers each value's files together.
                    datafnamefil.WriteLine(Chr(34) + strfld2 + Chr(34) + "," + Chr(34) + strfld1 + Chr(34))
                End If
            Next
            datafnamefil.Close()
            SortTextFile(datafname, SortedDatafname)
            '
            '   Create SCL file with 2 levels
            '
            If FileExists(SCLFileName) Then
                Kill(SCLFileName)
            End If

            '
            '   Format FileRoot
            '
            CRow = InStrRev(Replace(SCLFileName, "/", "\"), "\")
            ' FileRoot is derived exactly as in the three-level case.
            If CRow > 0 And CRow < Len(SCLFileName) Then
                FileRoot = Mid(SCLFileName, CRow + 1)
            Else
                FileRoot = SCLFileName
            End If
            CRow = InStrRev(FileRoot, ".SCL")
            If CRow > 1 Then
                FileRoot = Mid(FileRoot, 1, CRow - 1)
            End If

            strItemForLevel2 = FileRoot & ".Con.Mtx"

            WriteINIString(SCLFileName, "Root", "Name", strItemForLevel2)
            WriteINIString(SCLFileName, "Root", "ModelName", GlobModelName)
            ' Numlevels 1 is recorded as NumLevels 2.
            WriteINIString(SCLFileName, "Root", "NumLevels", "2")
            WriteINIString(SCLFileName, "Level1", "Parent1", strItemForLevel2)
            WriteINIString(SCLFileName, "Level1", "Numparents", "1")
            NumLevel2Ch = 0
            NumParentsLevel2 = 0
            NumItems = 0
            objFSO = CreateObject("Scripting.FileSystemObject")
            Datafilestream = objFSO.GetFile(SortedDatafname).openastextstream(1)
            ItemCount = 1
            EOF = Datafilestream.AtEndOfStream
            Do While EOF = 0
                strDataFromFile = Datafilestream.ReadLine
                EOF = Datafilestream.AtEndOfStream
                ' As before, the first line seeds ItemSec with its own value, so it is added to
                ' its own group's section as the first child.
                If ItemCount = 1 Then
                    ItemSec = GetCSVItem(strDataFromFile, 1)
                    GetCSVItem(strDataFromFile, 2)
                    NumChildren = 1
                    NumChildrenL2 = 1
                    NumParentsL2 = 1
                End If
                FirstChildItem = GetCSVItem(strDataFromFile, 1)
                SecChildItem = GetCSVItem(strDataFromFile, 2)

                strItemForLevel3 = FirstChildItem + ".CON.MTX"
                strItemForLevel2 = ItemSec + ".CON.MTX"

                ' Groups break on the first value only. Traced with lines A,f1 / A,f2 / B,f3, f1
                ' and f2 become ChildName1 and ChildName2 of "A.CON.MTX", and NumChildren reaches
                ' 3. B,f3 then writes NumChildren 2 there, makes "A.CON.MTX" root Childname1 with
                ' NumChildren1 2 and Level2 Parent1, and starts "B.CON.MTX" with f3.
                If FirstChildItem = ItemSec Then
                    ' The item is at the third level
                    WriteINIString(SCLFileName, strItemForLevel3, "ChildName" + Format(NumChildren, ""), SecChildItem)
                    WriteINIString(SCLFileName, strItemForLevel3, "NumChildren" + Format(NumChildren, ""), "0")
                    NumChildren = NumChildren + 1
                Else
                    NumL3Ch = NumChildren - 1
                    ' The new second level item has arrived
                    ' Close out the prev second level item
                    WriteINIString(SCLFileName, strItemForLevel2, "NumChildren", Format(NumL3Ch, ""))
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "Childname" + Format(NumParentsL2, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren" + Format(NumParentsL2, ""), Format(NumL3Ch, ""))
                    WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren", Format(NumParentsL2, ""))
                    NumParentsLevel2 = NumParentsLevel2 + 1
                    WriteINIString(SCLFileName, "Level2", "Parent" + Format(NumParentsLevel2, ""), strItemForLevel2)
                    WriteINIString(SCLFileName, "Level2", "NumParents", Format(NumParentsLevel2, ""))
                    NumParentsL2 = NumParentsL2 + 1
                    NumChildren = 1
                    WriteINIString(SCLFileName, strItemForLevel3, "ChildName" + Format(NumChildren, ""), SecChildItem)
                    WriteINIString(SCLFileName, strItemForLevel3, "NumChildren" + Format(NumChildren, ""), "0")
                    NumChildren = NumChildren + 1
                End If

                ' Both variables hold the current value after each line, so after the loop they
                ' name the last group.
                PrevItemL2 = FirstChildItem
                ItemSec = FirstChildItem
                ItemCount = ItemCount + 1
            Loop
            Datafilestream.Close()
            strItemForLevel2 = ItemSec + ".CON.MTX"
            strItemForRoot = PrevItemL2 + ".CON.MTX"
            ' NumChildren is one past the last child, so 1 is subtracted before the last group is
            ' closed. In the trace, "B.CON.MTX" gets NumChildren 1 and becomes root Childname2,
            ' giving Root NumChildren 2.
            NumChildren = NumChildren - 1
            WriteINIString(SCLFileName, strItemForRoot, "NumChildren", Format(NumChildren, ""))
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "Childname" + Format(NumParentsL2, ""), strItemForRoot)
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren" + Format(NumParentsL2, ""), Format(NumChildren, ""))
            WriteINIString(SCLFileName, FileRoot & ".Con.Mtx", "NumChildren", Format(NumParentsL2, ""))
            NumParentsLevel2 = NumParentsLevel2 + 1
            WriteINIString(SCLFileName, "Level2", "Parent" + Format(NumParentsLevel2, ""), strItemForRoot)
            WriteINIString(SCLFileName, "Level2", "NumParents", Format(NumParentsLevel2, ""))
            WriteINIString(SCLFileName, "Root", "NumChildren", Format(NumParentsL2, ""))
            NumItems = (ItemCount - 1) + NumParentsL2 + 1
            WriteINIString(SCLFileName, "Root", "NumItems", Format(NumItems, ""))
        End If

        ' With no grouping, the sheet rows are written directly, without the temporary CSV or
        ' sorting, so files keep their sheet order under a single root section.
        If Numlevels = 0 Then
            If FileExists(SCLFileName) Then
                Kill(SCLFileName)
            End If
            '
            '   Format FileRoot
            '
            CRow = InStrRev(Replace(SCLFileName, "/", "\"), "\")
            If CRow > 0 And CRow < Len(SCLFileName) Then
                FileRoot = Mid(SCLFileName, CRow + 1)
            Else
                FileRoot = SCLFileName
            End If
            CRow = InStrRev(FileRoot, ".SCL")
            If CRow > 1 Then
                FileRoot = Mid(FileRoot, 1, CRow - 1)
            End If

            strItemForLevel2 = FileRoot & ".Con.Mtx"

            '
            '   Create SCL with just root field
            '
            WriteINIString(SCLFileName, "Root", "Name", strItemForLevel2)
            WriteINIString(SCLFileName, "Root", "ModelName", GlobModelName)
            WriteINIString(SCLFileName, "Root", "NumLevels", "1")
            WriteINIString(SCLFileName, "Level1", "Parent1", strItemForLevel2)
            WriteINIString(SCLFileName, "Level1", "Numparents", "1")
            NumChildren = 1
            ' The row range and filter test are the same as in the grouped cases. Each kept file
            ' becomes Childname N of the root section, with NumChildren N set to 0.
            For r = 3 To NumRows
                If WorkSheetName = "" Then
                    XlRange = XlApp.ActiveSheet.Cells(r, ThisColumn)
                Else
                    XlRange = XlApp.WorkSheets(WorkSheetName).Cells(r, ThisColumn)
                End If
                strfld1 = XlRange.value
                strValue = "Pass"
                If Not FilterFileIni = "" Then
                    strValue = ReadINIString(Section, strfld1, FilterFileIni, n)
                End If
                If strValue = "Pass" Then
                    WriteINIString(SCLFileName, strItemForLevel2, "Childname" + Format(NumChildren, ""), strfld1)
                    WriteINIString(SCLFileName, strItemForLevel2, "NumChildren" + Format(NumChildren, ""), "0")
                    NumChildren = NumChildren + 1
                End If
            Next
            ' NumChildren is one past the last file, so with three kept rows it goes from 4 to 3
            ' before the counts are written.
            NumChildren = NumChildren - 1
            NumItems = NumChildren + 1
            WriteINIString(SCLFileName, strItemForLevel2, "NumChildren", Format(NumChildren, ""))
            WriteINIString(SCLFileName, "Root", "NumChildren", Format(NumChildren, ""))
            WriteINIString(SCLFileName, "Root", "NumItems", Format(NumItems, ""))
        End If
        ' Excel is closed once all sheet reads are done; everything after this works only on the
        ' written structure file.
        XlApp.DisplayAlerts = False
        XlApp.Workbooks.Close()
        XlApp.Application.Quit()
        XlApp = Nothing

        ' The Overall section records when and from what the structure was built: the creation
        ' time, the filter file path (empty when no filter was created), the workbook path, the
        ' level count and both field names as passed in, including any VF1: prefix.
        Section = "Overall"
        WriteINIString(SCLFileName, Section, "DateCreated", Format(Now))
        strval = SubVariableForPathName(FilterFileIni, GlobDataPath, "<DataPath>")
        WriteINIString(SCLFileName, Section, "FilterFileName", strval)

        strval = SubVariableForPathName(XLSFileName, GlobUserPath, "<UserPath>")
        ' The workbook path is stored in the form SubVariableForPathName returns for GlobUserPath
        ' and the "<UserPath>" token.
        WriteINIString(SCLFileName, Section, "XLSFileName", strval)
        WriteINIString(SCLFileName, Section, "NumLevels", Format(Numlevels, ""))
        WriteINIString(SCLFileName, Section, "FieldName1", FieldName1)
        WriteINIString(SCLFileName, Section, "FieldName2", FieldName2)
        ' This runs after every section, Overall included, has been written. CreateByRowLogic
        ' receives the finished structure file's name together with a .LOG by-row file name
        ' derived from it.
        ByRowFilename = GetByRowFileName(SCLFileName, ".LOG")
        CreateByRowLogic(SCLFileName, ByRowFilename, GlobConsolPref, GlobShowTopLevelForecast)

        ' The long-name by-row file is made only when long names are enabled and the preference
        ' equals "Save" (compared as text).
        If GlobUseByrowLongNames = True AndAlso GlobByRowLongNamesPref = "Save" Then
            LongbyrowFileName = GetLongByRowFileName(SCLFileName, ".LOG")
            CreateLongByRowLogic(SCLFileName, LongbyrowFileName, GlobConsolPref, GlobShowTopLevelForecast)
        End If

        ' Reaching this line means the requested levels were written. A Numlevels above 2 builds
        ' no hierarchy but still records Overall, runs the by-row step and returns "OK".
        CreateSCLFile = "OK"
    End Function

End Module
