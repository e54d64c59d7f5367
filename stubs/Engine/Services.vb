' Stand-in for the services of E32SVC.DLL (NAConst, ErrConst, ForecastRegression, ForecastWinters)
' and E32WIN.DLL (VBStrAddr), whose Declares in src/EncoreFunctions.vb are fenced by ENGINE_DLL.
Partial Module EncoreFunctions

    ' Fixed ordinary Doubles, so callers can compare cells with them by "=".
    Public Function NAConst() As Double
        Return -1.0E+300
    End Function

    Public Function ErrConst() As Double
        Return -2.0E+300
    End Function

    ' A key of the string table that stays valid (the text is kept, not freed).
    Public Function VBStrAddr(ByVal S As String) As Integer
        Dim i As Integer = StrFixed.IndexOf(If(S, ""))
        If i < 0 Then
            StrFixed.Add(If(S, ""))
            i = StrFixed.Count - 1
        End If
        Return 4097 + i
    End Function

    ' History values of a row; NA and ERR count as 0.
    Private Function ReadHistory(ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal FirstCol As Short, ByVal LastCol As Short) As Double()
        Dim y(Math.Max(LastCol - FirstCol, 0)) As Double
        Dim t As Integer
        For t = 0 To y.Length - 1
            GetCell(hMatrix, y(t), RowNum, FirstCol + t)
            If y(t) = NAConst() Or y(t) = ErrConst() Then y(t) = 0
        Next
        Return y
    End Function

    ' Least-squares line y = a + b * t over t = 0..n-1.
    Private Sub FitLine(ByVal y() As Double, ByRef a As Double, ByRef b As Double)
        Dim n As Integer = y.Length
        Dim t As Integer
        Dim st, sy, stt, sty As Double
        For t = 0 To n - 1
            st += t
            sy += y(t)
            stt += t * t
            sty += t * y(t)
        Next
        b = 0
        If n > 1 Then b = (n * sty - st * sy) / (n * stt - st * st)
        a = (sy - b * st) / n
    End Sub

    ' Linear trend of HistRow over the history columns, written into FcstRow over the forecast
    ' columns (a column's period is its distance from HistFirstCol).
    Public Sub ForecastRegression(ByVal hMatrix As Integer, ByRef lpFR As lpFR)
        Dim y() As Double = ReadHistory(hMatrix, lpFR.HistRow, lpFR.HistFirstCol, lpFR.HistLastCol)
        Dim a, b As Double
        Dim c As Integer
        FitLine(y, a, b)
        For c = lpFR.FcstFirstCol To lpFR.FcstLastCol
            PutCell(hMatrix, a + b * (c - lpFR.HistFirstCol), lpFR.FcstRow, c)
        Next
    End Sub

    ' Seasonal forecast by trend and seasonal indexes: the trend is fitted to the deseasonalised
    ' history, the index of each point of the cycle is the mean ratio of history to trend
    ' (multiplicative while history and trend stay positive, else the mean difference), and each
    ' forecast column gets trend times (or plus) the index of its point in the cycle.
    Public Sub ForecastWinters(ByVal hMatrix As Integer, ByRef lpFW As lpFW)
        Dim y() As Double = ReadHistory(hMatrix, lpFW.HistRow, lpFW.HistFirstCol, lpFW.HistLastCol)
        Dim n As Integer = y.Length
        Dim L As Integer = lpFW.PointsPerCycle
        Dim a, b, Mean As Double
        Dim t, k, c, Pass As Integer
        FitLine(y, a, b)
        If L < 2 Or n < L Then L = 1
        Dim Mult As Boolean = True
        Dim S(L - 1), Cnt(L - 1) As Double
        Dim d(n - 1) As Double
        For Pass = 1 To 2
            For t = 0 To n - 1
                If y(t) <= 0 Or a + b * t <= 0 Then Mult = False
            Next
            Array.Clear(S, 0, L)
            Array.Clear(Cnt, 0, L)
            For t = 0 To n - 1
                S(t Mod L) += If(Mult, y(t) / (a + b * t), y(t) - (a + b * t))
                Cnt(t Mod L) += 1
            Next
            Mean = 0
            For k = 0 To L - 1
                S(k) = S(k) / Cnt(k)
                Mean += S(k) / L
            Next
            For k = 0 To L - 1
                S(k) = If(Mult, S(k) / Mean, S(k) - Mean)
            Next
            For t = 0 To n - 1
                d(t) = If(Mult, y(t) / S(t Mod L), y(t) - S(t Mod L))
            Next
            FitLine(d, a, b)
        Next
        For c = lpFW.FcstFirstCol To lpFW.FcstLastCol
            t = c - lpFW.HistFirstCol
            k = ((t Mod L) + L) Mod L
            PutCell(hMatrix, If(Mult, (a + b * t) * S(k), a + b * t + S(k)), lpFW.FcstRow, c)
        Next
    End Sub
End Module
