Option Compare Text

Imports System.Math
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Data.OleDb
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Deployment.Application

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a bitmap the same size as the print bounds so the chart covers the whole image. For
    ''' example, an 800 by 600 chart at 0.33 gives 264 by 198 pixels.
    ''' </summary>
    Private Sub CopyGraphToClipBoard()

        Dim Bounds As Rectangle
        Dim BMP As System.Drawing.Bitmap
        Dim G As System.Drawing.Graphics


        If DVGraphState = "FocusRowGraph" Then
            Bounds = New Rectangle(0, 0, dvchart.Width * GlobGraphSizePCT, dvchart.Height * GlobGraphSizePCT)
            BMP = New System.Drawing.Bitmap(CInt(dvchart.Width * GlobGraphSizePCT), CInt(dvchart.Height * GlobGraphSizePCT))
            G = System.Drawing.Graphics.FromImage(BMP)
            ' Clearing to white first gives the image an opaque background before the chart is
            ' painted over it.
            G.Clear(Color.White)
            ' PrintPaint draws the chart into the bitmap's graphics at the scaled bounds rather
            ' than at its on-screen size.
            dvchart.Printing.PrintPaint(G, Bounds)
            Clipboard.SetImage(BMP)
        Else
            Bounds = New Rectangle(0, 0, dvchartanchor.Width * GlobGraphSizePCT, dvchartanchor.Height * GlobGraphSizePCT)
            BMP = New System.Drawing.Bitmap(CInt(dvchartanchor.Width * GlobGraphSizePCT), CInt(dvchartanchor.Height * GlobGraphSizePCT))
            G = System.Drawing.Graphics.FromImage(BMP)
            G.Clear(Color.White)
            dvchartanchor.Printing.PrintPaint(G, Bounds)
            Clipboard.SetImage(BMP)
        End If
        G.Dispose()


    End Sub

    Private Sub CleaveAModelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CleaveAModelToolStripMenuItem.Click
        ' ShowDialog is modal, so the caption, zoom and column refresh below run only after the
        ' dialog closes.
        frmCleaveModel.ShowDialog()
        UpdateFormCaption(FMFileName)
        DoTheZoom(100)
        ResetColSelection(False)
    End Sub

    Private Sub CopyGraphToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyGraphToolStripMenuItem.Click
        CopyGraphToClipBoard()
    End Sub

    ''' <summary>
    ''' Each size handler sets the factor and checks only its own item, so the five items act as one
    ''' radio group.
    ''' </summary>
    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
        GlobGraphSizePCT = 0.2
        ToolStripMenuItem11.Checked = True
        ToolStripMenuItem12.Checked = False
        ToolStripMenuItem13.Checked = False
        ToolStripMenuItem14.Checked = False
        ToolStripMenuItem15.Checked = False
    End Sub

    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem12.Click
        GlobGraphSizePCT = 0.25
        ToolStripMenuItem11.Checked = False
        ToolStripMenuItem12.Checked = True
        ToolStripMenuItem13.Checked = False
        ToolStripMenuItem14.Checked = False
        ToolStripMenuItem15.Checked = False
    End Sub

    Private Sub ToolStripMenuItem13_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem13.Click
        GlobGraphSizePCT = 0.33
        ToolStripMenuItem11.Checked = False
        ToolStripMenuItem12.Checked = False
        ToolStripMenuItem13.Checked = True
        ToolStripMenuItem14.Checked = False
        ToolStripMenuItem15.Checked = False
    End Sub

    Private Sub ToolStripMenuItem14_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click
        GlobGraphSizePCT = 0.5
        ToolStripMenuItem11.Checked = False
        ToolStripMenuItem12.Checked = False
        ToolStripMenuItem13.Checked = False
        ToolStripMenuItem14.Checked = True
        ToolStripMenuItem15.Checked = False
    End Sub

    ''' <summary>
    ''' A factor of 1 copies the chart at its on-screen pixel size.
    ''' </summary>
    Private Sub ToolStripMenuItem15_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem15.Click
        GlobGraphSizePCT = 1
        ToolStripMenuItem11.Checked = False
        ToolStripMenuItem12.Checked = False
        ToolStripMenuItem13.Checked = False
        ToolStripMenuItem14.Checked = False
        ToolStripMenuItem15.Checked = True
    End Sub
End Class
