''' <summary>
''' Opens the main window on a fresh sample copy and checks that a model is loaded, that row 1 is
''' Sales - Product A and that the grid lists Net Income.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub MainWindowOpensMostRecentModelWithItsRowsInTheGrid()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Assert.True(hMatrixSales > 0)
            Assert.Equal(GetAPIString(GetRowName(hMatrixSales, 1, GRN_LogicRowNames)), "Sales - Product A")
            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
            Assert.Contains(Grid.Rows.Cast(Of DataGridViewRow)(), Function(r) CStr(r.HeaderCell.Value) = "Net Income")
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
