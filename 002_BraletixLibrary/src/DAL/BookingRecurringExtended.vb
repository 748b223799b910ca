' Reads recurring-booking data through stored procedures and turns it into display text, booking
' lists, ID lists and positions within a recurring series. Most methods start from one booking ID
' and fetch the whole series. That fetch goes through SelectAllBookingRecurring,
' GetRecurringBookingInfo or BookingRecurring_SelectAllRecurring_ByPeriod. The code then scans the
' rows in the order the procedure returns them. Many public functions catch their own exceptions
' and return a sentinel such as "", -1, 0, False or Nothing, so callers must check for these
' values rather than expect an exception. CheckIfBookingRecurring acts as a gate for the
' date-range and day-number helpers.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class BookingRecurringExtended
#Region "Private Methods"
    ''' <summary>
    ''' Builds the tooltip text from the first row of BookingRecurring_GetInfo. With isShowDayXOfY
    ''' on and isTitle on, the result is one line such as "Day 3 of 10. Start Date: dd/MM/yyyy - End
    ''' Date: dd/MM/yyyy". With isTitle off, the start and end dates go on separate lines. Returns
    ''' "" when there is no row, when either date is null, or on any error, which is logged.
    ''' </summary>
    Public Shared Function GetToolTip(ByVal _bookingID As Integer, Optional ByVal isTitle As Boolean = False, Optional ByVal isShowDayXOfY As Boolean = True) As String
        Try
            Dim _retDS As DataSet = GetRecurringBookingInfo(_bookingID)

            If Not _retDS Is Nothing AndAlso _retDS.Tables(0).Rows.Count <> 0 Then
                ' Both dates must be present before anything is formatted, because converting
                ' DBNull to Date further down would throw.
                If DBNull.Value.Equals(_retDS.Tables(0).Rows(0).Item("FirstDate")) Then Return ""
                If DBNull.Value.Equals(_retDS.Tables(0).Rows(0).Item("LastDate")) Then Return ""

                Dim _BookingDay As String = _retDS.Tables(0).Rows(0).Item("BookingDay")
                Dim _NumDays As String = _retDS.Tables(0).Rows(0).Item("NumDays")

                Dim _FirstDate As Date = _retDS.Tables(0).Rows(0).Item("FirstDate")
                Dim _LastDate As Date = _retDS.Tables(0).Rows(0).Item("LastDate")

                Dim _ToolTip As String = ""

                ' The day values are held as strings, and String does not apply numeric format
                ' specifiers, so they appear exactly as the procedure returns them.
                If isShowDayXOfY = True Then _ToolTip = String.Format("Day {0:#,##0} of {1:#,##0}.", _BookingDay, _NumDays)
                If isTitle Then
                    ' The separator is only added when the day text already exists, so the string
                    ' never starts with a stray space or newline.
                    _ToolTip = _ToolTip & IIf(_ToolTip.Length > 0, " ", "") & String.Format("Start Date: {0:dd/MM/yyyy} - End Date: {1:dd/MM/yyyy}", _FirstDate, _LastDate)
                Else
                    _ToolTip = _ToolTip & IIf(_ToolTip.Length > 0, vbNewLine, "") & String.Format("Start Date: {0:dd/MM/yyyy}", _FirstDate)
                    _ToolTip = _ToolTip & vbNewLine & String.Format("End Date: {0:dd/MM/yyyy}", _LastDate)
                End If

                Return _ToolTip
            Else
                Return ""
            End If
        Catch ex As Exception
            Errors.LogError.Write("GetToolTip Error BookingID :: " & _bookingID.ToString & " ERROR MSG:: " & ex.ToString, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' True only when the booking is the series' LastID from BookingRecurring_GetInfo. Returns
    ''' False when there is no info row or on any error.
    ''' </summary>
    Public Shared Function IsBookingLastDay(ByVal BookingID As Integer, ByVal LookUpDate As Date) As Boolean
        Try
            Dim _retDS As DataSet = GetRecurringBookingInfo(BookingID)
            If Not _retDS Is Nothing AndAlso _retDS.Tables(0).Rows.Count <> 0 Then
                Dim _LastID As Integer = _retDS.Tables(0).Rows(0).Item("LastID")
                If BookingID = _LastID Then Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compares only the date part of LookUpDate with the earliest and latest dates in the sorted
    ''' range from GetBookingDateRange. A non-recurring booking gives Nothing, so the result is
    ''' False.
    ''' </summary>
    Public Shared Function IsBookingFirstDayOrLastDay(ByVal BookingID As Integer, ByVal LookUpDate As Date) As Boolean
        Try
            Dim _dates As List(Of Date) = GetBookingDateRange(BookingID)

            If Not _dates Is Nothing AndAlso _dates.Count > 0 Then

                Dim _firstDate As Date = _dates(0)
                Dim _lastDate As Date = _dates(_dates.Count - 1)

                If _firstDate.Date.Equals(LookUpDate.Date) OrElse _lastDate.Date.Equals(LookUpDate.Date) Then
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the series' booking dates sorted ascending. Returns Nothing for ID 0, for a
    ''' non-recurring booking, or when loading fails. An empty series list makes the For Each throw,
    ''' which is caught, so that case also returns Nothing.
    ''' </summary>
    Public Shared Function GetBookingDateRange(bookingID As Integer) As List(Of Date)
        Try
            Dim dateList As New List(Of Date)
            ' For an Integer, Nothing is 0, so this rejects ID 0.
            If bookingID = Nothing Then Return Nothing
            If CheckIfBookingRecurring(bookingID) Then  'verify is recurring
                For Each _booking As Booking In SelectAllBookingRecurringAsBookingsList(bookingID) 'build date range list
                    dateList.Add(_booking.BookingDate)
                Next
                dateList.Sort()
                Return dateList
            End If
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Gives a 1-based position in the procedure's row order. If the booking is the third row
    ''' returned, the loop increments the counter twice and returns 3. Returns -1 when the booking
    ''' is absent, not recurring, or on error.
    ''' </summary>
    Public Shared Function GetBookingDayNumber(bookingID As Integer) As Integer
        Try
            If bookingID = Nothing Then Return -1
            If CheckIfBookingRecurring(bookingID) Then  'verify is recurring
                Dim _rs As DataSet = SelectAllBookingRecurring(bookingID) 'build date range list
                If Not _rs Is Nothing Then
                    If _rs.Tables(0).Rows.Count > 0 Then
                        Dim counter As Integer = 1
                        For Each r As DataRow In _rs.Tables(0).Rows
                            If CInt(r("BookingID")) = bookingID Then
                                Return counter
                            End If
                            counter += 1
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        Return -1
    End Function


    ''' <summary>
    ''' Returns the number of rows in the series, or -1. It never returns 0, because an empty result
    ''' also falls through to -1.
    ''' </summary>
    Public Shared Function GetRecurringBookingTotalCount(bookingID As Integer) As Integer
        Try
            If bookingID = Nothing Then Return -1
            If CheckIfBookingRecurring(bookingID) Then  'verify is recurring
                Dim _rs As DataSet = SelectAllBookingRecurring(bookingID) 'build date range list
                If Not _rs Is Nothing Then
                    If _rs.Tables(0).Rows.Count > 0 Then
                        Return _rs.Tables(0).Rows.Count
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        Return -1
    End Function


    ''' <summary>
    ''' Returns the zero-based position by matching BookingID, so other Booking instances loaded
    ''' from the same row still match. Returns -1 when there is no match.
    ''' </summary>
    Private Shared Function GetIndexOf(_bookingToIndex As Booking, _bookingList As List(Of Booking)) As Integer
        Try
            Dim index As Integer = 0
            For Each _bk As Booking In _bookingList
                If _bookingToIndex.BookingID = _bk.BookingID Then
                    Return index
                End If
                index = index + 1
            Next
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the following booking in list order. At the end of the series it returns the last
    ''' booking itself, and when the current booking is not in the list it returns the current
    ''' booking. It returns Nothing only when the booking or the list cannot be loaded, or on error.
    ''' </summary>
    Public Shared Function GetNextBooking(currentBookingID As Integer) As Booking
        Try
            Dim _currentBooking As Booking = Booking.SelectBooking(currentBookingID)

            If Not _currentBooking Is Nothing Then
                Dim _bookings As List(Of Booking) = SelectAllBookingRecurringAsBookingsList(currentBookingID)
                If Not _bookings Is Nothing Then
                    Dim _indexOf As Object = GetIndexOf(_currentBooking, _bookings)
                    If _indexOf >= 0 AndAlso _indexOf < _bookings.Count Then
                        ' The last position has no successor, so the same booking is returned
                        ' rather than indexing past the end.
                        If _indexOf + 1 = _bookings.Count Then
                            Return _bookings(_indexOf)
                        Else
                            Dim _nextBooking As Booking = _bookings(_indexOf + 1)
                            If _nextBooking Is Nothing Then Return Nothing
                            Return _nextBooking
                        End If
                    End If
                    Return _currentBooking
                End If
            End If

        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors GetNextBooking. At position 0, or when the booking is not found (-1), it returns the
    ''' current booking instead of indexing below zero.
    ''' </summary>
    Public Shared Function GetPreviousBooking(currentBookingID As Long) As Booking
        Try
            Dim _currentBooking As Booking = Booking.SelectBooking(currentBookingID)

            If Not _currentBooking Is Nothing Then
                Dim _bookings As List(Of Booking) = SelectAllBookingRecurringAsBookingsList(currentBookingID)
                If Not _bookings Is Nothing Then
                    Dim _indexOf As Object = GetIndexOf(_currentBooking, _bookings)
                    If _indexOf >= 1 Then
                        Dim _previousBooking As Booking = _bookings(_indexOf - 1)
                        If _previousBooking Is Nothing Then Return Nothing
                        Return _previousBooking
                    Else
                        Return _currentBooking
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Asks only for future bookings, because FutureBookingOnly is passed as True. There is no
    ''' error handling here, and the result is an empty list when no rows come back.
    ''' </summary>
    Public Shared Function SelectAllBookingRecurringIds(bookingID As Long) As List(Of Integer)
        Dim _ReturnList As New List(Of Integer)

        Dim _rs As DataSet = SelectAllBookingRecurring(bookingID, True)
        If (Not _rs Is Nothing) AndAlso (_rs.Tables(0).Rows.Count > 0) Then
            For Each _row As DataRow In _rs.Tables(0).Rows
                _ReturnList.Add(_row.Item("BookingId"))
            Next
        End If

        Return _ReturnList
    End Function

    ''' <summary>
    ''' Builds Booking objects straight from the rows returned, without a further lookup per
    ''' booking. Returns Nothing rather than an empty list when no rows come back, so callers such
    ''' as GetNextBooking test for Nothing.
    ''' </summary>
    Public Shared Function SelectAllBookingRecurringAsBookingsList(bookingID As Long, Optional FutureBookingOnly As Boolean = False) As List(Of Booking)
        Try
            Dim _ReturnList As New List(Of Booking)
            Dim _rs As DataSet = SelectAllBookingRecurring(bookingID, FutureBookingOnly)
            If Not _rs Is Nothing AndAlso _rs.Tables(0).Rows.Count > 0 Then
                For Each _row As DataRow In _rs.Tables(0).Rows
                    Dim _newBooking As New Booking(_row)
                    If Not _newBooking Is Nothing Then
                        _ReturnList.Add(_newBooking)
                    End If
                Next
                Return _ReturnList
            End If
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Loads every series booking dated on or after the date part of afterDate. The fixed year-3000
    ''' end works as an open upper bound. Each row causes a separate Booking.SelectBooking call.
    ''' Exceptions are not caught here.
    ''' </summary>
    Public Shared Function SelectAllBookingRecurringAsBookingsList(bookingID As Long, afterDate As Date) As List(Of Booking)
        Dim _ReturnList As New List(Of Booking)
        Dim _rs As DataTable = BookingRecurring_SelectAllRecurring_ByPeriod(bookingID, afterDate.Date, New Date(3000, 12, 31))
        For Each _row As DataRow In _rs.Rows
            Dim _newBooking As Booking = Booking.SelectBooking(_row.Item("BookingID"))
            If Not _newBooking Is Nothing Then
                _ReturnList.Add(_newBooking)
            End If
        Next
        Return _ReturnList
    End Function

    ''' <summary>
    ''' Joins the series IDs into a comma-separated string such as "12,13,14" in row order. Returns
    ''' "" when there are no rows or on error.
    ''' </summary>
    Public Shared Function SelectAllBookingRecurringAsBookingsIDsList(bookingID As Integer) As String
        Try
            Dim _rs As DataSet = SelectAllBookingRecurring(bookingID)
            Dim _bookingIDs As String = ""

            If (Not _rs Is Nothing) AndAlso (_rs.Tables(0).Rows.Count > 0) Then
                For Each _row As DataRow In _rs.Tables(0).Rows
                    ' A comma is only added once the string is non-empty, so there is no leading
                    ' comma.
                    _bookingIDs = _bookingIDs & IIf(_bookingIDs <> "", ",", "") & _row.Item("BookingID").ToString
                Next
                Return _bookingIDs
            End If

        Catch ex As Exception
            Return ""
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Single-row info query. Callers read FirstDate, LastDate, BookingDay, NumDays, LastID and
    ''' FirstID from row 0. Returns Nothing after logging when the call fails.
    ''' </summary>
    Public Shared Function GetRecurringBookingInfo(ByVal BookingID As Integer) As DataSet
        Dim _params(0) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_GetInfo", _params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first table directly and has no error handling, so query failures reach the
    ''' caller.
    ''' </summary>
    Public Shared Function BookingRecurring_SelectAllRecurring_ByPeriod(ByVal BookingID As Long, ByVal fromDate As Date, ByVal toDate As Date) As DataTable
        Dim _params(2) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID
        _params(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        _params(1).Direction = ParameterDirection.Input
        _params(1).Value = fromDate
        _params(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        _params(2).Direction = ParameterDirection.Input
        _params(2).Value = toDate

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_SelectAllRecurring_ByPeriod", _params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the ID of the series booking whose BookingDate equals the date part of BookingDate.
    ''' A stored value with a non-midnight time will not match. Returns 0 when no row matches or on
    ''' a logged error.
    ''' </summary>
    Public Shared Function getRecurringBookingOnDate(ByVal BookingDate As Date, ByVal LookupBookingID As Integer) As Integer
        Dim retDS As DataSet = SelectAllBookingRecurring(LookupBookingID)
        Try

            If Not retDS Is Nothing AndAlso retDS.Tables(0).Rows.Count > 0 Then

                For Each _dRow As DataRow In retDS.Tables(0).Rows
                    If Date.Compare(_dRow("BookingDate"), BookingDate.Date) = 0 Then
                        Return _dRow("BookingId")
                    End If
                Next
            End If

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        Finally
            retDS = Nothing
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Falls back to the given ID when the procedure returns no row, so a non-recurring booking
    ''' counts as its own last booking. Returns 0 only after a logged exception.
    ''' </summary>
    Public Shared Function GetRecurringBookingLastID(ByVal BookingID As Integer) As Integer
        Dim _params(0) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID
        Try
            Dim retDS As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_GetInfo", _params)
            If Not retDS Is Nothing AndAlso retDS.Tables(0).Rows.Count > 0 Then
                Return retDS.Tables(0).Rows(0).Item("LastID")
            Else
                Return BookingID
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Same fallback as GetRecurringBookingLastID, but reads FirstID.
    ''' </summary>
    Public Shared Function GetRecurringBookingFirstID(ByVal BookingID As Integer) As Integer
        Dim _params(0) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID
        Try
            Dim retDS As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_GetInfo", _params)
            If Not retDS Is Nothing AndAlso retDS.Tables(0).Rows.Count > 0 Then
                Return retDS.Tables(0).Rows(0).Item("FirstID")
            Else
                Return BookingID
            End If

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' The series query shared by most methods here. The ID is sent as BigInt, and
    ''' FutureBookingOnly is passed to the procedure as a bit.
    ''' </summary>
    Public Shared Function SelectAllBookingRecurring(ByVal BookingID As Long, Optional ByVal FutureBookingOnly As Boolean = False) As DataSet
        Dim _params(1) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID
        _params(1) = New SqlParameter("@FutureBookingOnly", SqlDbType.Bit)
        _params(1).Direction = ParameterDirection.Input
        _params(1).Value = FutureBookingOnly
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_SelectAll_ByBookingID", _params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' The scalar result is discarded. True only means the procedure ran without an exception.
    ''' </summary>
    Public Shared Function DeleteRecurringBooking(ByVal RecurringBookingID As Integer) As Boolean
        Dim SQLParams(0) As SqlParameter
        SQLParams(0) = New SqlParameter("@RecurringBookingID", SqlDbType.Int)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = RecurringBookingID
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Delete_ByRecurringBookingID", SQLParams)

            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' As with DeleteRecurringBooking, True only means the procedure did not throw.
    ''' </summary>
    Public Shared Function CancelRecurringBookings(ByVal BookingID As Integer) As Boolean
        Dim SQLParams(0) As SqlParameter
        SQLParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = BookingID
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Cancel", SQLParams)

            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function
#End Region

    Public Shared Function CheckIfBookingRecurring(ByVal BookingID As Integer) As Boolean
        Dim _params(1) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = BookingID

        _params(1) = New SqlParameter("@Return", SqlDbType.Int, 0)
        _params(1).Direction = ParameterDirection.Output
        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_IsRecurring_ByBookingID", _params)
            If CInt(_params(1).Value) > 0 Then Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Check bookingID is recurring  or not
    ''' </summary>
    Public Shared Function isRecurring(ByVal BookingID As Integer) As Boolean
        ' Asks a different procedure, spBookingScreen, in "isrecurring" mode, and converts the
        ' isRecurring column to Boolean. Nothing is caught, so an empty result or a query error
        ' raises an exception to the caller.
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "isrecurring"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0).Rows(0).Item("isRecurring")
    End Function

    ''' <summary>
    ''' Among series rows in the same month and year as BookingDate, picks the highest BookingID.
    ''' DateDiff in months is 0 only when both month and year agree. Returns 0 when none match.
    ''' After a logged exception the function falls through and returns the default 0.
    ''' </summary>
    Public Shared Function GetBookingIDByDate(ByVal BookingDate As Date, ByVal LookupBookingID As Integer) As Integer
        Dim retDS As DataSet = SelectAllBookingRecurring(LookupBookingID)
        Dim FirstCreate As Date = Nothing
        Dim FirstBookingID As Integer = 0
        Try

            If Not retDS Is Nothing AndAlso retDS.Tables(0).Rows.Count > 0 Then

                For Each _dRow As DataRow In retDS.Tables(0).Rows
                    If DateDiff(DateInterval.Month, CDate(_dRow("BookingDate")), BookingDate) = 0 Then
                        If Integer.Parse(_dRow("BookingID")) > FirstBookingID Then
                            FirstBookingID = Integer.Parse(_dRow("BookingID"))
                            FirstCreate = _dRow("BookingDate")
                        End If
                    End If
                Next
            End If
            Return FirstBookingID

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        Finally
            retDS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Scans rows in procedure order and remembers the last matching ID in the given month. When it
    ''' reaches a row in the following month, it returns that remembered ID, or that row's ID if the
    ''' month had none. Returns -1 when neither is found, and the default 0 after a logged
    ''' exception.
    ''' </summary>
    Public Shared Function GetLastIDInMonth(ByVal MonthValue As Integer, ByVal YearValue As Integer, ByVal LookupBookingID As Integer) As Integer
        Dim retDS As DataSet = SelectAllBookingRecurring(LookupBookingID)
        Try
            Dim _LatestBookingID = -1
            If Not retDS Is Nothing AndAlso retDS.Tables(0).Rows.Count > 0 Then

                For Each _dRow As DataRow In retDS.Tables(0).Rows
                    Dim _BookingDate As Date = _dRow("BookingDate")
                    If DateAndTime.Month(_BookingDate) = MonthValue AndAlso DateAndTime.Year(_BookingDate) = YearValue Then
                        _LatestBookingID = Integer.Parse(_dRow("BookingID"))
                    ElseIf DateAndTime.Month(_BookingDate) = (MonthValue Mod 12) + 1 AndAlso DateAndTime.Year(_BookingDate) = YearValue + (MonthValue \ 12) Then
                        If _LatestBookingID = -1 Then
                            Return Integer.Parse(_dRow("BookingID"))
                        Else
                            Return _LatestBookingID
                        End If
                    End If
                Next
            End If
            Return _LatestBookingID

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        Finally
            retDS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a BookingRecurring object from each row and disposes the DataSet when the Using block
    ''' ends. Returns an empty list when no rows come back, and Nothing after a logged error.
    ''' </summary>
    Public Shared Function SelectAllRecurringByBookingIDAsList(ByVal bookingID As Integer) As List(Of BookingRecurring)
        Dim _params(0) As SqlParameter
        _params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        _params(0).Direction = ParameterDirection.Input
        _params(0).Value = bookingID
        Dim _Recurrences As New List(Of BookingRecurring)
        Try
            Using _rs As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingRecurring_SelectAllRecurring_ByBookingID", _params)
                For Each _row As DataRow In _rs.Tables(0).Rows
                    _Recurrences.Add(New BookingRecurring(_row))
                Next
            End Using

        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try

        Return _Recurrences

    End Function


End Class
End Namespace
