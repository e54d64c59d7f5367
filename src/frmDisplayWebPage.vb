Option Compare Text

Imports System.Math

Public Class frmDisplayWebPage
    ''' <summary>
    ''' Each page address is this plus an article number and an anchor, so article 79 with the
    ''' default anchor gives ...ArticleNbr=79#Start.
    ''' </summary>
    Dim BaseURL As String = "https://support.example/Kb_ArticleView.asp?ArticleNbr="
    ''' <summary>
    ''' The three lookups below read this sequence file by article number, asking for its Next, Prev
    ''' and Title entries; AppPath is read when the form is created.
    ''' </summary>
    Dim IniFileName As String = AppPath + "\" + "SWNet-KB-Sequence.INI"
    ''' <summary>
    ''' This already carries its "#", unlike GlobArticleAnchor, which has one added in the Load
    ''' handler.
    ''' </summary>
    Dim DefaultAnchor As String = "#Start"

    ''' <summary>
    ''' Follows the file's Next link from ArticleNum, falling back to 2 when the entry is missing or
    ''' empty; CShort raises an exception if the entry is not numeric.
    ''' </summary>
    Private Function GetNextArticle(ByVal ArticleNum As Integer) As Short
        Dim RetVal As Short
        Dim TempStr As String
        Dim DefaultShort As Short

        RetVal = 2  ' Article #2 is default start of support site...

        TempStr = ReadINIString(Format(ArticleNum), "Next", IniFileName, DefaultShort)
        If TempStr <> "" Then
            RetVal = CShort(TempStr)
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Mirrors GetNextArticle but reads the Prev entry, with the same fallback to 2.
    ''' </summary>
    Private Function GetPrevArticle(ByVal ArticleNum As Integer) As Short
        Dim RetVal As Short
        Dim TempStr As String
        Dim DefaultShort As Short

        RetVal = 2  ' Article #2 is default start of support site...

        TempStr = ReadINIString(Format(ArticleNum), "Prev", IniFileName, DefaultShort)
        If TempStr <> "" Then
            RetVal = CShort(TempStr)
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' An empty result marks an article number with no title, which the search in pictFindRow_Click
    ''' treats as the end of the list.
    ''' </summary>
    Private Function GetArticleTitle(ByVal ArticleNum As Integer) As String
        Dim TempStr As String
        Dim DefaultShort As Short
        Dim RetVal As String

        TempStr = ""

        TempStr = ReadINIString(Format(ArticleNum), "Title", IniFileName, DefaultShort)

        If TempStr <> "" Then
            ' Mid from position 5 drops the four-character prefix, so "X - Sort" becomes
            ' "Automator Command: Sort"; under Option Compare Text a lowercase "x - " also
            ' matches.
            If InStr(TempStr, "X - ") = 1 Then
                ' Modify if is an X - Automator command title to something easier to see...
                RetVal = "Automator Command: " + Mid(TempStr, 5)
            Else
                RetVal = TempStr
            End If
        Else
            RetVal = ""
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Opens the article that GlobArticleNum names and fills the recent-search box from the shared
    ''' Glob search arrays.
    ''' </summary>
    Private Sub frmDisplayWebPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim TempStr As String

        TempStr = Format(GlobArticleNum)
        ' With article 79 and anchor "Intro" this builds "79#Intro"; with no anchor it builds
        ' "79#Start".
        If GlobArticleAnchor <> "" Then ' If somebody has selected an anchor to display...
            TempStr = TempStr + "#" + GlobArticleAnchor
        Else
            TempStr = TempStr + DefaultAnchor
        End If

        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.AllowNavigation = True
        WebBrowser1.Navigate(New Uri(BaseURL + TempStr))
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        UpdateSearchCombo()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    ''' <summary>
    ''' Lays out the controls from the topic buttons and the form's outer Width; with the designer
    ''' sizes the browser starts at 12*2+186 = 210, the right arrow sits 98 pixels in from the right
    ''' edge, and the left arrow sits another 98 to its left.
    ''' </summary>
    Private Sub frmDisplayWebPage_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        WebBrowser1.Left = cmdGettingStarted.Left * 2 + cmdGettingStarted.Width
        WebBrowser1.Width = Me.Width - WebBrowser1.Left - 20
        WebBrowser1.Height = Me.Height - pictLogo.Height
        lblPoweredBy.Left = Me.Width - lblPoweredBy.Width * 1.5
        pictRight.Left = Me.Width - pictRight.Width * 2
        pictLeft.Left = pictRight.Left - pictRight.Width * 2
        lblArticleTitle.Width = Me.Width - lblArticleTitle.Left - pictLeft.Width * 4

    End Sub

    ''' <summary>
    ''' Browser forward history comes first; only when there is none does it step along the sequence
    ''' file's Next chain, updating GlobArticleNum so that search and later steps start from the new
    ''' article.
    ''' </summary>
    Private Sub pictRight_Click(sender As Object, e As EventArgs) Handles pictRight.Click
        If WebBrowser1.CanGoForward Then
            WebBrowser1.GoForward()
        Else
            GlobArticleNum = GetNextArticle(GlobArticleNum)
            lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
            WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
        End If
    End Sub

    ''' <summary>
    ''' Works like pictRight_Click, using back history and the Prev chain.
    ''' </summary>
    Private Sub pictLeft_Click(sender As Object, e As EventArgs) Handles pictLeft.Click
        If WebBrowser1.CanGoBack Then
            WebBrowser1.GoBack()
        Else
            GlobArticleNum = GetPrevArticle(GlobArticleNum)
            lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
            WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
        End If
    End Sub

    ''' <summary>
    ''' GlobHelpSearchStr holds the entries 1-based, newest first, so selecting index 0 shows the
    ''' most recent search in the box.
    ''' </summary>
    Private Sub UpdateSearchCombo()
        Dim J As Shortcut
        comboRecentSearch.Items.Clear()
        For J = 1 To GlobNumHelpSearches
            comboRecentSearch.Items.Add(GlobHelpSearchStr(J))
        Next
        If GlobNumHelpSearches > 0 Then
            comboRecentSearch.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps GlobHelpSearchStr as a most-recent-first list capped at GlobMaxHelpSearches. With a
    ''' cap of 5 and the list a,b,c: a new d gives d,a,b,c; repeating c (found at 3) gives c,a,b;
    ''' repeating a changes nothing.
    ''' </summary>
    Private Sub UpdateHelpSearchStrings(ByVal SearchStr As String)
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim UpdateIndex As Integer
        Dim StartIndex As Integer
        Dim DoUpdate As Integer

        If GlobNumHelpSearches = 0 Then ' This is the first search...
            GlobNumHelpSearches = 1
            GlobHelpSearchStr(GlobNumHelpSearches) = SearchStr
        Else
            J = 0
            For I = 1 To GlobNumHelpSearches    ' Check if this search is already in the list
                ' Option Compare Text makes this case-insensitive, so a repeat typed in different
                ' case moves the old entry to the top and stores the new spelling there.
                If SearchStr = GlobHelpSearchStr(I) Then
                    J = -1  ' Found a match...
                    Exit For
                End If
            Next I
            DoUpdate = 0
            If J = 0 Then ' This is a new search!
                If GlobNumHelpSearches < GlobMaxHelpSearches Then
                    GlobNumHelpSearches = GlobNumHelpSearches + 1
                End If
                DoUpdate = 1
            ElseIf I > 1 Then
                ' this is a previously used search String. It was in the list, just not at the top.
                ' we'll cause a rearange of the list by setting I as a Position to update...
                DoUpdate = I
            End If

            If (DoUpdate > 0) Then  ' Need to rearange the help search string list...
                ' Update list by moving the list down by one. NOTE: The list will
                ' fall out of the list if more than GlobMaxHelpSearchesstrings exist...
                StartIndex = GlobMaxHelpSearches
                ' When the list is full, shifting from GlobMaxHelpSearches drops the oldest entry
                ' off the end; otherwise the count has already grown, so the shift copies into the
                ' new empty slot.
                If DoUpdate > 1 Then
                    StartIndex = DoUpdate   ' Only the entries above the previous position move down...
                End If
                For UpdateIndex = StartIndex To 2 Step -1
                    GlobHelpSearchStr(UpdateIndex) = GlobHelpSearchStr(UpdateIndex - 1)
                Next UpdateIndex
                ' Insert new search string to beginning of list...
                GlobHelpSearchStr(1) = SearchStr
            End If
        End If
        ' Update the Combo box to display the new updated search list...
        UpdateSearchCombo()
    End Sub

    ''' <summary>
    ''' Searches the sequence file's titles, not the pages. It walks article numbers upward from the
    ''' current one until it reaches a number with no title, then runs a second pass from the start,
    ''' and the first title containing the text opens that article.
    ''' </summary>
    Private Sub pictFindRow_Click(sender As Object, e As EventArgs) Handles pictFindRow.Click
        Dim SearchTxtStr As String
        Dim TempArticleTitle As String
        Dim I As Short
        Dim GoFurther As Boolean
        Dim Loop1 As Short
        Dim OriginalArticle As Short

        TempArticleTitle = ""
        GoFurther = False
        Loop1 = 1
        OriginalArticle = GlobArticleNum

        SearchTxtStr = comboRecentSearch.Text

        ' Introduce some exceptions so user doesn't have to remember how to spell Automator...
        If SearchTxtStr = "X -" Then
            ' GetArticleTitle rewrites titles with the "X - " prefix to begin with "Automator
            ' Command:", so only the rewritten word can match.
            SearchTxtStr = "Automator"
        End If

        If SearchTxtStr <> "" Then
            ' The search is recorded before any matching, so it enters the recent list whether or
            ' not anything is found.
            UpdateHelpSearchStrings(SearchTxtStr)
        End If

        ' First search from current position to end of article list...
        I = GlobArticleNum
        Do While Loop1 <= 2
            Do Until GoFurther
                I = I + 1
                TempArticleTitle = GetArticleTitle(I)
                If TempArticleTitle <> "" Then
                    ' InStr gives the 1-based match position or 0, and And with the Boolean (True
                    ' is -1) keeps that position, so any nonzero value counts as a match; an empty
                    ' search text matches every title. Skipping OriginalArticle makes a repeated
                    ' search move on to the next hit.
                    If (InStr(TempArticleTitle, SearchTxtStr)) And (OriginalArticle <> I) Then
                        GlobArticleNum = I
                        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
                        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
                        Exit Sub
                    End If
                Else
                    GoFurther = True
                End If
            Loop

            ' Didn't find the search string, so start from beginning
            ' of list until Original start of search...
            Loop1 = Loop1 + 1
            I = 1
            GoFurther = False
        Loop

        ' Reached only when neither pass finds a match.
        Beep()  ' No match found...

    End Sub

    Private Sub txtFind_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFind.KeyDown
        ' Enter or Tab runs the same search as clicking the find icon.
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            pictFindRow_Click(sender, e)
        End If
    End Sub

    Private Sub comboRecentSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles comboRecentSearch.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            pictFindRow_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Each topic button jumps to a fixed article number and sets GlobArticleNum, so next, previous
    ''' and search carry on from that topic; this one uses 2, the same start the sequence lookups
    ''' fall back to.
    ''' </summary>
    Private Sub cmdGettingStarted_Click(sender As Object, e As EventArgs) Handles cmdGettingStarted.Click
        GlobArticleNum = 2
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub CmdNavigatingTheGrid_Click(sender As Object, e As EventArgs) Handles CmdNavigatingTheGrid.Click
        GlobArticleNum = 3
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdGraphs_Click(sender As Object, e As EventArgs) Handles cmdGraphs.Click
        GlobArticleNum = 92
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub CmdPuttingInData_Click(sender As Object, e As EventArgs) Handles CmdPuttingInData.Click
        GlobArticleNum = 79
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdExportingData_Click(sender As Object, e As EventArgs) Handles cmdExportingData.Click
        GlobArticleNum = 7
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdRowMapping_Click(sender As Object, e As EventArgs) Handles cmdRowMapping.Click
        GlobArticleNum = 6
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdForecasting_Click(sender As Object, e As EventArgs) Handles cmdForecasting.Click
        GlobArticleNum = 78
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdReporting_Click(sender As Object, e As EventArgs) Handles cmdReporting.Click
        GlobArticleNum = 9
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdConsolidation_Click(sender As Object, e As EventArgs) Handles cmdConsolidation.Click
        GlobArticleNum = 5
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdAutomator_Click(sender As Object, e As EventArgs) Handles cmdAutomator.Click
        GlobArticleNum = 4
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdToolbox_Click(sender As Object, e As EventArgs) Handles cmdToolbox.Click
        GlobArticleNum = 8
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        GlobArticleNum = 11
        lblArticleTitle.Text = GetArticleTitle(GlobArticleNum)
        WebBrowser1.Navigate(New Uri(BaseURL + Format(GlobArticleNum, "") + DefaultAnchor))
    End Sub
End Class
