' Wraps SQL Server stored procedures and short parameterised queries that copy, extend, allocate
' and update bookings and their job queues, plus small single-field booking lookups. Every method
' is Shared and keeps no state. Each one builds a SqlParameter array and makes its own call
' through SqlHelper against Utils.ConnectionString, then returns whatever the database yields.
' Most write methods catch any exception, log its message and stack trace through Write, and then
' return nothing, False or Nothing, so the caller never sees the exception. Most lookups have no
' Try, so their database errors reach the caller.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors.LogError
Namespace DAL
Partial Public Class BookingExtended

    ''' <summary>
    ''' Copies the remaining fields of one booking onto another through the
    ''' DuplicateBooking_OtherFields procedure. The mode is passed through as text and copyNotes as
    ''' a bit. Errors are logged and swallowed, so the caller cannot tell whether the copy happened.
    ''' </summary>
    Public Shared Sub DuplicateBooking_OtherFields(OldBookingID As Int64, NewBookingID As Int64, userid As Integer, mode As String, copyNotes As Boolean)
        Try

            ' In VB the array bound is the highest index, so params(4) holds five parameters at
            ' indexes 0 to 4. Adding a parameter means raising the bound as well as filling the
            ' new slot.
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@OldBookingID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = OldBookingID

            params(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = NewBookingID

            params(2) = New SqlParameter("@User", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = userid

            params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = mode

            params(4) = New SqlParameter("@copyNotes", SqlDbType.Bit)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = copyNotes

            ' ExecuteNonQuery's affected-row count is discarded, so nothing about the outcome
            ' reaches the caller.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "DuplicateBooking_OtherFields", params)
        Catch exp As Exception
            ' Logging is the only trace of a failure. The message and stack trace are joined with
            ' a line break and written together with the exception object.
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub
    ''' <summary>
    ''' Runs spAdd2Job with the old booking, the new booking and the acting user. As in the method
    ''' above, failures are only logged and the caller gets no signal.
    ''' </summary>
    Public Shared Sub Add2Job(OldBookingID As Int64, NewBookingID As Int64, userid As Integer)
        Try

            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@OldBookingID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = OldBookingID

            params(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = NewBookingID

            params(2) = New SqlParameter("@User", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = userid


            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spAdd2Job", params)
        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the work-completed flag of one booking. Returns True when the procedure call completes,
    ''' or False after logging any exception it raised.
    ''' </summary>
    Public Shared Function UpdateWorkCompletedState(BookingID As Int32, completedState As Boolean, userId As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        params(1) = New SqlParameter("@WorkCompleted", SqlDbType.Bit, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = completedState
        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        ' Only the database call sits inside the Try; building the parameters above is not
        ' guarded.
        Try

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_WorkCompleted", params)

            Return True
        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Hands the first booking id, a from/to date range, the acting user and a non-working-day flag
    ''' to save_JobQueue. The method returns nothing, and any failure is only logged.
    ''' </summary>
    Public Shared Sub save_JobQueue(FirstBookingId As Long, ExtendFromDate As DateTime, ExtendToDate As DateTime, userId As Integer, bookJobOnNonWorkingDay As Boolean)
        Dim params(4) As SqlParameter

        ' The Long id is sent as an Int parameter. The size argument of 0 has no effect on a
        ' fixed-size type such as Int.
        params(0) = New SqlParameter("@FirstBookingId", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FirstBookingId

        params(1) = New SqlParameter("@ExtendFromDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ExtendFromDate

        params(2) = New SqlParameter("@ExtendToDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ExtendToDate

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        params(4) = New SqlParameter("@bookJobOnNonWorkingDay", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = bookJobOnNonWorkingDay

        Try
            ' The procedure's result is ignored; completion without an exception is the only
            ' outcome.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_JobQueue", params)

        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub
    ''' <summary>
    ''' Applies changes from one booking to another through save_UpdateJobQueue, with UpdateFields
    ''' sent as a single text value. The three optional flags default to False, so a caller that
    ''' uses the six-argument form sends 0 for copyFile, RemoveOldBookingFromSupplierContact and
    ''' RecurringUpdate.
    ''' </summary>
    Public Shared Sub save_UpdateJobQueue(FromBookingId As Long, ToBookingId As Long, userId As Integer, copyDocket As Boolean, copyInvoice As Boolean, UpdateFields As String, Optional copyFile As Boolean = False, Optional RemoveOldBookingFromSupplierContact As Boolean = False, Optional RecurringUpdate As Boolean = False)
        Dim params(8) As SqlParameter

        ' Unlike the earlier methods, booking ids here are sent as BigInt, which matches the Long
        ' arguments.
        params(0) = New SqlParameter("@FromBookingId", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromBookingId

        params(1) = New SqlParameter("@ToBookingId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToBookingId

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        params(3) = New SqlParameter("@copyDocket", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = copyDocket

        params(4) = New SqlParameter("@copyInvoice", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = copyInvoice

        params(5) = New SqlParameter("@UpdateFields", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UpdateFields

        params(6) = New SqlParameter("@copyFile", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = copyFile

        params(7) = New SqlParameter("@RemoveOldBookingFromSupplierContact", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = RemoveOldBookingFromSupplierContact

        params(8) = New SqlParameter("@RecurringUpdate", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = RecurringUpdate

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_UpdateJobQueue", params)

        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Works like save_UpdateJobQueue, but many target bookings are packed into one string that the
    ''' bulk procedure receives in place of a single ToBookingId. The other eight parameters are
    ''' identical, so a change to one method usually belongs in both.
    ''' </summary>
    Public Shared Sub save_UpdateJobQueue_bulk(FromBookingId As Long, ToBookingIds As String, userId As Integer, copyDocket As Boolean, copyInvoice As Boolean, UpdateFields As String, Optional copyFile As Boolean = False, Optional RemoveOldBookingFromSupplierContact As Boolean = False, Optional RecurringUpdate As Boolean = False)
        Dim params(8) As SqlParameter

        params(0) = New SqlParameter("@FromBookingId", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromBookingId

        ' The target list is declared VarChar with a size of 4000. The separator format of the
        ' list is whatever save_UpdateJobQueue_bulk parses.
        params(1) = New SqlParameter("@ToBookingIds", SqlDbType.VarChar, 4000)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToBookingIds

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        params(3) = New SqlParameter("@copyDocket", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = copyDocket

        params(4) = New SqlParameter("@copyInvoice", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = copyInvoice

        params(5) = New SqlParameter("@UpdateFields", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UpdateFields

        params(6) = New SqlParameter("@copyFile", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = copyFile

        params(7) = New SqlParameter("@RemoveOldBookingFromSupplierContact", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = RemoveOldBookingFromSupplierContact

        params(8) = New SqlParameter("@RecurringUpdate", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = RecurringUpdate

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_UpdateJobQueue_bulk", params)

        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Allocates a set of bookings, passed as one string, to a machine, supplier, supplier machine
    ''' and supplier contact in a single call to save_JobAllocateQueue. The call also carries the
    ''' rental type, the subcontractor and operator-notification flags, and a master queue id.
    ''' </summary>
    Public Shared Sub save_JobAllocateQueue(BookingIds As String, MachineID As Int64, supplierID As Int64, supplierMachineID As Int64, supplierContactID As Int64, rentalType As Integer, isSubContractor As Boolean, isNotifyOperator As Boolean, userId As Integer, MasterQueueId As Int64)
        Dim params(9) As SqlParameter

        ' A size of 0 on a VarChar input parameter leaves SqlClient to infer the length from the
        ' value.
        params(0) = New SqlParameter("@BookingIds", SqlDbType.VarChar, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds


        params(1) = New SqlParameter("@supplierID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = supplierID

        params(2) = New SqlParameter("@supplierMachineID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = supplierMachineID

        params(3) = New SqlParameter("@supplierContactID", SqlDbType.BigInt)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = supplierContactID

        ' rentalType is declared SmallInt, so its value must fit in -32768 to 32767 for the call
        ' to succeed.
        params(4) = New SqlParameter("@rentalType", SqlDbType.SmallInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = rentalType

        params(5) = New SqlParameter("@isSubContractor", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = isSubContractor

        params(6) = New SqlParameter("@isNotifyOperator", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = isNotifyOperator

        params(7) = New SqlParameter("@userId", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = userId

        ' MachineID is added after userId although it is the second argument. Stored procedure
        ' parameters are bound by name, so their position in the array does not matter.
        params(8) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = MachineID

        params(9) = New SqlParameter("@MasterQueueId", SqlDbType.BigInt)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = MasterQueueId

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_JobAllocateQueue", params)

        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the "d" column of the first row from Booking_GetLastBookingDate. Date.MinValue
    ''' stands for every failure: no DataSet, no table, no row, a thread abort or any other
    ''' exception. Callers should compare the result with Date.MinValue rather than expect an
    ''' exception.
    ''' </summary>
    Public Shared Function Booking_GetLastBookingDate(BookingID As Integer) As DateTime

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        Try

            Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_GetLastBookingDate", params)
            ' The checks run in this order so each one is only evaluated after the previous one
            ' passed. For example, an empty result set gives Tables.Count 1 and Rows.Count 0, so
            ' the third branch returns MinValue.
            If result Is Nothing Then
                Return Date.MinValue
            ElseIf result.Tables.Count < 1 Then
                Return Date.MinValue
            ElseIf result.Tables(0).Rows.Count < 1 Then
                Return Date.MinValue
            Else

                ' The Object cell is converted to DateTime on return. If that conversion throws,
                ' the general Catch below logs the exception and MinValue is returned.
                Return result.Tables(0).Rows(0)("d")

            End If
        Catch ex1 As Threading.ThreadAbortException

            ' A thread abort is not logged; it only yields MinValue.
            Return Date.MinValue
        Catch exv As Exception
            Write(exv.Message & vbCrLf & exv.StackTrace, exv)
            Return Date.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Looks up contacts by mobile number through spContactSeach and returns the first table. There
    ''' is no Try, so database errors and a missing result table reach the caller as exceptions.
    ''' </summary>
    Public Shared Function SearchContacts(mobile As String) As DataTable

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@Mobile", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mobile

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spContactSeach", params)
        Return result.Tables(0)
    End Function

    Public Shared Function Booking_Notes(BookingID As Integer) As String
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "job_notes"

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)
        If result.Tables.Count > 0 Then
            If result.Tables(0).Rows.Count > 0 Then
                ' ToString turns a database null into an empty string. A booking without notes and
                ' a missing booking therefore both give "".
                Return result.Tables(0).Rows(0).Item("notes").ToString

            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Returns a booking's SMS extra information through an inline parameterised query. ISNULL maps
    ''' a null column to '', so the result is "" both for an empty field and for an unknown booking
    ''' id.
    ''' </summary>
    Public Shared Function Booking_SMSNotes(BookingID As Integer) As String
        ' The NOLOCK hint lets the read proceed without waiting on locks held by other
        ' transactions.
        Dim strSql = "select isnull(SMSExtraInformation,'') as SMSExtraInformation from Booking (nolock) where BookingID=@BookingID"
        Dim idParam As New SqlParameter("@BookingID", SqlDbType.Int)
        idParam.Value = BookingID
        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, idParam)
        If result.Tables(0).Rows.Count > 0 Then
            Return result.Tables(0).Rows(0).Item("SMSExtraInformation").ToString
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Returns the booking time of one booking, or Nothing when the id matches no row. The Object
    ''' cell is converted to the nullable return type.
    ''' </summary>
    Public Shared Function Booking_BookingTime(BookingID As Integer) As DateTime?
        Dim strSql = "select BookingTime from Booking (nolock) where BookingID=@BookingID"
        Dim idParam As New SqlParameter("@BookingID", SqlDbType.Int)
        idParam.Value = BookingID
        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, idParam)
        If result.Tables(0).Rows.Count > 0 Then
            Return result.Tables(0).Rows(0).Item("BookingTime")
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Follows the same pattern as Booking_BookingTime, for the BookingDate column.
    ''' </summary>
    Public Shared Function Booking_BookingDate(BookingID As Integer) As DateTime?
        Dim strSql = "select BookingDate from Booking (nolock) where BookingID=@BookingID"
        Dim idParam As New SqlParameter("@BookingID", SqlDbType.Int)
        idParam.Value = BookingID
        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, idParam)
        If result.Tables(0).Rows.Count > 0 Then
            Return result.Tables(0).Rows(0).Item("BookingDate")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the booking's machine id. ISNULL makes a booking with no machine read as 1. Nothing
    ''' returned for a missing booking becomes 0 in an Integer, so 1 and 0 tell the two cases apart.
    ''' </summary>
    Public Shared Function Booking_MachineId(BookingID As Integer) As Integer
        Dim strSql = "select isnull(MachineID,1) as MachineID from Booking (nolock) where BookingID=@BookingID"
        Dim idParam As New SqlParameter("@BookingID", SqlDbType.Int)
        idParam.Value = BookingID
        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, idParam)
        If result.Tables(0).Rows.Count > 0 Then
            Return result.Tables(0).Rows(0).Item("MachineID")
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Writes a customer order number for a booking through Booking_CrossUpdateCustOrderNumber.
    ''' Returns True, or False after logging any exception.
    ''' </summary>
    Public Shared Function Booking_CrossUpdateCustOrderNumber(BookingID As Integer, OrderNumber As String) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        ' Declared NVarChar with a size of 255, so the order number is sent as Unicode text of up
        ' to that length.
        params(1) = New SqlParameter("@CustOrderNumber", SqlDbType.NVarChar, 255)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = OrderNumber

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_CrossUpdateCustOrderNumber", params)
            Return True
        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fetches the data for a customer email through spBookingScreen in "email_customer" mode and
    ''' returns the first table. There is no Try, so database errors reach the caller.
    ''' </summary>
    Public Shared Function getEmailForCustomerEmail(bookingId As Integer) As DataTable


        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "email_customer"

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)

        Return result.Tables(0)
    End Function
    Public Shared Function translate_SubContractorInvoice(bookingId As Integer, InvoiceId As Integer) As DataTable


        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = InvoiceId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "translate_SubContractorInvoice"

        params(2) = New SqlParameter("@bookingId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = bookingId

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)

        Return result.Tables(0)
    End Function

    ''' <summary>
    ''' Sets or clears the not-chargeable flag on a list of bookings sent as one string, and returns
    ''' the procedure's first table. On any exception it logs and returns Nothing, so callers must
    ''' test for Nothing before using the table.
    ''' </summary>
    Public Shared Function UpdateToBeChargeable(BookingIDs As String, isNotChargeable As Boolean, userid As Integer) As DataTable

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs
        params(1) = New SqlParameter("@isNotChargeable", SqlDbType.Bit, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = isNotChargeable
        params(2) = New SqlParameter("@UserID", SqlDbType.Int, userid)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userid
        Try

            ' Only Tables(0) is returned; any further result sets from the procedure are dropped.
            Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_isNotChargeable", params)


            Return result.Tables(0)
        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)

            Return Nothing
        End Try
    End Function
    Public Shared Function UpdateStartOnSite(BookingIDs As String, StartOnsite As Boolean, userid As Integer) As DataTable

        Dim params(3) As SqlParameter
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs
        params(1) = New SqlParameter("@StartOnsite", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = StartOnsite
        params(2) = New SqlParameter("@UserID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userid

        params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "change_StartOnsite"

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)

        Return result.Tables(0)
    End Function

    ''' <summary>
    ''' Does for the to-be-confirmed flag what UpdateToBeChargeable does for the chargeable flag. It
    ''' takes the same three inputs, returns the same first table, and returns Nothing after a
    ''' logged failure.
    ''' </summary>
    Public Shared Function UpdateToBeConfirmedStates(BookingIDs As String, toBeConfirmed As Boolean, userid As Integer) As DataTable

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs
        params(1) = New SqlParameter("@ToBeConfirmed", SqlDbType.Bit, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = toBeConfirmed
        params(2) = New SqlParameter("@UserID", SqlDbType.Int, userid)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userid
        Try

            Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_ToBeConfirmed", params)


            Return result.Tables(0)
        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sends one archive date and the acting user to Booking_Update_SetArchiveDate. No booking id
    ''' is passed, so this method does not limit the call to any one booking. Returns True, or False
    ''' after logging an exception.
    ''' </summary>
    Public Shared Function SetArchiveDate(ArchiveDate As DateTime, userId As Integer) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@ArchiveDate", SqlDbType.DateTime, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ArchiveDate

        params(1) = New SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userId

        Try
            ' True only means the procedure ran without raising an error; the number of rows it
            ' changed is not checked.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_Update_SetArchiveDate", params)
            Return True

        Catch exp As Exception
            Write(exp.Message & vbCrLf & exp.StackTrace, exp)
            Return False
        End Try
    End Function


End Class

End Namespace
