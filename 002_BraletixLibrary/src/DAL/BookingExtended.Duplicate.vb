' Thin data-access wrappers for bookings: each shared method loads its arguments into a
' SqlParameter array and runs one stored procedure, or one text query, through SqlHelper against
' ConnectionString. The clone and duplicate methods take a source and a destination booking id.
' The three attachment methods share spCloneFileAttachment and differ only in ids and the @mode
' string. Results vary: CheckSupplierBooking returns a scalar, createWebJob returns the new Id
' from the first result row, updateWebJob echoes back the id it was given,
' Booking_OtherWorkerAsListOfString returns text, and the Subs return nothing. Only
' CheckSupplierBooking and the Duplicate* methods catch and log exceptions; every other method
' lets them reach the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DataObj
Imports Braletix.Library.Errors
Imports Braletix.OAuth.GoogleHelper
Imports DevExpress.Office.NumberConverters

Namespace DAL
Partial Public Class BookingExtended

    ''' <summary>
    ''' Returns the scalar from Bookng_Check_By_Date for one supplier on one day, or 0 when the call
    ''' fails.
    ''' </summary>
    Public Shared Function CheckSupplierBooking(ByVal BookingDate As Date, ByVal SupplierID As Integer) As Integer
        Dim ParArr(1) As SqlParameter
        ParArr(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime, 0)
        ParArr(0).Direction = ParameterDirection.Input
        ' The date goes through FormatDateTime as a short date, so the time of day is dropped
        ' before the value reaches the DateTime parameter. 14:30 on a given day is sent as that
        ' day's short-date text only.
        ParArr(0).Value = FormatDateTime(BookingDate, DateFormat.ShortDate)

        ParArr(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        ParArr(1).Direction = ParameterDirection.Input
        ParArr(1).Value = SupplierID

        Try
            ' CInt(Nothing) is 0, so a procedure that returns no rows yields 0. A DBNull result
            ' makes CInt throw, and that case ends in the catch below, which also returns 0.
            Return CInt(SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Bookng_Check_By_Date", ParArr))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            ' Failure and a genuine zero look the same to the caller; the only trace of an error
            ' is the log entry.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The whole id list goes in a single call as one VarChar string. ExecuteScalar is used, but
    ''' its result is ignored and exceptions propagate to the caller.
    ''' </summary>
    Public Shared Sub RemoveSuppliersFromBookings(BookingIDSeparatedByComma As String, userId As Integer)
        Dim ParArr(1) As SqlParameter
        ParArr(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        ParArr(0).Direction = ParameterDirection.Input
        ParArr(0).Value = BookingIDSeparatedByComma
        ParArr(1) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = userId}
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Booking_RemoveSupplier", ParArr)
    End Sub
    ''' <summary>
    ''' isOnHold is passed straight through as a Bit, so this one call serves both to put the listed
    ''' bookings on hold and to release them, with the same Reason and user recorded.
    ''' </summary>
    Public Shared Sub OnHold(ByVal BookingIDSeparatedByComma As String, ByVal Reason As String, ByVal userid As Integer, ByVal isOnHold As Boolean)

        Dim ParArr(3) As SqlParameter
        ParArr(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = BookingIDSeparatedByComma}
        ' Reason is declared with a size of 2000; the other strings in this method carry no
        ' explicit size.
        ParArr(1) = New SqlParameter("@Reason", SqlDbType.VarChar, 2000) With {.Direction = ParameterDirection.Input, .Value = Reason}
        ParArr(2) = New SqlParameter("@user", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = userid}
        ParArr(3) = New SqlParameter("@isOnHold", SqlDbType.Bit) With {.Direction = ParameterDirection.Input, .Value = isOnHold}

        ' As in RemoveSuppliersFromBookings, the scalar result is discarded and there is no catch.
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Booking_OnHold", ParArr)

    End Sub

    ''' <summary>
    ''' Sends the source and new booking ids plus the acting user to Booking_CloneBookingNote; all
    ''' three are Int parameters.
    ''' </summary>
    Public Shared Sub Booking_CloneBookingNote(ByVal SourceBookingID As Integer, ByVal NewBookingID As Integer, ByVal UserID As Integer)
        Dim ParArr(2) As SqlParameter

        ParArr(0) = New SqlParameter("@SourceBookingID", SqlDbType.Int)
        ParArr(0).Direction = ParameterDirection.Input
        ParArr(0).Value = SourceBookingID

        ParArr(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
        ParArr(1).Direction = ParameterDirection.Input
        ParArr(1).Value = NewBookingID

        ParArr(2) = New SqlParameter("@UserID", SqlDbType.Int)
        ParArr(2).Direction = ParameterDirection.Input
        ParArr(2).Value = UserID

        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Booking_CloneBookingNote", ParArr)
    End Sub
    ''' <summary>
    ''' fromQueueId defaults to 0, and 0 is sent as an actual value, not as NULL, so the procedure
    ''' always receives all four parameters.
    ''' </summary>
    Public Shared Sub cloneBooking(ByVal SourceBookingID As Integer, ByVal NewBookingID As Integer, ByVal UserID As Integer, Optional fromQueueId As Integer = 0)
        Dim ParArr(3) As SqlParameter

        ParArr(0) = New SqlParameter("@fromBookingId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceBookingID}
        ParArr(1) = New SqlParameter("@toBookingId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = NewBookingID}
        ParArr(2) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = UserID}
        ParArr(3) = New SqlParameter("@fromQueueId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = fromQueueId}

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCloneBooking", ParArr)
    End Sub

    Public Shared Sub cloneAttachment(fromSourceId As Long, toSourceId As Long, UserID As Integer, SourceType As Integer)
        Dim ParArr(4) As SqlParameter

        ParArr(0) = New SqlParameter("@fromSourceId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = fromSourceId}
        ParArr(1) = New SqlParameter("@toSourceId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = toSourceId}
        ParArr(2) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = UserID}
        ParArr(3) = New SqlParameter("@SourceType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceType}
        ' The mode string is the only thing telling spCloneFileAttachment which of its three paths
        ' to take. The three methods here send "copy_one_booking", "copy_bookings" and
        ' "delete_att_from_Bookings", and these literals must match what the procedure expects.
        ParArr(4) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "copy_one_booking"}

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCloneFileAttachment", ParArr)
    End Sub

    ''' <summary>
    ''' Copies a single attachment, identified by FileAttachmentId, to every destination listed in
    ''' toSourceIds. The destinations go as one VarChar string rather than as separate calls.
    ''' </summary>
    Public Shared Sub cloneOneAttachment2ManyDestinations(FileAttachmentId As Long, toSourceIds As String, UserID As Integer, SourceType As Integer)
        Dim ParArr(4) As SqlParameter

        ParArr(0) = New SqlParameter("@FileAttachmentId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = FileAttachmentId}
        ParArr(1) = New SqlParameter("@toSourceIds", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = toSourceIds}
        ParArr(2) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = UserID}
        ParArr(3) = New SqlParameter("@SourceType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceType}
        ParArr(3) = New SqlParameter("@SourceType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceType}
        ' "copy_bookings" selects the one-to-many copy path of spCloneFileAttachment.
        ParArr(4) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "copy_bookings"}

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCloneFileAttachment", ParArr)
    End Sub
    Public Shared Sub DeleteOneAttachmentInManyDestinations(FileAttachmentId As Long, toSourceIds As String, UserID As Integer, SourceType As Integer)
        Dim ParArr(4) As SqlParameter

        ParArr(0) = New SqlParameter("@FileAttachmentId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = FileAttachmentId}
        ParArr(1) = New SqlParameter("@toSourceIds", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = toSourceIds}
        ParArr(2) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = UserID}
        ParArr(3) = New SqlParameter("@SourceType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceType}
        ParArr(3) = New SqlParameter("@SourceType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SourceType}
        ParArr(4) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "delete_att_from_Bookings"}

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCloneFileAttachment", ParArr)
    End Sub

    ''' <param name="EndDate">Just for cranes</param>
    ''' <param name="IsNightShift">Just for cranes</param>
    Public Shared Function createWebJob(customerId As Integer, ContactId As Integer, BookingDate As Date,
                                        BookingTime As Date,
                                        MachineID As Integer,
                                        AttachmentIds As String,
                                        PONumber As String,
                                        Notes As String,
                                        SiteAddressID As Integer,
                                        StreetNumber As String,
                                        StreetName As String,
                                        StreetType As String,
                                        Suburb As String,
                                        StateId As Integer,
                                        UserID As Integer,
                                        EstDuration As Decimal,
                                        JobNotes As String,
                                        SmsExtraInformation As String, EndDate As Date,
                                        IsNightShift As Boolean, HireType As Integer, IsCraneJob As Boolean, TravelOption As Integer,
                                        WorkerTypes As String) As Integer
        ' Twenty-four inputs map one-to-one onto web_CreateBooking parameters, in the same order
        ' as the method signature. Adding a procedure parameter means growing this array bound as
        ' well.
        Dim ParArr(23) As SqlParameter

        ParArr(0) = New SqlParameter("@customerId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = customerId}
        ParArr(1) = New SqlParameter("@ContactId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = ContactId}
        ParArr(2) = New SqlParameter("@BookingDate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = BookingDate}
        ParArr(3) = New SqlParameter("@BookingTime", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = BookingTime}
        ParArr(4) = New SqlParameter("@MachineID", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = MachineID}
        ' Strings with a declared size of 255 here are AttachmentIds, PONumber, Notes and the four
        ' street and suburb fields. JobNotes is declared at 8000 and SmsExtraInformation at 4000.
        ParArr(5) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = AttachmentIds}
        ParArr(6) = New SqlParameter("@PONumber", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = PONumber}
        ParArr(7) = New SqlParameter("@Notes", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = Notes}
        ParArr(8) = New SqlParameter("@SiteAddressID", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = SiteAddressID}
        ParArr(9) = New SqlParameter("@StreetNumber", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = StreetNumber}
        ParArr(10) = New SqlParameter("@StreetName", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = StreetName}
        ParArr(11) = New SqlParameter("@StreetType", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = StreetType}
        ParArr(12) = New SqlParameter("@Suburb", SqlDbType.VarChar, 255) With {.Direction = ParameterDirection.Input, .Value = Suburb}
        ParArr(13) = New SqlParameter("@StateId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = StateId}
        ParArr(14) = New SqlParameter("@UserID", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = UserID}
        ParArr(15) = New SqlParameter("@EstDuration", SqlDbType.Decimal) With {.Direction = ParameterDirection.Input, .Value = EstDuration}
        ParArr(16) = New SqlParameter("@JobNotes", SqlDbType.VarChar, 8000) With {.Direction = ParameterDirection.Input, .Value = JobNotes}
        ParArr(17) = New SqlParameter("@SmsExtraInformation", SqlDbType.VarChar, 4000) With {.Direction = ParameterDirection.Input, .Value = SmsExtraInformation}
        ParArr(18) = New SqlParameter("@EndDate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = EndDate}
        ParArr(19) = New SqlParameter("@IsNightShift", SqlDbType.Bit) With {.Direction = ParameterDirection.Input, .Value = IsNightShift}
        ParArr(20) = New SqlParameter("@HireType", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = HireType}
        ParArr(21) = New SqlParameter("@IsCraneJob", SqlDbType.Bit) With {.Direction = ParameterDirection.Input, .Value = IsCraneJob}
        ParArr(22) = New SqlParameter("@TravelOption", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = TravelOption}
        ParArr(23) = New SqlParameter("@WorkerTypes", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = WorkerTypes}
        ' ExecuteDataset is used instead of ExecuteScalar because the new id comes back as a
        ' column named Id in a result row.
        Dim dt = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_CreateBooking", ParArr)
        ' Reads Id from the first row of the first table. If the procedure returns no table or no
        ' row, the indexing throws, and nothing here catches it.
        Return CInt(dt.Tables(0).Rows(0)("Id"))
    End Function

    ''' <summary>
    ''' Applies partial updates to an existing job. Most optional fields are given a Value only when
    ''' they hold something: an id above 0 or a non-empty string. Otherwise Value stays Nothing,
    ''' which SqlClient treats as not supplying the parameter, so web_UpdateBooking falls back to
    ''' its own default for it.
    ''' </summary>
    Public Shared Function updateWebJob(data As UpdateJobData, userId As Integer) As Int64
        Dim ParArr(28) As SqlParameter
        ' Example: CustomerContactID = 0 leaves @customerContactID unsent, while 57 sends 57.
        ParArr(0) = New SqlParameter("@customerContactID", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : If data.CustomerContactID > 0 Then ParArr(0).Value = data.CustomerContactID
        ParArr(1) = New SqlParameter("@customerID", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : If data.CustomerID > 0 Then ParArr(1).Value = data.CustomerID
        ParArr(2) = New SqlParameter("@isCraneJob", SqlDbType.Bit) With {.Direction = ParameterDirection.Input, .Value = data.IsCraneJob}
        ParArr(3) = New SqlParameter("@jobId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = data.JobId}
        ParArr(4) = New SqlParameter("@customerOrderNumber", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.CustomerOrderNumber) Then ParArr(4).Value = data.CustomerOrderNumber
        ParArr(5) = New SqlParameter("@internalJobNumber", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.InternalJobNumber) Then ParArr(5).Value = data.InternalJobNumber
        ParArr(6) = New SqlParameter("@jobNotes", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.JobNotes) Then ParArr(6).Value = data.JobNotes
        ParArr(7) = New SqlParameter("@machineID", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : If data.MachineId > 0 Then ParArr(7).Value = data.MachineId
        ' The attachment list is sent only when it has at least one entry, joined with commas. A
        ' list holding 3 and 7 becomes "3,7".
        ParArr(8) = New SqlParameter("@attachments", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If data.Attachments IsNot Nothing AndAlso data.Attachments.Count > 0 Then ParArr(8).Value = String.Join(",", data.Attachments.ToArray)
        ParArr(9) = New SqlParameter("@PONumber", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.PONumber) Then ParArr(9).Value = data.PONumber
        ParArr(10) = New SqlParameter("@Notes", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.Notes) Then ParArr(10).Value = data.Notes
        ParArr(11) = New SqlParameter("@siteID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input} : If data.SiteId > 0 Then ParArr(11).Value = data.SiteId
        ParArr(12) = New SqlParameter("@StreetNumber", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.StreetNumber) Then ParArr(12).Value = data.StreetNumber
        ParArr(13) = New SqlParameter("@StreetName", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.StreetName) Then ParArr(13).Value = data.StreetName
        ParArr(14) = New SqlParameter("@StreetType", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.StreetType) Then ParArr(14).Value = data.StreetType
        ParArr(15) = New SqlParameter("@Suburb", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.Suburb) Then ParArr(15).Value = data.Suburb
        ParArr(16) = New SqlParameter("@State", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : If data.State > 0 Then ParArr(16).Value = data.State
        ' JobType is sent as a Bit whatever its value, unlike the conditional fields around it.
        ParArr(17) = New SqlParameter("@JobType", SqlDbType.Bit) With {.Direction = ParameterDirection.Input, .Value = data.JobType}
        ' TravelOption is the one nullable field sent as an explicit DBNull when empty. The
        ' procedure therefore receives SQL NULL rather than its default.
        ParArr(18) = New SqlParameter("@TravelOption", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : If data.TravelOption.HasValue Then ParArr(18).Value = data.TravelOption Else ParArr(18).Value = DBNull.Value
        ParArr(19) = New SqlParameter("@JobAddress", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.JobAddress) Then ParArr(19).Value = data.JobAddress
        ParArr(20) = New SqlParameter("@JobContacts", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.JobContacts) Then ParArr(20).Value = data.JobContacts
        ' BookingDate, like isCraneJob, jobId and userId, is always supplied.
        ParArr(21) = New SqlParameter("@BookingDate", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input, .Value = data.BookingDate}
        ParArr(22) = New SqlParameter("@Customer", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input} : If Not String.IsNullOrEmpty(data.Customer) Then ParArr(22).Value = data.Customer
        ParArr(23) = New SqlParameter("@userId", SqlDbType.Int) With {.Direction = ParameterDirection.Input, .Value = userId}
        ' From here on the fields are assigned without any check. SmsExtraInformation is the only
        ' NVarChar parameter in this method.
        ParArr(24) = New SqlParameter("@BookingTime", SqlDbType.DateTime) With {.Direction = ParameterDirection.Input} : ParArr(24).Value = data.BookingStartTime
        ParArr(25) = New SqlParameter("@SmsExtraInformation", SqlDbType.NVarChar) With {.Direction = ParameterDirection.Input} : ParArr(25).Value = data.SmsExtraInformation
        ParArr(26) = New SqlParameter("@EstDuration", SqlDbType.Decimal) With {.Direction = ParameterDirection.Input} : ParArr(26).Value = data.EstDuration
        ParArr(27) = New SqlParameter("@IsNightShift", SqlDbType.Bit) With {.Direction = ParameterDirection.Input} : ParArr(27).Value = data.IsNightShift
        ParArr(28) = New SqlParameter("@HireType", SqlDbType.Int) With {.Direction = ParameterDirection.Input} : ParArr(28).Value = data.HireType
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "web_UpdateBooking", ParArr)
        ' The returned value is the JobId passed in, not anything read back from the database.
        Return data.JobId
    End Function

    ''' <summary>
    ''' Copies delivery data from the old booking to the new one. Errors are logged and swallowed,
    ''' so the caller cannot tell whether the copy happened.
    ''' </summary>
    Public Shared Sub DuplicateDelivery(OldBookingID As Long, NewBookingID As Long)
        Try
            Dim ParArr(1) As SqlParameter
            ' The Long ids are sent as Int parameters, so they must fit in the 32-bit range.
            ParArr(0) = New SqlParameter("@OldBookingID", SqlDbType.Int)
            ParArr(0).Direction = ParameterDirection.Input
            ParArr(0).Value = OldBookingID

            ParArr(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
            ParArr(1).Direction = ParameterDirection.Input
            ParArr(1).Value = NewBookingID

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "DuplicateDelivery", ParArr)
        Catch ex As Exception
            ' The log entry includes both the message and the stack trace.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sends the old and new booking ids plus the acting user to DuplicateBooking_SecondCustomer.
    ''' Any exception is logged and not rethrown.
    ''' </summary>
    Public Shared Sub DuplicateBooking_SecondCustomer(OldBookingID As Long, NewBookingID As Long, userID As Integer)
        Try
            Dim ParArr(2) As SqlParameter
            ParArr(0) = New SqlParameter("@OldBookingID", SqlDbType.Int)
            ParArr(0).Direction = ParameterDirection.Input
            ParArr(0).Value = OldBookingID

            ParArr(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
            ParArr(1).Direction = ParameterDirection.Input
            ParArr(1).Value = NewBookingID

            ParArr(2) = New SqlParameter("@User", SqlDbType.Int)
            ParArr(2).Direction = ParameterDirection.Input
            ParArr(2).Value = userID
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "DuplicateBooking_SecondCustomer", ParArr)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Has the same shape as DuplicateBooking_SecondCustomer, but here the booking ids go as
    ''' BigInt, so the full Long range is accepted.
    ''' </summary>
    Public Shared Sub DuplicateBooking_ContactExtended(ByVal OldBookingID As Long, ByVal NewBookingID As Long, ByVal userID As Integer)
        Try
            Dim ParArr(2) As SqlParameter
            ParArr(0) = New SqlParameter("@OldBookingID", SqlDbType.BigInt)
            ParArr(0).Direction = ParameterDirection.Input
            ParArr(0).Value = OldBookingID

            ParArr(1) = New SqlParameter("@NewBookingID", SqlDbType.BigInt)
            ParArr(1).Direction = ParameterDirection.Input
            ParArr(1).Value = NewBookingID

            ParArr(2) = New SqlParameter("@User", SqlDbType.Int)
            ParArr(2).Direction = ParameterDirection.Input
            ParArr(2).Value = userID
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "DuplicateBooking_ContactExtended", ParArr)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls the SQL scalar function dbo.Booking_OtherWorkerAsList through a text query and returns
    ''' its text, or an empty string when nothing comes back.
    ''' </summary>
    Public Shared Function Booking_OtherWorkerAsListOfString(Bookingid As Long) As String
        ' The id is a Long, so it is written into the SQL as plain digits. For example, 123
        ' produces "select dbo.Booking_OtherWorkerAsList(123) as workers".
        Dim str = String.Format("select dbo.Booking_OtherWorkerAsList({0}) as workers", Bookingid)
        ' Casting Nothing to SqlParameter() picks the ExecuteDataset overload that takes a
        ' parameter array, with no parameters supplied.
        Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, str, CType(Nothing, SqlParameter()))
        ' Both guards are needed: with no row, Rows(0) would throw, and with a NULL result,
        ' ToString would return text for DBNull instead of the empty string returned below.
        If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("workers")) Then
            Return ds.Tables(0).Rows(0)("workers").ToString()
        End If
        Return String.Empty
    End Function
End Class
End Namespace
