' Static read and update helpers for booking records, each working against the database on its
' own. Each method builds its SqlParameter array, runs one SQL text query, scalar function or
' stored procedure through SqlHelper, and reads at most the first row of the first returned table.
' Several unrelated operations share one stored procedure and are told apart by the @mode string
' they pass, notably spBookingScreen and Booking_RemoveOperator. A missing row becomes a neutral
' result such as 0, -1, an empty string, False or Nothing, and database errors reach the caller.
' The two exceptions are updateBookingOperatorFields and
' SelectAllAsListBookingBySupplierContactAndDate, which log the error and return Nothing.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Util
Imports Braletix.Library.Errors

Namespace DAL

    Partial Public Class BookingExtended
        ''' <summary>
        ''' Public instance field. None of the Shared methods in this class read or write it, so its
        ''' contents depend entirely on whoever sets it on an instance.
        ''' </summary>
        Public m_BookingsDS As DataSet ' dataset holding all Bookings

        ''' <summary>
        ''' Operated, NonOperated and OperatorOnly are the values 1 to 3 stored in DefaultRentalType.
        ''' Ongoing and FixedTerm are the service's request values "1" and "2".
        ''' </summary>
        Public Enum RentalTypeEnum
            None = 0
            Operated = 1
            NonOperated = 2
            OperatorOnly = 3
            ''' <summary>
            ''' Ongoing and FixedTerm reuse the underlying values 1 and 2, so they cannot be told
            ''' apart from Operated and NonOperated by value. For example, RentalTypeEnum.Ongoing =
            ''' RentalTypeEnum.Operated is True, and ToString on a value of 1 may give either name.
            ''' </summary>
            Ongoing = 1
            FixedTerm = 2
        End Enum

        ''' <summary>
        ''' Members take the implicit values Cancel = 0 and User = 1.
        ''' </summary>
        Public Enum CancelBookingOptions
            Cancel
            User
        End Enum

        ''' <summary>
        ''' Single member, so OpenBooking is the implicit value 0 and also the default of any
        ''' variable of this type.
        ''' </summary>
        Public Enum JobMode
            OpenBooking
        End Enum

        ''' <summary>
        ''' Returns the booking's SupplierContactId, or 0 when no booking matches or the column is
        ''' NULL, so 0 cannot be told apart from "not found". The Object returned by the DataRow is
        ''' converted implicitly to Integer on return.
        ''' </summary>
        Public Shared Function getBookingSupplierContactId(ByVal BookingID As Long) As Integer
            Dim parameter(0) As SqlParameter

            ' The size argument 0 has no effect for the fixed-length BigInt type.
            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select  SupplierContactId from Booking v where v.BookingID=@BookingID"

            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            ' The DBNull test must come before the return, because converting DBNull.Value to
            ' Integer would throw.
            If (dsBooking.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsBooking.Tables(0).Rows(0).Item("SupplierContactId"))) Then
                Return dsBooking.Tables(0).Rows(0).Item("SupplierContactId")
            Else
                Return 0
            End If

        End Function


        ''' <summary>
        ''' Follows Booking to Customer to Country and returns the customer's country name, not a
        ''' site or supplier country. The inner joins mean a booking without a customer, or a
        ''' customer whose Country matches no CountryID, yields no row.
        ''' </summary>
        Public Shared Function getBookingCountry(ByVal BookingID As Long) As String
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select v1.CountryName from Customer v Inner Join Country v1 on v.Country=v1.CountryID inner join Booking v2 (nolock) on v2.CustomerID = v.CustomerID where v2.BookingID=@BookingID"

            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            Dim strCountry As String = ""
            ' Any missing, NULL or whitespace-only name ends up blank here, and the check below
            ' replaces it. For example, a CountryName of "  " trims to "" and the default
            ' country's name is returned instead.
            If (dsBooking.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsBooking.Tables(0).Rows(0).Item("CountryName"))) Then
                strCountry = dsBooking.Tables(0).Rows(0).Item("CountryName").ToString().Trim()
            End If
            If (strCountry.Trim().Length = 0) Then
                ' Country.getDefaultCountry() is called only on the fallback path. Whatever it
                ' returns is dereferenced directly for CountryName.
                strCountry = Country.getDefaultCountry().CountryName
            End If

            Return strCountry
        End Function

        ''' <summary>
        ''' True only when the booking exists and DeclinedId is greater than 0. isnull turns a NULL
        ''' DeclinedId into 0, so NULL, 0 and negative ids all count as not declined, the same as a
        ''' missing booking.
        ''' </summary>
        Public Shared Function isBookinfDeclined(ByVal BookingID As Long) As Boolean
            Dim ssql As String = "select 1 from Booking (nolock) where isnull(DeclinedId,0)>0 and BookingId=@BookingID"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows.Count > 0

        End Function

        ''' <summary>
        ''' Returns the stored RentalType, meant to be read against RentalTypeEnum's values 1 to 3.
        ''' -1 signals that no booking matched, which keeps it distinct from None (0).
        ''' </summary>
        Public Shared Function getBookingRentalType(ByVal BookingID As Long) As Integer
            Dim ssql As String = "select RentalType from Booking (nolock) where BookingId=@BookingID"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("RentalType")
            Else
                Return -1
            End If
        End Function

        ''' <summary>
        ''' A SELECT of a scalar function with no FROM clause always yields exactly one row. That is
        ''' why Rows(0) is read without a count check. The function's result is converted to Boolean
        ''' on return.
        ''' </summary>
        Public Shared Function isPrestartCompleted(ByVal BookingID As Long) As Boolean
            Dim ssql As String = "select dbo.fn_isPrestartCompleted( @BookingID) as isCompleted"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows(0).Item("isCompleted")
        End Function

        Public Shared Function getBookingDEPOTRETURN(ByVal BookingID As Long) As String
            Dim parameter(1) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            parameter(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "DEPOTRETURN"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "rptWebDocketSummary", parameter)

            ' An empty result gives "" rather than Nothing, so callers can use the value directly
            ' as text.
            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("DEPOTRETURN")
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Same call as getBookingDEPOTRETURN, differing only in the mode "DEPOTRETURNAPP" and in
        ''' the matching column it reads.
        ''' </summary>
        Public Shared Function getBookingDEPOTRETURNAPP(ByVal BookingID As Long) As String
            Dim parameter(1) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            parameter(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "DEPOTRETURNAPP"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "rptWebDocketSummary", parameter)

            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("DEPOTRETURNAPP")
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Same single-row scalar-function pattern as isPrestartCompleted, and it reuses the alias
        ''' isCompleted for the result of fn_isJobJSA.
        ''' </summary>
        Public Shared Function isJobJSA(ByVal BookingID As Long) As Boolean
            Dim ssql As String = "select dbo.fn_isJobJSA( @BookingID) as isCompleted"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows(0).Item("isCompleted")
        End Function

        ''' <summary>
        ''' webDocket is keyed by JobId, which receives the BookingID here. Any matching row,
        ''' however many there are, makes the booking count as a web booking.
        ''' </summary>
        Public Shared Function isWebBooking(ByVal BookingID As Long) As Boolean
            Dim ssql As String
            ssql = "Select 1 from webDocket (nolock) where JobId=@BookingID"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' True when at least one webPreStartAnswers row exists for the job. The answers' content
        ''' is not examined.
        ''' </summary>
        Public Shared Function iswebPreStartAnswers(ByVal BookingID As Long) As Boolean
            Dim ssql As String
            ssql = "Select 1 from webPreStartAnswers (nolock) where JobId=@BookingID"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Matches only isSubContractor = 1. A NULL or any other value behaves like a missing
        ''' booking and returns False.
        ''' </summary>
        Public Shared Function isSubContractorBooking(ByVal BookingID As Long) As Boolean
            Dim ssql As String
            ssql = "Select 1 from Booking (nolock)  where isSubContractor=1 and BookingID=@BookingID"
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, ssql, New SqlParameter() {New SqlParameter("@BookingID", BookingID)})
            Return ds.Tables(0).Rows.Count > 0
        End Function

        Public Shared Function testConfirmUpdateSiteAddressToJobs(ByVal SiteAddressId As Long) As String
            Dim parameter(1) As SqlParameter
            parameter(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = SiteAddressId

            parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "update_siteaddress_job"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "spBookingScreen", parameter)

            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("msg")
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Passes supplier, booking time and machine to spCountBooking and returns its
        ''' numberofBooking column. 0 covers both "no bookings" and "no row returned".
        ''' </summary>
        Public Shared Function countBooking(ByVal SupplierId As Long, ByVal bookingTime As Date, ByVal machineId As Long) As Integer
            Dim parameter(2) As SqlParameter

            parameter(0) = New SqlParameter("@SupplierId", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = SupplierId

            parameter(1) = New SqlParameter("@BookingTime", SqlDbType.DateTime)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = bookingTime

            parameter(2) = New SqlParameter("@machineId", SqlDbType.BigInt)
            parameter(2).Direction = ParameterDirection.Input
            parameter(2).Value = machineId

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "spCountBooking", parameter)

            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("numberofBooking")
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Only parameter(0) is filled and passed along with the array.
        ''' </summary>
        Public Shared Function isCraneJob(ByVal BookingID As Long) As Boolean
            Dim parameter(1) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            ' isnull makes the column 0 instead of NULL, so the Boolean conversion in the test
            ' below never sees DBNull.
            Dim sSQL As String = "Select isnull(isCraneJob,0) as isCraneJob from Booking (nolock) where BookingID = @BookingID "
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, sSQL, parameter)

            ' AndAlso skips the Item read when there are no rows, so a missing booking returns
            ' False instead of throwing.
            If ds.Tables(0).Rows.Count > 0 AndAlso ds.Tables(0).Rows(0).Item("isCraneJob") Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the spBookingScreen mode "booking_depot". ToString() turns a DBNull depot into "",
        ''' so both a NULL depot and a missing row give an empty string.
        ''' </summary>
        Public Shared Function getBookingDepot(ByVal BookingID As Long) As String
            Dim parameter(1) As SqlParameter
            parameter(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "booking_depot"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "spBookingScreen", parameter)

            If (ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0).Item("depot").ToString()
            Else
                Return String.Empty
            End If
        End Function

        Public Shared Function getForMarkasCOD(ByVal BookingIDs As String) As DataTable
            Dim parameter(1) As SqlParameter
            parameter(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingIDs

            parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "test_cod"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "spBookingScreen", parameter)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Counterpart of getForMarkasCOD, using the mode "test_undo_cod". It also returns the raw
        ''' first table.
        ''' </summary>
        Public Shared Function getForUndoCOD(ByVal BookingIDs As String) As DataTable
            Dim parameter(1) As SqlParameter
            parameter(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingIDs

            parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = "test_undo_cod"

            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString(), _
                CommandType.StoredProcedure, "spBookingScreen", parameter)
            Return ds.Tables(0)
        End Function

        Public Shared Function isPOUsed(ByVal BookingID As Long, ByVal CustOrderNum As String) As Boolean
            Dim parameter(1) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            parameter(1) = New SqlParameter("@CustOrderNum", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = CustOrderNum

            Dim sSQL As String = "Select 1 from Booking (nolock) where BookingID <> @BookingID and CustOrderNum=@CustOrderNum "
            Dim ds As DataSet
            Dim result As Boolean = False

            ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, sSQL, parameter)
            result = ds.Tables(0).Rows.Count > 0

            Return result
        End Function

        ''' <summary>
        ''' Runs Booking_RemoveOperator in the mode "remove_booking_link_assetid" for one booking
        ''' and asset. Nothing is read back, and any database error propagates.
        ''' </summary>
        Public Shared Sub removeBookingAssetLinkedByAssetID(ByVal BookingID As Long, ByVal AssetID As String)
            Dim parameter(2) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            parameter(1) = New SqlParameter("@AssetID", SqlDbType.VarChar)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = AssetID

            parameter(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(2).Direction = ParameterDirection.Input
            parameter(2).Value = "remove_booking_link_assetid"
            SqlHelper.ExecuteNonQuery(ConnectionString(), CommandType.StoredProcedure, "Booking_RemoveOperator", parameter)

        End Sub
        ''' <summary>
        ''' Calls the same Booking_RemoveOperator procedure with a mode chosen by the caller, so
        ''' Mode must be one the procedure recognises. Returns the first result table, or Nothing
        ''' when the procedure returns no tables or anything throws.
        ''' </summary>
        Public Shared Function updateBookingOperatorFields(ByVal BookingID As Long, ByVal newId As Long, ByVal Mode As String, ByVal UserId As Integer) As DataTable
            Try
                Dim parameter(3) As SqlParameter

                parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                parameter(0).Direction = ParameterDirection.Input
                parameter(0).Value = BookingID

                parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
                parameter(1).Direction = ParameterDirection.Input
                parameter(1).Value = Mode

                parameter(2) = New SqlParameter("@UserId", SqlDbType.Int)
                parameter(2).Direction = ParameterDirection.Input
                parameter(2).Value = UserId

                parameter(3) = New SqlParameter("@newId", SqlDbType.Int)
                parameter(3).Direction = ParameterDirection.Input
                parameter(3).Value = newId

                Dim ds As DataSet
                ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.StoredProcedure, "Booking_RemoveOperator", parameter)
                ' Checked because a procedure branch may return no result set, in which case
                ' Tables(0) would throw.
                If ds.Tables.Count > 0 Then
                    Return ds.Tables(0)
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed, so control falls through to Return
                ' Nothing and callers must test for Nothing.
                LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' A single spBookingScreen call in the mode "bulk_change_travel_option" applies
        ''' travelOption to every booking listed in the BookingIDs string, with UserId passed
        ''' alongside.
        ''' </summary>
        Public Shared Sub bulkChangeTravelOption(ByVal BookingIDs As String, ByVal travelOption As Integer, ByVal UserId As Integer)
            Dim parameter(3) As SqlParameter
            parameter(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingIDs

            parameter(1) = New SqlParameter("@UserId", SqlDbType.Int)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = UserId

            parameter(2) = New SqlParameter("@travelOption", SqlDbType.Int)
            parameter(2).Direction = ParameterDirection.Input
            parameter(2).Value = travelOption

            parameter(3) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameter(3).Direction = ParameterDirection.Input
            parameter(3).Value = "bulk_change_travel_option"

            SqlHelper.ExecuteNonQuery(ConnectionString(), _
                CommandType.StoredProcedure, "spBookingScreen", parameter)
        End Sub

        ''' <summary>
        ''' Returns one Booking per row for the supplier contact on the given day. The list is empty
        ''' when there are no rows, and the result is Nothing when any step throws, because the
        ''' exception is logged and not rethrown.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingBySupplierContactAndDate(ByVal SupplierContactID As Integer, ByVal BookingDate As Date) As List(Of Booking)
            Dim list As New List(Of Booking)
            Try
                Dim ds As DataSet
                Dim parameter(1) As SqlParameter
                parameter(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
                parameter(0).Direction = ParameterDirection.Input
                ' FormatDateTime with ShortDate drops the time of day, so only the calendar date
                ' is sent. A BookingDate at 14:30 reaches the procedure as that date's short-date
                ' text, which is then converted back to DateTime.
                parameter(0).Value = FormatDateTime(BookingDate, DateFormat.ShortDate)

                parameter(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
                parameter(1).Direction = ParameterDirection.Input
                parameter(1).Value = SupplierContactID

                ds = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.StoredProcedure, "Booking_SelectAll_BySupplierContactIDAndDate", parameter)
                For Each row As DataRow In ds.Tables(0).Rows
                    ' Each row is wrapped by the Booking constructor that takes a DataRow. If that
                    ' constructor throws, the catch below discards the partly built list.
                    list.Add(New Booking(row))
                Next
                Return list
            Catch ex As Exception
                LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Unlike isPOUsed, rows that are deleted or cancelled (isnull treating NULL as 0) are
        ''' ignored here. The result is True only when a live booking other than BookingID has this
        ''' CustOrderNum.
        ''' </summary>
        Public Shared Function isCustomerOrderExist(ByVal BookingID As Long, ByVal CustOrderNum As String) As Boolean
            Dim parameter(1) As SqlParameter
            parameter(0) = New SqlParameter("@CustOrderNum", SqlDbType.VarChar)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = CustOrderNum

            parameter(1) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(1).Direction = ParameterDirection.Input
            parameter(1).Value = BookingID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString(), CommandType.Text, "select 1 from Booking (nolock) where isnull(isDeleted,0)=0 And isnull(BookingCancelled,0)=0 And CustOrderNum=@CustOrderNum And BookingID<>@BookingID", parameter)
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Like the other scalar-function checks, this always gets exactly one row and converts
        ''' isAllow to Boolean. Database errors propagate.
        ''' </summary>
        Public Shared Function isAllowMoveBooking(ByVal BookingID As Long) As Boolean
            Return SqlHelper.ExecuteDataset(ConnectionString(),
                                 CommandType.Text, "select dbo.fnAllowMoveBooking(@BookingID) as isAllow", New SqlParameter() {New SqlParameter("@BookingID", BookingID)}).Tables(0).Rows(0).Item("isAllow")
        End Function

        'Methods to get booking information------------------------------------------------
        Public Shared Function getBookingDate(ByVal BookingID As Long) As Nullable(Of DateTime)
            ' Returns the BookingDate of the matching booking, or Nothing (no value) when no
            ' booking row matches.
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = ""
            Dim dsBooking As DataSet = Nothing

            sSQL = "select v.BookingDate from Booking v (nolock)  where v.BookingID=@BookingID"
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0) Then
                Return CType(dsBooking.Tables(0).Rows(0).Item("BookingDate"), Nullable(Of DateTime))
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' isnull in the SQL and the &amp; "" below both make sure a string comes back. A NULL
        ''' docket number and a missing booking both yield "".
        ''' </summary>
        Public Shared Function getDocketNumber(ByVal BookingID As Long) As String
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select isnull(DocketNum,'') as DocketNum from Booking v (nolock) where v.BookingID=@BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0) Then
                Return dsBooking.Tables(0).Rows(0).Item("DocketNum") & ""
            End If

            Return ""
        End Function

        ''' <summary>
        ''' Returns SupplierID, or 0 when the booking is missing or the column is NULL. It follows
        ''' the same DBNull-guarded pattern as getBookingSupplierContactId.
        ''' </summary>
        Public Shared Function getSupplierID(ByVal BookingID As Long) As Integer
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select SupplierID from Booking v (nolock) where v.BookingID=@BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsBooking.Tables(0).Rows(0).Item("SupplierID"))) Then
                Return dsBooking.Tables(0).Rows(0).Item("SupplierID")
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' SiteAddressID, or 0 when the booking is missing or has no site address.
        ''' </summary>
        Public Shared Function getSiteAddressID(ByVal BookingID As Long) As Integer
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select SiteAddressID from Booking v (nolock) where v.BookingID=@BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsBooking.Tables(0).Rows(0).Item("SiteAddressID"))) Then
                Return dsBooking.Tables(0).Rows(0).Item("SiteAddressID")
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' CustomerID, or 0 when the booking is missing or the column is NULL.
        ''' </summary>
        Public Shared Function getCustomerID(ByVal BookingID As Long) As Integer
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select CustomerID from Booking v (nolock) where v.BookingID=@BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsBooking.Tables(0).Rows(0).Item("CustomerID"))) Then
                Return dsBooking.Tables(0).Rows(0).Item("CustomerID")
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Same pattern as getDocketNumber, applied to InvNum: "" covers a missing booking, a NULL
        ''' InvNum and an empty one alike.
        ''' </summary>
        Public Shared Function getInvoiceNumber(ByVal BookingID As Long) As String
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select isnull(InvNum,'') as InvNum from Booking v (nolock) where v.BookingID=@BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0) Then
                Return dsBooking.Tables(0).Rows(0).Item("InvNum") & ""
            End If

            Return ""
        End Function

        ''' <summary>
        ''' The inner join to Supplier means a booking whose SupplierID matches no supplier returns
        ''' no row and therefore "". A supplier with a NULL Email also gives "" through isnull.
        ''' </summary>
        Public Shared Function getBookingSupplierEmail(ByVal BookingID As Long) As String
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select isnull(v1.Email,'') as Email from Booking v (nolock) Inner Join Supplier v1 on v.SupplierID = v1.SupplierID where v.BookingID = @BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0) Then
                Return dsBooking.Tables(0).Rows(0).Item("Email") & ""
            End If

            Return ""
        End Function

        ''' <summary>
        ''' Mirrors getBookingSupplierEmail but joins Customer on CustomerID. A missing customer or
        ''' a NULL email both produce "".
        ''' </summary>
        Public Shared Function getBookingCustomerEmail(ByVal BookingID As Long) As String
            Dim parameter(0) As SqlParameter

            parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameter(0).Direction = ParameterDirection.Input
            parameter(0).Value = BookingID

            Dim sSQL As String = "select isnull(v1.Email,'') as Email from Booking v (nolock) Inner Join Customer v1 on v.CustomerID = v1.CustomerID where v.BookingID = @BookingID"
            Dim dsBooking As DataSet
            dsBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                CommandType.Text, sSQL, parameter)

            If (dsBooking.Tables(0).Rows.Count > 0) Then
                Return dsBooking.Tables(0).Rows(0).Item("Email") & ""
            End If

            Return ""
        End Function


    End Class

End Namespace
