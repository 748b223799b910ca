''' <summary>
''' Works out Monday-to-Sunday weeks around given dates, keeping each date's time of day. The start
''' and stop functions renumber DayOfWeek so that Sunday is 7 instead of 0, then step back to Monday
''' or forward to Sunday. GetWeekInterval pairs the two results, and GetWeekSeries and
''' GetFirstWeekOfYear are built on it.
''' </summary>
Public NotInheritable Class WeekHelper
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Days back equal the renumbered day minus 1, so Wednesday (3) goes back 2 days and Sunday (7)
    ''' goes back 6.
    ''' </summary>
    Public Shared Function GetWeekStart(tmpDate As Date) As Date
        Dim FirstDayOfWeek = DayOfWeek.Monday
        Dim DayOfWeekOfTmpDate = CInt(tmpDate.DayOfWeek)
        If DayOfWeekOfTmpDate = DayOfWeek.Sunday Then DayOfWeekOfTmpDate = 7
        Dim toSubtract As Integer = DayOfWeekOfTmpDate - FirstDayOfWeek
        Return tmpDate.AddDays(-1 * toSubtract)
    End Function

    ''' <summary>
    ''' dayNeeded keeps DayOfWeek numbering, so Sunday (0) lands on the Sunday before the week's
    ''' Monday; from a Wednesday, that is 3 days back.
    ''' </summary>
    Public Shared Function GetDateFromWeekByDayOfWeekFromDate(tmpDate As Date, dayNeeded As DayOfWeek) As Date
        Dim intDayOfWeek As Integer = CInt(dayNeeded)
        Dim DayOfWeekOfTmpDate = CInt(tmpDate.DayOfWeek)
        If DayOfWeekOfTmpDate = DayOfWeek.Sunday Then DayOfWeekOfTmpDate = 7
        Dim toSubtract As Integer = DayOfWeekOfTmpDate - intDayOfWeek
        Return tmpDate.AddDays(-1 * toSubtract)
    End Function

    Public Shared Function GetWeekStop(tmpDate As Date) As Date
        Dim LastDayOfWeek As Integer = 7
        Dim DayOfWeekOfTmpDate = CInt(tmpDate.DayOfWeek)
        If DayOfWeekOfTmpDate = DayOfWeek.Sunday Then DayOfWeekOfTmpDate = 7
        Dim toAdd As Integer = LastDayOfWeek - DayOfWeekOfTmpDate
        Return tmpDate.AddDays(toAdd)
    End Function

    ''' <summary>
    ''' Returns Nothing when fromDate is after toDate. toDate is pushed to its Sunday and fromDate
    ''' steps 7 days at a time, so a span from a Wednesday to the next Tuesday yields two weeks.
    ''' </summary>
    Public Shared Function GetWeekSeries(fromDate As Date, toDate As Date) As List(Of KeyValuePair(Of Date, Date))
        If fromDate > toDate Then Return Nothing
        Dim results = New List(Of KeyValuePair(Of Date, Date))(100)
        toDate = GetWeekStop(toDate)
        Dim dtWeekStart As Date
        Dim dtWeekStop As Date
        While (fromDate <= toDate)
            GetWeekInterval(fromDate, dtWeekStart, dtWeekStop)
            results.Add(New KeyValuePair(Of Date, Date)(dtWeekStart, dtWeekStop))
            fromDate = fromDate.AddDays(7)
        End While
        Return results
    End Function

    Public Shared Sub GetFirstWeekOfYear(year As Integer, ByRef weekStart As Date, ByRef weekStop As Date)
        GetWeekInterval(New Date(year, 1, 1), weekStart, weekStop)
    End Sub

    Public Shared Sub GetWeekInterval(tmpDate As Date, ByRef dtWeekStart As Date, ByRef dtWeekStop As Date)
        dtWeekStart = GetWeekStart(tmpDate)
        dtWeekStop = GetWeekStop(tmpDate)
    End Sub
End Class
