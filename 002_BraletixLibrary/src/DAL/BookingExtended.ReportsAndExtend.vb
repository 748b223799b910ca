' Static data-access helpers for bookings: most methods wrap one stored procedure through
' SqlHelper, build typed input parameters and return the first result table, a DataSet, or
' nothing. The report queries take date ranges or ids, and the misc-price helpers share one
' procedure that a mode string switches between show, delete and save. ExtendJob is the only
' method with a user interface. It checks whether the operator or asset is free on the chosen
' dates, asks the user through message boxes, and inserts a copy of the booking for each date it
' accepts. After each insert it calls SaveRecurringBooking and SaveCustomFields and may take the
' operator off that day's other jobs. Some methods log errors through LogError and swallow them;
' others let exceptions reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL
Partial Public Class BookingExtended
    ''' <summary>
    ''' Sends both dates as 8-byte DateTime parameters, time part included, and returns only the
    ''' first table of the result, so any further result sets the procedure produces are dropped.
    ''' </summary>
    Public Shared Function SelectAll_ByDateRange_ForStandDownReport(ByVal DateFrom As DateTime, ByVal DateTo As DateTime) As DataTable
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = DateFrom

        prams(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = DateTo

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDateRange_ForStandDownReport", prams).Tables(0)

    End Function

    Public Shared Function rptCODPaymentsOutstandingReport(ByVal DateFrom As Date, ByVal DateTo As Date) As DataTable
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@fromDate", SqlDbType.DateTime, 8)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = DateFrom

        prams(1) = New SqlParameter("@toDate", SqlDbType.DateTime, 8)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = DateTo
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptCODPaymentsOutstandingReport", prams).Tables(0)
    End Function

    ''' <summary>
    ''' Runs the price list report for a single price list id and returns the first table.
    ''' </summary>
    Public Shared Function rptPriceList(ByVal PriceListID As Integer) As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@PriceListID", SqlDbType.Int)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = PriceListID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPriceList", prams).Tables(0)
    End Function

    ''' <summary>
    ''' A jobID of 0 leaves the docket number alone to pick the docket.
    ''' </summary>
    Public Shared Function rptProcessDocket(ByVal DocketNumber As String, ByVal jobID As Integer) As DataTable
        ' The docket number goes as VarChar with no size set, so the provider sizes the parameter
        ' from the string; the job id is sent under the name @BookingID.
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@DocketNumber", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = DocketNumber
        prams(1) = New SqlParameter("@BookingID", SqlDbType.Int)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = jobID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptProcessDocket", prams).Tables(0)
    End Function

    ''' <summary>
    ''' The Integer id is widened into a BigInt parameter for the map procedure, whose first table
    ''' is returned.
    ''' </summary>
    Public Shared Function getBookingMapLocations(ByVal bookingId As Integer) As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = bookingId
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procMobileDocketMap", prams).Tables(0)
    End Function

    ''' <summary>
    ''' The id list is passed unchanged as a single VarChar value, so however the ids are separated
    ''' has to match what the report procedure reads.
    ''' </summary>
    Public Shared Function BookingReportByManyIds(ByVal BookingIDS As String) As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingIDS
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptBookingReport", prams).Tables(0)
    End Function

    Public Shared Function getBookingPriceMiscs(ByVal BookingId As Int64) As DataTable
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingId

        prams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = "show"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingPriceMisc", prams).Tables(0)
    End Function

    ''' <summary>
    ''' Runs the delete mode keyed only by the booking id; nothing is returned and any database
    ''' error propagates to the caller.
    ''' </summary>
    Public Shared Sub DeleteBookingPriceMiscs(ByVal BookingId As Int64)
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingId

        prams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingPriceMisc", prams)
    End Sub

    ''' <summary>
    ''' Saves one misc line per call in save mode, so a caller with several lines calls this once
    ''' for each; errors are not caught here.
    ''' </summary>
    Public Shared Sub SaveBookingPriceMiscs(ByVal BookingId As Int64, ByVal PriceListMiscID As Integer, ByVal Price As Decimal, ByVal Qty As Integer)
        Dim prams(4) As SqlParameter
        prams(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingId

        prams(1) = New SqlParameter("@Price", SqlDbType.Decimal)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = Price

        prams(2) = New SqlParameter("@Qty", SqlDbType.Int)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = Qty

        prams(3) = New SqlParameter("@PriceListMiscID", SqlDbType.Int)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = PriceListMiscID

        prams(4) = New SqlParameter("@mode", SqlDbType.VarChar)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = "save"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingPriceMisc", prams)
    End Sub

    ''' <summary>
    ''' The rental type list comes from the QuoteFunctions procedure in its rental_type mode, not
    ''' from a booking procedure.
    ''' </summary>
    Public Shared Function getRentalType() As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = "rental_type"
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", prams).Tables(0)
    End Function

    ''' <summary>
    ''' Casts the integer to RentalTypeEnum and delegates to the enum overload. Casting an integer
    ''' to an enum does not check that it is defined, so an unknown value reaches the Select Case
    ''' and comes back as an empty string. The Catch logs and also returns an empty string.
    ''' </summary>
    Public Shared Function GetRentalTypeEnumText(ByVal enumValue As Integer) As Object
        Try
            Return GetRentalTypeEnumText(CType(enumValue, RentalTypeEnum))
        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Maps the four known members to display text; any other value matches no Case and returns the
    ''' empty string that ret starts with. If anything throws, the member name of None is returned
    ''' instead.
    ''' </summary>
    Public Shared Function GetRentalTypeEnumText(ByVal rentalType As RentalTypeEnum) As Object
        Dim ret As String = String.Empty
        Try
            Select Case rentalType
                Case RentalTypeEnum.NonOperated
                    ret = "Non-Operated"
                Case RentalTypeEnum.Operated
                    ret = "Operated"
                Case RentalTypeEnum.OperatorOnly
                    ret = "Operator Only"
                Case RentalTypeEnum.None
                    ret = "None"
            End Select
            Return ret
        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return RentalTypeEnum.None.ToString
        End Try
    End Function

    ''' <summary>
    ''' Inserts a copy of the booking on each chosen date. Returns at once for a null booking or a
    ''' supplier id of zero or less. Clash checks and prompts run only when the supplier is not
    ''' marked always available: a positive SupplierContactID is checked as an operator and -2 as an
    ''' asset. BypassWarning affects only the asset-clash stop; an operator clash still prompts.
    ''' </summary>
    Public Shared Sub ExtendJob(ByVal bookingInfo As Booking, ByVal m_ExtendedDates() As Date, Optional ByVal BypassWarning As Boolean = False)
        If bookingInfo Is Nothing Then Exit Sub
        If bookingInfo.SupplierID <= 0 Then Exit Sub

        ' i is reused as the index for both availability scans and then as the For loop counter
        ' further down.
        Dim i As Integer = 1
        Dim OldBookingID As Integer = bookingInfo.BookingID
        Dim CheckAvailable As Boolean = True
        Dim RemoveOperator As Boolean = True
        Dim operator_name As String = String.Empty
        ' The supplier's AlwaysAvailable flag decides whether any clash check or prompt happens;
        ' when it is set, every date goes straight to the copy loop.
        Dim s As Supplier = Supplier.SelectSupplier(bookingInfo.SupplierID)
        If s.AlwaysAvailable = False Then
            If bookingInfo.SupplierContactID > 0 Then
                'its an operator
                i = 0
                ' Scans the dates in order and stops at the first one on which the operator
                ' already has another booking. Any nonzero result from the check counts as a
                ' clash.
                While i <= m_ExtendedDates.Length - 1
                    Dim haswarning As Integer = SupplierContactExtended.CheckIfSupplierContactHasBooking(bookingInfo.BookingID, m_ExtendedDates(i), bookingInfo.SupplierContactID)
                    If haswarning Then
                        'set flag
                        CheckAvailable = False
                        'exit while
                        Exit While
                    End If
                    i = i + 1
                End While
            End If
            ' -2 marks an asset booking. The machine check is run per date with 0 as its last
            ' argument, not the current booking id, and stops at the first clash.
            If bookingInfo.SupplierContactID = -2 Then
                i = 0
                While i <= m_ExtendedDates.Length - 1
                    Dim haswarning As Integer = SupplierMachineExtended.CheckIfSupplierMachineHasBooking(m_ExtendedDates(i), bookingInfo.SupplierMachineID, 0)
                    If haswarning Then
                        'set flag
                        CheckAvailable = False
                        'exit while
                        Exit While
                    End If
                    i = i + 1
                End While
            End If
            'notice user of any alerts
            If CheckAvailable = False AndAlso bookingInfo.SupplierContactID = -2 AndAlso BypassWarning = False Then
                'tell user that the asset is not available!
                XtraMessageBox.Show("The job cannot be extended as the asset is already allocated on another job!", "Extend", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' An asset clash without BypassWarning ends the extension here, before any booking
                ' is inserted.
                Exit Sub
            Else
                ' Every other case arrives here, including an asset clash with BypassWarning set.
                ' The contact lookup only supplies the name shown in the prompts, and
                ' operator_name stays empty when no contact comes back.
                Dim opr As SupplierContact = SupplierContact.SelectSupplierContact(bookingInfo.SupplierContactID)
                If opr IsNot Nothing Then
                    operator_name = opr.ContactName
                End If
                If Not CheckAvailable Then
                    ' Answering No stops the whole extension. Answering Yes leads to a second
                    ' question whose answer only sets RemoveOperator; both answers set
                    ' CheckAvailable back to True so the copy loop runs.
                    If XtraMessageBox.Show("The operator(" + operator_name + ") is not available on all the date/s selected or is already booked to do a job! Do you wish to proceed?", "Confirm Extend", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        m_ExtendedDates = Nothing
                        Exit Sub
                    Else
                        If XtraMessageBox.Show("Do you want to remove operator(" + operator_name + ") from the original job?", "Remove Operator", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            RemoveOperator = True
                            CheckAvailable = True
                        Else
                            RemoveOperator = False
                            CheckAvailable = True
                        End If
                    End If
                End If
            End If
        End If

        ' Copies are made only when no clash remained or the user accepted it. RemoveOperator
        ' starts as True, so the operator-removal step below also runs when no clash was found at
        ' all.
        If CheckAvailable Then
            'Create a new booking
            Dim date_into_DayOfWeek As Date
            Dim date_into As Date
            Dim choice As Boolean
            Dim AskedNonWorkingDate As Boolean = False
            ' counter is fixed before the loop, but i is advanced inside it when non-working days
            ' are skipped, so one pass can use up several array entries.
            Dim counter As Integer = m_ExtendedDates.Length - 1
            For i = 0 To counter
                If i = 0 Then
                    date_into = m_ExtendedDates(i)
                    ' The non-working-day question is asked at most once per call. Yes books such
                    ' days anyway; No is remembered through choice, so later non-working days are
                    ' skipped without asking again.
                    While SystemSettingsExtended.CheckDayIsAvailable(date_into.DayOfWeek, bookingInfo.SiteAddressID) = False
                        'To be asked if non-working-days can be booked
                        If Not AskedNonWorkingDate Then
                            choice = (XtraMessageBox.Show("Do you really want to book the job on non-working day?", "Book job on non-working day",
                                                          MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                            AskedNonWorkingDate = True
                        End If
                        If choice Then
                            'Execute if non-working-days can be booked
                            Exit While
                        End If
                        'Ignore that one date then go to next date
                        i = i + 1
                        ' Skipping moves date_into to the next calendar day and uses up one array
                        ' entry. If that runs past the end of the array on the first date, the Sub
                        ' returns with nothing inserted. For example, with Sat, Sun, Mon, Tue,
                        ' where Sat and Sun are non-working and the answer is No, i goes from 0 to
                        ' 2 while date_into moves from Sat to Mon. Mon is booked, and the next
                        ' pass (i = 3) books Tue.
                        If i >= m_ExtendedDates.Length Then
                            Exit Sub
                        End If
                        'next date
                        date_into = date_into.AddDays(1)
                    End While
                    ' Holds the date actually booked on this pass; later entries equal to it are
                    ' not inserted again.
                    date_into_DayOfWeek = date_into
                Else
                    date_into = m_ExtendedDates(i)
                    ' An entry equal to the last booked date, which happens when skipping forward
                    ' already reached it, goes to Continue For so the date is not copied twice.
                    If date_into_DayOfWeek <> date_into Then
                        While SystemSettingsExtended.CheckDayIsAvailable(date_into.DayOfWeek, bookingInfo.SiteAddressID) = False
                            'To be asked if non-working-days can be booked
                            If Not AskedNonWorkingDate Then
                                choice = (XtraMessageBox.Show("Do you really want to book the job on non-working day?", "Book job on non-working day",
                                                              MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                                AskedNonWorkingDate = True
                            End If
                            If choice Then
                                'Execute if non-working-days can be booked
                                Exit While
                            End If
                            'Ignore that one date then go to next date
                            i = i + 1
                            If i >= m_ExtendedDates.Length Then
                                ' On later dates, running off the end of the array leaves only the
                                ' For loop, so copies already inserted on earlier passes stay in
                                ' place.
                                Exit For
                            End If
                            date_into = date_into.AddDays(1)
                        End While
                        date_into_DayOfWeek = date_into
                    Else
                        Continue For
                    End If
                End If

                Dim newBookingID As Integer = 0

                ' Each copy keeps the original's time of day on its new date; an original at
                ' 07:30:00 gives 07:30:00 on every extended day.
                Dim bookingTime As Date = New Date(date_into.Year, date_into.Month, date_into.Day, bookingInfo.BookingTime.Hour, bookingInfo.BookingTime.Minute, bookingInfo.BookingTime.Second)
                ' Most of the original's fields are copied. A few positions get blank strings, 0
                ' or False instead, so those values start fresh on the copy. The date goes in as a
                ' short-date string, and the steps below use newBookingID as the id of the copy.
                Dim success As Integer = Booking.InsertBooking(bookingInfo.DPICheck, bookingInfo.DPICertNumber, bookingInfo.CustomerID, bookingInfo.CustomerAbbreviation, bookingInfo.SupplierID, bookingInfo.SupplierContactID, "", bookingInfo.CustOrderNum, "", bookingTime,
                                                               FormatDateTime(date_into, DateFormat.ShortDate), bookingInfo.IsLot, bookingInfo.StreetNum, bookingInfo.StreetName, bookingInfo.StreetType, bookingInfo.Suburb, bookingInfo.State, bookingInfo.UBDRef, bookingInfo.CustomerContactID, bookingInfo.EstDuration, 0,
                                                               bookingInfo.PaymentTypeID, bookingInfo.PaymentNotes, bookingInfo.DumpSiteID, bookingInfo.SMSExtraInformation, bookingInfo.Notes, False, False, False, False,
                                                               bookingInfo.IsArchived, bookingInfo.SupplierMachineID, bookingInfo.RentalType, bookingInfo.WorkOrderNumber, bookingInfo.ToBeConfirmed, bookingInfo.RateTypeID, bookingInfo.Rate, bookingInfo.JobMode, bookingInfo.SiteAddressID, bookingInfo.ConfirmedHours, newBookingID, bookingInfo.isOverrideSupplierRate, bookingInfo.OverrideSupplierRate, bookingInfo.InternalJobNumber, bookingInfo.isSingleLine, bookingInfo.TransportationRequired, bookingInfo.CornerStreetType, bookingInfo.CornerStreetName, bookingInfo.hasCorner,
                                                               bookingInfo.CustJobNumber, bookingInfo.SalesPersonID, bookingInfo.MachineID, bookingInfo.DepotTime, "", bookingInfo.SiteAddressContactId, bookingInfo.isNightShift, bookingInfo.WeeklyCharge, bookingInfo.DailyCharge, bookingInfo.PaymentDays, GlobalApp.UsUserID, bookingInfo.MonthlyCharge)
                If Not success Then
                    'Save Reccuring Information
                    Dim recordBooking As DataSet = BookingRecurringExtended.GetRecurringBookingInfo(OldBookingID)
                    ' The series head defaults to the original booking id. When the original
                    ' already has recurring info, its FirstID is used instead, so every extension
                    ' links back to the same first booking.
                    Dim newRecurringBookingID As Integer = bookingInfo.BookingID
                    If recordBooking IsNot Nothing AndAlso recordBooking.Tables(0).Rows.Count <> 0 Then
                        newRecurringBookingID = CInt(recordBooking.Tables(0).Rows(0).Item("FirstID"))
                    End If
                    ' Links the new copy to the series head, then copies the original's custom
                    ' fields onto it; both helpers report their own errors and do not stop the
                    ' loop.
                    SaveRecurringBooking(newRecurringBookingID, newBookingID)

                    'Save Custom Information
                    SaveCustomFields(bookingInfo.BookingID, newBookingID)
                    If RemoveOperator = True Then
                        'Remove Operator from other bookings
                        If bookingInfo.SupplierContactID > 0 Then
                            ' Only operator bookings reach this point. Every booking the operator
                            ' has on the copy's date is fetched, and the copy itself is excluded
                            ' by id, so only the other jobs lose the operator.
                            Dim other_bookings As List(Of Booking) = SelectAllAsListBookingBySupplierContactAndDate(bookingInfo.SupplierContactID, date_into)
                            If other_bookings.Count <> 0 Then
                                For Each bk As Booking In other_bookings
                                    'Do remove job
                                    If bk.BookingID <> newBookingID Then
                                        'Remove Operator
                                        bk.BookingTime = New Date(bk.BookingDate.Year, bk.BookingDate.Month, bk.BookingDate.Day, bk.BookingTime.Hour, bk.BookingTime.Minute, bk.BookingTime.Second)
                                        ' Each other job is saved back with its time rebuilt on
                                        ' its own booking date and -1 in the supplier and contact
                                        ' positions and a few other slots. A nonzero return shows
                                        ' one message per failed job but does not stop the loop.
                                        Dim success2 As Integer = Booking.UpdateBooking(bk.BookingID, bk.DPICheck, bk.DPICertNumber, bk.CustomerID, bk.CustomerAbbreviation, -1, -1, bk.InvNum, bk.CustOrderNum, bk.DocketNum, bk.BookingTime, bk.BookingDate, bk.IsLot, bk.StreetNum, bk.StreetName, bk.StreetType, bk.Suburb, bk.State, bk.UBDRef, bk.CustomerContactID, bk.EstDuration, -1, bk.PaymentTypeID, "", -1, bk.SMSExtraInformation, bk.Notes, False, False, False, False, bk.IsArchived, bk.SupplierMachineID, bk.RentalType, bk.WorkOrderNumber, bk.ToBeConfirmed, bk.RateTypeID, bk.Rate, bk.JobMode, bk.SiteAddressID, bk.ConfirmedHours, bk.isOverrideSupplierRate, bk.OverrideSupplierRate, bk.InternalJobNumber, bk.isSingleLine, bk.TransportationRequired, bk.ModifiedNotes, bk.CornerStreetType, bk.CornerStreetName, bk.hasCorner, bk.CustJobNumber, bk.SalesPersonID, bk.DepotTime, bk.SiteAddressContactId, bk.MachineID, bk.isNightShift, bk.WorkDescription, bk.WeeklyCharge, bk.DailyCharge, bk.PaymentDays, GlobalApp.UsUserID, bk.MonthlyCharge)
                                        If success2 = 0 Then
                                            'pass
                                        Else
                                            XtraMessageBox.Show("Failed removing operator(" + operator_name + ") from original job!", "Remove Operator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End If
                                    End If
                                Next bk
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Inserts one recurring-link row: the first argument is the series head, the second is the new
    ''' booking, stamped with the current time and user. NewBookingRecurringId is not read after the
    ''' call. Errors are shown or logged but never raised, so ExtendJob carries on.
    ''' </summary>
    Public Shared Sub SaveRecurringBooking(ByVal BookingID As Integer, ByVal RecurringBookingID As Integer)
        Try
            Dim oTimeStamp As Byte() = New Byte() {}
            Dim NewBookingRecurringId As Integer
            Dim success As Integer = BookingRecurring.InsertBookingRecurring(BookingID, RecurringBookingID, Now(), GlobalApp.UsUserID, oTimeStamp, NewBookingRecurringId)
            ' A nonzero return code is taken as failure and shown to the user; the exception path
            ' is handled separately below.
            If success <> 0 Then
                XtraMessageBox.Show("Could not add recurring booking details to database.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            LogError.Write("System error adding recurring booking information to booking.", "Operation of adding recurring booking information to booking was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the old booking's custom fields onto the new one. Exit For stops after the first row,
    ''' so only one set is saved, and an empty result copies nothing. Exceptions are logged with a
    ''' user-facing message and are not rethrown.
    ''' </summary>
    Public Shared Sub SaveCustomFields(ByVal oldBookingID As Integer, ByVal BookingID As Integer)
        Try
            'Loads all custom fields from  old boking
            Using ds As DataSet = BookingCustomField.SelectAllBookingCustomField_By_BookingID(oldBookingID)
                If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                    For Each r As DataRow In ds.Tables(0).Rows()
                        'Add the custom fields from old booking to new booking
                        Dim obj As New BookingCustomField(r)
                        BookingCustomField.Save(BookingID, obj.CustomField1, obj.CustomField2, obj.CustomField3, obj.CustomField4, obj.CustomField5, obj.CustomField6, obj.CustomField7, obj.CustomField8, obj.CustomField9, obj.CustomField10)
                        Exit For
                    Next
                End If
            End Using
        Catch ex As Exception
            LogError.Write("System error adding custom fields to booking.", "Operation of adding custom fields to booking was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the procedure yields no table or no rows, so callers must test for
    ''' Nothing rather than for an empty table. A thread abort also returns Nothing without logging;
    ''' any other error is logged first.
    ''' </summary>
    Public Shared Function SelectAllDetailsWithCompletionPercentage(ByVal BookingID As Integer) As DataSet
        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingID

        Try

            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_CompletedPercent", prams)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Return Nothing

        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Uses the same empty-result and error handling as the completion query. All six filters are
    ''' sent as Int values, so what a value such as 0 means for a filter is decided by the
    ''' procedure.
    ''' </summary>
    Public Shared Function SelectDataForRentalView(ByVal BookingID As Integer, ByVal CustomerID As Integer, ByVal AssetID As Integer, ByVal JobStatus As Integer, ByVal OffHireStatus As Integer, ByVal SiteAddressID As Integer) As DataSet
        Dim prams(5) As SqlParameter

        prams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingID

        prams(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = CustomerID

        prams(2) = New SqlParameter("@AssetID", SqlDbType.Int, 4)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = AssetID

        prams(3) = New SqlParameter("@JobStatus", SqlDbType.Int, 4)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = JobStatus

        prams(4) = New SqlParameter("@OffHireStatus", SqlDbType.Int, 4)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = OffHireStatus

        prams(5) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = SiteAddressID

        Try

            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_RentalView", prams)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Return Nothing

        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing

        End Try
    End Function


    ''' <summary>
    ''' For the grid form
    ''' </summary>
    Public Shared Function SelectDataForRentalView2015(ByVal CustomerID As Integer, ByVal SiteAddressID As Integer) As DataSet
        ' Unlike the other rental view query, an empty result is returned as it is rather than as
        ' Nothing; only an exception gives Nothing.
        Dim prams(1) As SqlParameter

        prams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = CustomerID

        prams(1) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = SiteAddressID

        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_RentalView2015", prams)
                Return ds
            End Using
        Catch ex As Threading.ThreadAbortException
            Return Nothing
        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Optimized update seperated from normal update to avoid unwanted impact
    ''' </summary>
    Public Shared Function UpdateBookingNote(ByVal BookingID As Integer, ByVal notes As String, ByVal userId As Integer) As Boolean
        ' Notes go as VarChar with size 0, so the provider takes the size from the text. A failed
        ' update is logged and returns False rather than throwing.
        Dim prams(2) As SqlParameter
        prams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingID

        prams(1) = New SqlParameter("@Notes", SqlDbType.VarChar, 0)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = notes

        prams(2) = New SqlParameter("@userId", SqlDbType.Int)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = userId

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, System.Data.CommandType.StoredProcedure, "Booking_Update_Note", prams)
            Return True
        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Update Rate and Rate Type
    ''' </summary>
    Public Shared Function updateBookingRate(ByVal BookingID As Integer, ByVal rateType As Integer, ByVal rate As Decimal, ByVal userId As Integer, ByVal recordType As Integer) As Boolean
        ' There is no error handling here: an exception from the procedure reaches the caller, and
        ' True is returned whenever the call completes.
        Dim prams(4) As SqlParameter
        prams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingID

        prams(1) = New SqlParameter("@rateType", SqlDbType.Int)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = rateType

        prams(2) = New SqlParameter("@rate", SqlDbType.Decimal)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = rate

        prams(3) = New SqlParameter("@userId", SqlDbType.Int)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = userId

        prams(4) = New SqlParameter("@recordType", SqlDbType.Int)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = recordType

        SqlHelper.ExecuteNonQuery(ConnectionString, System.Data.CommandType.StoredProcedure, "spUpdateBookingRate", prams)
        Return True
    End Function

    ''' <summary>
    ''' Adds bulk note to jobs
    ''' </summary>
    ''' <param name="BookingIDs">comma seporated Job IDs (XX,XX,XX,XX)</param>
    ''' <param name="NewNotes">New Note text</param>
    ''' <param name="shouldGetNote">boolean except one single Note for different jobs ---- true= each job has thier own Note </param>
    Public Shared Sub UpdateBookingNote_Bulk(ByVal BookingIDs As String, ByVal NewNotes As String, ByVal shouldGetNote As Boolean, ByVal userId As Integer)
        ' All ids travel in one VarChar parameter, so the whole bulk change is a single procedure
        ' call. The user id goes with it, and exceptions are not caught here.
        Dim prams(3) As SqlParameter
        prams(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = BookingIDs

        prams(1) = New SqlParameter("@NewNotes", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = NewNotes

        prams(2) = New SqlParameter("@shouldGetNote", SqlDbType.Bit)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = shouldGetNote


        prams(3) = New SqlParameter("@userId", SqlDbType.Int)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBulkUpdateBookingNote", prams)

    End Sub


End Class
End Namespace
