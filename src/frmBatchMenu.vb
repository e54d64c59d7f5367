Public Class frmBatchMenu

    Const MaxMenuItems As Integer = 12
    Dim RadButt() As RadioButton  'Array that is needed for Dim based on a variable (global)

    Const RadioButtonScreenPct = 50   'Width of buttons, this % of screen width
    Private DefForeColor As Color  'Save the default ForeColor
    Private DefBackColor As Color  'Save the default BackColor
    ''' <summary>
    ''' Set only at the end of Load, so Resize leaves the radio buttons alone until the array
    ''' exists; setting ClientSize during initialisation can raise Resize before then.
    ''' </summary>
    Dim DoneLoad As Boolean = False

    ''' <summary>
    ''' Repaints every button, not just the sender: the checked one gets GoTextColor on GoColor, and
    ''' all others return to the colours saved in LoadMenuItems, so the highlight follows the
    ''' selection.
    ''' </summary>
    Private Sub RadButt_Click(sender As Object, e As EventArgs)
        Dim I As Int16

        For I = 0 To GlobNumMenuItems - 1
            If RadButt(I).Checked Then 'Pick off that one
                RadButt(I).ForeColor = GoTextColor
                RadButt(I).BackColor = GoColor
            Else 'These are not picked
                RadButt(I).ForeColor = DefForeColor
                RadButt(I).BackColor = DefBackColor
            End If
        Next
    End Sub
    Private Sub LoadMenuItems() 'Init menu items in array; add control with dynamic code
        Dim I As Int16, TopBound As Int16
        ReDim RadButt(GlobNumMenuItems - 1)
        For I = 0 To GlobNumMenuItems - 1
            RadButt(I) = New RadioButton()  'Init in code - this does not load form
            Me.Controls().Add(RadButt(I))   'Add control to the form
            AddHandler RadButt(I).Click, AddressOf RadButt_Click
            RadButt(I).Text = GlobMenuItemShortText(I + 1) 'Load the label
            ' Half the form width starting a quarter in centres the buttons; at width 1000 they
            ' span 250 to 750.
            RadButt(I).Width = 0.5 * Me.Width 'Needs extra space for text
            RadButt(I).Left = 0.25 * Me.Width
            If I = 0 Then 'Get position right below title label
                ' If the title bottom were at 81 and buttons were 24 high, the first Top would be
                ' 72 + 81 = 153 and each later one 36 further down.
                TopBound = 3 * RadButt(0).Height + lblMenuTitle.Top + lblMenuTitle.Height
            Else ' Subsequent positions
                TopBound = TopBound + 1.5 * RadButt(I).Height  'Account for textbox spacing
            End If
            RadButt(I).Top = TopBound
        Next
        RadButt(0).Checked = True ' make that one true
        ' Defaults are captured from button 0 before it is recoloured, so later clicks can restore
        ' the original look.
        DefForeColor = RadButt(0).ForeColor 'Save ForeColor
        DefBackColor = RadButt(0).BackColor  'and BackColor
        RadButt(0).ForeColor = GoTextColor
        RadButt(0).BackColor = GoColor
    End Sub

    Private Sub frmBatchMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblMenuTitle.Text = GlobMenuTitle  'Init label
        LoadMenuItems() 'Init menu items in array; add control with dynamic code
        ' Cancel sets this same value, so closing the form any other way also skips past the menu.
        GlobBatchCtr = GlobEndMenuCtr + 1 'Assume nothing selected
        DoneLoad = True
        frmBatchMenu_Resize(Me, e) 'Place title, buttons and items for the loaded size
    End Sub
    Private Sub DisposeRadButt()
        Dim I As Integer
        For I = 0 To GlobNumMenuItems - 1
            RadButt(I).Dispose()
        Next I
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim I As Int16
        For I = 0 To GlobNumMenuItems - 1 'Look for first item checked
            If RadButt(I).Checked Then 'Pick off that one
                ' Item 0 starts checked, so a match is normally found; if none is, the value from
                ' Load stands.
                GlobBatchCtr = GlobMenuItemStart(I + 1) + 1  'Machine to start near end of batch, when checked item processed
                Exit For
            End If
        Next
        DisposeRadButt() 'Get the controls to messing the design back up
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobBatchCtr = GlobEndMenuCtr + 1
        DisposeRadButt() 'Get the controls to messing the design back up
        Me.Close()
    End Sub

    Private Sub frmBatchMenu_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Dim I As Int16
        ' With width 1000, OK 97 and title 121, the title sits at (1000 - 97 - 121) / 2 = 391,
        ' centred in the space left of the buttons.
        lblMenuTitle.Left = EnsurePositiveLong((Me.Width - cmdOK.Width - lblMenuTitle.Width) / 2) 'Set left
        ' With width 1000 and OK 97 wide, Left is 1000 - 194 = 806.
        cmdOK.Left = EnsurePositiveLong(Me.Width - cmdOK.Width * 2) 'Place buttons 2 * width in from RHS
        cmdCancel.Left = cmdOK.Left
        If DoneLoad Then 'It's too early sometimes
            For I = 0 To GlobNumMenuItems - 1
                RadButt(I).Width = 0.5 * Me.Width 'Needs extra space for text
                RadButt(I).Left = 0.25 * Me.Width
            Next
        End If
    End Sub

End Class
