Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports System.IO
Imports Microsoft.Win32
Imports System.Security.AccessControl

Imports SSDataObjects
Imports ProjectionSeasonalityMgr
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Copies every row of one column into each column of an inclusive range, skipping the source
    ''' column itself. Example: "2", "1", "4" copies column 2 into columns 1, 3 and 4.
    ''' </summary>
    Public Sub DoReplicateColumn(ByVal ReplicateColStr As String, ByVal FirstColStr As String, ByVal LastColStr As String)

        Dim ReplicateColNumber As Short
        Dim FirstColNum As Short
        Dim LastColNum As Short
        Dim MatrixRow As Short
        Dim Col1Value As Double
        Dim CurrColNumber As Short
        Dim NumMatrixRows As Short

        ' An empty or non-numeric argument leaves its number at 0, and the check before the loop
        ' then turns the whole call into a no-op. A numeric string outside the Short range raises
        ' an overflow when it is assigned.
        If ReplicateColStr <> "" Then
            If IsNumeric(ReplicateColStr) = True Then
                ReplicateColNumber = ReplicateColStr
            End If
        End If

        If FirstColStr <> "" Then
            If IsNumeric(FirstColStr) = True Then
                FirstColNum = FirstColStr
            End If
        End If

        If LastColStr <> "" Then
            If IsNumeric(LastColStr) = True Then
                LastColNum = LastColStr
            End If
        End If


        'Do bounds check
        NumMatrixRows = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)

        ' Only checks for positive values. If FirstColNum is greater than LastColNum, the loop
        ' runs zero times.
        If FirstColNum > 0 And LastColNum > 0 And ReplicateColNumber > 0 Then
            For CurrColNumber = FirstColNum To LastColNum
                If CurrColNumber <> ReplicateColNumber Then
                    For MatrixRow = 1 To NumMatrixRows
                        ' The source cell is read again for each target column. Its value is the
                        ' same each time because the source column is never written.
                        EncoreFunctions.GetCell(hMatrixSales, Col1Value, MatrixRow, ReplicateColNumber)
                        EncoreFunctions.PutCell(hMatrixSales, Col1Value, MatrixRow, CurrColNumber)
                    Next
                End If
            Next
        End If
    End Sub

    Public Sub DoSaveAsOtherFiles(ByVal OldFileName As String, ByVal FMFileName As String)
        Dim OldDDTFileName As String
        Dim NewDDTFileName As String
        Dim OldNotesFileName As String
        Dim NewNotesFileName As String
        Dim OldProjFileName As String
        Dim NewProjFileName As String
        Dim OldCYFileName As String
        Dim NewCYFileName As String
        Dim OldNYFileName As String
        Dim NewNYFileName As String

        ' Without an old model name, the DDT table is taken from the global temporary name instead
        ' of one derived from a saved file.
        If OldFileName <> "" Then
            OldDDTFileName = GetDDTableFile(OldFileName)
        Else
            OldDDTFileName = GlobTempDDTableFileName
        End If
        ' From here on, any failing copy or Kill is skipped and the next statement runs. A locked
        ' or missing file therefore does not stop the other companion files from being copied.
        On Error Resume Next
        'Added "If" statement because the "" file name will return a true value for FileExists
        If OldDDTFileName <> "" Then
            If FileExists(OldDDTFileName) = True Then
                NewDDTFileName = GetBaseFileName(FMFileName) & ".DDT"
                ' Copying with overwrite set to True replaces any file of that name already beside
                ' the new model.
                My.Computer.FileSystem.CopyFile(OldDDTFileName, NewDDTFileName, True)
            End If

            ' The temporary table is deleted and the global is cleared after use. A later save
            ' then cannot pick up the same temporary file again.
            If OldDDTFileName = GlobTempDDTableFileName Then
                Kill(OldDDTFileName)
                GlobTempDDTableFileName = ""
            End If
        End If

        ' Notes, projection and both budget files are only carried over from an existing model. An
        ' unsaved model has none of them to copy.
        If OldFileName <> "" Then
            OldNotesFileName = GetBaseFileName(OldFileName) & ".NOTES"
            If FileExists(OldNotesFileName) = True Then
                NewNotesFileName = GetBaseFileName(FMFileName) & ".NOTES"
                My.Computer.FileSystem.CopyFile(OldNotesFileName, NewNotesFileName, True)
            End If

            OldProjFileName = GetFcstFileName(OldFileName, "Projection")
            If FileExists(OldProjFileName) = True Then
                NewProjFileName = GetFcstFileName(FMFileName, "Projection")
                My.Computer.FileSystem.CopyFile(OldProjFileName, NewProjFileName, True)
            End If

            OldCYFileName = GetFcstFileName(OldFileName, "CY Budget")
            If FileExists(OldCYFileName) = True Then
                NewCYFileName = GetFcstFileName(FMFileName, "CY Budget")
                My.Computer.FileSystem.CopyFile(OldCYFileName, NewCYFileName, True)
            End If

            OldNYFileName = GetFcstFileName(OldFileName, "NY Budget")
            If FileExists(OldNYFileName) = True Then
                NewNYFileName = GetFcstFileName(FMFileName, "NY Budget")
                My.Computer.FileSystem.CopyFile(OldNYFileName, NewNYFileName, True)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes the same base name three ways, in this order: the matrix as .DMF, the row names as
    ''' .FLX, then the notes file. Example: "C:\Data\Sales.MDL" gives "C:\Data\Sales.DMF" and
    ''' "C:\Data\Sales.FLX".
    ''' </summary>
    Public Sub SaveDMF(ByVal hMatrixSales As Int64, ByVal MatrixFileName As String)
        Dim MatrixFileNameMinusExtension As String
        Dim FileExtensionPointer As Short
        Dim FLXFileName As String
        Dim DMFFileName As String
        Dim hResults As Object

        ' FIND THE EXTENSION
        FileExtensionPointer = InStrRev(MatrixFileName, ".", , vbTextCompare)

        ' InStrRev finds the last dot, so only the final extension is cut off. A name with no dot
        ' is used whole as the base.
        If FileExtensionPointer > 0 Then
            MatrixFileNameMinusExtension = Mid(MatrixFileName, 1, FileExtensionPointer - 1)
        Else
            MatrixFileNameMinusExtension = MatrixFileName
        End If

        ' SAVE THE MATRIX *.FLX IN THE NEW DB DIRECTORY
        ' SWITCH SUFFIX
        FLXFileName = MatrixFileNameMinusExtension & ".FLX"
        ' SWITCH SUFFIX
        DMFFileName = MatrixFileNameMinusExtension & ".DMF"
        ' CALL DLL TO SAVE MATRIX IN ENC FORMAT FOR NOW
        ' SAVE AS *.DMF FILE
        hResults = EncoreFunctions.SaveMatrixDevFormat(hMatrixSales, DMFFileName, 0)


        ' FOR THE MATRIX.FLX FILE, SAVE THE FLEXNAMES 
        ' IN NEWMODEL.FLX TO MEET TEMP XLS XSN ISSUES
        FLXFileName = MatrixFileNameMinusExtension & ".FLX"
        ' JUST SAVE ROWNAMES FOR NOW
        Call SaveFLXFile(hMatrixSales, FLXFileName)
        ' SAVE THE *.NOTES FILE 
        Call WriteNotesFile(MatrixFileName)
    End Sub

    Public Sub SaveFLXFile(ByVal hMatrixSales As Int64, ByVal FlxFileName As String)
        Dim ColNum As Short
        Dim MaxColumns As Short
        Dim MaxRows As Integer
        Dim FlexName As String
        Dim szFieldWanted As String
        Dim PrimaryAxisName As String
        Dim SourceDirectory As String
        Dim TargetDirectory As String

        SourceDirectory = ""
        TargetDirectory = ""
        ExtractProjectParts(FlxFileName, SourceDirectory, TargetDirectory)
        ' If that directory does not exist, nothing is written and any older .FLX file is left in
        ' place.
        If PathExists(SourceDirectory) = True Then
            ' The old file is removed first because WriteINIString adds keys to an existing file.
            ' Without this, entries from earlier saves could stay.
            If FileExists(FlxFileName) = True Then Kill(FlxFileName)
            ' COPY AXES HERE AND AVOID API CALL
            szFieldWanted = "Flexnames"
            MaxRows = 1
            MaxColumns = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            ' Each index whose flex name is non-empty becomes one key in the "Flexnames" section.
            ' The key is the index's name from GetRowName with 0 as the third argument, and the
            ' flex name is the value. Indices with an empty flex name are left out.
            For ColNum = MaxRows To MaxColumns
                FlexName = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, ColNum))
                If FlexName <> "" Then
                    PrimaryAxisName = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, ColNum, 0))
                    WriteINIString(FlxFileName, szFieldWanted, PrimaryAxisName, FlexName)
                End If
            Next ColNum

        End If

    End Sub
    Public Sub SaveZip(ByVal MatrixFileName As String)
        Dim MatrixFileNameMinusExtension As String
        Dim FileExtensionPointer As Short
        Dim ZipFileName As String
        Dim DirectoryToReadFrom As String
        Dim file As String
        Dim fileCount As Short
        Dim MaxDiskPagesForDMF As Int64
        Dim LogoFileName As String


        ' FIND THE EXTENSION
        FileExtensionPointer = InStrRev(MatrixFileName, ".", , vbTextCompare)
        If FileExtensionPointer > 0 Then
            MatrixFileNameMinusExtension = Mid(MatrixFileName, 1, FileExtensionPointer - 1)
        Else
            MatrixFileNameMinusExtension = MatrixFileName
        End If
        Dim path As String = GetPathOnly(MatrixFileName)
        ' ZIP UP EVERYTHING WITH 
        ZipFileName = MatrixFileNameMinusExtension & ".Zip"

        ' ZipArchiveMode.Create fails when the target already exists, so a zip from an earlier
        ' save must be removed first.
        If FileExists(ZipFileName) = True Then Kill(ZipFileName)

        ' DO CALL TO SET UP ZIP FILE AND PUT RESULTS WHERE NEEDED
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(ZipFileName, IO.Compression.ZipArchiveMode.Create)

            'Add Logos
            LogoFileName = GetLogoToSaveInZipFile(GlobModelName, hMatrixSales, "Small")
            ' The logo goes in first, under its bare file name, when GetLogoToSaveInZipFile
            ' returns one.
            If LogoFileName <> "" Then
                IO.Compression.ZipFileExtensions.CreateEntryFromFile(archive, LogoFileName, GetFileAndExtension(LogoFileName), System.IO.Compression.CompressionLevel.Fastest)
            End If

            ' The pattern matches every file in the folder whose name starts with the model's base
            ' name. For "C:\Data\Sales.MDL" that includes Sales.FLX, Sales.DMF and Sales.NOTES,
            ' and also the Sales.Zip being built.
            DirectoryToReadFrom = Dir(MatrixFileNameMinusExtension & "*.*")
            fileCount = 0
            ' Dir returns bare file names, which is why the folder path is put in front of each
            ' one before it is used.
            Do Until DirectoryToReadFrom = ""
                ' DO IN PIECES HERE 
                DirectoryToReadFrom = path & DirectoryToReadFrom
                ' MAKE SURE NOT COPYING [ FILE BASE NAME ].ZIP FILE
                FileExtensionPointer = InStrRev(DirectoryToReadFrom, ".", , vbTextCompare)
                ' A name ending in a dot is skipped. A name with no dot gives a pointer of 0, so
                ' the whole path is compared against "ZIP" and the file is included.
                If FileExtensionPointer < Len(DirectoryToReadFrom) Then
                    ' Option Compare Text makes this test case-insensitive, so the ".Zip" file
                    ' being written is always excluded whatever its case. Entries are stored under
                    ' the file name alone, so the archive is flat.
                    If Mid(DirectoryToReadFrom, FileExtensionPointer + 1) <> "ZIP" Then
                        fileCount += 1

                        'Changes made to Zip files for Secondary Path problem 9-14-2022 v2022.3

                        IO.Compression.ZipFileExtensions.CreateEntryFromFile(archive, DirectoryToReadFrom, GetFileAndExtension(DirectoryToReadFrom), System.IO.Compression.CompressionLevel.Fastest)
                    End If
                End If

                ' Calling Dir with no arguments continues the enumeration started with the pattern
                ' above. It returns "" once no matching files remain.
                DirectoryToReadFrom = Dir()
            Loop

        End Using

    End Sub

    Public Sub SetExecVariable(ByVal VarName As String, ByVal VarValue As String)
        Dim SizeOfVarArray As Short, NewVarNumber As Short

        ' NewVarNumber is passed for GetNewExecVarNum to set to the variable's slot.
        Call GetNewExecVarNum(VarName, NewVarNumber, SizeOfVarArray)
        ExecVar(NewVarNumber) = VarValue
    End Sub

    Public Sub InitDailyStuff()
        ' ReDim without Preserve clears any earlier names. MaxDailyRollState must be at least 2
        ' for the two assignments below to succeed. Slot 0 and any slots above 2 stay Nothing.
        ReDim GlobDailyRollName(MaxDailyRollState)
        GlobDailyRollName(1) = "7DayAvg"
        GlobDailyRollName(2) = "30DayAvg"
    End Sub
End Module
