Imports System.Math
Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection.Emit
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls.Query
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls.WebHost
Imports System.IO.Compression
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CleaveAModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyGraphToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClipboardImageSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' A Double field starts at 0, so any sizing based on it gives the notes no share until it is
    ''' assigned.
    ''' </summary>
    Private GlobGraphSizePCT As Double 'what % the notes take up when graphing
    ''' <summary>
    ''' With no As clause this field is typed Object and calls on it are late bound. It reads as
    ''' Nothing until a value is assigned.
    ''' </summary>
    Private GlobXLSFile 'the global handle to the file we opened (nothing before open)
    ''' <summary>
    ''' A TimeSpan field starts at TimeSpan.Zero, not Nothing, because TimeSpan is a structure.
    ''' </summary>
    Private TimeSpan2MD As TimeSpan 'how much of the minute will be used for the general background message
    ''' <summary>
    ''' AprilFools starts at False until some code assigns it.
    ''' </summary>
    Private AprilFools As Boolean 'whether the today is April 1st (we turn on some funny messages)
    'SEARCH puts text in RowNamesToSearch to do search throughout all tabs
    Private RowNamesToSearch As String 'filled with the Search Text
    ''' <summary>
    ''' Arrays declared with empty parentheses are Nothing until a ReDim sizes them. Indexing one
    ''' before that throws a NullReferenceException. TabFirstRow and TabFirstChar must be sized
    ''' together so the same index refers to the same tab in both.
    ''' </summary>
    Private TabFirstRow() As Integer 'parralell arrays showing start of each tab (TabFirstRow and TabFirstChar)
    Private TabFirstChar() As Integer 'first unknown tab is just avaerage, so cannot use "A" as first let
    ''' <summary>
    ''' RowFirstCHar is indexed per row, not per tab, so it has to cover every row across all tabs.
    ''' </summary>
    Private RowFirstCHar() As Integer 'char for each row in all sets
    ''' <summary>
    ''' RowTabNum stores a tab index per row as a Short, so tab numbers must stay within 32767. Its
    ''' length must match RowFirstCHar for the same row index to refer to the same row in both.
    ''' </summary>
    Private RowTabNum() As Short 'which tab each row belongs to
    Private NumTabsSearch As Short 'num of tabs in all sets
    ''' <summary>
    ''' This row count is an Integer while NumTabsSearch is a Short, so mixing them in arithmetic
    ''' widens the result to Integer.
    ''' </summary>
    Private TotRowsSearch As Integer 'num of rows in current tab
    ''' <summary>
    ''' GlobRowNameSearchStart starts at 0.
    ''' </summary>
    Private GlobRowNameSearchStart As Integer 'where tehy hit Enter in search of rownames

    ''' <summary>
    ''' MTXNumRecentFiles is kept separately from the array, so it has to be updated whenever
    ''' MTXRecentFile changes. A ReDim without Preserve clears every entry in the array.
    ''' </summary>
    Private MTXNumRecentFiles As Short
    ''' <summary>
    ''' The array is Nothing until sized. To hold MTXMaxRecentFiles names at indexes 1 to 10 it
    ''' needs an upper bound of 10; a bound of 9 holds indexes 0 to 9.
    ''' </summary>
    Private MTXRecentFile() As String

    ''' <summary>
    ''' This flag is a Short, not a Boolean. In Visual Basic, assigning True to a Short stores -1,
    ''' so any test must use the same value that was assigned, such as 1 or -1.
    ''' </summary>
    Private GlobDoingRalvefenStyle As Short 'whether user has highlighted as Budget model (type 4)

    'copy and paste robust setup

    'by Row and by COlumn Consol tree view

    'which view for History/Budget/Projections button
    Private GlobHistView As Short

    'for the Cols exclusion list (does not use set data)

    'for scroll syn graphs 

    'for new DV Charts (State of Graphs when switching MTX)

    'for Video Graphs
    Private GlobVideoRowNum As Short
    Private GlobVideoMaxRowThisTab As Short

    ''' <summary>
    ''' DoneLoad is a Short flag that starts at 0 and stays there until code sets it.
    ''' </summary>
    Private DoneLoad As Short 'turn on comboboxes

End Class
