' Thin data-access layer for the web side: every shared method packs its arguments into input
' SqlParameters, runs one named stored procedure through SqlHelper against Utils.ConnectionString,
' and returns a DataSet, a count, a Boolean or nothing. The methods share no state and need no
' call order. Each call stands alone. They differ mostly in how failure reaches the caller: some
' log through LogError and return Nothing or False, some return False or 0 without logging, and
' some rethrow. Several reads also turn an empty result into Nothing, so callers must test for
' Nothing and not just for zero rows.
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Partial Public Class webExtended

        ''' <summary>
        ''' Runs the booking search with four integer filters and an optional date range. Returns
        ''' Nothing when the query fails or when its first table is missing or has no rows, so a
        ''' non-Nothing result always has at least one row in Tables(0).
        ''' </summary>
        Public Shared Function SelectAllBookingByDifferentFilters(ByVal CustomerID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
            Dim dsData As DataSet
            Dim _paramCustomerID As SqlParameter
            Dim _paramSupplierID As SqlParameter
            Dim _paramSupplierContactID As SqlParameter
            Dim _paramMachineID As SqlParameter
            Dim _paramDateFrom As SqlParameter
            Dim _paramDateTo As SqlParameter

            ' params(5) declares six slots, indexes 0 to 5, one for each filter below.
            Dim params(5) As SqlParameter

            ' The integer filters go through exactly as given, 0 included. Only the two dates
            ' below are ever turned into DBNull.
            _paramCustomerID = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            _paramCustomerID.Direction = ParameterDirection.Input
            _paramCustomerID.Value = CustomerID
            params(0) = _paramCustomerID

            _paramSupplierID = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            _paramSupplierID.Direction = ParameterDirection.Input
            _paramSupplierID.Value = SupplierID
            params(1) = _paramSupplierID

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(2) = _paramSupplierContactID

            _paramMachineID = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            _paramMachineID.Direction = ParameterDirection.Input
            _paramMachineID.Value = MachineID
            params(3) = _paramMachineID

            _paramDateFrom = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            _paramDateFrom.Direction = ParameterDirection.Input

            ' A Date the caller left at its default holds midnight on the default day, so it
            ' compares equal to this time-only value and is sent as DBNull. For example, DateFrom
            ' = Nothing gives DBNull, while any real day, even at 12:00 AM, is sent as that date.
            If DateFrom.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateFrom.Value = DBNull.Value
            Else
                _paramDateFrom.Value = DateFrom
            End If
            params(4) = _paramDateFrom

            _paramDateTo = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            _paramDateTo.Direction = ParameterDirection.Input

            ' DateTo is tested on its own, so one end of the range can be open while the other is
            ' set.
            If DateTo.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateTo.Value = DBNull.Value
            Else
                _paramDateTo.Value = DateTo
            End If
            params(5) = _paramDateTo

            Try
                ' ExecuteDataset gets the filled array and the procedure name; the six parameter
                ' names here must match what the procedure declares.
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByDifferentFiltersWeb", params)

                ' Three guards in a row turn each kind of empty outcome into Nothing. A query that
                ' returns a table with 0 rows gives Nothing here, not an empty DataSet.
                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                ' Only Tables(0) is checked; any further tables are returned without being
                ' checked.
                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                ' The message and stack trace are joined with CR LF and logged together with the
                ' exception itself.
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            ' This is reached only after the Catch has set dsData to Nothing, so a failed query
            ' always returns Nothing.
            SelectAllBookingByDifferentFilters = dsData
        End Function

        ''' <summary>
        ''' Reads job requests for one contact with an optional date range. It uses the same DBNull
        ''' mapping for dates and the same rules for Nothing as SelectAllBookingByDifferentFilters.
        ''' </summary>
        Public Shared Function GetJobRequestsFromPortal(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
            Dim dsData As DataSet

            Dim _paramContactID As SqlParameter
            Dim _paramDateFrom As SqlParameter
            Dim _paramDateTo As SqlParameter

            Dim params(2) As SqlParameter

            ' No size is given here; for an Int parameter that makes no difference.
            _paramContactID = New SqlParameter("@ContactID", SqlDbType.Int)
            _paramContactID.Direction = ParameterDirection.Input
            _paramContactID.Value = ContactID
            params(0) = _paramContactID

            _paramDateFrom = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            _paramDateFrom.Direction = ParameterDirection.Input

            ' A default Date becomes DBNull, so passing Nothing for both dates sends no date
            ' limits at all.
            If DateFrom.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateFrom.Value = DBNull.Value
            Else
                _paramDateFrom.Value = DateFrom
            End If
            params(1) = _paramDateFrom

            _paramDateTo = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            _paramDateTo.Direction = ParameterDirection.Input

            If DateTo.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateTo.Value = DBNull.Value
            Else
                _paramDateTo.Value = DateTo
            End If
            params(2) = _paramDateTo

            Try
                ' Runs web_GetJobRequestsByContactID; the three guards below then turn a missing
                ' table or zero rows into Nothing.
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobRequestsByContactID", params)

                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            ' Reached only through the Catch, so this returns Nothing after the failure has been
            ' logged.
            GetJobRequestsFromPortal = dsData
        End Function

        ''' <summary>
        ''' Fetches one job request by its ID. An ID that matches no row gives Nothing, just as a
        ''' query failure does, so callers cannot tell the two apart from the result alone.
        ''' </summary>
        Public Shared Function GetJobRequestByID(ByVal JobRequestID As Integer) As DataSet
            Dim dsData As DataSet

            Dim _paramJobRequestID As SqlParameter
            Dim params(0) As SqlParameter

            _paramJobRequestID = New SqlParameter("@JobRequestID", SqlDbType.Int, 0)
            _paramJobRequestID.Direction = ParameterDirection.Input
            _paramJobRequestID.Value = JobRequestID
            params(0) = _paramJobRequestID

            Try
                ' The lookup runs inside Try, so a database error is logged and not thrown.
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobRequestByID", params)

                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            GetJobRequestByID = dsData
        End Function

        ''' <summary>
        ''' Deletes or detaches a job request by ID through a non-query call. True means only that
        ''' no exception was raised, not that a row was affected.
        ''' </summary>
        Public Shared Function RemoveJobRequestByID(ByVal JobRequestID As Integer) As Boolean
            Dim _paramJobRequestID As SqlParameter
            Dim params(0) As SqlParameter

            _paramJobRequestID = New SqlParameter("@JobRequestID", SqlDbType.Int, 0)
            _paramJobRequestID.Direction = ParameterDirection.Input
            _paramJobRequestID.Value = JobRequestID
            params(0) = _paramJobRequestID

            Try
                ' ExecuteNonQuery returns a count of affected rows, but it is ignored here, so an
                ' unknown ID still returns True.
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemoveJobRequestByID", params)

                Return True
            Catch ex As Exception
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
            End Try

            ' Reached only when the Catch has logged an exception.
            Return False
        End Function

        ''' <summary>
        ''' Lists the equipment types tied to one booking. It returns Nothing on failure or when no
        ''' rows come back.
        ''' </summary>
        Public Shared Function GetEquipmentTypesByBookingID(ByVal BookingID As Integer) As DataSet
            Dim dsData As DataSet

            Dim _paramBookingID As SqlParameter
            Dim params(0) As SqlParameter

            _paramBookingID = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            _paramBookingID.Direction = ParameterDirection.Input
            _paramBookingID.Value = BookingID
            params(0) = _paramBookingID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetEquipmentTypes_ByBookingID", params)

                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                ' A separate log line records the method name and BookingID before the exception
                ' details, so a failed lookup can be traced to its input.
                LogError.Write("GetEquipmentTypesByBookingID :: " + BookingID.ToString())
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            GetEquipmentTypesByBookingID = dsData
        End Function

        ''' <summary>
        ''' Lists the equipment of one type that belongs to one supplier. It follows the same rule
        ''' of returning Nothing on failure or an empty result.
        ''' </summary>
        Public Shared Function GetEquipmentByEquipmentTypeAndSupplierId(ByVal EquipmentTypeID As Integer, ByVal SupplierID As Integer) As DataSet
            Dim dsData As DataSet

            Dim _paramEquipmentTypeID As SqlParameter
            Dim _paramSupplierID As SqlParameter
            Dim params(1) As SqlParameter

            ' The parameter names here start in lower case, @equipmentTypeID and @supplierID,
            ' unlike the rest of the file; they must still match the procedure's own names.
            _paramEquipmentTypeID = New SqlParameter("@equipmentTypeID", SqlDbType.Int, 0)
            _paramEquipmentTypeID.Direction = ParameterDirection.Input
            _paramEquipmentTypeID.Value = EquipmentTypeID
            params(0) = _paramEquipmentTypeID

            _paramSupplierID = New SqlParameter("@supplierID", SqlDbType.Int, 0)
            _paramSupplierID.Direction = ParameterDirection.Input
            _paramSupplierID.Value = SupplierID
            params(1) = _paramSupplierID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetEquipment_ByEquipmentTypeAndSupplierID", params)

                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                ' Only EquipmentTypeID is written to this context line; SupplierID appears in no
                ' log entry.
                LogError.Write("GetEquipmentByEquipmentTypeAndSupplierId :: " + EquipmentTypeID.ToString())
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            GetEquipmentByEquipmentTypeAndSupplierId = dsData
        End Function

        ''' <summary>
        ''' Takes the same six filters as SelectAllBookingByDifferentFilters, with the same mapping
        ''' of default dates to DBNull, but runs web_GetJobsForOperator.
        ''' </summary>
        Public Shared Function GetJobsForOperator(ByVal CustomerID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
            Dim dsData As DataSet
            Dim _paramCustomerID As SqlParameter
            Dim _paramSupplierID As SqlParameter
            Dim _paramSupplierContactID As SqlParameter
            Dim _paramMachineID As SqlParameter
            Dim _paramDateFrom As SqlParameter
            Dim _paramDateTo As SqlParameter

            Dim params(5) As SqlParameter

            _paramCustomerID = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            _paramCustomerID.Direction = ParameterDirection.Input
            _paramCustomerID.Value = CustomerID
            params(0) = _paramCustomerID

            _paramSupplierID = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            _paramSupplierID.Direction = ParameterDirection.Input
            _paramSupplierID.Value = SupplierID
            params(1) = _paramSupplierID

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(2) = _paramSupplierContactID

            _paramMachineID = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            _paramMachineID.Direction = ParameterDirection.Input
            _paramMachineID.Value = MachineID
            params(3) = _paramMachineID

            _paramDateFrom = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            _paramDateFrom.Direction = ParameterDirection.Input

            ' Example: DateFrom = Nothing and DateTo set to a real day sends DBNull and that day,
            ' which leaves only the lower end of the range open.
            If DateFrom.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateFrom.Value = DBNull.Value
            Else
                _paramDateFrom.Value = DateFrom
            End If
            params(4) = _paramDateFrom

            _paramDateTo = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            _paramDateTo.Direction = ParameterDirection.Input

            If DateTo.CompareTo(CDate("#12:00:00 AM#")) = 0 Then
                _paramDateTo.Value = DBNull.Value
            Else
                _paramDateTo.Value = DateTo
            End If
            params(5) = _paramDateTo

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobsForOperator", params)

                If dsData Is Nothing Then
                    Return Nothing
                End If

                If dsData.Tables.Count < 1 Then
                    Return Nothing
                End If

                If dsData.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return dsData
            Catch ex As Exception
                ' The context line logs the operator contact ID and both dates as given. A default
                ' date is logged as its own ToString text even though DBNull was sent.
                LogError.Write("GetJobsForOperator :: " + SupplierContactID.ToString() + " :: DATE FROM : " + DateFrom.ToString() + " :: DATE TO : " + DateTo.ToString())
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                dsData = Nothing
            End Try

            GetJobsForOperator = dsData
        End Function

        ''' <summary>
        ''' Sets a booking's job number. It returns True if the call raised nothing and False on any
        ''' exception, and it logs nothing either way.
        ''' </summary>
        Public Shared Function UpdateBookingJobNumber(ByVal JobNumber As String, ByVal BookingID As Integer) As Boolean
            Dim _paramBookingID As SqlParameter
            Dim _paramJobNumber As SqlParameter

            Dim params(1) As SqlParameter

            _paramBookingID = New SqlParameter("@BookingID", SqlDbType.Int)
            _paramBookingID.Direction = ParameterDirection.Input
            _paramBookingID.Value = BookingID
            params(0) = _paramBookingID

            ' VarChar with size 20 limits the job number to 20 characters and sends it as
            ' non-Unicode text.
            _paramJobNumber = New SqlParameter("@JobNumber", SqlDbType.VarChar, 20)
            _paramJobNumber.Direction = ParameterDirection.Input
            _paramJobNumber.Value = JobNumber
            params(1) = _paramJobNumber

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_BookingUpdateJobNumber", params)

                Return True
            Catch ex As Exception
                ' The exception is dropped without logging, so False is the only sign of the
                ' failure.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Archives one notification by its ID. It returns False on any exception and logs nothing.
        ''' </summary>
        Public Shared Function ArchiveNotificationByID(ByVal BookingSMSID As Integer) As Boolean
            Dim _paramBookingSMSID As SqlParameter
            Dim params(0) As SqlParameter

            _paramBookingSMSID = New SqlParameter("@BookingSMSID", SqlDbType.Int)
            _paramBookingSMSID.Direction = ParameterDirection.Input
            _paramBookingSMSID.Value = BookingSMSID
            params(0) = _paramBookingSMSID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ArchiveNotificationByID", params)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stores a reply for one notification ID. True means only that the call completed without
        ''' an exception.
        ''' </summary>
        Public Shared Function ConfirmMessage(ByVal BookingSMSID As Integer, ByVal ReplyMessage As String) As Boolean
            Dim _paramBookingSMSID As SqlParameter
            Dim _paramReplyMessage As SqlParameter

            Dim params(1) As SqlParameter

            _paramBookingSMSID = New SqlParameter("@BookingSMSID", SqlDbType.Int)
            _paramBookingSMSID.Direction = ParameterDirection.Input
            _paramBookingSMSID.Value = BookingSMSID
            params(0) = _paramBookingSMSID

            ' NVarChar is set without a size, so the size is taken from the string passed in.
            _paramReplyMessage = New SqlParameter("@ReplyMessage", SqlDbType.NVarChar)
            _paramReplyMessage.Direction = ParameterDirection.Input
            _paramReplyMessage.Value = ReplyMessage
            params(1) = _paramReplyMessage

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ConfirmMessage", params)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Resets the notification counter for one operator contact. Failures give False and are
        ''' not logged.
        ''' </summary>
        Public Shared Function ResetCountByOperatorID(ByVal SupplierContactID As Integer) As Boolean
            Dim _paramSupplierContactID As SqlParameter
            Dim params(0) As SqlParameter

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(0) = _paramSupplierContactID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_ResetNotificationCountByOperatorID", params)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Asks whether a web docket has been submitted for a job and returns the first cell of the
        ''' first result row as an integer.
        ''' </summary>
        Public Shared Function CheckWebDocketSubmission(ByVal JobID As Integer) As Integer
            Dim dsData As DataSet

            Dim _paramJobID As SqlParameter
            Dim params(0) As SqlParameter

            _paramJobID = New SqlParameter("@JobID", SqlDbType.Int)
            _paramJobID.Direction = ParameterDirection.Input
            _paramJobID.Value = JobID
            params(0) = _paramJobID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_CheckWebDocketSubmission", params)

                ' CInt reads the first cell of the first row. No rows raises IndexOutOfRange and a
                ' DBNull cell raises InvalidCast, and both fall into the Catch and give 0. So 0
                ' means either nothing found or the call failed. A database failure is logged first.
                Return CInt(dsData.Tables(0).Rows(0)(0))
            Catch ex As SqlException
                ' Only SqlException is logged, with the JobID for context. Both Catch blocks
                ' return 0.
                LogError.Write("CheckWebDocketSubmission :: " + JobID.ToString())
                LogError.Write(ex.Message + vbCr + vbLf + ex.StackTrace, ex)
                Return 0
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns the operator's notification count from the first cell of the first row. Any
        ''' failure, an empty result or a DBNull cell gives 0 with nothing logged, so 0 cannot be
        ''' told apart from an error.
        ''' </summary>
        Public Shared Function GetNotificationCountByOperatorID(ByVal SupplierContactID As Integer) As Integer
            Dim dsData As DataSet

            Dim _paramSupplierContactID As SqlParameter
            Dim params(0) As SqlParameter

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(0) = _paramSupplierContactID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetNotificationCountByOperatorID", params)

                Return CInt(dsData.Tables(0).Rows(0)(0))
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns the raw DataSet for a job with no empty-result check, so a caller may get tables
        ''' with zero rows where other readers here would give Nothing.
        ''' </summary>
        Public Shared Function GetWHSList(ByVal JobID As Integer) As DataSet
            Dim dsData As DataSet
            Dim _paramJobID As SqlParameter
            Dim params(0) As SqlParameter

            _paramJobID = New SqlParameter("@JobID", SqlDbType.Int)
            _paramJobID.Direction = ParameterDirection.Input
            _paramJobID.Value = JobID
            params(0) = _paramJobID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetWHSList", params)

                ' The result goes back unchanged; the caller must handle missing tables or rows
                ' itself.
                Return dsData
            Catch ex As Exception
                ' Errors are not logged here but passed on to the caller through Throw ex.
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Reads an operator's dockets for one date. The date is sent as given, so a default Date
        ''' is passed as that value and not as DBNull.
        ''' </summary>
        Public Shared Function GetDocketsByOperator(ByVal SupplierContactID As Integer, ByVal JobDate As Date) As DataSet
            Dim dsData As DataSet

            Dim _paramSupplierContactID As SqlParameter
            Dim _paramJobDate As SqlParameter
            Dim params(1) As SqlParameter

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(0) = _paramSupplierContactID

            ' The procedure parameter is @DocketDate, while the argument it takes is named
            ' JobDate.
            _paramJobDate = New SqlParameter("@DocketDate", SqlDbType.DateTime)
            _paramJobDate.Direction = ParameterDirection.Input
            _paramJobDate.Value = JobDate
            params(1) = _paramJobDate

            Try
                ' The DataSet is returned without the empty checks other readers use; failures are
                ' rethrown, not logged.
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetDocketsByOperator", params)

                Return dsData
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns all notifications for one operator contact as an unchecked DataSet; errors go to
        ''' the caller.
        ''' </summary>
        Public Shared Function GetNotificationsByOperatorID(ByVal SupplierContactID As Integer) As DataSet
            Dim dsData As DataSet
            Dim _paramSupplierContactID As SqlParameter

            Dim params(0) As SqlParameter

            _paramSupplierContactID = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            _paramSupplierContactID.Direction = ParameterDirection.Input
            _paramSupplierContactID.Value = SupplierContactID
            params(0) = _paramSupplierContactID

            Try
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetNotificationsByOperatorID", params)

                Return dsData
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Writes the operator profile fields through SupplierContact_UpdateProfile. Nothing is
        ''' returned, so success can only be inferred from the absence of an exception.
        ''' </summary>
        Public Shared Sub SaveOperatorProfile(suppliercontactid As Integer, fullname As String, address As String, dob As String, signature As String)
            Try
                Dim parameters As SqlParameter()

                ' ReDim parameters(4) makes five slots, indexes 0 to 4, one for each argument
                ' including the contact ID.
                ReDim parameters(4)
                parameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = suppliercontactid
                parameters(1) = New SqlParameter("@FullName", SqlDbType.NVarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = fullname
                parameters(2) = New SqlParameter("@Address", SqlDbType.NVarChar)
                parameters(2).Direction = ParameterDirection.Input
                parameters(2).Value = address
                ' The date of birth is sent as NVarChar text exactly as the caller formatted it.
                ' No date parsing happens here.
                parameters(3) = New SqlParameter("@DOB", SqlDbType.NVarChar)
                parameters(3).Direction = ParameterDirection.Input
                parameters(3).Value = dob
                ' Like the other NVarChar parameters here, the signature has no fixed size, so its
                ' length comes from the value passed in.
                parameters(4) = New SqlParameter("@Signature", SqlDbType.NVarChar)
                parameters(4).Direction = ParameterDirection.Input
                parameters(4).Value = signature

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_UpdateProfile", parameters)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Sends one customer contact to web_InsertCustomerContact. It returns True when no
        ''' exception occurs and False on any failure, with nothing logged.
        ''' </summary>
        Public Shared Function SaveCustomerContact(ContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String) As Boolean
            Try
                Dim parameters As SqlParameter()

                ' Five slots hold the contact ID and four NVarChar text fields, each sized from
                ' its value.
                ReDim parameters(4)
                parameters(0) = New SqlParameter("@ContactID", SqlDbType.Int)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = ContactID
                parameters(1) = New SqlParameter("@ContactName", SqlDbType.NVarChar)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = ContactName
                parameters(2) = New SqlParameter("@ContactNumber", SqlDbType.NVarChar)
                parameters(2).Direction = ParameterDirection.Input
                parameters(2).Value = ContactNumber
                parameters(3) = New SqlParameter("@Email", SqlDbType.NVarChar)
                parameters(3).Direction = ParameterDirection.Input
                parameters(3).Value = Email
                parameters(4) = New SqlParameter("@Position", SqlDbType.NVarChar)
                parameters(4).Direction = ParameterDirection.Input
                parameters(4).Value = Position

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_InsertCustomerContact", parameters)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stores an image string for a job through webPreStartImage_Insert; errors are rethrown to
        ''' the caller.
        ''' </summary>
        Public Shared Sub SavePreStartImage(JobID As Long, ImageString As String)
            Try
                Dim Parameter As SqlParameter()

                ReDim Parameter(1)
                ' JobID is a Long, so it is sent as BigInt to keep its full 64-bit range; the
                ' Int-typed methods above take only 32-bit IDs.
                Parameter(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
                Parameter(0).Direction = ParameterDirection.Input
                Parameter(0).Value = JobID
                ' The image travels as NVarChar text with no fixed size, so the whole string is
                ' sent as given.
                Parameter(1) = New SqlParameter("@ImageString", SqlDbType.NVarChar)
                Parameter(1).Direction = ParameterDirection.Input
                Parameter(1).Value = ImageString

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartImage_Insert", Parameter)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Has the same shape as SavePreStartImage (BigInt JobID plus an NVarChar image string) but
        ''' runs webSitePhoto_Insert.
        ''' </summary>
        Public Shared Sub SaveSitePhoto(JobID As Long, ImageString As String)
            Try
                Dim Parameter As SqlParameter()

                ReDim Parameter(1)
                Parameter(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
                Parameter(0).Direction = ParameterDirection.Input
                Parameter(0).Value = JobID
                Parameter(1) = New SqlParameter("@ImageString", SqlDbType.NVarChar)
                Parameter(1).Direction = ParameterDirection.Input
                Parameter(1).Value = ImageString

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webSitePhoto_Insert", Parameter)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Links attachments to a booking for a given user by calling SaveBookingAttachments;
        ''' errors are rethrown.
        ''' </summary>
        Public Shared Sub SaveBookingAttachments(BookingID As Long, AttachmentIDs As String, UserID As Integer)
            Try
                Dim Parameter As SqlParameter()

                ReDim Parameter(2)
                Parameter(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                Parameter(0).Direction = ParameterDirection.Input
                Parameter(0).Value = BookingID
                ' All attachment IDs travel as a single VarChar string, not one row per ID, so the
                ' caller must build that string in whatever form the procedure reads.
                Parameter(1) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
                Parameter(1).Direction = ParameterDirection.Input
                Parameter(1).Value = AttachmentIDs
                ' The user ID is bound to a parameter named @User, not @UserID.
                Parameter(2) = New SqlParameter("@User", SqlDbType.Int)
                Parameter(2).Direction = ParameterDirection.Input
                Parameter(2).Value = UserID

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SaveBookingAttachments", Parameter)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Returns the assets a supplier has available for one date and mode, unfiltered; any error
        ''' is rethrown.
        ''' </summary>
        Public Shared Function GetAvailableAssetsBySupplier(SupplierID As Integer, SearchDate As Date, Mode As Integer) As DataSet
            Dim dsData As DataSet
            Dim parameters As SqlParameter()

            Try
                ' The ReDim sits inside Try, so even a failure while building the parameters is
                ' rethrown like a query error.
                ReDim parameters(2)
                parameters(0) = New SqlParameter("@SupplierID", SqlDbType.Int)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = SupplierID
                parameters(1) = New SqlParameter("@SearchDate", SqlDbType.DateTime)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = SearchDate
                ' Mode goes through as a plain integer with no check here; which values are
                ' accepted depends only on the procedure.
                parameters(2) = New SqlParameter("@Mode", SqlDbType.Int)
                parameters(2).Direction = ParameterDirection.Input
                parameters(2).Value = Mode

                ' The DataSet is returned as produced, with no check for empty tables.
                dsData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_AvailableAssetsBySupplier", parameters)

                Return dsData
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class
End Namespace
