Imports WinForms = System.Windows.Forms
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls InitializeComponent first, because every Friend WithEvents control field below is
    ''' Nothing until it is assigned, so nothing may touch the controls before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the form's window handle is still released.
        Try
            ' Only an explicit Dispose call (disposing = True) releases the container; the AndAlso
            ' short-circuit skips the call when the container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents comboPLWorkSheet As System.Windows.Forms.ComboBox
    Friend WithEvents lblBSWorkSheet As System.Windows.Forms.Label
    Friend WithEvents lblPLWorkSheet As System.Windows.Forms.Label
    Friend WithEvents optSage As System.Windows.Forms.RadioButton
    Friend WithEvents optDailyStats As System.Windows.Forms.RadioButton
    Friend WithEvents lblPLDataFileNameMain As System.Windows.Forms.Label
    Friend WithEvents lblBSFileNameMain As System.Windows.Forms.Label
    Friend WithEvents lblSourceDataMain As System.Windows.Forms.Label
    Friend WithEvents pictHelp As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDocument1 As Drawing.Printing.PrintDocument
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until a ReDim sizes them, so reading .Length or
    ''' an element before then throws NullReferenceException.
    ''' </summary>
    Dim PrintGLLine() As String
    Dim PrintMappedTo() As String
    ''' <summary>
    ''' Int16 caps these counts and element values at 32767; with VB's default overflow checking,
    ''' going past that raises OverflowException rather than wrapping to a negative value.
    ''' </summary>
    Dim PrintRankNum() As Int16
    Dim PrintNumItems As Int16
    Dim PrintLastFoundItem As Int16 = 0
    Dim PrintLeftOffAt As Int16 = 0
    Dim RowNamesToTry() As String
    ''' <summary>
    ''' Three separate Int16 fields share one Dim, each starting at 0; the odd capitalisation of
    ''' PrintFIrstBSItem must be kept wherever it is referenced.
    ''' </summary>
    Dim PrintFirstPLItem As Int16 = 0, PrintFIrstBSItem As Int16 = 0, PrintFirstOtherItem As Int16 = 0
    Dim NumNamesToTry As Int16 = 0
    Dim RowLeftOffAt As Int16 = 0
    Dim GlobNumLinesInQueue As Int16 = 0
    ''' <summary>
    ''' New String(0) {} makes a one-element array whose slot 0 is Nothing, so Length is 1 and
    ''' UBound is 0 from the start, unlike the Nothing arrays above.
    ''' </summary>
    Dim OutStrItems() As String = New String(0) {}
    Dim OutStrType() As String = New String(0) {}
    Dim LastLinePrinted As Int16 = 0
    ''' <summary>
    ''' The two indents start at 10 and 5 and share the 32767 ceiling of the other Int16 fields.
    ''' </summary>
    Dim GLLineIndent As Int16 = 10
    Dim MappedToIndent As Int16 = 5
    ''' <summary>
    ''' These four private constants are compile-time Integers with the fixed values 1 to 4, and the
    ''' code cannot reassign them.
    ''' </summary>
    Private Const tvwLast As Integer = 1
    Private Const tvwNext As Integer = 2
    Private Const tvwPrevious As Integer = 3
    Private Const tvwChild As Integer = 4

    ''' <summary>
    ''' PathSelected starts as an empty string, while GlobLastFindStr below starts as Nothing; VB's
    ''' = operator treats both as equal to "", but .Length or .Equals on Nothing throws.
    ''' </summary>
    Dim PathSelected As String = ""
    ''' <summary>
    ''' The remembered TreeNode references start as Nothing and must be checked before any member is
    ''' read.
    ''' </summary>
    Dim GlobLastNodx As TreeNode
    Dim GlobLastRowNameNode As TreeNode
    Dim GlobLastGLLineNode As TreeNode
    Dim GlobLastFindStr As String
    Dim GlobLastFindWasRowname As Boolean = False

    Dim GlobLastRowCtr As Int16 = 0
    Dim GlobLastGLLineCtr As Int16 = 0

    Dim CSVChanged As Boolean = False
    Dim RowMapChanged As Boolean = False
    ''' <summary>
    ''' DoneLoad has no initializer and so starts False, like the two change flags above.
    ''' </summary>
    Dim DoneLoad As Boolean
    ''' <summary>
    ''' Short is the same 16-bit type as Int16, so the flags and counters from here on share the
    ''' 32767 limit.
    ''' </summary>
    Dim MappingFocus As Short
    ''' <summary>
    ''' Each name in this Dim takes its own As clause, so all three are 64-bit Long values that
    ''' start at 0.
    ''' </summary>
    Dim BSIndex As Long, PLIndex As Long, OthIndex As Long
    Dim NeedToSaveRowMap As Short
    Dim BSStart As Short, OthStart As Short
    Dim DoingFileNew As Short
    Dim ColumnWithGLAcct As Short
    Dim ColumnWithGLDesc As Short
    Dim TempRank() As Short
    Dim NumPLs As Short, NumBSs As Short
    Dim ShowingGrid As Short
    Dim FirstTime As Short
    Dim AddedQBAccount As Short
    ''' <summary>
    ''' The string fields declared without an initializer start as Nothing, not as "".
    ''' </summary>
    Dim RMPLImportFile As String
    Dim RMBSImportFile As String
    Dim RMPLWorkSheetName As String
    Dim RMBSWorkSheetName As String
    Dim RMDoingJobClass As Short
    Dim RMRowMapFileName As String
    Dim DoingFindNext As Short
    ''' <summary>
    ''' One Dim declares a Long, two Singles and a Short; each starts at zero.
    ''' </summary>
    Dim hMatrixToModel As Long, GlobX As Single, GlobY As Single, GlobFindRow As Short
    Dim GlobGridBackColor As Long, GlobFindingHalf As Short
    Dim GlobLastRow As Short
    Dim DoingNakedRowmap As Short
    ''' <summary>
    ''' FindRowStartIndex is a 32-bit Integer starting at 0, unlike the Int16 and Short counters;
    ''' copying a value above 32767 into one of them overflows.
    ''' </summary>
    Dim FindRowStartIndex As Integer = 0

End Class
