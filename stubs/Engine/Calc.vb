' Plain stand-in for the calculation engine E32CALC.DLL (VBRunLogic), whose Declares in
' src/EncoreFunctions.vb are fenced by ENGINE_DLL. It does not evaluate the logic language: it
' returns 0, leaves every cell as it is and reports no drill-down rows (DrillDownCount = 0), so
' totals and ratios show the values the matrix file holds.
Partial Module EncoreFunctions

    Public Function VBRunLogic(ByRef CalcDef As CalcStruct, ByVal TablePath As String, ByRef DDTable As Short) As Short
        CalcDef.DrillDownCount = 0
        Return 0
    End Function
End Module
