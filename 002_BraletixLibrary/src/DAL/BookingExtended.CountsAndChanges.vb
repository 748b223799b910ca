' Shared data-access helpers on the BookingExtended partial class that build SqlParameter arrays
' and pass them to SqlHelper against ConnectionString, mostly running stored procedures. Readers
' return a DataSet, DataTable or scalar, and writers run ExecuteNonQuery. Several readers fold a
' null set, a set with no tables, or an empty first table into Nothing, and catch exceptions, log
' them through LogError.Write and return Nothing, 0, "" or False, so callers must test for those
' values. The other methods let database errors reach the caller. Optional filters become DBNull
' when an id is zero or below or a date falls near or before year 1900, and the procedures receive
' them as NULL.
#Region " Imports "

Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.BO

#End Region

Namespace DAL

    Partial Public Class BookingExtended

#Region " Data Access Methods "

        Public Shared Function SelectAllBookingAttachmentsByBookingID(ByVal BookingID As Integer, Optional ByVal IncludePrice As Boolean = False) As DataSet


            ' In VB the number is the upper bound, so params(1) holds two parameters; adding a
            ' parameter means raising the bound and filling the new slot.
            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@IncludePrice", SqlDbType.Bit)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = IncludePrice

            ' An omitted IncludePrice arrives as bit 0 because the Optional default is False.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingAttachment_SelectAll_By_BookingID", params)

        End Function

        ''' <summary>
        ''' Runs inline SQL text rather than a procedure. The group by yields one row per distinct
        ''' AttachmentSizeID for the booking: stored sizes 3, 3 and 5 give two rows, 3 and 5.
        ''' Tables(0) is read directly, so errors propagate. The (nolock) hint lets the read see
        ''' rows other transactions have not committed.
        ''' </summary>
        Public Shared Function SelectAllBookingAttachmentSizesForBooking(ByVal BookingID As Integer) As DataTable

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID


            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select AttachmentSizeID from BookingAttachmentSize (nolock) where BookingId=@BookingId group by AttachmentSizeID", params).Tables(0)

        End Function


        ''' <summary>
        ''' Overload of the one-argument version that narrows by attachment and returns a DataSet.
        ''' Unlike that version it turns a null, table-less or empty result and any exception into
        ''' Nothing.
        ''' </summary>
        Public Shared Function SelectAllBookingAttachmentSizesForBooking(ByVal BookingID As Integer, ByVal AttachementID As Integer) As DataSet

            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AttachementID

            Dim ds As DataSet

            Try

                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingAttachmentSize_SelectAll_ByBookingIDAttachmentID", params)

                ' The three guards run in this order because each later check indexes into what
                ' the earlier one proved exists: the set, then Tables(0), then its rows.
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                ' Message and stack trace are joined by CRLF and logged with the exception itself.
                ' Returning Nothing afterwards makes a failure look the same as an empty result to
                ' the caller.
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Select all bookings by Date selected, For SMS
        ''' </summary>
        ''' <param name="DateSelected"></param>
        Public Shared Function SelectAllBookingByDateForSMS(ByVal DateSelected As Date) As DataSet

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@DateSelected", SqlDbType.DateTime, 0)
            params(0).Direction = ParameterDirection.Input
            ' Dates before year 1900, including an unset Date (year 1), go to the procedure as
            ' NULL and never as an out-of-range datetime. 1/1/1900 itself passes through because
            ' the test is strictly less than.
            If (DateSelected.Year < 1900) Then
                params(0).Value = DBNull.Value
            Else
                params(0).Value = DateSelected
            End If

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDateSelectedForSMS", params)

        End Function

        ''' <summary>
        ''' Yields the MachineID of the first row, or 0 when there is no row. 0 also comes back on
        ''' any exception, so a booking without a machine and a failed read cannot be told apart.
        ''' </summary>
        Public Shared Function SelectBookingMachine(ByVal BookingID As Integer) As Integer

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingMachine_Select_By_BookingID", params)

                ' A null set, missing table or DBNull MachineID throws here or in CInt, and the
                ' catch turns it into 0 after logging.
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return CInt(ds.Tables(0).Rows(0)("MachineID"))
                Else
                    Return 0
                End If

            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                Return 0
            End Try

        End Function
        ''' <summary>
        ''' Takes a Long and sends it as BigInt, while the other methods send booking ids as Int.
        ''' The result is the Msg column of the first row as text.
        ''' </summary>
        Public Shared Function CheckAllowDeleteBooking(ByVal BookingID As Long) As String

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_AllowDelete", params)

                If (ds Is Nothing) Then
                    ' CStr(False) is the text "False". A null set or a set with no tables
                    ' therefore returns "False", while an exception returns "" after logging.
                    ' Callers comparing the text must handle both.
                    Return CStr(False)
                Else
                    If ds.Tables.Count = 0 Then
                        Return CStr(False)
                    Else
                        ' A first table with zero rows throws here and ends as "" through the
                        ' catch and the final Return.
                        Return ds.Tables(0).Rows(0)("Msg").ToString
                    End If
                End If

            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
            End Try

            Return ""

        End Function

        'Get All bookings by ids param
        Public Shared Function SelectAllBookingsByBookingIDS(ByVal IDs As String) As DataSet

            ' The whole ID list travels as one string, and splitting it is left to
            ' Booking_SelectAll_ByBookingIDs.
            Dim params(0) As SqlParameter

            ' No size is given, so SqlClient sizes the parameter from the ID list and sends it
            ' whole.
            params(0) = New SqlParameter("@IDs", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = IDs

            Try

                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByBookingIDs", params)

                ' Same guard chain as the attachment-size overload. An exception is logged and
                ' then reaches the Return Nothing after the Try block.
                If (ds Is Nothing) Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        Public Shared Function SelectAllBookingByDifferentFilters(ByVal CustomerID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date, ByVal LastRowIndex As Integer) As DataSet
            ' Upper bound 7 gives eight slots, one per filter plus LastRowIndex and the user id.
            Dim params(7) As SqlParameter

            params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                params(0).Value = CustomerID
            Else
                params(0).Value = DBNull.Value
            End If

            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            If SupplierID > 0 Then
                params(1).Value = SupplierID
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Input
            If SupplierContactID > 0 Then
                params(2).Value = SupplierContactID
            Else
                params(2).Value = DBNull.Value
            End If

            params(3) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Input
            If MachineID > 0 Then
                params(3).Value = MachineID
            Else
                params(3).Value = DBNull.Value
            End If

            params(4) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            params(4).Direction = ParameterDirection.Input
            If DateFrom.Year > 1900 Then
                params(4).Value = DateFrom
            Else
                params(4).Value = DBNull.Value
            End If

            params(5) = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            params(5).Direction = ParameterDirection.Input
            If DateTo.Year > 1900 Then
                params(5).Value = DateTo
            Else
                params(5).Value = DBNull.Value
            End If

            params(6) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = LastRowIndex

            params(7) = New SqlParameter("@userId", SqlDbType.Int)
            params(7).Direction = ParameterDirection.Input
            ' The user id comes from GlobalApp.UsUserID at call time, not from an argument, so
            ' results follow whichever user the global state holds.
            params(7).Value = GlobalApp.UsUserID

            Try
                ' A ThreadAbortException is caught ahead of the general handler, so an aborted
                ' thread is not logged; it and every other exception give Nothing.
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_Search", params)
            Catch ex As System.Threading.ThreadAbortException
                Return Nothing
            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

#End Region

        ''' <summary>
        ''' Runs a parameterless procedure and applies the guard chain, so no rows gives Nothing.
        ''' Exceptions other than thread aborts are logged. If that logging call itself throws, the
        ''' inner catch writes the original exception once more, and a second failure there is not
        ''' caught.
        ''' </summary>
        Public Shared Function SelectBookingsCountTypeByMonth() As DataSet
            Dim ds As Dataset
            Try
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Bookings_MonthJobTypeCount")
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                Try
                    ' TypeOf ... Is ... = False binds as (TypeOf ex Is ThreadAbortException) =
                    ' False, so only non-abort exceptions are logged.
                    If TypeOf ex Is System.Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    End If
                    Return Nothing
                Catch exx As Exception
                    LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    Return Nothing
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Same guarded shape and error handling as SelectBookingsCountTypeByMonth, against
        ''' Bookings_MonthlyPaymentTypeCount.
        ''' </summary>
        Public Shared Function SelectBookingsCount_MonthlyJobsByPaymentType() As DataSet
            Dim ds As Dataset
            Try
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Bookings_MonthlyPaymentTypeCount")
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                Try
                    If TypeOf ex Is System.Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    End If
                    Return Nothing
                Catch exx As Exception
                    LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    Return Nothing
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Same guarded shape and error handling as SelectBookingsCountTypeByMonth, against
        ''' Bookings_MonthlyMachineTypeCount.
        ''' </summary>
        Public Shared Function SelectBookingsCount_MonthlyJobsByMachineType() As DataSet
            Dim ds As Dataset
            Try
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Bookings_MonthlyMachineTypeCount")
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                Try
                    If TypeOf ex Is System.Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    End If
                    Return Nothing
                Catch exx As Exception
                    LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    Return Nothing
                End Try
            End Try
        End Function

        Public Shared Function SelectBookingsCount_MonthlyJobsCountOverDays(ByVal CurrentDate As Date) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@TmpFirstDay", SqlDbType.DateTime, 0)
            params(0).Direction = ParameterDirection.Input
            ' CompareTo returns 0 only on an exact tick match. Only a CurrentDate equal to the
            ' midnight value converted from the text is sent as NULL, and any other date or time
            ' goes through unchanged.
            If CurrentDate.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                params(0).Value = DBNull.Value
            Else
                params(0).Value = CurrentDate
            End If

            Dim ds As Dataset
            Try
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Bookings_MonthlyJobsCountOverDays", params)
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                Try
                    If TypeOf ex Is System.Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    End If
                    Return Nothing
                Catch exx As Exception
                    LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    Return Nothing
                End Try
            End Try

        End Function

        ''' <summary>
        ''' Same guarded shape and error handling as SelectBookingsCountTypeByMonth, against
        ''' Bookings_YearByMonthTotals.
        ''' </summary>
        Public Shared Function SelectBookings_YearByMonthTotals() As DataSet
            Dim ds As Dataset
            Try
                ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Bookings_YearByMonthTotals")
                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds
            Catch ex As Exception
                Try
                    If TypeOf ex Is System.Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    End If
                    Return Nothing
                Catch exx As Exception
                    LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                    Return Nothing
                End Try
            End Try

        End Function


        ''' <summary>
        ''' Reassigns a booking's supplier and supplier contact and records who changed it. There is
        ''' no catch, so a failed update throws to the caller.
        ''' </summary>
        Public Shared Sub ChangeOperator(ByVal BookingID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal UserID As Integer)

            Dim params(4) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID

            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID

            params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = UserID

            params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            params(4).Direction = ParameterDirection.Input
            ' @LastUpdated takes Now(), the local clock of the machine running this code, not the
            ' database server's time.
            params(4).Value = Now()

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_NewOperator", params)

        End Sub
        ''' <summary>
        ''' Applies one new customer and order number to every booking in the BookingIDs string in a
        ''' single procedure call. Errors propagate to the caller.
        ''' </summary>
        Public Shared Sub ChangeCustomer(ByVal BookingIDs As String, ByVal newCustomerID As Integer, ByVal UserID As Integer, ByVal CustomerOrderNo As String)

            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingIDs

            params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            params(2) = New SqlParameter("@newCustomerID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = newCustomerID

            params(3) = New SqlParameter("@CustomerOrderNo", SqlDbType.VarChar)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = CustomerOrderNo

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Bulk_ChangeCustomer", params)

        End Sub
        ''' <summary>
        ''' Only the ids, the user and the isSingleLine flag are sent and no rate value is passed,
        ''' so Booking_Bulk_ChangeHourlyRate decides the new rate itself. Errors propagate.
        ''' </summary>
        Public Shared Sub ChangeHourlyRate(ByVal BookingIDs As String, ByVal UserID As Integer, ByVal isSingleLine As Boolean)

            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingIDs

            params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            params(2) = New SqlParameter("@isSingleLine", SqlDbType.Bit)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = isSingleLine

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Bulk_ChangeHourlyRate", params)

        End Sub

        ''' <summary>
        ''' Returns True once the procedure completes and False after logging any exception. The
        ''' affected-row count from ExecuteNonQuery is discarded, so True does not show that a row
        ''' changed.
        ''' </summary>
        Public Shared Function ChangeSupplierMachine(ByVal BookingID As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineID As Integer, ByVal UserID As Integer) As Boolean

            Dim params(4) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID

            params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierMachineID

            params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = UserID

            params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = Now()

            Try

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_NewSupplierMachine", params)

                Return (True)

            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                Return (False)

            End Try

        End Function

        ''' <summary>
        ''' Same True/False contract as ChangeSupplierMachine, stamping UpdatedBy and the local
        ''' Now() with the new work order number.
        ''' </summary>
        Public Shared Function UpdateWorkOrderNumber(ByVal BookingID As Integer, ByVal WorkOrderNumber As String, ByVal UserID As Integer) As Boolean

            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            ' With Size 20, SqlClient cuts a longer WorkOrderNumber to its first 20 characters
            ' before sending.
            params(1) = New SqlParameter("@WorkOrderNumber", SqlDbType.NVarChar, 20)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = WorkOrderNumber

            params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = UserID

            params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = Now()

            Try

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_WorkOrderNumber", params)

                Return (True)

            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
                Return (False)

            End Try

        End Function

        ''' <summary>
        ''' Sends SelectedDate as given, with no year-1900 check, and returns Tables(0) directly, so
        ''' errors and missing tables throw to the caller.
        ''' </summary>
        Public Shared Function SelectAll_ByMonth_ForWorkOrderReport(ByVal SelectedDate As Date) As DataTable

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SelectedDate", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SelectedDate


            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByMonth_ForWorkOrderReport", params).Tables(0)

        End Function

