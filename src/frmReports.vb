Option Explicit On
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Compression
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still releases the window handle even if
        ' disposing the component container throws.
        Try
            ' The container is disposed only when Dispose is called explicitly (disposing is True)
            ' and it was actually created; a finalizer pass skips it so managed objects are not
            ' touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on every path, so the base Form's own cleanup is never skipped.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents optNodesLastByRow As RadioButton
    Friend WithEvents optNodesFirstByROw As RadioButton
    Friend WithEvents cmdBrowseSCLFileNameByRow As Button
    Friend WithEvents txtSCLFileNameByRow As TextBox
    Friend WithEvents gboxNormal As GroupBox
    Friend WithEvents comboAsOfMonth As ComboBox
    Friend WithEvents lblAsOfMonth As Label
    Friend WithEvents gboxColumnsPerPage As GroupBox
    Friend WithEvents gboxWhichCol As GroupBox
    Friend WithEvents optSelectMonthByCol As RadioButton
    Friend WithEvents optSelectAnyTimePeriodByCol As RadioButton
    Friend WithEvents spinColumnWidthByCol As NumericUpDown
    Friend WithEvents spinColumnsPerPageByCol As NumericUpDown
    Friend WithEvents lclColumnWidthByCol As Label
    Friend WithEvents lblColumnsPerPageByCol As Label
    Friend WithEvents comboAnyTimePeriodByCol As ComboBox
    Friend WithEvents comboMonthByCol As ComboBox
    Friend WithEvents cmdNatural As Button
    Friend WithEvents cmdAlpha As Button
    Friend WithEvents cmdRunByRow As Button
    Friend WithEvents comboAsOfMonthByRow As ComboBox
    Friend WithEvents lblAsOfMonthByRow As Label
    Friend WithEvents cmdRunByCol As Button
    ''' <summary>
    ''' Both chart fields are Nothing until InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents dvchartanchor As DataVisualization.Charting.Chart
    Friend WithEvents dvchart As DataVisualization.Charting.Chart
    Friend WithEvents lblNumReports As Label
    Friend WithEvents comboRPK As ComboBox
    Friend WithEvents cmdSaveAs As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents chkSuppressColor As CheckBox
    Friend WithEvents cmdBrowseRPK As Button
    Friend WithEvents lblToContainFont As Label
    Friend WithEvents pictFullScreen As PictureBox
    Friend WithEvents cmdEditColSetList As Button
    Friend WithEvents cmdEditRepList As Button
    Friend WithEvents pictExitFullScreen As PictureBox
    Friend WithEvents pictHelpRep As PictureBox

    ''' <summary>
    ''' As a Const this value is fixed at 6 and cannot be changed at run time.
    ''' </summary>
    Const MaxRPKGridCols As Integer = 6
    Dim DoingFullScreen As Boolean = False
    ''' <summary>
    ''' The bypass state is kept as the text "No" rather than a Boolean, so any test against it must
    ''' compare strings with matching case.
    ''' </summary>
    Dim GlobBypassColSetsStr As String = "No" 'Always assume we're NOT bypassing unless stated otherwise
    Dim GlobEditRepFileName As String = ""
    ''' <summary>
    ''' The array stays Nothing until it is sized with ReDim, so reading it before that raises an
    ''' exception.
    ''' </summary>
    Dim GlobSelectColArray() As Short
    'SRR  Used for program memory:
    Dim SRRNumRecentFiles As Short = 0
    ''' <summary>
    ''' The recent-file count starts at 0 and this limit is 4.
    ''' </summary>
    Const SRRMaxRecentFiles As Integer = 4
    ''' <summary>
    ''' VB array bounds are inclusive, so declaring with SRRMaxRecentFiles gives 5 slots (indices 0
    ''' to 4), one more than the limit.
    ''' </summary>
    Dim SRRRecentFile(SRRMaxRecentFiles) As String
    'End SRR
    Dim XLSFile As Object
    ''' <summary>
    ''' A factor of 0.8 corresponds to 80% of full size.
    ''' </summary>
    Dim GlobZoomFactor As Double = 0.8

    ''' <summary>
    ''' The mode is held as text starting at "Normal", so comparisons against it depend on exact
    ''' spelling.
    ''' </summary>
    Dim ReportMode As String = "Normal"
    ''' <summary>
    ''' Both selections start at 1 rather than 0, which points to 1-based indexing into the package
    ''' arrays below.
    ''' </summary>
    Dim SelectedRepNum As Short = 1
    Dim SelectedColSetNum As Short = 1
    ''' <summary>
    ''' These report arrays run in parallel: the same index picks a report's name, file, period
    ''' type, history view and page count, so they must always be resized together.
    ''' </summary>
    Dim RepName() As String 'For Package file in repbody directory
    Dim RepFile() As String 'For Package file in repbody directory
    Dim PeriodType() As String 'For Package file in repbody directory
    Dim HistViewStr() As String 'For Package file in repbody directory
    Dim NumPages() As Short 'For Package file in repbody directory
    ''' <summary>
    ''' The column-set arrays are likewise parallel and must stay the same length as one another.
    ''' </summary>
    Dim ColSetName() As String 'For Package file in repbody directory
    Dim ColSetTitle() As String 'For Package file in repbody directory
    Dim ColSetFile() As String 'For Package file in repbody directory
    Dim ByPassColSets() As String 'For Package file in repbody directory
    Dim RepPackFile As String
    Dim ReactToComboChange As Short
    Dim NumReps As Short
    Dim NumColSets As Short
    Dim GlobPopupCol As Short
    Dim GlobPopupRow As Short
    ''' <summary>
    ''' Held as a Short rather than a Boolean and starts at 0, as do the other Short fields that
    ''' have no initializer.
    ''' </summary>
    Dim NeedToSaveRPK As Short = 0
    Dim GlobLastRowPicked As Short
    Dim GlobReportType As String = "Normal"
    Dim GlobRowOrder As String = "Alpha"
    Dim FileNameCol As Short
    Dim StoreNameCol As Short
    Dim AliasCol As Short
    Dim DoingLoad As Short = 0
    Dim GlobSRRFileName As String = ""

    ''' <summary>
    ''' InitializeComponent must run first, because every control field above is Nothing until it is
    ''' assigned there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
