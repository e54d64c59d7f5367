Option Compare Text
Option Explicit On
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Windows.Forms
Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Reads an event file into the parallel global arrays GlobEventDate, GlobEventDesc,
    ''' GLobEventType, GLobEventFieldVal, GlobEventRowName1 and GlobEventRowName2, using 1-based
    ''' indexes so element 0 is never filled; if the file does not exist, the arrays and
    ''' GlobNumEvents are left as they were.
    ''' </summary>
    Sub LoadEventFile(EventFileName As String)
        'this gets the event reference file if it already exists
        If FileExists(EventFileName) Then
            Dim EventDataFSO As Object
            EventDataFSO = CreateObject("Scripting.FileSystemObject")
            Dim EventDataFileName = EventDataFSO.GetFile(EventFileName)
            Dim EventData = EventDataFileName.openastextstream(1)
            ' The first line is read and then overwritten without being used, so it acts as a
            ' header row and is never stored as an event.
            Dim EventRow As String = EventData.ReadLine
            Dim SaveRowNumber As Short
            SaveRowNumber = 0
            While Not EventData.AtEndOfStream
                EventRow = EventData.ReadLine
                ' Blank lines are skipped without using up an index, so indexes 1 to GlobNumEvents
                ' stay contiguous.
                If EventRow <> "" Then
                    SaveRowNumber = SaveRowNumber + 1
                    ' All six arrays are grown together on every kept row so that one index refers
                    ' to the same event in each of them.
                    ReDim Preserve GlobEventDate(SaveRowNumber)
                    ReDim Preserve GlobEventDesc(SaveRowNumber)
                    ReDim Preserve GLobEventType(SaveRowNumber)
                    ReDim Preserve GLobEventFieldVal(SaveRowNumber)
                    ReDim Preserve GlobEventRowName1(SaveRowNumber)
                    ReDim Preserve GlobEventRowName2(SaveRowNumber)

                    ' Columns 1 to 6 of each row are, in order, date, description, type, field
                    ' value and two row names.
                    Dim EventDateStr As String = GetCSVItem(EventRow, 1)
                    ' A date that does not parse is stored as 1/1/1901 rather than failing, so
                    ' every slot in GlobEventDate holds a real Date.
                    If IsDate(EventDateStr) Then
                        GlobEventDate(SaveRowNumber) = EventDateStr
                    Else
                        GlobEventDate(SaveRowNumber) = CDate("1/1/1901")
                    End If
                    GlobEventDesc(SaveRowNumber) = GetCSVItem(EventRow, 2)
                    GLobEventType(SaveRowNumber) = GetCSVItem(EventRow, 3)
                    GLobEventFieldVal(SaveRowNumber) = GetCSVItem(EventRow, 4)
                    GlobEventRowName1(SaveRowNumber) = GetCSVItem(EventRow, 5)
                    GlobEventRowName2(SaveRowNumber) = GetCSVItem(EventRow, 6)
                End If
            End While
            ' The count is set only after the loop, so a file with only a header row gives 0
            ' events.
            GlobNumEvents = SaveRowNumber
            EventData.close()
        End If
    End Sub

    'obtains the first and last date that compares to the input column name (ColName) for the period selected (PeriodType)
    Sub GetFirstLastDates(ColName As String, LastColName As String, PeriodType As String, ByRef FirstDate As Date, ByRef LastDate As Date)
        Dim YearPartPeriodStr, MonthPartPeriodStr As String
        Dim LastDayNum As Short
        Dim QuarterNum As String
        ' If PeriodType matches none of these cases, FirstDate and LastDate are returned unchanged
        ' from the caller's values.
        Select Case PeriodType
            Case "Days"
                FirstDate = CDate(ColName)
                LastDate = FirstDate
            Case "Weeks"
                ' The first character of the label is dropped and the rest is read as the week's
                ' last date. For example, a remainder of 3/14/2021 gives Mar 8 to Mar 14, 2021.
                YearPartPeriodStr = Mid(ColName, 2)
                LastDate = CDate(YearPartPeriodStr)
                FirstDate = DateAdd("d", -6, LastDate)
            Case "MTD"
                ' Labels are read by position: characters 1-3 are the month and characters 5-8 are
                ' the year. For example, "Mar 2021" gives Mar 1 to Mar n, 2021, where n is
                ' GetLastHistDay().
                MonthPartPeriodStr = Mid(ColName, 1, 3)
                YearPartPeriodStr = Mid(ColName, 5, 4)
                LastDayNum = GetLastHistDay()
                FirstDate = CDate(MonthPartPeriodStr & " " & "1," & YearPartPeriodStr)
                LastDate = CDate(MonthPartPeriodStr & " " & Format(LastDayNum) & "," & YearPartPeriodStr)

            Case "Months"
                MonthPartPeriodStr = Mid(ColName, 1, 3)
                ' MonthEnd labels carry no year of their own. The year comes from characters 5-8
                ' of the previous column's label, plus one when this month is Dec. The first
                ' column has no previous label and falls back to GlobCurrFiscalYear.
                If InStr(ColName, "MonthEnd", CompareMethod.Text) > 0 Then
                    If LastColName <> "" Then
                        Dim MonthType As String = Mid(ColName, 1, 3)
                        YearPartPeriodStr = Mid(LastColName, 5, 4)
                        If MonthType = "Dec" Then
                            YearPartPeriodStr = Format(CShort(YearPartPeriodStr) + 1)
                        End If
                    Else
                        YearPartPeriodStr = Format(GlobCurrFiscalYear)
                    End If
                Else
                    YearPartPeriodStr = Mid(ColName, 5, 4)
                End If
                FirstDate = CDate(MonthPartPeriodStr & " " & "1," & YearPartPeriodStr)
                ' Adding one month and then subtracting one day gives the month's last day. For
                ' example, Feb 1, 2020 becomes Mar 1, 2020 and then Feb 29, 2020.
                LastDate = DateAdd("M", 1, FirstDate)
                LastDate = DateAdd("d", -1, LastDate)
            Case "Quarters"
                QuarterNum = Mid(ColName, 1, 2)
                YearPartPeriodStr = Mid(ColName, 4)
                ' A quarter code other than Q1-Q4 sets neither output.
                Select Case QuarterNum
                    Case "Q1"
                        FirstDate = CDate("Jan 1," & YearPartPeriodStr)
                        LastDate = CDate("Mar 31," & YearPartPeriodStr)
                    Case "Q2"
                        FirstDate = CDate("Apr 1," & YearPartPeriodStr)
                        LastDate = CDate("Jun 30," & YearPartPeriodStr)
                    Case "Q3"
                        FirstDate = CDate("Jul 1," & YearPartPeriodStr)
                        LastDate = CDate("Sep 30," & YearPartPeriodStr)
                    Case "Q4"
                        FirstDate = CDate("Oct 1," & YearPartPeriodStr)
                        LastDate = CDate("Dec 31," & YearPartPeriodStr)
                End Select
            Case "YTD"
                MonthPartPeriodStr = Mid(ColName, 1, 3)
                YearPartPeriodStr = Mid(ColName, 5, 4)
                FirstDate = CDate("Jan 1," & YearPartPeriodStr)
                LastDate = DateAdd("M", 1, CDate(MonthPartPeriodStr & " " & "1," & YearPartPeriodStr))
                LastDate = DateAdd("d", -1, LastDate)
            Case "Years"
                ' The first three characters are dropped and the rest is used as the year.
                YearPartPeriodStr = Mid(ColName, 4)
                FirstDate = CDate("Jan 1," & YearPartPeriodStr)
                LastDate = CDate("Dec 31," & YearPartPeriodStr)
        End Select
    End Sub


    ''' <summary>
    ''' Returns the 1-based position of the first chart point whose period contains the event's
    ''' date, or 0 when no point matches. The number of points checked is UBound(SelectColArray),
    ''' and point index i-1 corresponds to period i.
    ''' </summary>
    Function GetTargetPointFromEvent(Dvchart As Object, SelectColArray() As Short, PeriodType As String, FocusRowName As String, Eventnum As Short) As Short

        GetTargetPointFromEvent = 0
        Dim NumPeriods As Short = UBound(SelectColArray)
        Dim FirstPointDate, LastPointDate As Date
        Dim ColLabel As String
        ' Holds the previous point's label so that GetFirstLastDates can work out the year for
        ' MonthEnd labels; it is updated only after a point fails to match.
        Dim Lastcol As String = ""

        For TempNumPeriods As Short = 1 To NumPeriods
            ColLabel = Dvchart.Series("Series1").Points(TempNumPeriods - 1).AxisLabel

            GetFirstLastDates(ColLabel, Lastcol, PeriodType, FirstPointDate, LastPointDate)
            ' Both ends of the range are included.
            If GlobEventDate(Eventnum) >= FirstPointDate And GlobEventDate(Eventnum) <= LastPointDate Then
                ' if it is a row dependent event then the event input by ths user needs to have a row name corresponding to the focus row
                Dim GoodEvent As Short = -1
                ' The test uses the global GlobTargetEventFieldVal, not the event's own field
                ' value.
                If (GlobTargetEventFieldVal = "Row-Dependent") Then
                    If FocusRowName <> GlobEventRowName1(Eventnum) And FocusRowName <> GlobEventRowName2(Eventnum) Then
                        GoodEvent = 0
                        ' A row mismatch ends the whole search, so later points are not tried and
                        ' the result stays 0.
                        Exit For
                    End If
                End If


                If GoodEvent <> 0 Then
                    GetTargetPointFromEvent = TempNumPeriods
                    Exit For
                End If

            End If

            Lastcol = ColLabel
        Next

    End Function

End Module
