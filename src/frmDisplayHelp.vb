Option Compare Text
Imports System.Windows.Forms
''' <summary>
''' Applet that lists the help articles by title and opens the chosen one in the help window
''' frmDisplayWebPage. The titles come from the same sequence file the help window reads
''' (AppPath\SWNet-KB-Sequence.INI, a section per article number with Title and Next keys), walked
''' along the Next links from article 2, the start of the help, until an article without a title or
''' one already listed.
''' </summary>
Public Class frmDisplayHelp
    ''' <summary>The article number of each entry of listArticles.</summary>
    Dim ArticleNums As New List(Of Integer)

    Private Sub frmDisplayHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim IniFileName As String = AppPath + "\" + "SWNet-KB-Sequence.INI"
        Dim TitleStr As String
        Dim I As Integer = 2

        listArticles.Items.Clear()
        ArticleNums.Clear()
        TitleStr = ReadINIString(Format(I), "Title", IniFileName, 0)
        Do While TitleStr <> "" And Not ArticleNums.Contains(I)
            listArticles.Items.Add(TitleStr)
            ArticleNums.Add(I)
            I = CInt(Val(ReadINIString(Format(I), "Next", IniFileName, 0)))
            TitleStr = ReadINIString(Format(I), "Title", IniFileName, 0)
        Loop
    End Sub

    ''' <summary>
    ''' Opens the chosen article, or article 2 when none is chosen. The help window reads
    ''' GlobArticleNum only when it loads, so an open one is closed first.
    ''' </summary>
    Private Sub cmdDisplay_Click(sender As Object, e As EventArgs) Handles cmdDisplay.Click
        If listArticles.SelectedIndex >= 0 Then
            GlobArticleNum = ArticleNums(listArticles.SelectedIndex)
        Else
            GlobArticleNum = 2
        End If
        GlobArticleAnchor = ""
        If frmDisplayWebPage.Visible Then frmDisplayWebPage.Close()
        frmDisplayWebPage.Show()
    End Sub

    Private Sub listArticles_DoubleClick(sender As Object, e As EventArgs) Handles listArticles.DoubleClick
        If listArticles.SelectedIndex >= 0 Then cmdDisplay_Click(sender, e)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
