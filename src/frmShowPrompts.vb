Option Compare Text
Imports System.ComponentModel

Public Class frmShowPrompts
    ''' <summary>
    ''' Upper bound on prompt rows. The arrays below are declared with this bound, so they have
    ''' slots 0 through 10, but only slots 0 through 9 are used. The prompt globals are indexed from
    ''' 1, so prompt i always maps to control slot i - 1.
    ''' </summary>
    Const MaxPrompts = 10
    ''' <summary>
    ''' Width percentage from GlobAddNewStr, default 50. It only scales the left margin of the
    ''' labels in DoTheResize: at 50 and a client width of 771, the margin is 771 * 0.5 * 0.03,
    ''' which is about 12 pixels.
    ''' </summary>
    Dim PromptWidthPct As Double
    Dim txtFieldVal(MaxPrompts) As TextBox
    Dim lblFieldName(MaxPrompts) As Label
    Dim cmdBrowse(MaxPrompts) As Button
    ''' <summary>
    ''' Blocks the Resize handler until Load has created every control, because Resize can fire
    ''' while the arrays still hold Nothing.
    ''' </summary>
    Dim DoneLoading As Boolean = False
    ''' <summary>
    ''' Last folder chosen in any browse dialog. Later browse clicks open there instead of in the
    ''' folder taken from their own field's text.
    ''' </summary>
    Dim PathSelected As String = ""
    Dim TitleStr As String

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs)
        Dim Prompt1 As String
        Dim PromptType As String
        Dim Response As String
        Dim rItem As Integer
        Dim WorkStr As String
        Dim FileNameOnly As String
        Dim PathNameOnly As String
        Dim Filter As String
        Dim DefExt As String

        ' The clicked button's position in cmdBrowse gives the 0-based row, so the prompt globals
        ' are read at rItem + 1.
        rItem = cmdBrowse.ToList.IndexOf(sender)

        ' Only the first four characters of the type pick the branch. In a longer type such as
        ' "List:abc", Mid from position 6 later yields "abc", skipping the separator at position
        ' 5.
        Prompt1 = GlobPromptType(rItem + 1)
        If Len(Prompt1) > 4 Then
            PromptType = Mid(Prompt1, 1, 4)
        Else
            PromptType = Prompt1
        End If

        Response = txtFieldVal(rItem).Text
        FileNameOnly = GetFileOnly(Response)
        PathNameOnly = GetPathOnly(Response)

        ' A folder picked earlier overrides the folder parsed from this field.
        If PathSelected <> "" Then
            PathNameOnly = PathSelected
        End If

        If PromptType = "Path" Then
            ' Any error raised while the dialog is built or shown jumps to FuncExit, which leaves
            ' the field unchanged.
            On Error GoTo FuncExit
            Dim FBD As New FolderBrowserDialog
            FBD.Description = lblFieldName(rItem).Text
            FBD.SelectedPath = PathNameOnly
            ' The field receives SelectedPath only when the dialog is closed with OK.
            If FBD.ShowDialog() = DialogResult.OK Then
                Me.txtFieldVal(rItem).Text = FBD.SelectedPath

                PathSelected = FBD.SelectedPath
            End If
            FBD.Dispose()
        ElseIf PromptType = "ColN" Then
            ' The child dialogs get their data through globals: GlobFileMenu carries the caption
            ' and GlobInsertStr carries the current value in and the chosen value out. The value
            ' is copied back only when GlobDidOK is nonzero.
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = Response
            frmAskColName.ShowDialog()
            If GlobDidOK <> 0 Then
                txtFieldVal(rItem).Text = GlobInsertStr
            End If
        ElseIf PromptType = "List" Then
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = Response
            If Len(Prompt1) >= 6 Then
                GlobAddNewStr = Mid(Prompt1, 6)
                If GlobDidOK <> 0 Then
                    txtFieldVal(rItem).Text = GlobInsertStr
                End If
            End If
        ElseIf PromptType = "Mode" Then
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = Response
            GlobAddNewStr = ""
            If GlobDidOK <> 0 Then
                txtFieldVal(rItem).Text = GlobInsertStr
            End If
        ElseIf PromptType = "RowN" Then
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = txtFieldVal(rItem).Text
            frmAskRowName.ShowDialog()
            If GlobDidOK <> 0 Then
                txtFieldVal(rItem).Text = GlobInsertStr
            End If
        ElseIf PromptType = "Work" Then
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = Response
            ' The prompt's extra setting decides what the worksheet dialog receives. A numeric
            ' setting is the 1-based number of another prompt whose text is passed on: "2" reads
            ' txtFieldVal(1). Any other setting is passed literally. An empty setting shows no
            ' dialog.
            If GlobPromptPromptNum(rItem + 1) <> "" Then
                If IsNumeric(GlobPromptPromptNum(rItem + 1)) Then
                    WorkStr = txtFieldVal(CShort(GlobPromptPromptNum(rItem + 1)) - 1).Text
                    GlobAddNewStr = WorkStr
                Else
                    GlobAddNewStr = GlobPromptPromptNum(rItem + 1)
                End If
                frmAskWorkSheet.ShowDialog()
                If GlobDidOK <> 0 Then
                    txtFieldVal(rItem).Text = GlobInsertStr
                End If
            End If
        ElseIf PromptType = "Date" Then
        ElseIf PromptType = "NewF" Then
            On Error GoTo FuncExit
            Dim SFD As New SaveFileDialog
            SFD.Title = lblFieldName(rItem).Text
            SFD.FileName = FileNameOnly
            SFD.InitialDirectory = PathNameOnly
            ' The filter comes from one of three sources. If the field already names a file and no
            ' filter is configured, the filter is built from that file's extension: an extension
            ' of ".csv" gives "(*.csv)|*.csv|All files (*.*)|*.*". Otherwise the configured filter
            ' is used, or, if there is none, all files.
            If FileNameOnly <> "" And GlobPromptPromptNum(rItem + 1) = "" Then
                WorkStr = DoBatchFileParsing("ExtensionOnly", Response)
                Filter = "(*" & WorkStr & ")|*" & WorkStr & "|All files (*.*)|*.*"
                SFD.FileName = "*" & WorkStr
                DefExt = WorkStr
            ElseIf GlobPromptPromptNum(rItem + 1) <> "" Then
                ' A filter string must hold description and pattern pairs, so a bare pattern is
                ' doubled: "*.txt" becomes "*.txt|*.txt".
                If InStr(GlobPromptPromptNum(rItem + 1), "|") = 0 Then
                    Filter = GlobPromptPromptNum(rItem + 1) & "|" & GlobPromptPromptNum(rItem + 1)
                Else
                    Filter = GlobPromptPromptNum(rItem + 1)
                End If
                DefExt = GlobPromptPromptNum(rItem + 1)
            Else
                Filter = "All files (*.*)|*.*"
                DefExt = "*.*"
            End If
            SFD.Filter = Filter
            SFD.RestoreDirectory = True
            SFD.DefaultExt = DefExt
            SFD.CreatePrompt = True
            If SFD.ShowDialog = DialogResult.OK Then
                Me.txtFieldVal(rItem).Text = SFD.FileName
                ' Remembers the chosen file's folder for the next browse click.
                PathSelected = GetPathOnly(SFD.FileName)
            End If
            SFD.Dispose()
        ElseIf PromptType = "RepF" Then
            GlobFileMenu = lblFieldName(rItem).Text
            GlobInsertStr = Response
            GlobAddNewStr = "@RepFile"
            If GlobDidOK <> 0 Then
                txtFieldVal(rItem).Text = GlobInsertStr
            End If
        Else
            On Error GoTo FuncExit
            Dim OFD As New OpenFileDialog
            OFD.Title = lblFieldName(rItem).Text
            OFD.FileName = FileNameOnly
            OFD.InitialDirectory = PathNameOnly
            If FileNameOnly <> "" And GlobPromptPromptNum(rItem + 1) = "" Then
                WorkStr = DoBatchFileParsing("ExtensionOnly", Response)
                Filter = "(*" & WorkStr & ")|*" & WorkStr & "|All files (*.*)|*.*"
                OFD.FileName = "*" & WorkStr
            ElseIf GlobPromptPromptNum(rItem + 1) <> "" Then
                If InStr(GlobPromptPromptNum(rItem + 1), "|") = 0 Then
                    Filter = GlobPromptPromptNum(rItem + 1) & "|" & GlobPromptPromptNum(rItem + 1)
                Else
                    Filter = GlobPromptPromptNum(rItem + 1)
                End If
            Else
                Filter = "All files (*.*)|*.*"
            End If
            OFD.Filter = Filter
            OFD.RestoreDirectory = True
            If OFD.ShowDialog = DialogResult.OK Then
                Me.txtFieldVal(rItem).Text = OFD.FileName
                PathSelected = GetPathOnly(OFD.FileName)
            End If
            OFD.Dispose()
        End If