#Region "Booking AResource"
        ''' <summary>
        ''' Used for Booking Push noti sender
        ''' </summary>
        ''' <param name="BookingIDs"></param>
        Public Shared Function Booking_SelectAllContactsForSMS_Push(ByVal BookingIDs As String) As DataTable

            ' Builds the single-parameter array inline with an object initializer instead of
            ' indexed assignments.
            Dim params() As SqlParameter = {
                   New SqlParameter("@BookingIDs", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = BookingIDs}
                            }
            Try
                ' A procedure that returns no table throws at Tables(0). The catch logs it, and
                ' the method falls through to Return Nothing.
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllContactsForSMS_Push", params).Tables(0)
            Catch ex As Exception
                LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)
            End Try
            Return Nothing

        End Function

#End Region

#Region " reportTurnOver "
        ''' <summary>
        ''' fiscalYear defaults through Nothing to 0 and is always sent as a value, never NULL, so
        ''' an omitted year arrives as 0. StartDate and EndDate are nullable and become NULL when
        ''' not supplied. No catch, so errors reach the caller.
        ''' </summary>
        Public Shared Function rptTurnOverReport(ByVal mode As String, Optional ByVal fiscalYear As Integer = Nothing, Optional ByVal StartDate As DateTime? = Nothing, Optional ByVal EndDate As DateTime? = Nothing) As DataTable
            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode

            params(1) = New SqlParameter("@FinancialYear", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = fiscalYear

            params(2) = New SqlParameter("@StartDate", SqlDbType.DateTime, 8)
            params(2).Direction = ParameterDirection.Input
            ' HasValue separates an omitted date from a supplied one. A supplied date is sent
            ' exactly as given, even one with year 1.
            If StartDate.HasValue Then
                params(2).Value = StartDate.Value
            Else
                params(2).Value = DBNull.Value
            End If

            params(3) = New SqlParameter("@EndDate", SqlDbType.DateTime, 8)
            params(3).Direction = ParameterDirection.Input
            If EndDate.HasValue Then
                params(3).Value = EndDate.Value
            Else
                params(3).Value = DBNull.Value
            End If

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptTurnOverReport", params).Tables(0)

        End Function

#End Region

    End Class

End Namespace
