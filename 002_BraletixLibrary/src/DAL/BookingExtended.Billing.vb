' Provides shared data-access methods on BookingExtended. Each method builds SqlParameter arrays
' and runs a stored procedure or a short parameterised SQL statement against ConnectionString
' through SqlHelper.ExecuteDataset. Apart from ConnectionString and GlobalApp.UsUserID, the
' methods share no state and need no call order. Error handling varies by method: some catch, log
' through Errors.LogError.Write and return Nothing, 0 or False, while others let exceptions reach
' the caller. One method chains Booking.SelectBooking, DocketExtended and BookingRecurringExtended
' to push one docket number across a run of recurring bookings.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Collections.Generic

#End Region

Namespace DAL

    Partial Public Class BookingExtended


        ''' <summary>
        ''' Returns the first table of the procedure's result. There is no Try block, so connection
        ''' errors, procedure errors and a result with no tables all throw to the caller.
        ''' </summary>
        Public Overloads Shared Function rptFiscalYearByAsset(fiscalYear As Integer, supplierIds As String) As System.Data.DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@FiscalYear", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = fiscalYear

            ' supplierIds goes through as one VarChar with no size set. This method neither checks
            ' nor splits it, so its format is whatever the procedure expects.
            params(1) = New SqlParameter("@supplierIds", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = supplierIds

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, _
                                                                   "rptFiscalYearByAsset", params). _
                                                                   Tables(0)


        End Function


        ''' <summary>
        ''' Builds one Booking per row of the first result table using the Booking(DataRow)
        ''' constructor. It returns an empty list when no row matches and Nothing only after an
        ''' exception has been logged, so callers must treat Nothing as a failure, not as "no
        ''' bookings".
        ''' </summary>
        Public Overloads Shared Function SelectAllAsList_BySupplierMachineConfigIDAndDate(ByVal BookingDate As DateTime, ByVal SupplierMachineConfigID As Integer) As List(Of Booking)
            Dim params(1) As SqlParameter
            ' The parameter is DateTime, so the time of day in BookingDate is sent along with the
            ' date; how the procedure matches on it is decided there.
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingDate
            params(1) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierMachineConfigID

            Dim Bookings As New List(Of Booking)

            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, _
                                                                    CommandType.StoredProcedure, _
                                                                    "Booking_SelectAll_BySupplierMachineConfigIDAndDate", _
                                                                    params)
                    For Each dataRow As DataRow In dataSet.Tables(0).Rows
                        Bookings.Add(New Booking(dataRow))
                    Next
                End Using
                ' Every Booking is created while the DataSet is still open, before the Using block
                ' disposes it.
                Return Bookings
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            ' Reached only when the Try block threw and the error was logged.
            Return Nothing

        End Function


        ''' <summary>
        ''' Unpacks every field of bookingInfo into the positional argument list of
        ''' Booking.UpdateBooking and inserts GlobalApp.UsUserID just before MonthlyCharge. The
        ''' argument order must match that method's parameter order exactly, so a new column needs
        ''' edits in both places. The return value is passed through unchanged, and a Nothing
        ''' bookingInfo throws here.
        ''' </summary>
        Public Overloads Shared Function UpdateBooking(ByVal bookingInfo As Booking) As Integer
            Return Booking.UpdateBooking(bookingInfo.BookingID, bookingInfo.DPICheck, bookingInfo.DPICertNumber, bookingInfo.CustomerID,
                                         bookingInfo.CustomerAbbreviation, bookingInfo.SupplierID, bookingInfo.SupplierContactID, bookingInfo.InvNum,
                                         bookingInfo.CustOrderNum, bookingInfo.DocketNum, bookingInfo.BookingTime, bookingInfo.BookingDate, bookingInfo.IsLot,
                                         bookingInfo.StreetNum, bookingInfo.StreetName, bookingInfo.StreetType, bookingInfo.Suburb, bookingInfo.State,
                                         bookingInfo.UBDRef, bookingInfo.CustomerContactID, bookingInfo.EstDuration, bookingInfo.ActualDuration,
                                         bookingInfo.PaymentTypeID, bookingInfo.PaymentNotes, bookingInfo.DumpSiteID, bookingInfo.SMSExtraInformation,
                                         bookingInfo.Notes, bookingInfo.BookingConfirmed, bookingInfo.BookingCancelled, bookingInfo.WorkCompleted,
                                         bookingInfo.CODCollected, bookingInfo.IsArchived, bookingInfo.SupplierMachineID, bookingInfo.RentalType,
                                         bookingInfo.WorkOrderNumber, bookingInfo.ToBeConfirmed, bookingInfo.RateTypeID,
                                         bookingInfo.Rate, bookingInfo.JobMode, bookingInfo.SiteAddressID, bookingInfo.ConfirmedHours, bookingInfo.isOverrideSupplierRate, bookingInfo.OverrideSupplierRate, bookingInfo.InternalJobNumber, bookingInfo.isSingleLine, bookingInfo.TransportationRequired, bookingInfo.ModifiedNotes, bookingInfo.CornerStreetType, bookingInfo.CornerStreetName, bookingInfo.hasCorner, bookingInfo.CustJobNumber, bookingInfo.SalesPersonID, bookingInfo.DepotTime, bookingInfo.SiteAddressContactId, bookingInfo.MachineID, bookingInfo.isNightShift, bookingInfo.WorkDescription, bookingInfo.WeeklyCharge, bookingInfo.DailyCharge, bookingInfo.PaymentDays, GlobalApp.UsUserID, bookingInfo.MonthlyCharge)
        End Function

        ''' <summary>
        ''' Get all bookings by type and by range of date for dispatch board
        ''' </summary>
        ''' <returns>typed strongly dataset</returns>
        Public Overloads Shared Function SelectBookingByDateAndDeliveryPickUpInfo(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal RentalType As RentalTypeEnum) As System.Data.DataSet
            ' Returns Nothing in four cases: no DataSet, no tables, an empty first table, or an
            ' exception. A caller cannot tell "no bookings in range" from a failure.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            params(2) = New SqlParameter("@RentalType", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            ' CInt sends the enum's underlying integer value, so renumbering RentalTypeEnum
            ' changes what the procedure receives.
            params(2).Value = CInt(RentalType)
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDateRangeAndDeliveryPickUpDetails", params)
                    ' The three checks run in this order so that Tables(0) and Rows are read only
                    ' once they are known to exist.
                    If dataSet Is Nothing Then Return Nothing
                    If dataSet.Tables.Count < 1 Then Return Nothing
                    If dataSet.Tables(0).Rows.Count < 1 Then Return Nothing
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' The labels offered for one kind of labelled record (mode "PortfolioTags" for portfolio
        ''' items), as rows with a Label column.
        ''' </summary>
        Public Shared Function getLabels(ByVal Id As Long, ByVal mode As String) As DataTable
            ' Neither parameter is validated and there is no Try block, so an unknown mode or a
            ' database error surfaces as an exception or as whatever table the procedure returns.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Id
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = mode
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spLabels", params).Tables(0)
        End Function

        ''' <summary>
        ''' Month and Year are sent as plain integers without range checks, so a value such as month
        ''' 13 reaches the procedure unchanged. Both an empty result and an error come back as
        ''' Nothing.
        ''' </summary>
        Public Overloads Shared Function SelectAllCustomersForBilling(ByVal Month As Integer, ByVal Year As Integer) As System.Data.DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Month", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Month
            params(1) = New SqlParameter("@Year", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Year
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllCustomers_ForBilling", params)
                    If dataSet Is Nothing OrElse dataSet.Tables.Count < 1 OrElse dataSet.Tables(0).Rows.Count < 1 Then Return Nothing
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Overwrites the whole Labels column of one booking with a parameterised UPDATE run
        ''' through ExecuteDataset, and discards the result. An unknown BookingID updates no rows
        ''' and raises nothing.
        ''' </summary>
        Public Overloads Shared Sub updateBookingLabels(ByVal BookingID As Long, ByVal Labels As String)
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            params(1) = New SqlParameter("@Labels", SqlDbType.VarChar, 255)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Labels

            Dim sqlStatement As String = "Update Booking set  Labels = @Labels where BookingID = @BookingID "

            SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
        End Sub

        ''' <summary>
        ''' Writes QuotedPrice and QuoteItemId together in one statement, so the two columns change
        ''' as a pair. Exceptions are not caught.
        ''' </summary>
        Public Overloads Shared Sub updateBookingQuotedPrice(ByVal BookingID As Long, ByVal QuoteItemId As Integer, ByVal QuotedPrice As Decimal)
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            params(1) = New SqlParameter("@QuotedPrice", SqlDbType.Decimal)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = QuotedPrice
            params(2) = New SqlParameter("@QuoteItemId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = QuoteItemId

            Dim sqlStatement As String = "Update Booking set QuotedPrice = @QuotedPrice,QuoteItemId=@QuoteItemId where BookingID = @BookingID "

            SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
        End Sub
        ''' <summary>
        ''' Returns 0 when the booking does not exist and also when QuotedPrice is NULL, so a return
        ''' of 0 can mean missing, unset or a real zero price.
        ''' </summary>
        Public Overloads Shared Function getBookingQuotedPrice(ByVal BookingID As Long) As Decimal
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            ' The NOLOCK hint reads without taking shared locks. A price written by
            ' updateBookingQuotedPrice in a transaction that has not yet committed can therefore
            ' be returned.
            Dim sqlStatement As String = "select QuotedPrice from Booking (nolock) where BookingID = @BookingID "

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
            ' Checking Rows.Count before the DBNull test keeps Rows(0) from being read on an empty
            ' result. The DBNull test stops CDec from failing on a NULL column.
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("QuotedPrice")) Then
                Return CDec(ds.Tables(0).Rows(0)("QuotedPrice"))
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Uses the same pattern as getBookingQuotedPrice: 0 stands for both "no such booking" and
        ''' "SupplierMachineId is NULL".
        ''' </summary>
        Public Overloads Shared Function getBookingSupplierMachineId(ByVal BookingID As Long) As Integer
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Dim sqlStatement As String = "select SupplierMachineId from Booking (nolock) where BookingID = @BookingID "

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("SupplierMachineId")) Then
                Return CInt(ds.Tables(0).Rows(0)("SupplierMachineId"))
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Asks the operator procedure for a single booking by passing the fixed mode
        ''' "all_booking_operators" and returns its first table. No error handling is applied.
        ''' </summary>
        Public Overloads Shared Function getBookingSupplierOperators(ByVal BookingID As Long) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "all_booking_operators"

            Dim sqlStatement As String = "spSchedule2024_operator"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, _
                                                                   sqlStatement, params). _
                                                                   Tables(0)
        End Function

        ''' <summary>
        ''' The "isSubContractor is null" condition makes this a write-once flag. For example, a
        ''' first call with True sets the column, and a later call with False matches no row and
        ''' leaves it True. An unknown BookingID updates nothing.
        ''' </summary>
        Public Overloads Shared Sub changeisSubContractor(ByVal BookingID As Long, ByVal isSubContractor As Boolean)
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            params(1) = New SqlParameter("@isSubContractor", SqlDbType.Bit)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = isSubContractor

            Dim sqlStatement As String = "Update Booking set  isSubContractor = @isSubContractor where isSubContractor is null and BookingID = @BookingID "

            SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
        End Sub
        ''' <summary>
        ''' Returns True only when the booking row exists and its isSubContractor is NULL, which is
        ''' the same state in which changeisSubContractor will write. A missing booking returns
        ''' False, the same as an already-set flag.
        ''' </summary>
        Public Overloads Shared Function isSubContractorNotSet(ByVal BookingID As Long) As Boolean
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Dim sqlStatement As String = "select isSubContractor from Booking (nolock) where BookingID = @BookingID"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlStatement, params)
            If ds.Tables(0).Rows.Count > 0 Then
                Return DBNull.Value.Equals(ds.Tables(0).Rows(0)("isSubContractor"))
            End If

            Return False
        End Function

        ''' <summary>
        ''' Used in monthly billing reports
        ''' </summary>
        ''' <returns>customer with total amount of actual duration</returns>
        ''' <remarks>remove all weekend bookings. Includes jobs that have booking in this month or are off hired in this month</remarks>
        Public Overloads Shared Function SelectAllJobsForBillingOffHired(ByVal Month As Integer, ByVal Year As Integer, ByVal CustomerID As Integer) As System.Data.DataSet
            ' Unlike the other selectors here, this method returns the DataSet even when it has no
            ' rows. Nothing means only that an exception was logged.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Month", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Month
            params(1) = New SqlParameter("@Year", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Year
            params(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ForBilling_OffHired", params)
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Used in monthly billing reports
        ''' </summary>
        ''' <returns>customer with total amount of actual duration</returns>
        ''' <remarks>remove all weekend bookings</remarks>
        Public Overloads Shared Function SelectAllJobsForBilling(ByVal Month As Integer, ByVal Year As Integer, ByVal CustomerID As Integer) As System.Data.DataSet
            ' Has the same shape as SelectAllJobsForBillingOffHired but calls a different
            ' procedure. An empty DataSet is returned as is, and Nothing signals a logged
            ' exception.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Month", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Month
            params(1) = New SqlParameter("@Year", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Year
            params(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ForBilling", params)
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Get all the same stand downs booking that are booked before the first stand down
        ''' </summary>
        ''' <returns>no of days</returns>
        Public Overloads Shared Function SelectAllStandDowns(ByVal BookingID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date, ByRef StandDownDays As System.Collections.Generic.List(Of Date)) As Integer
            ' Appends each returned BookingDate to the caller's StandDownDays without clearing it
            ' first, and returns the number of rows, which equals the number of dates appended.
            ' For example, three rows add three dates and return 3. If the list is Nothing, Add
            ' throws, the error is logged and 0 is returned. If an error occurs mid-loop, dates
            ' already appended stay in the list.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID
            ' Unlike the DateTime parameters elsewhere in this class, these are SqlDbType.Date, so
            ' only the calendar date of DateFrom and DateTo is sent.
            params(1) = New SqlParameter("@DateFrom", SqlDbType.Date)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateFrom
            params(2) = New SqlParameter("@DateTo", SqlDbType.Date)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DateTo
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllStandDowns_ByConditions", params)
                    ' No result, no table and no rows all return 0 with StandDownDays left
                    ' untouched.
                    If dataSet Is Nothing OrElse dataSet.Tables.Count < 1 OrElse dataSet.Tables(0).Rows.Count < 1 Then Return 0
                    For Each dataRow As DataRow In dataSet.Tables(0).Rows
                        StandDownDays.Add(CDate(dataRow("BookingDate")))
                    Next
                    Return dataSet.Tables(0).Rows.Count
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Get all daily bookings in a date range without groups
        ''' </summary>
        ''' <returns>typed strongly dataset</returns>
        Public Overloads Shared Function SelectDailyBookingsByDateRange(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Data.DataSet
            ' Returns Nothing for an empty result or an error, and otherwise the whole DataSet
            ' from the daily procedure.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllDaily_ByDateRange", params)
                    If dataSet Is Nothing OrElse dataSet.Tables.Count < 1 OrElse dataSet.Tables(0).Rows.Count < 1 Then Return Nothing
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Get all weekly bookings in a date range without groups as they will be separated into a different billing cycle
        ''' </summary>
        ''' <returns>typed strongly dataset</returns>
        Public Overloads Shared Function SelectWeeklyBookingsByDateRange(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Data.DataSet
            ' Has the same contract as SelectDailyBookingsByDateRange and differs only in the
            ' procedure it calls.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllWeekly_ByDateRange", params)
                    If dataSet Is Nothing OrElse dataSet.Tables.Count < 1 OrElse dataSet.Tables(0).Rows.Count < 1 Then Return Nothing
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Has the same contract as the daily and weekly selectors, but calls the monthly
        ''' procedure.
        ''' </summary>
        Public Overloads Shared Function SelectMonthlyBookingsByDateRange(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Data.DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            Try
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAllMonthly_ByDateRange", params)
                    If dataSet Is Nothing OrElse dataSet.Tables.Count < 1 OrElse dataSet.Tables(0).Rows.Count < 1 Then Return Nothing
                    Return dataSet
                End Using
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Sets the docket number on the starting booking, then on its recurring bookings that fall
        ''' in the chosen months and on or before the end date. Returns False if the booking is
        ''' missing or any step throws. Updates already written stay in place, and the exception is
        ''' logged.
        ''' </summary>
        Public Overloads Shared Function UpdateBookingAndRecurringAndSetDocketNumber(ByVal bookingID As Integer, ByVal docketNumber As String, ByVal MonthValue As Int32, ByVal bookingDate As Date, ByVal bookingEndDate As Date, ByRef EndBookingID As Integer, ByVal previousmonth As Boolean) As Boolean

            ' The starting booking is loaded first. If it does not exist, the method returns False
            ' before anything is written.
            Try
                Dim bookingToUpdate As Booking
                bookingToUpdate = Booking.SelectBooking(bookingID)
                If bookingToUpdate Is Nothing Then
                    Return False
                End If
                bookingToUpdate.DocketNum = docketNumber
                ' The docket number is persisted through DocketExtended together with the current
                ' user id from GlobalApp.UsUserID.
                DocketExtended.UpdateDocketNumberByBookingID(bookingToUpdate.BookingID, docketNumber, GlobalApp.UsUserID)
                ' Stays 0 when previousmonth is False. Month() only yields 1 to 12, so a 0 never
                ' matches and the previous-month test below is effectively off.
                Dim previousmonthvalue As Int32 = 0
                If (previousmonth) Then
                    ' Wraps January back to December. For example, MonthValue 1 with previousmonth
                    ' True gives 12, and MonthValue 5 gives 4.
                    If (MonthValue = 1) Then
                        previousmonthvalue = 12
                    Else
                        previousmonthvalue = MonthValue - 1
                    End If
                End If
                ' The month of the end date is also accepted, so a range that spills into the
                ' following month still matches.
                Dim endmonth As Int32 = Month(bookingEndDate)
                ' For a booking that is not recurring, only the starting booking is updated and
                ' EndBookingID keeps the value the caller passed in.
                If BookingRecurringExtended.CheckIfBookingRecurring(bookingID) Then
                    For Each bookingToUpdate In BookingRecurringExtended.SelectAllBookingRecurringAsBookingsList(bookingID, False)
                        ' A recurrence qualifies when its BookingID is not lower than the starting
                        ' ID and its month matches MonthValue, the previous month or the end
                        ' month. Only the month number is compared, so a January booking of any
                        ' year matches MonthValue 1.
                        If bookingToUpdate.BookingID >= bookingID AndAlso (Month(bookingToUpdate.BookingDate) = MonthValue Or Month(bookingToUpdate.BookingDate) = previousmonthvalue Or Month(bookingToUpdate.BookingDate) = endmonth) Then
                            ' DateDiff counts calendar days from the booking date to the end date,
                            ' so a result of 0 or more means on or before the end date. For
                            ' example, a booking on the 10th with the end on the 12th gives 2 and
                            ' is updated, while one on the 13th gives -1 and is skipped.
                            If DateDiff(DateInterval.Day, bookingToUpdate.BookingDate, bookingEndDate) >= 0 Then
                                bookingToUpdate.DocketNum = docketNumber
                                DocketExtended.UpdateDocketNumberByBookingID(bookingToUpdate.BookingID, docketNumber, GlobalApp.UsUserID)
                            End If
                            ' When exactly one recurrence falls on the end date, its ID becomes
                            ' EndBookingID. If several do, the last one in the list wins, and if
                            ' none does, the caller's value is left unchanged.
                            If DateDiff(DateInterval.Day, bookingToUpdate.BookingDate, bookingEndDate) = 0 Then
                                EndBookingID = bookingToUpdate.BookingID
                            End If
                        End If
                    Next
                End If
                Return True
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return False
            End Try

        End Function

        Public Overloads Shared Function getDataForAllocateWindow(BookingId As Int32) As System.Data.DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingId


            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procPlanningBoardAllocateWindow", params)

        End Function
        Public Overloads Shared Function getBookingInfoForAllocateWindow(BookingId As Int32) As System.Data.DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingId

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "get"


            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procPlanningBoardAllocateWindow", params)

        End Function
        ''' <summary>
        ''' Returns the first table directly, so an empty range yields an empty table rather than
        ''' Nothing, and any exception reaches the caller.
        ''' </summary>
        Public Overloads Shared Function SelectAll_ByDateRange_ForOffHireReport(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Data.DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom
            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, _
                                                            CommandType.StoredProcedure, _
                                                            "Booking_SelectAll_ByDateRange_ForOffHireReport", _
                                                            params)
            Return dataSet.Tables(0)

        End Function


    End Class

End Namespace
