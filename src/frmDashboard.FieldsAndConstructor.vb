Imports System.Windows.Forms.DataVisualization.Charting
Imports System
Imports System.IO.Compression
Imports System.Text.Encoding

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim GlobXLSRow As Short = 0
    Dim GlobPriorLikesIndex As Short = 1
    Dim GLobCurrentLikesIndex As Short = 1
    Dim GlobLastLikeIndex As Short = 0
    Dim GLobDoingLikesOnly As Boolean = False
    ''' <summary>
    ''' These cycle counters start at 1, except CycleNumSmallMediumLarge, which starts at 2. All are
    ''' Short, so they cannot exceed 32767.
    ''' </summary>
    Dim CycleNumHistBudProj As Short = 1
    Dim CycleNumSmallMediumLarge As Short = 2
    Dim CycleNumMonthQtrYTDYear As Short = 1
    Dim CycleNumWhichTab As Short = 1
    Dim GlobDoingSimpleCompare As Boolean = False
    Dim GlobDoingDualCompare As Boolean = False
    Dim OrigAutoGraphRefresh As Boolean = False
    Dim GlobDoingSinglePage As Boolean = False
    Dim GlobUndo As Boolean = False
    Dim GlobAutoNotes As Boolean = True
    Dim GlobGraphSaveStyle As String = "Normal"
    Dim GlobLagNum As Short = 0
    Dim GlobDoingStarbucksStyle As Short = 0
    Dim OldAnchorRow As Short = 0
    ''' <summary>
    ''' Starts at -1, the value VB gives True when converted to Short, unlike the 0-initialised
    ''' Short fields around it. DoingCustom and GlobDoingVideoForward start the same way.
    ''' </summary>
    Dim NeedToGetConsolFile As Short = -1
    Dim GlobCompByRowByColTree As String = "Comp"
    Dim OldFocusRow As Short = 0
    Dim OldFocusCol As Short = 0
    Dim GlobFirstCol As Short = 0
    Dim GlobLastCol As Short = 0
    Dim GlobInpFIleName As String = ""
    Dim GlobInpFIleContents As String = ""
    Dim DoingCustom As Short = -1
    Dim AnchorRow As Short = 0
    Dim DoingAnchorRow As Short = 0
    Dim TimesSinceLastHere As Short = 0
    Dim SaveTreeView As Short = 0
    Dim DVGraphState As String = "FocusRowGraph"
    Dim GlobDoingVideoGraphs As Short = 0
    Dim GlobDoingVideoForward As Short = -1
    Dim GlobVideoPauseTime As Integer = 4000
    ''' <summary>
    ''' Declared Object, so the 700 is boxed and any arithmetic or comparison on it is resolved by
    ''' late binding at run time.
    ''' </summary>
    Dim GlobFocusGraphRefreshTime As Object = 700
    Dim JustDidSort As Short = 0

    ''' <summary>
    ''' Field initialisers have already run here, so InitializeComponent sees the defaults declared
    ''' above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalisation, so the component list is
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
