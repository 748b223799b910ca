' Data-access helpers for bookings that fill SqlParameter arrays and run stored procedures (and
' one view query) through SqlHelper against Utils.ConnectionString, for payment status, invoice
' numbers, supplier rates, times, availability, booking lists and schedule grids. Every call is
' independent, opens its own connection through SqlHelper or a provider factory and shares no
' state, so they can be called in any order. Most methods let database errors reach the caller. A
' few catch them, log through LogError and return False, -1 or Nothing instead. Several schedule
' methods reach one stored procedure and pick its branch with a literal @mode value.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.ApplicationBlocks.Data
Imports System.Configuration
Imports Braletix.Library.Errors
Namespace DAL
Partial Public Class BookingExtended

    ''' <summary>
    ''' Sends six input parameters to Booking_Update_CODCollected and returns nothing. Any SQL or
    ''' connection error is not caught and reaches the caller. Whether recurring copies are touched
    ''' and whether the note is written depend on the RecurringCopy and UpdatePaymentNote flags,
    ''' which are passed through as they are.
    ''' </summary>
    Public Shared Sub UpdateCODCollected(ByVal BookingID As Integer, ByVal codCollected As Boolean, ByVal RecurringCopy As Boolean, ByVal UserID As Integer, ByVal paymentNote As String, ByVal UpdatePaymentNote As Boolean)

        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        params(1) = New SqlParameter("@CODCollected", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = codCollected
        params(2) = New SqlParameter("@RecurringCopy", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = RecurringCopy
        params(3) = New SqlParameter("@UserID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UserID
        params(4) = New SqlParameter("@UpdatePaymentNote", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdatePaymentNote
        params(5) = New SqlParameter("@PaymentNotes", SqlDbType.NVarChar, 500)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = paymentNote
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_CODCollected", params)

    End Sub

    ''' <summary>
    ''' Writes one invoice number onto many bookings in a single call. It returns True on success
    ''' and False after logging on any failure, so callers never see an exception from here.
    ''' </summary>
    Public Shared Function UpdateBookingWithInvoiceNumberOnly(ByVal invoiceNum As String, ByVal BookingIDList As List(Of Integer)) As Boolean
        Try
            ' A Nothing or empty list raises an exception here, which the outer Catch logs and
            ' turns into False. No database call is made in that case.
            If BookingIDList Is Nothing OrElse BookingIDList.Count = 0 Then
                Throw New Exception("UpdateBookingWithInvoiceNumberOnly: BookingId is empty")
            End If

            ' The IDs go to the procedure as one comma-separated string. For example, the list
            ' {12, 15, 20} becomes "12,15,20".
            Dim IDs As String = String.Join(",", BookingIDList.ToArray())
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingIds", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = IDs
            params(1) = New SqlParameter("@InvNum", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = invoiceNum


            ' The loop only ends through a Return. numRetries counts failed attempts already
            ' retried: failures 1 to 6 raise it to 6, each followed by a 2-second sleep. The
            ' seventh failure sees 6 > 5, logs and returns False. That makes at most seven
            ' attempts and about 12 seconds of blocking on the calling thread.
            Dim numRetries As Integer = 0
            While 1 <> 2
                Try
                    SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spUpdateBookingInvoiceNumber", params)
                    Return True
                Catch ex1 As Exception
                    If numRetries > 5 Then
                        LogError.Write("UpdateBookingWithInvoiceNumberOnly :: ID :: " & IDs & ex1.Message & vbCrLf & ex1.StackTrace, ex1)
                        Return False
                    Else
                        numRetries = numRetries + 1
                        Threading.Thread.Sleep(2000)
                    End If
                End Try
            End While
        Catch ex As Exception
            LogError.Write("UpdateBookingWithInvoiceNumber::" & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends seven inputs to procApplySupplierRate. Rate is a VarChar of up to 1024 characters, and
    ''' AllRecurring is forwarded as a bit. There is no error handling, so failures propagate to the
    ''' caller.
    ''' </summary>
    Public Shared Sub SetSupplierRate(ByVal BookingID As Integer, ByVal isOverrideSupplierRate As Boolean, ByVal OverrideSupplierRate As Decimal, ByVal RateTypeID As Integer, ByVal Rate As String, ByVal AllRecurring As Boolean, userId As Integer)
        Dim params(6) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@isOverrideSupplierRate", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = isOverrideSupplierRate

        params(2) = New SqlParameter("@OverrideSupplierRate", SqlDbType.Decimal)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = OverrideSupplierRate

        params(3) = New SqlParameter("@RateTypeID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = RateTypeID

        params(4) = New SqlParameter("@Rate", SqlDbType.VarChar, 1024)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Rate

        params(5) = New SqlParameter("@AllRecurring", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = AllRecurring

        params(6) = New SqlParameter("@userId", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = userId
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procApplySupplierRate", params)
    End Sub

    ''' <summary>
    ''' Returns True whenever the procedure call finishes. A failure throws instead of returning
    ''' False, so the return value never reports an error.
    ''' </summary>
    Public Shared Function Update_DateTimeDuration(ByVal BookingID As Integer, ByVal BookingDate As Date, ByVal BookingTime As Date, ByVal EstDuration As Double, ByVal UserID As Integer) As Boolean
        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingDate

        params(2) = New SqlParameter("@BookingTime", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingTime

        params(3) = New SqlParameter("@EstDuration", SqlDbType.Float)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = EstDuration

        params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UserID

        ' The timestamp comes from the application server's local clock at call time, not from the
        ' database server.
        params(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = DateAndTime.Now

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_DateTimeDuration", params)

        Return True
    End Function


    ''' <summary>
    ''' Returns the scalar from BookingRecurring_Check_RecurringBooking as an Integer. On most
    ''' failures, including a result that CInt cannot convert, it logs and returns -1, so callers
    ''' must treat -1 as an error.
    ''' </summary>
    Public Shared Function CheckRecurringBooking(ByVal BookingID As Integer) As Integer
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try

            Return CInt(SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingRecurring_Check_RecurringBooking", params))

        Catch ex As Exception
            Try
                ' A ThreadAbortException is neither logged nor given -1. The runtime raises it
                ' again when the Catch block ends, so the caller never gets a value.
                If TryCast(ex, ThreadAbortException) Is Nothing Then
                    LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                    Return -1
                End If
            Catch exLib As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return -1
            End Try
        End Try

    End Function

    Public Shared Function CheckSupplierMachineAvailabilityForBooking(ByVal BookingDate As Date, ByVal SupplierID As Integer, ByVal MachineID As Integer) As Integer
        Dim params(4 - 1) As SqlParameter

        params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        ' The value is the date formatted as a short-date string, so any time of day is dropped
        ' before it reaches the DateTime parameter.
        params(0).Value = FormatDateTime(BookingDate, DateFormat.ShortDate)

        params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID

        params(2) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = MachineID

        params(3) = New SqlParameter("@Return", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Output

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, System.Data.CommandType.StoredProcedure, "SupplierMachine_CheckBookingAvailability", params)

        Return CInt(params(3).Value)

    End Function

    ''' <summary>
    ''' Returns Nothing for a missing DataSet, for no tables, for an empty first table or for any
    ''' exception. Callers must therefore test for Nothing and never get an empty DataSet.
    ''' </summary>
    Public Shared Function SelectAllBookingByDate(ByVal DateSelected As Date) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DateSelected", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        ' Dates in or before year 1900, such as an uninitialised Date (year 1), are sent as DBNull
        ' instead of a date. Later dates lose their time part through the short-date formatting.
        If DateSelected.Year > 1900 Then
            params(0).Value = FormatDateTime(DateSelected, DateFormat.ShortDate)
        Else
            params(0).Value = DBNull.Value
        End If

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDate", params)
            If ds Is Nothing Then
                Return Nothing
            ElseIf ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return ds
            End If

        Catch exaThread As ThreadAbortException
            Return Nothing
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Passes the ID as BigInt to Booking_ShowWebDocket and returns its DataSet unchanged,
    ''' including an empty one. Errors propagate.
    ''' </summary>
    Public Shared Function ShowWebDocket(ByVal BookingID As Long) As DataSet

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_ShowWebDocket", params)

    End Function

    Public Shared Function SelectFirstAndLastBooking(ByVal BookingID As Long) As DataSet
        ' A parameterised text query against a view, not a stored procedure. BookingID is bound as
        ' @BookingID instead of being joined into the SQL string.
        Dim SQL As String = "select * from vwBookingReccuringEndDate where BookingID=@BookingID"
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, SQL, params)

    End Function

    ''' <summary>
    ''' Uses the same procedure as SelectAllBookingByDate but without its year-1900 guard, Nothing
    ''' checks or error handling. An empty first table gives an empty list, and any failure throws.
    ''' </summary>
    Public Shared Function SelectAllBookingsAsListByDate(ByVal DateSelected As Date) As List(Of Booking)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DateSelected", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FormatDateTime(DateSelected, DateFormat.ShortDate)

        ' The list is filled before the Using block disposes the DataSet. Each Booking is built
        ' from its DataRow while the DataSet is still alive.
        Using dataset As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDate", params)
            Dim List As New List(Of Booking)
            For Each row As DataRow In dataset.Tables(0).Rows
                List.Add(New Booking(row))
            Next

            Return List
        End Using

    End Function

    ''' <summary>
    ''' Returns only the first table of rptBookingReportByDate. The date's time part is dropped by
    ''' the short-date formatting.
    ''' </summary>
    Public Shared Function rptBookingListReport(ByVal DateSelected As Date) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DateSelected", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FormatDateTime(DateSelected, DateFormat.ShortDate)

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptBookingReportByDate", params).Tables(0)
    End Function

    ''' <summary>
    ''' Like SelectAllBookingByDate, it returns Nothing when there is no DataSet, no table or no
    ''' rows. Unlike it, there is no try block and no year check, so database errors reach the
    ''' caller.
    ''' </summary>
    Public Shared Function SelectAllBookingByEndDate(ByVal EndDate As Date) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@EndDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FormatDateTime(EndDate, DateFormat.ShortDate)

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByEndDate", params)
        If ds Is Nothing Then
            Return Nothing
        ElseIf ds.Tables.Count < 1 Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        Else
            Return ds
        End If


    End Function

    ''' <summary>
    ''' Asks spManageRecurringJob for its "search" branch. EndDate.Date removes the time of day by
    ''' truncation (for example 14:30 becomes midnight of the same day), with no string formatting
    ''' involved. Only the first result table is returned.
    ''' </summary>
    Public Shared Function ManageRecurring_Search(ByVal EndDate As Date, ByVal includeOperatedHireJob As Boolean) As DataTable
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@EndDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = EndDate.Date

        params(1) = New SqlParameter("@includeOperatedHireJob", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = includeOperatedHireJob

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "search"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManageRecurringJob", params).Tables(0)

    End Function

    ''' <summary>
    ''' Adds a parameter in a provider-neutral way through DbCommand.CreateParameter. No DbType is
    ''' set, so the provider infers the type from the value's runtime type.
    ''' </summary>
    Public Shared Sub AddParameterWithValue(ByVal command As DbCommand, ByVal parameterName As String, ByVal parameterValue As Object)
        Dim parameter As DbParameter = command.CreateParameter
        parameter.ParameterName = parameterName
        parameter.Value = parameterValue
        command.Parameters.Add(parameter)
    End Sub

    Public Shared Function SelectAllBookingByDateRange(ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet

        ' The provider comes from the "Braletix.My.MySettings.EMSConnectionString" config entry,
        ' but the connection string comes from Utils.ConnectionString. Both must point at the same
        ' provider.
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(ConfigurationManager.ConnectionStrings("Braletix.My.MySettings.EMSConnectionString").ProviderName)
        Dim conn As DbConnection = factory.CreateConnection
        conn.ConnectionString = Utils.ConnectionString
        Dim comm As DbCommand = conn.CreateCommand
        ' Sixty seconds, double the usual 30-second ADO.NET command timeout, because a date range
        ' can return many rows.
        comm.CommandTimeout = 60
        comm.CommandType = CommandType.StoredProcedure
        comm.CommandText = "Booking_SelectAll_ByDateRange"

        ' Both dates are passed with their full time part. This differs from the single-date
        ' methods, which format to a short date.
        AddParameterWithValue(comm, "DateFrom", DateFrom)
        AddParameterWithValue(comm, "DateTo", DateTo)

        Dim da As DbDataAdapter = factory.CreateDataAdapter
        da.SelectCommand = comm

        Dim ds As DataSet = New DataSet
        ' Fill opens the closed connection and closes it again, also when the query fails.
        da.Fill(ds)

        ' The DataSet is returned even when it has no rows, so callers get an empty DataSet rather
        ' than the Nothing that the single-date selects return.
        Return ds
    End Function

    ''' <summary>
    ''' Asks ProcSchedule2017 for its accumulated-hours branch. The mode string picks the branch,
    ''' and the ID list is passed through as it is, without any check.
    ''' </summary>
    Public Shared Function Schedule_CalculateAccumulatedHours(ByVal SupplierContactIds As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "calculate_AccumulatedHours"

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcSchedule2017", params).Tables(0)
    End Function

    Public Shared Function Schedule_ResourceColors(ByVal SupplierMachineIDs As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "calculate_Colors"

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineIDs

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcSchedule2017", params).Tables(0)
    End Function

#Region "schedule visualization reports"
    Public Shared Function SelectDataForSchedule(ByVal SupplierIDs As String, ByVal MachineIDs As String, ByVal FromDate As DateTime, ByVal Todate As DateTime, ByVal showType As Integer,
    ByVal showAccumlatedHours As Boolean, Optional FilterBySupplierMachineID As Integer = 0, Optional FilterBySupplierContactID As Integer = 0, Optional isHour As Boolean = False,
    Optional AvailableOnly As Boolean = False, Optional NormalCellColor As String = "CellWhite") As DataSet


        Dim params(11 - 1) As SqlParameter
        params(0) = New SqlParameter("@SupplierIDs", SqlDbType.Text)
        params(0).Direction = ParameterDirection.Input
        ' An empty string is sent as DBNull. SupplierIDs must not be Nothing, because reading
        ' .Length on Nothing throws before any database call.
        If SupplierIDs.Length = 0 Then
            params(0).Value = DBNull.Value
        Else
            params(0).Value = SupplierIDs
        End If
        params(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = FromDate
        params(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Todate
        params(3) = New SqlParameter("@showType", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = showType
        params(4) = New SqlParameter("@showAccumulatedHours", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = showAccumlatedHours
        params(5) = New SqlParameter("@FilterBySupplierMachineID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        ' Filter IDs of zero or below, including the default of 0, are sent as DBNull. So a
        ' default argument means "no filter" rather than "ID 0".
        If FilterBySupplierMachineID > 0 Then
            params(5).Value = FilterBySupplierMachineID
        Else
            params(5).Value = DBNull.Value
        End If
        params(6) = New SqlParameter("@FilterBySupplierContactID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        If FilterBySupplierContactID > 0 Then
            params(6).Value = FilterBySupplierContactID
        Else
            params(6).Value = DBNull.Value
        End If
        params(7) = New SqlParameter("@MachineIDs", SqlDbType.Text)
        params(7).Direction = ParameterDirection.Input
        ' Treated the same way as SupplierIDs: an empty string becomes DBNull, and Nothing throws
        ' on .Length.
        If MachineIDs.Length = 0 Then
            params(7).Value = DBNull.Value
        Else
            params(7).Value = MachineIDs
        End If
        params(8) = New SqlParameter("@isHour", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = isHour
        params(9) = New SqlParameter("@AvailableOnly", SqlDbType.Bit)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = AvailableOnly
        ' The default "CellWhite" is forwarded as it is under the name @CellDefaultColor.
        params(10) = New SqlParameter("@CellDefaultColor", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = NormalCellColor

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcSchedule2017", params)

    End Function

    ''' <summary>
    ''' Calls spVisualizeSubcontractor with nine inputs and returns its whole DataSet. Unlike
    ''' SelectDataForSchedule, empty ID strings and zero filters are sent as they are, not turned
    ''' into DBNull, so a 0 reaches the procedure as a real value.
    ''' </summary>
    Public Shared Function visualizeSubContractor(ByVal SupplierIDs As String, ByVal MachineIDs As String, ByVal FromDate As DateTime, ByVal Todate As DateTime, ByVal showType As Integer, ByVal userId As Integer,
    Optional FilterBySupplierMachineID As Integer = 0, Optional FilterBySupplierContactID As Integer = 0, Optional isHour As Boolean = False) As DataSet


        Dim params(9 - 1) As SqlParameter
        params(0) = New SqlParameter("@SupplierIDs", SqlDbType.Text)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierIDs
        params(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = FromDate
        params(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Todate
        params(3) = New SqlParameter("@showType", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = showType
        params(4) = New SqlParameter("@userId", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = userId
        params(5) = New SqlParameter("@FilterBySupplierMachineID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = FilterBySupplierMachineID
        params(6) = New SqlParameter("@FilterBySupplierContactID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = FilterBySupplierContactID
        params(7) = New SqlParameter("@MachineIDs", SqlDbType.Text)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = MachineIDs
        params(8) = New SqlParameter("@isHour", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = isHour

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spVisualizeSubcontractor", params)

    End Function
#End Region

    ''' <summary>
    ''' The array has four slots, but only the first two are filled here. The rest stay Nothing when
    ''' the array is handed to SqlHelper. The "show_list" mode selects the asset-list branch of
    ''' spSchedule2024_Asset.
    ''' </summary>
    Public Shared Function spPlanningBoard_Asset_List(ByVal userId As Integer) As DataTable
        Dim params(4 - 1) As SqlParameter
        params(0) = New SqlParameter("@userId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "show_list"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2024_Asset", params).Tables(0)
    End Function

    Public Shared Function spPlanningBoard_Asset_Data(ByVal FromDate As Date, ByVal Todate As Date, ByVal userId As Integer, Optional ByVal SupplierMachineId As Integer = 0) As DataTable
        Dim params(5 - 1) As SqlParameter
        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate
        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Todate
        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId
        params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "data"
        params(4) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = SupplierMachineId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2024_Asset", params).Tables(0)
    End Function

End Class
End Namespace