FuncExit:
        ' A child dialog's result must not count as acceptance of this form.
        GlobDidOK = 0

    End Sub

    Private Sub frmShowPrompts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim j As Integer
        Dim Prompt1 As String
        Dim WorkStr As String
        Dim VarNum As Short

        Dim FileName As String
        FileName = GetModelLogoFileName(GlobModelName)
        If FileExists(FileName) Then
            pictModelLogo.ImageLocation = FileName
        End If

        Me.Text = "Show Prompts from " & CStr(GlobShowRCLSource)

        ' The title is captured now because the browse handlers later overwrite GlobInsertStr, and
        ' DoTheResize reapplies the title on every resize.
        TitleStr = GlobInsertStr

        ' The browse buttons are created before the text boxes and labels. All 10 rows are always
        ' created, and the rows beyond GlobNumPrompts are hidden in DoTheResize.
        For j = 0 To MaxPrompts - 1
            cmdBrowse(j) = New Button
            Me.Controls.Add(Me.cmdBrowse(j))
            AddHandler Me.cmdBrowse(j).Click, AddressOf Me.cmdBrowse_Click
            cmdBrowse(j).Font = New Font("Calibri", 12, FontStyle.Bold)
            cmdBrowse(j).Text = "Browse"
        Next

        For j = 0 To MaxPrompts - 1
            txtFieldVal(j) = New TextBox
            lblFieldName(j) = New Label
            Me.Controls.Add(Me.txtFieldVal(j))
            Me.Controls.Add(Me.lblFieldName(j))
            txtFieldVal(j).Font = New Font("Calibri", 12, FontStyle.Regular)
            lblFieldName(j).Font = New Font("Calibri", 12, FontStyle.Bold)
        Next

        PromptWidthPct = 50
        ' A numeric GlobAddNewStr sets the width percentage. The global is then cleared so the
        ' child dialogs opened from this form do not read the stale value as their own input.
        If GlobAddNewStr <> "" Then
            If IsNumeric(GlobAddNewStr) Then
                PromptWidthPct = CDbl(GlobAddNewStr)
            End If
            GlobAddNewStr = ""
        End If

        ' Set to 0 on load so that closing the form any way other than OK reads as cancelled.
        GlobDidOK = 0

        For i = 1 To GlobNumPrompts
            lblFieldName(i - 1).Text = GlobPromptLabel(i)
            lblFieldName(i - 1).Visible = True
            txtFieldVal(i - 1).Visible = True
            ' A non-empty saved batch variable takes precedence; otherwise, or when no variable is
            ' named, the prompt's default value is shown.
            If GlobPromptVarName(i) <> "" Then
                VarNum = GetBatchVarNum(GlobPromptVarName(i))
                WorkStr = BatchTxtVal(VarNum)
                If WorkStr <> "" Then
                    txtFieldVal(i - 1).Text = WorkStr
                Else
                    txtFieldVal(i - 1).Text = GlobPromptValue(i)
                End If
            Else
                txtFieldVal(i - 1).Text = GlobPromptValue(i)
            End If
            WorkStr = GlobPromptType(i)
            If Len(WorkStr) > 4 Then
                Prompt1 = Mid(WorkStr, 1, 4)
            Else
                Prompt1 = WorkStr
            End If
            ' Option Compare Text makes these comparisons case-insensitive, so "WORK" matches a
            ' type of "Work".
            If Prompt1 = "Path" Or Prompt1 = "File" Or Prompt1 = "NewF" Or Prompt1 = "RowN" Or Prompt1 = "ColN" Or Prompt1 = "WORK" Then
                cmdBrowse(i - 1).Visible = True
            Else
                cmdBrowse(i - 1).Visible = False
            End If
        Next

        DoneLoading = True
        DoTheResize()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobDidOK = 0
        Me.Close()
    End Sub
    Private Sub pictHome_Click(sender As Object, e As EventArgs)

        GlobDidOK = 0
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim i As Short
        Dim VarNum As Integer

        ' All 10 slots are scanned, not just GlobNumPrompts. Any slot with a variable name gets
        ' the text of its box, and the box of a row that was never filled holds "".
        For i = 1 To MaxPrompts
            If GlobPromptVarName(i) <> "" Then
                VarNum = GetBatchVarNum(GlobPromptVarName(i))
                BatchTxtVal(VarNum) = txtFieldVal(i - 1).Text
            End If
        Next
        ' Callers test GlobDidOK against zero. True is nonzero, so it marks acceptance.
        GlobDidOK = True

        Me.Close()

    End Sub

    Private Sub frmShowPrompts_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If DoneLoading = True Then
            DoTheResize()
        End If

    End Sub
    Private Function ComputeLabelWidth(TextStr As String, TxtFont As Font) As Short

        ' The measured text width plus 10% margin, rounded to Short: 120 pixels gives 132.
        ComputeLabelWidth = TextRenderer.MeasureText(TextStr, TxtFont).Width * 1.1
    End Function
    Private Sub DoTheResize()
        Dim i As Integer
        Dim j, NumLines As Integer
        Dim Prompt1 As String
        Dim PromptName As String
        Dim MaxLblWidth As Integer = 0
        Dim ColonPos As Short
        Dim AllDone As Boolean = False
        Dim NumStr As String

        'align ok button
        NumLines = GlobNumPrompts
        ' The OK button is right-aligned with a gap of one tenth of its width: 771 - 79 * 1.1
        ' gives about 684. Cancel then takes the same Left.
        cmdOK.Left = EnsurePositive(ClientSize.Width - (cmdOK.Width * 1.1))
        cmdCancel.Left = cmdOK.Left

        ' The first row starts two Cancel heights below Cancel. Each row's height is three
        ' quarters of the title's height: 23 gives 17.
        lblFieldName(0).Top = cmdCancel.Top + (cmdCancel.Height * 2)
        txtFieldVal(0).Top = lblFieldName(0).Top
        cmdBrowse(0).Top = txtFieldVal(0).Top
        txtFieldVal(0).Height = lblTitle.Height * 0.75
        lblFieldName(0).Height = txtFieldVal(0).Height
        cmdBrowse(0).Height = txtFieldVal(0).Height
        cmdBrowse(0).AutoSize = True

        ' The first pass finds the widest label, so that every label gets that width and all the
        ' text boxes start at one shared column.
        For i = 1 To NumLines
            If ComputeLabelWidth(GlobPromptLabel(i), lblFieldName(i - 1).Font) > MaxLblWidth Then
                MaxLblWidth = ComputeLabelWidth(GlobPromptLabel(i), lblFieldName(i - 1).Font)
            End If
        Next i
        For i = 1 To NumLines
            lblFieldName(i - 1).Left = ClientSize.Width * (PromptWidthPct / 100) * 0.03
            lblFieldName(i - 1).TextAlign = ContentAlignment.TopRight
            lblFieldName(i - 1).Width = MaxLblWidth
            txtFieldVal(i - 1).Left = lblFieldName(i - 1).Left + lblFieldName(i - 1).Width
            cmdBrowse(i - 1).AutoSize = True

            Prompt1 = GlobPromptType(i)
            If Len(Prompt1) > 4 Then
                PromptName = Mid(Prompt1, 1, 4)
            Else
                PromptName = Prompt1
            End If
            ' ColN boxes are sized to fit the fixed sample text measured here, not the available
            ' width.
            If PromptName = "ColN" Then
                Prompt1 = "MAR 2022 YTD"
                txtFieldVal(i - 1).Width = CInt(ComputeLabelWidth(Prompt1, txtFieldVal(i - 1).Font))
            ElseIf PromptName = "Text" Then
                AllDone = False
                ' A type such as "Text:20" fixes the box at the width of 21 spaces. A missing or
                ' non-numeric number after the colon falls back to filling the row.
                ColonPos = InStr(GlobPromptType(i), ":")
                If ColonPos > 0 And Len(GlobPromptType(i)) > ColonPos Then
                    Prompt1 = Mid(GlobPromptType(i), ColonPos + 1)
                    If IsNumeric(Prompt1) Then
                        AllDone = True
                        NumStr = Prompt1
                        Prompt1 = Space(CShort(NumStr) + 1)
                        txtFieldVal(i - 1).Width = CInt(ComputeLabelWidth(Prompt1, txtFieldVal(i - 1).Font))
                    End If
                End If
                If AllDone = False Then
                    ' The box fills the row up to the browse button's width plus 18 pixels from
                    ' the right edge. The browse button then sits 6 pixels past the box.
                    txtFieldVal(i - 1).Width = Me.ClientSize.Width - txtFieldVal(i - 1).Left - cmdBrowse(i - 1).Width - 18
                End If
            Else
                txtFieldVal(i - 1).Width = Me.ClientSize.Width - txtFieldVal(i - 1).Left - cmdBrowse(i - 1).Width - 18
            End If
            cmdBrowse(i - 1).Left = txtFieldVal(i - 1).Left + txtFieldVal(i - 1).Width + 6

            If i > 1 Then
                ' Each later row is stacked 1.1 row heights below the previous one and copies its
                ' height.
                txtFieldVal(i - 1).Top = txtFieldVal(i - 2).Top + (txtFieldVal(i - 2).Height * 1.1)
                lblFieldName(i - 1).Top = txtFieldVal(i - 1).Top
                cmdBrowse(i - 1).Top = txtFieldVal(i - 1).Top
                txtFieldVal(i - 1).Height = txtFieldVal(i - 2).Height
                lblFieldName(i - 1).Height = txtFieldVal(i - 1).Height
                cmdBrowse(i - 1).Height = txtFieldVal(i - 1).Height
            End If
        Next i

        ' The form height is only set in the normal window state: it equals the first row's top,
        ' plus twice each row's height for every row, plus two OK heights.
        If Me.WindowState = FormWindowState.Normal Then
            Me.Height = lblFieldName(0).Top + (lblFieldName(0).Height * (NumLines) * 2) + (cmdOK.Height * 2)
        End If

        ' Newly created controls are visible by default, so the rows beyond the prompt count are
        ' hidden here on every resize.
        If NumLines < MaxPrompts Then
            For j = NumLines + 1 To MaxPrompts
                lblFieldName(j - 1).Visible = False
                txtFieldVal(j - 1).Visible = False
                cmdBrowse(j - 1).Visible = False
            Next
        End If
        lblTitle.Text = TitleStr

        ' The title is centred in the space to the left of the OK button.
        lblTitle.Left = EnsurePositive(ClientSize.Width - (cmdOK.Width * 1.1) - lblTitle.Width) / 2

        ' This caption replaces the one set in Load.
        Me.Text = "Show Prompts: " & GlobCurrBatchFileName

    End Sub
End Class
