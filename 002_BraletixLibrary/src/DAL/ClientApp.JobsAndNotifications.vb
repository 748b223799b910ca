' Wraps a set of stored procedures for bookings, job requests, operator notifications, dockets,
' pre-start checks and images in shared methods. Each method builds its own array of input
' SqlParameter objects and runs one procedure through SqlHelper against Utils.ConnectionString.
' Calls share no state and need no particular order. The date filters treat the default Date value
' as "no filter" and send DBNull instead. Methods report failure in different ways: some log and
' return Nothing, some return False or 0 without logging, and others rethrow, so each caller must
' handle the contract of the method it uses.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class ClientApp


    ''' <summary>
    ''' Runs spCreatePrestartNotification for one booking and returns nothing. Any exception is
    ''' logged and swallowed, so the caller cannot tell whether the notification was created.
    ''' </summary>
    Public Shared Sub createPreStartNotification(BookingID As Long)
        Try
            Dim array_sqlParam(0) As SqlParameter
            ' The Long argument goes into an Int parameter. A BookingID outside the Int32 range
            ' cannot be converted when the command runs, and that exception ends up in the catch
            ' below rather than reaching the caller.
            array_sqlParam(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = BookingID

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCreatePrestartNotification", array_sqlParam)

        Catch ex As Exception
            ' Logs the message, a line break and the stack trace as one text, and also passes the
            ' exception object to the logger.
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the bookings that match up to four ID filters and an optional date range. The result
    ''' is Nothing both when no row matches and when the query fails, so callers cannot tell an
    ''' empty result from an error.
    ''' </summary>
    Public Shared Function SelectAllBookingByDifferentFilters(CustomerID As Integer, SupplierID As Integer, SupplierContactID As Integer, MachineID As Integer, DateFrom As Date, DateTo As Date) As DataSet
        Dim array_sqlParam(5) As SqlParameter
        ' The size of 0 has no effect on a fixed-length Int parameter. How a zero ID is handled as
        ' a filter is decided by the stored procedure, not here.
        array_sqlParam(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = CustomerID
        array_sqlParam(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        array_sqlParam(1).Direction = ParameterDirection.Input
        array_sqlParam(1).Value = SupplierID
        array_sqlParam(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        array_sqlParam(2).Direction = ParameterDirection.Input
        array_sqlParam(2).Value = SupplierContactID
        array_sqlParam(3) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        array_sqlParam(3).Direction = ParameterDirection.Input
        array_sqlParam(3).Value = MachineID
        array_sqlParam(4) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
        array_sqlParam(4).Direction = ParameterDirection.Input
        ' A Date that was never set equals #12:00:00 AM#, which in VB is midnight of 1 January in
        ' year 1, the default Date. In that case the procedure gets NULL instead of a date. For
        ' example, DateFrom = Nothing sends DBNull, while DateFrom = 5 March at 00:00 is a
        ' different value and is sent as is.
        If (DateFrom.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(4).Value = DBNull.Value
        Else
            array_sqlParam(4).Value = DateFrom
        End If
        array_sqlParam(5) = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
        array_sqlParam(5).Direction = ParameterDirection.Input
        ' Same default-Date-to-NULL rule as DateFrom, so either end of the range can be left open
        ' on its own.
        If (DateTo.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(5).Value = DBNull.Value
        Else
            array_sqlParam(5).Value = DateTo
        End If

        Dim li_ds As DataSet
        Try
            ' Only this call sits inside the Try. Building the parameters above cannot fail on
            ' these value types.
            li_ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDifferentFiltersWeb", array_sqlParam)
            ' All three checks map to Nothing: no DataSet, no table, or an empty first table. A
            ' non-Nothing return therefore always has at least one row in Tables(0), and callers
            ' can read row 0 without checking again.
            If li_ds Is Nothing Then
                Return Nothing
            ElseIf li_ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf li_ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return li_ds
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists the job requests for one contact, with the same optional date range and the same
    ''' Nothing-on-empty-or-error contract as the booking search.
    ''' </summary>
    Public Shared Function GetJobRequestsFromPortal(ContactID As Integer, DateFrom As Date, DateTo As Date) As DataSet
        Dim array_sqlParam(2) As SqlParameter
        array_sqlParam(0) = New SqlParameter("@ContactID", System.Data.SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = ContactID
        array_sqlParam(1) = New SqlParameter("@DateFrom", System.Data.SqlDbType.DateTime, 0)
        array_sqlParam(1).Direction = ParameterDirection.Input
        ' The default Date becomes NULL, so callers can omit either end of the range by passing
        ' Nothing.
        If (DateFrom.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(1).Value = DBNull.Value
        Else
            array_sqlParam(1).Value = DateFrom
        End If
        array_sqlParam(2) = New SqlParameter("@DateTo", System.Data.SqlDbType.DateTime, 0)
        array_sqlParam(2).Direction = ParameterDirection.Input
        If (DateTo.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(2).Value = DBNull.Value
        Else
            array_sqlParam(2).Value = DateTo
        End If
        Dim li_ds As DataSet
        Try
            li_ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobRequestsByContactID", array_sqlParam)
            If li_ds Is Nothing Then
                Return Nothing
            ElseIf li_ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf li_ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return li_ds
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads one job request. A caller that gets a result can rely on Tables(0) having at least one
    ''' row. An unknown ID and a failed query both give Nothing.
    ''' </summary>
    Public Shared Function GetJobRequestByID(JobRequestID As Integer) As DataSet
        Dim array_sqlParam(0) As SqlParameter
        array_sqlParam(0) = New SqlParameter("@JobRequestID", System.Data.SqlDbType.Int, 0)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = JobRequestID

        Dim li_ds As DataSet
        Try
            li_ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobRequestByID", array_sqlParam)
            If li_ds Is Nothing Then
                Return Nothing
            ElseIf li_ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf li_ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return li_ds
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the procedure runs without an exception, even if no row had that ID,
    ''' because the affected-row count is not checked. Errors are logged and give False.
    ''' </summary>
    Public Shared Function RemoveJobRequestByID(JobRequestID As Integer) As Boolean
        Dim array_sqlParam(0) As SqlParameter
        array_sqlParam(0) = New SqlParameter("@JobRequestID", System.Data.SqlDbType.Int, 0)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = JobRequestID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemoveJobRequestByID", array_sqlParam)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the same filter set as SelectAllBookingByDifferentFilters but calls
    ''' web_GetJobsForOperator. The default-Date-to-NULL rule and the Nothing-on-empty rule are the
    ''' same.
    ''' </summary>
    Public Shared Function GetJobsForOperator(CustomerID As Integer, SupplierID As Integer, SupplierContactID As Integer, MachineID As Integer, DateFrom As Date, DateTo As Date) As DataSet
        Dim array_sqlParam(5) As SqlParameter
        array_sqlParam(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = CustomerID
        array_sqlParam(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        array_sqlParam(1).Direction = ParameterDirection.Input
        array_sqlParam(1).Value = SupplierID
        array_sqlParam(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        array_sqlParam(2).Direction = ParameterDirection.Input
        array_sqlParam(2).Value = SupplierContactID
        array_sqlParam(3) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        array_sqlParam(3).Direction = ParameterDirection.Input
        array_sqlParam(3).Value = MachineID
        array_sqlParam(4) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
        array_sqlParam(4).Direction = ParameterDirection.Input
        If (DateFrom.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(4).Value = DBNull.Value
        Else
            array_sqlParam(4).Value = DateFrom
        End If
        array_sqlParam(5) = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
        array_sqlParam(5).Direction = ParameterDirection.Input
        If (DateTo.CompareTo(#12:00:00 AM#)) = 0 Then
            array_sqlParam(5).Value = DBNull.Value
        Else
            array_sqlParam(5).Value = DateTo
        End If

        Dim li_ds As DataSet
        Try
            li_ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobsForOperator", array_sqlParam)
            If li_ds Is Nothing Then
                Return Nothing
            ElseIf li_ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf li_ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return li_ds
            End If
        Catch ex As Exception
            ' Before the exception is logged, writes a context line with the operator contact ID
            ' and the two dates as they were passed. Unset dates appear here as the default Date
            ' text, not as NULL.
            Errors.LogError.Write("GetJobsForOperator :: " & SupplierContactID.ToString & " :: DATE FROM : " & DateFrom.ToString & " :: DATE TO : " & DateTo.ToString)
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets a booking's job number. True only means the procedure did not throw. Exceptions give
    ''' False and are not logged.
    ''' </summary>
    Public Shared Function UpdateBookingJobNumber(JobNumber As String, BookingID As Integer) As Boolean
        Dim array_sqlParam(1) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = BookingID
        ' The Size of 20 limits the VarChar value sent to the procedure to 20 characters.
        array_sqlParam(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar, 20)
        array_sqlParam(1).Direction = ParameterDirection.Input
        array_sqlParam(1).Value = JobNumber

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_BookingUpdateJobNumber", array_sqlParam)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Archives one notification, identified by its BookingSMSID. Returns False on any exception
    ''' without logging it, so the reason for a failure is lost.
    ''' </summary>
    Public Shared Function ArchiveNotificationByID(BookingSMSID As Integer) As Boolean
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@BookingSMSID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = BookingSMSID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ArchiveNotificationByID", array_sqlParam)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records a reply text against one notification. Returns True on success and False, unlogged,
    ''' on any exception.
    ''' </summary>
    Public Shared Function ConfirmMessage(BookingSMSID As Integer, ReplyMessage As String) As Boolean
        Dim array_sqlParam(1) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@BookingSMSID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = BookingSMSID
        ' No size is given, so SqlClient takes the parameter size from the length of the string
        ' passed in.
        array_sqlParam(1) = New SqlParameter("@ReplyMessage", SqlDbType.NVarChar)
        array_sqlParam(1).Direction = ParameterDirection.Input
        array_sqlParam(1).Value = ReplyMessage

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ConfirmMessage", array_sqlParam)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the notification-count reset for one operator. It pairs with
    ''' GetNotificationCountByOperatorID, which reads the count that this method resets.
    ''' </summary>
    Public Shared Function ResetCountByOperatorID(SupplierContactID As Integer) As Boolean
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = SupplierContactID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ResetNotificationCountByOperatorID", array_sqlParam)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row from web_CheckWebDocketSubmission, converted
    ''' implicitly to Integer.
    ''' </summary>
    Public Shared Function CheckWebDocketSubmission(JobID As Integer) As Integer
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@JobID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = JobID

        Try
            ' If the result has no table or no row, or the cell is DBNull or cannot be converted,
            ' the exception is caught and 0 is returned. So 0 can mean either a real zero or no
            ' answer.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_CheckWebDocketSubmission", array_sqlParam).Tables(0).Rows(0)(0)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads the notification count for an operator from the first cell of the result. As in
    ''' CheckWebDocketSubmission, a missing row, a NULL or any error comes back as 0.
    ''' </summary>
    Public Shared Function GetNotificationCountByOperatorID(SupplierContactID As Integer) As Integer
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = SupplierContactID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetNotificationCountByOperatorID", array_sqlParam).Tables(0).Rows(0)(0)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw DataSet for a job with no empty-result check, so callers may get tables with
    ''' zero rows. Errors are rethrown to the caller.
    ''' </summary>
    Public Shared Function GetWHSList(JobID As Integer) As DataSet
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@JobID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = JobID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetWHSList", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Gets one operator's dockets for a date. Unlike the filtered searches, JobDate is sent as is
    ''' and never mapped to NULL.
    ''' </summary>
    Public Shared Function GetDocketsByOperator(SupplierContactID As Integer, JobDate As Date) As DataSet
        Dim array_sqlParam(1) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = SupplierContactID
        array_sqlParam(1) = New SqlParameter("@DocketDate", SqlDbType.DateTime)
        array_sqlParam(1).Direction = ParameterDirection.Input
        ' SQL DateTime starts in the year 1753. An unset Date (year 1) is outside that range, so
        ' it fails when the command runs and the error reaches the caller through the rethrow
        ' below.
        array_sqlParam(1).Value = JobDate

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetDocketsByOperator", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the operator's notifications as the procedure's raw DataSet, with no row check.
    ''' Exceptions go to the caller.
    ''' </summary>
    Public Shared Function GetNotificationsByOperatorID(SupplierContactID As Integer) As DataSet
        Dim array_sqlParam(0) As SqlParameter

        array_sqlParam(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        array_sqlParam(0).Direction = ParameterDirection.Input
        array_sqlParam(0).Value = SupplierContactID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetNotificationsByOperatorID", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves an operator's profile fields. Every value, including the date of birth and the
    ''' signature, goes in as NVarChar with its size taken from the string. Errors are rethrown.
    ''' </summary>
    Public Shared Sub SaveOperatorProfile(suppliercontactid As Integer, fullname As String, address As String, dob As String, signature As String)
        Try
            Dim array_sqlParam(4) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = suppliercontactid
            array_sqlParam(1) = New SqlParameter("@FullName", SqlDbType.NVarChar)
            array_sqlParam(1).Direction = ParameterDirection.Input
            array_sqlParam(1).Value = fullname
            array_sqlParam(2) = New SqlParameter("@Address", SqlDbType.NVarChar)
            array_sqlParam(2).Direction = ParameterDirection.Input
            array_sqlParam(2).Value = address
            array_sqlParam(3) = New SqlParameter("@DOB", SqlDbType.NVarChar)
            array_sqlParam(3).Direction = ParameterDirection.Input
            ' The date of birth is passed as text, so this method does not parse or check its
            ' format.
            array_sqlParam(3).Value = dob
            array_sqlParam(4) = New SqlParameter("@Signature", SqlDbType.NVarChar)
            array_sqlParam(4).Direction = ParameterDirection.Input
            array_sqlParam(4).Value = signature

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_UpdateProfile", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a customer contact by running web_InsertCustomerContact. Returns True if no
    ''' exception occurred and False otherwise, with nothing logged.
    ''' </summary>
    Public Shared Function SaveCustomerContact(ContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String) As Boolean
        Try
            Dim array_sqlParam(4) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@ContactID", SqlDbType.Int)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = ContactID
            array_sqlParam(1) = New SqlParameter("@ContactName", SqlDbType.NVarChar)
            array_sqlParam(1).Direction = ParameterDirection.Input
            array_sqlParam(1).Value = ContactName
            array_sqlParam(2) = New SqlParameter("@ContactNumber", SqlDbType.NVarChar)
            array_sqlParam(2).Direction = ParameterDirection.Input
            array_sqlParam(2).Value = ContactNumber
            array_sqlParam(3) = New SqlParameter("@Email", SqlDbType.NVarChar)
            array_sqlParam(3).Direction = ParameterDirection.Input
            array_sqlParam(3).Value = Email
            array_sqlParam(4) = New SqlParameter("@Position", SqlDbType.NVarChar)
            array_sqlParam(4).Direction = ParameterDirection.Input
            array_sqlParam(4).Value = Position

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_InsertCustomerContact", array_sqlParam)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores an image string against a job. JobID goes in as BigInt here, while most other JobID
    ''' parameters in this class use Int. Exceptions are rethrown.
    ''' </summary>
    Public Shared Sub SavePreStartImage(JobID As Long, ImageString As String)
        Try
            Dim array_sqlParam(1) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = JobID
            array_sqlParam(1) = New SqlParameter("@ImageString", SqlDbType.NVarChar)
            array_sqlParam(1).Direction = ParameterDirection.Input
            ' The whole image text goes in one NVarChar parameter whose size comes from the
            ' string. Large images therefore travel as one large parameter value.
            array_sqlParam(1).Value = ImageString

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartImage_Insert", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same shape as SavePreStartImage, but the image goes to webSitePhoto_Insert. Exceptions are
    ''' rethrown.
    ''' </summary>
    Public Shared Sub SaveSitePhoto(JobID As Long, ImageString As String)
        Try
            Dim array_sqlParam(1) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = JobID
            array_sqlParam(1) = New SqlParameter("@ImageString", SqlDbType.NVarChar)
            array_sqlParam(1).Direction = ParameterDirection.Input
            array_sqlParam(1).Value = ImageString

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webSitePhoto_Insert", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Links attachments to a booking on behalf of a user. Exceptions are rethrown.
    ''' </summary>
    Public Shared Sub SaveBookingAttachments(BookingID As Long, AttachmentIDs As String, UserID As Integer)
        Try
            Dim array_sqlParam(2) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = BookingID
            ' All attachment IDs travel in one VarChar string. This method does not split or check
            ' it, and its format is whatever the stored procedure expects.
            array_sqlParam(1) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
            array_sqlParam(1).Direction = ParameterDirection.Input
            array_sqlParam(1).Value = AttachmentIDs
            array_sqlParam(2) = New SqlParameter("@User", SqlDbType.Int)
            array_sqlParam(2).Direction = ParameterDirection.Input
            array_sqlParam(2).Value = UserID

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SaveBookingAttachments", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the assets for a supplier on a date, with Mode passed through unchanged to the
    ''' procedure. The DataSet is returned with no empty check, and errors are rethrown.
    ''' </summary>
    Public Shared Function GetAvailableAssetsBySupplier(SupplierID As Integer, SearchDate As Date, Mode As Integer) As DataSet
        Try
            Dim array_sqlParam(2) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@SupplierID", SqlDbType.Int)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = SupplierID
            array_sqlParam(1) = New SqlParameter("@SearchDate", SqlDbType.DateTime)
            array_sqlParam(1).Direction = ParameterDirection.Input
            ' The search date has no NULL mapping. An unset Date is out of range for SQL DateTime
            ' and the resulting error is rethrown.
            array_sqlParam(1).Value = SearchDate
            array_sqlParam(2) = New SqlParameter("@Mode", SqlDbType.Int)
            array_sqlParam(2).Direction = ParameterDirection.Input
            array_sqlParam(2).Value = Mode

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_AvailableAssetsBySupplier", array_sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads all settings with the overload that takes no parameters. On an exception it logs only
    ''' the exception object and then falls through to Return Nothing.
    ''' </summary>
    Public Shared Function GetSettings() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webSetting_SelectAll")
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        ' Reached only after an exception has been caught, because a successful call returns
        ' inside the Try.
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as GetSettings, for the full list of pre-start questions. The result is the raw
    ''' DataSet on success and Nothing after a logged error.
    ''' </summary>
    Public Shared Function GetPreStartQuestions() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartQuestions_SelectAll")
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the pre-start questions for one job. The parameters are built inside the Try, and a
    ''' failure is logged and turned into Nothing. A job with no questions gives a DataSet with zero
    ''' rows, not Nothing.
    ''' </summary>
    Public Shared Function GetPreStartQuestionsByJobID(JobID As Integer) As DataSet
        Try
            Dim array_sqlParam(0) As SqlParameter
            array_sqlParam(0) = New SqlParameter("@JobID", SqlDbType.Int, 0)
            array_sqlParam(0).Direction = ParameterDirection.Input
            array_sqlParam(0).Value = JobID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartQuestions_SelectAll_ByJobID", array_sqlParam)
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

End Class
End Namespace
