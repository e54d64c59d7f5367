Option Compare Text

Imports System.IO
Imports System.Drawing.Printing

Imports WindowsApplication1.Module2
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.EncoreFunctions

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A daily model shows the Days/Weeks/MTD/Months buttons and any other model shows
    ''' Months/Quarters/YTD/Years. The method paints all four buttons of the active set in the Go
    ''' colours, then repaints the one matching GlobPeriodType in the Gone colours. A period name
    ''' outside that set, such as "Years" in a daily model, leaves all four in Go colours.
    ''' </summary>
    Private Sub ResetPeriodTypeButtons()
        If GlobModelType = ModType.Daily Then
            cmdDays.BackColor = GoColor
            cmdWeeks.BackColor = GoColor
            cmdMTD.BackColor = GoColor
            cmdDailyMonths.BackColor = GoColor
            cmdDays.ForeColor = GoTextColor
            cmdWeeks.ForeColor = GoTextColor
            cmdMTD.ForeColor = GoTextColor
            cmdDailyMonths.ForeColor = GoTextColor

            ' Option Compare Text makes these Case matches case-insensitive, so "days" also
            ' selects cmdDays.
            Select Case GlobPeriodType
                Case "Days"
                    cmdDays.BackColor = GoneColor
                    cmdDays.ForeColor = GoneTextColor
                Case "Weeks"
                    cmdWeeks.BackColor = GoneColor
                    cmdWeeks.ForeColor = GoneTextColor
                Case "MTD"
                    cmdMTD.BackColor = GoneColor
                    cmdMTD.ForeColor = GoneTextColor
                ' In a daily model "Months" maps to cmdDailyMonths, not cmdMonths.
                Case "Months"
                    cmdDailyMonths.BackColor = GoneColor
                    cmdDailyMonths.ForeColor = GoneTextColor
            End Select
        Else
            cmdMonths.BackColor = GoColor
            cmdQuarters.BackColor = GoColor
            cmdYTD.BackColor = GoColor
            cmdYears.BackColor = GoColor
            cmdMonths.ForeColor = GoTextColor
            cmdQuarters.ForeColor = GoTextColor
            cmdYTD.ForeColor = GoTextColor
            cmdYears.ForeColor = GoTextColor

            Select Case GlobPeriodType
                Case "Months"
                    cmdMonths.BackColor = GoneColor
                    cmdMonths.ForeColor = GoneTextColor
                Case "Quarters"
                    cmdQuarters.BackColor = GoneColor
                    cmdQuarters.ForeColor = GoneTextColor
                Case "YTD"
                    cmdYTD.BackColor = GoneColor
                    cmdYTD.ForeColor = GoneTextColor
                Case "Years"
                    cmdYears.BackColor = GoneColor
                    cmdYears.ForeColor = GoneTextColor
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Uses the same reset-then-highlight pattern as the period buttons: all three view buttons get
    ''' the Go colours, then the one named by GlobViewState is marked Gone. An unrecognised state
    ''' leaves none highlighted.
    ''' </summary>
    Private Sub SetByRowColors()

        cmdCompany.ForeColor = GoTextColor
        cmdByRow.ForeColor = GoTextColor
        cmdByColumn.ForeColor = GoTextColor
        cmdCompany.BackColor = GoColor
        cmdByRow.BackColor = GoColor
        cmdByColumn.BackColor = GoColor

        Select Case GlobViewState
            Case "CompanyView"
                cmdCompany.BackColor = GoneColor
                cmdCompany.ForeColor = GoneTextColor
            Case "ByRowView"
                cmdByRow.BackColor = GoneColor
                cmdByRow.ForeColor = GoneTextColor
            Case "ByColView"
                cmdByColumn.BackColor = GoneColor
                cmdByColumn.ForeColor = GoneTextColor
        End Select

    End Sub
    ''' <summary>
    ''' The read-only flag and the Save menu item always change together; the open handler reads
    ''' GlobDoingReadOnly after loading to decide whether to take a lock.
    ''' </summary>
    Private Sub SetReadOnly()
        GlobDoingReadOnly = True
        SaveCompanyToolStripMenuItem.Enabled = False
    End Sub
    Private Sub ResetReadOnly()
        GlobDoingReadOnly = False
        SaveCompanyToolStripMenuItem.Enabled = True
    End Sub

    Private Sub OpenCompanyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenCompanyToolStripMenuItem.Click
        Dim fileName As String
        Dim LockName As String
        With New OpenFileDialog
            .InitialDirectory = GlobDataPath
            .Filter = "MTX Files (*.MTX)|*.MTX"
            .RestoreDirectory = True

            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                fileName = .FileName

                ' A non-empty result is the name shown as the holder of the lock; an empty string
                ' means the file is free.
                LockName = IsLocked(fileName)
                If LockName <> "" Then
                    If MessageBox.Show("Access denied.  File in use by:  " & LockName & vbCrLf & "Open as READ ONLY?", "Access Denied", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        SetReadOnly()
                    Else
                        ' Leaving here skips the unlock, the open and the ResetColSelection call
                        ' below, so the file already loaded keeps its lock and stays shown.
                        Exit Sub
                    End If
                Else
                    ResetReadOnly()
                End If

                ' The lock named by FMFileName is released before OpenTheMTXFile runs, while
                ' FMFileName still names the earlier file.
                If FMFileName <> "" Then
                    UnLock(FMFileName)
                End If


                OpenTheMTXFile(fileName)
                ' Only a writable open takes a lock, so opening read only leaves the other user's
                ' lock in place.
                If GlobDoingReadOnly = False Then
                    LockUp(fileName)
                    ResetReadOnly()
                End If
                SetBoomerMode(sender, e)
                UpdateRecentMTXFileList(fileName)
                WriteMostRecentFile()
                WriteRecentMTXFileList()
                ' Resetting the change counter after the load means the newly opened file starts
                ' with no pending changes to save.
                FMChangedForSave = 0
            End If
            ' Runs whether the dialog was accepted or cancelled.
            ResetColSelection(False)
        End With
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' The text-box TextChanged handlers set OKtoResume after the user types. Once Timer2 is
        ' running again, the next tick restores Timer1 to GlobTimer1Enabled and clears the
        ' request.
        If OKtoResume = True Then
            Timer1.Enabled = GlobTimer1Enabled
            OKtoResume = 0
        End If

        Dim j As Short
        Dim k As Short

        ' j is used as the focus row of hInput; k is not used here.
        IFMGetFocusCell(hInput, j, k)

        If j <> OldFocusRow Then
            ' The graph is redrawn only when the focus row has moved, not on every tick.
            NextGraph(0, True)
        End If

    End Sub


    Private Sub optMovingAverage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMovingAverage.CheckedChanged
        ' Timer2 is stopped while the forecast runs so a tick cannot redraw the graph partway
        ' through, then restored to the user's auto-refresh choice.
        Timer2.Enabled = False
        ' CheckedChanged also fires when the option is cleared, so the forecast reruns only when
        ' the option has just become checked and DoneLoad is nonzero.
        If DoneLoad And optMovingAverage.Checked Then
            DoTheForecast()
        End If
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

    ''' <summary>
    ''' Clicking into the growth box stops both timers and clears its option, so editing the value
    ''' does not trigger refreshes.
    ''' </summary>
    Private Sub txtPercentGrowth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPercentGrowth.Click
        Timer1.Enabled = False
        Timer2.Enabled = False
        optPercentGrowth.Checked = False
    End Sub

    Private Sub txtPercentGrowth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPercentGrowth.TextChanged
        ' Text set while loading does not request a timer resume.
        If DoneLoad = True Then
            OKtoResume = True
        End If
    End Sub

    ''' <summary>
    ''' Stops both timers, then clears the option. If the option was checked, clearing it runs
    ''' optMovingAverage_CheckedChanged, which sets Timer2.Enabled back to GlobAutoGraphRefresh.
    ''' </summary>
    Private Sub txtMovingAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMovingAverage.Click
        Timer1.Enabled = False
        Timer2.Enabled = False
        optMovingAverage.Checked = False
    End Sub

    Private Sub txtMovingAverage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMovingAverage.TextChanged
        If DoneLoad = True Then
            OKtoResume = True
        End If
    End Sub

    ''' <summary>
    ''' Once the modal preferences dialog closes, the handler reapplies the global settings to this
    ''' form. That covers football visibility, logos, the consolidation tree, column selection, the
    ''' search row names and layout, and finally the Timer2 auto-refresh.
    ''' </summary>
    Private Sub UserSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserSettingsToolStripMenuItem.Click
        With New frmUserPref
            .ShowDialog()

            If GlobShowFootBall = "Yes" Then
                pictFootball.Visible = True
            Else
                pictFootball.Visible = False
            End If

            Dim tName As String

            ' The team logo is loaded synchronously into both picture boxes, while the model logo
            ' is set through ImageLocation. In either case a missing file leaves the current
            ' images unchanged.
            If GlobUseTeamLogo = "Yes" Then
                If FileExists(GlobAlmaLogoFileName) Then

                    If FileExists(GlobAlmaLogoFileName) Then
                        pictModelLogo.Load(GlobAlmaLogoFileName)
                        pictModelLogoRight.Load(GlobAlmaLogoFileName)
                    End If
                End If
            Else

                tName = GetModelLogoFileName(GlobModelName)
                If FileExists(tName) Then
                    pictModelLogo.ImageLocation = tName
                    pictModelLogoRight.ImageLocation = tName
                End If
            End If

            If DoingTreeView = True Then
                ' GetConsolListFile fills treeConsol, and its result also sets the
                ' auto-eliminations checkbox.
                checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
                NeedToGetConsolFile = 0
            End If

            ResetColSelection(False)
            LoadRowNamestoSearch(hMatrixSales, hInput)
            ' Calls the resize handler directly so the form re-lays out for the new settings.
            frmDashboard_Resize(sender, e)

            Timer2.Enabled = GlobAutoGraphRefresh

            .Dispose()
        End With
    End Sub

    Private Sub CompanySettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompanySettingsToolStripMenuItem.Click
        ' Nothing on the dashboard is refreshed after this dialog closes.
        With New frmCompanySetup
            .ShowDialog()
            .Dispose()
        End With
    End Sub


    Private Sub imgAnchor2_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAnchor2.MouseHover

    End Sub

    Private Sub imgAnchor_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles imgAnchor.MouseDown
        ' Clicking the anchor image forces the same re-layout as resizing the form.
        frmDashboard_Resize(sender, e)
    End Sub

    Private Sub imgAnchor_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAnchor.MouseHover

    End Sub

    Private Sub cmdCustom_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustom.MouseHover
        Dim msg As String

        msg = "Select a range of time periods to display."

        ' SetToolTip registers the text for later hovers, and Show displays it at once for this
        ' one.
        ToolTip1.SetToolTip(cmdCustom, msg)
        ToolTip1.Show(msg, cmdCustom)

    End Sub

    Private Sub icoRemovefromSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub pictPrint_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictPrint.MouseHover
        Dim msg As String

        msg = "Copy graph to ClipBoard."

        ToolTip1.SetToolTip(pictPrint, msg)
        ToolTip1.Show(msg, pictPrint)
    End Sub

    Private Sub imgAddtoRP_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgAddtoRP.MouseHover
        Dim msg As String

        ' Names the package from the file-name part of GlobDefReportPackage with ".RPK" appended.
        msg = "Add this graph to report package " & GetFileOnly(GlobDefReportPackage) & ".RPK"

        ToolTip1.SetToolTip(imgAddtoRP, msg)
        ToolTip1.Show(msg, imgAddtoRP)
    End Sub

    ''' <summary>
    ''' Prints only when AskPrinter returns True. Orientation follows DVGraphState, and any other
    ''' state keeps the current DefaultPageSettings orientation.
    ''' </summary>
    Private Sub PrintThisGraph()
        If AskPrinter(PrintDocument1) = True Then
            Dim TestState As String = DVGraphState
            Select Case TestState
                Case "AnchorRowGraph", "FocusRowGraph"
                    PrintDocument1.DefaultPageSettings.Landscape = True
                Case "Both-AnchorTop", "Both-AnchorBottom"
                    PrintDocument1.DefaultPageSettings.Landscape = False
            End Select

            GlobDoingSinglePage = True


            PrintDocument1.Print()
        End If
    End Sub

    Private Sub pictPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictPrint.Click
        ' The print icon copies the graph to the clipboard, as its tooltip says; printing to paper
        ' goes through PrintThisGraph.
        CopyGraphToClipBoard()
    End Sub

End Class
