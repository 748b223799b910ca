' Gives the rest of the program stateless functions that read and write supplier contact records:
' operator profiles, phone lookups, driver lists, booking clashes, availability and worked-hours
' reports. Every function follows one pattern. It fills a SqlParameter array, runs a stored
' procedure or parameterised text query through SqlHelper against the ConnectionString value they
' all read, and turns the resulting DataSet, scalar or output parameter into a row, table, number,
' string or flag. The functions differ mainly in how they handle failure: some let exceptions
' reach the caller, while others log through LogError and return Nothing, 0, -1 or False.
' IsOperatorAvailable is the one function built on another, turning the status from
' CheckIfSupplierContactHasBooking into a yes/no answer.
Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Threading
Imports System.Windows.Forms

Namespace DAL
    ''' <summary>
    ''' All members are Shared and the class keeps no fields, so calls need no instance and carry no
    ''' state from one call to the next.
    ''' </summary>
    Public Class SupplierContactExtended
        Public Shared Function getOperatorProfile(SupplierContactID As Integer) As DataRow
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, String.Format("select FullName,OPAddress, DOB, OPSignature, ProfilePicture from SupplierContact where SupplierContactID=@SupplierContactID"), params)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Sends the contact, target supplier and MakeInactive flag to the DuplicateOperator
        ''' procedure and hands back its first result table. Nothing comes back only when the
        ''' procedure produces no result set at all; an empty table is still returned. Errors are
        ''' not caught.
        ''' </summary>
        Public Shared Function moveOperator(SupplierContactID As Long, SupplierId As Long, MakeInactive As Boolean) As DataTable
            Dim storedProcName As String = "DuplicateOperator"

            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID
            params(1) = New SqlParameter("@SupplierId", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierId
            params(2) = New SqlParameter("@makeInactive", SqlDbType.Bit)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = MakeInactive

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, storedProcName, params)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Writes the six profile values through the Save_OperatorProfile procedure. It returns
        ''' True whenever ExecuteNonQuery completes; a database failure throws instead of returning
        ''' False, so a caller that must react to failure has to catch the exception.
        ''' </summary>
        Public Shared Function Save_OperatorProfile(SupplierContactID As Integer, FullName As String, ByVal OPAddress As String, ByVal DOB As Nullable(Of DateTime), ByVal OPSignature As String, ByVal ProfilePicture As String) As Boolean
            Dim storedProcName As String = "Save_OperatorProfile"
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            params(1) = New SqlParameter("@FullName", SqlDbType.NVarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = FullName

            params(2) = New SqlParameter("@OPAddress", SqlDbType.NVarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = OPAddress

            params(3) = New SqlParameter("@DOB", SqlDbType.DateTime)
            params(3).Direction = ParameterDirection.Input
            ' A DOB without a value is sent as SQL NULL; reading .Value on an empty Nullable would
            ' throw InvalidOperationException, which this branch avoids.
            If DOB.HasValue Then
                params(3).Value = DOB.Value
            Else
                params(3).Value = DBNull.Value
            End If

            params(4) = New SqlParameter("@OPSignature", SqlDbType.NVarChar)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = OPSignature

            params(5) = New SqlParameter("@ProfilePicture", SqlDbType.NVarChar)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = ProfilePicture

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, storedProcName, params)
            Return True
        End Function
        ''' <summary>
        ''' Finds a contact of the given supplier by phone through
        ''' SupplierContact_GetOperatorsByPhone and wraps the first returned row in a
        ''' SupplierContact. If several rows match, only the first is used, in whatever order the
        ''' procedure returns them.
        ''' </summary>
        Public Shared Function SelectSupplierContactByPhone(ByVal SupplierID As Integer, Phone As String) As SupplierContact
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@Phone", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Phone

            ' Any failure is logged and turned into Nothing, so a Nothing result means either no
            ' match or an error.
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_GetOperatorsByPhone", params)
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Return New SupplierContact(ds.Tables(0).Rows(0))
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Passes the includePrimaryContact flag, False when omitted, to Supplier_SelectAllPhones
        ''' and returns the first table directly. There is no error handling, and if the procedure
        ''' returns no result set, Tables(0) throws.
        ''' </summary>
        Public Shared Function selectAllPhones(Optional includePrimaryContact As Boolean = False) As DataTable
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@includePrimaryContact", SqlDbType.Bit)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = includePrimaryContact
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Supplier_SelectAllPhones", params).Tables(0)
        End Function

        ''' <summary>
        ''' Returns the whole DataSet from SupplierContact_Select rather than a single row, so
        ''' callers get every table the procedure returns.
        ''' </summary>
        Public Shared Function SelectSupplierContact(ByVal SupplierContactID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_Select", params)
                ' The three guards collapse a null result, a result with no tables and an empty
                ' first table into Nothing. A non-Nothing return therefore always has at least one
                ' row in Tables(0). Exceptions are logged and also give Nothing.
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return ds
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function
        Public Shared Function getAllOperatorContact(SupplierId As Integer, SelectedIds As String) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierId
            params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "AllOperatorContacts"
            params(2) = New SqlParameter("@SelectedIds", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SelectedIds
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procContacts", params).Tables(0)
        End Function
        Public Shared Function getAllDrivers(SupplierId As Integer, OperateMachineIds As String, SelectedIds As String) As DataTable
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierId
            params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "AllDrivers"
            params(2) = New SqlParameter("@MachineIds", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = OperateMachineIds
            params(3) = New SqlParameter("@SelectedIds", SqlDbType.VarChar)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SelectedIds
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procContacts", params).Tables(0)
        End Function
        ''' <summary>
        ''' Runs SupplierContact_GetOperatorsByConditions for a supplier and supplier type. Like
        ''' SelectSupplierContact, it returns Nothing for a null, table-less or empty result and on
        ''' error. Here the log entry carries the message and stack trace together with the
        ''' exception.
        ''' </summary>
        Public Shared Function SelectAllContactsByCondition(SupplierID As Integer, SupplierTypeID As Integer) As DataSet
            Dim params(1) As SqlParameter
            ' A size of 0 on an Int parameter has no effect, because SqlClient takes the size of
            ' fixed-length types from the type itself.
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@SupplierTypeID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierTypeID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_GetOperatorsByConditions", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Lists contacts of a supplier through SupplierContact_SelectAll_BySupplierID_NameAndId.
        ''' The optional arguments are always sent, so omitting them sends ValidOnly False and
        ''' SupplierContactId 0 rather than leaving the parameters out. The DataSet comes back
        ''' unchecked and possibly with empty tables, and errors reach the caller.
        ''' </summary>
        Public Shared Function SelectAllContactsBySupplierId_NameAndId(SupplierID As Integer, Optional ValidOnly As Boolean = False, Optional SupplierContactId As Integer = 0) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@ValidOnly", SqlDbType.Bit)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ValidOnly

            params(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactId

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAll_BySupplierID_NameAndId", params)
        End Function
        ''' <summary>
        ''' Returns the supplier's contacts for one machine from
        ''' SupplierContact_SelectAll_BySupplierIDWithMachine, or Nothing when the first table is
        ''' empty or anything fails.
        ''' </summary>
        Public Shared Function SelectAllSuppliersContactsWithMachine(SupplierID As Integer, MachineID As Integer) As DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAll_BySupplierIDWithMachine", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                ' A ThreadAbortException is not logged, so an aborted thread leaves no error
                ' entry; the runtime still rethrows it at the end of the catch. If the logging
                ' call itself throws, the inner catch logs the original exception once more
                ' instead of letting the secondary error escape.
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Same flow as SelectAllSuppliersContactsWithMachine, but it also sends AvailabilityDate,
        ''' time of day included, to
        ''' SupplierContact_SelectAvailabilityRequests_BySupplierIDWithMachine. Empty results and
        ''' failures both yield Nothing, with the same ThreadAbortException and logging fallback
        ''' rules.
        ''' </summary>
        Public Shared Function SelectAllSuppliersContactsWithMachine_FromAvailabilityRequests(SupplierID As Integer, MachineID As Integer, AvailabilityDate As DateTime) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineID

            params(2) = New SqlParameter("@AvailabilityDate", SqlDbType.DateTime, 8)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = AvailabilityDate

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAvailabilityRequests_BySupplierIDWithMachine", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return ds
            Catch ex As Exception
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the scalar from SupplierContact_GetJobCount, converted implicitly to Integer. A
        ''' Nothing scalar converts to 0. Any exception, including a DBNull result that cannot
        ''' convert, is logged and yields -1, so callers can tell a failed lookup from a count of
        ''' zero.
        ''' </summary>
        Public Shared Function GetSupplierContactJobCount(SupplierContactID As Integer) As Integer


            Try

                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = SupplierContactID

                Return SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierContact_GetJobCount", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return -1
            End Try

        End Function


        Public Shared Function GetAccumulatedHours(ByVal CurrentDate As Date, ByVal SupplierContactID As Integer) As Decimal
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@Day", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = CurrentDate.Day
            params(1) = New SqlParameter("@Month", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CurrentDate.Month
            params(2) = New SqlParameter("@Year", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CurrentDate.Year
            params(3) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SupplierContactID
            Try
                Dim result As Object
                result = SqlHelper.ExecuteScalar(ConnectionString,
                                                 CommandType.StoredProcedure,
                                                 "SupplierContact_GetAccumulatedHours", params)
                Dim hours As Decimal
                ' The scalar is accepted only when it is present, not DBNull, and parses as a
                ' Decimal from its string form. Otherwise, and after any logged exception, the
                ' function falls through to 0, so 0 stands for no hours, no data and failure
                ' alike.
                If Not result Is Nothing AndAlso Not result Is DBNull.Value _
                    AndAlso Decimal.TryParse(result, hours) Then Return hours

            Catch ex As Exception
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try
            Return 0
        End Function

        Public Shared Function IsOperatorAvailable(bookingID As Integer, bookingDate As DateTime, SupplierContactID As Integer) As Boolean
            Try
                ' Any nonzero status counts as an existing booking.
                ' CheckIfSupplierContactHasBooking catches its own errors and returns -1, so a
                ' failed database call counts as a booking and the operator is reported
                ' unavailable.
                Dim alreadyHasBooking As Integer = CheckIfSupplierContactHasBooking(bookingID, bookingDate, SupplierContactID)
                If alreadyHasBooking Then Return False
                Return True
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs the same kind of check as CheckIfSupplierContactHasBooking, but against
        ''' SupplierContact_HasBooking_ByDateForVisual. On failure resultStatus stays 0, so an error
        ''' reads as no booking here, unlike the -1 the other version returns.
        ''' </summary>
        Public Shared Function CheckIfSupplierContactHasBookingForVisual(bookingID As Integer, bookingDate As DateTime, SupplierContactID As Integer) As Integer
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            ' FormatDateTime with ShortDate drops the time of day, so only the calendar date is
            ' sent; the short-date string is converted back to DateTime when the command runs.
            ' Unlike CheckIfSupplierContactHasBooking, early dates are not replaced with NULL
            ' here.
            params(1).Value = FormatDateTime(bookingDate, DateFormat.ShortDate)
            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID
            params(3) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Output

            Dim resultStatus As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SupplierContact_HasBooking_ByDateForVisual", params)
                ' The @Return output is read after ExecuteNonQuery, because SqlClient fills output
                ' parameters only once the command completes. A DBNull output fails the Integer
                ' conversion and lands in the catch.
                resultStatus = params(3).Value
                Return resultStatus

            Catch ex As Exception
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        ' Outside a thread abort, the error goes to LogError twice. The first call
                        ' uses the overload taking a title, explanation, advice text and
                        ' message-box button, icon and default-button settings; the second passes
                        ' the bare exception. If either call throws, only that secondary exception
                        ' is logged.
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex2)
                End Try
            End Try
            Return resultStatus
        End Function
        ''' <summary>
        ''' Reports whether a different contact with isEnableMobileDocket set already uses UserName.
        ''' Excluding the given SupplierContactID means a contact's own row never counts as a clash.
        ''' isnull treats a NULL flag as 0, so contacts without the flag never match. There is no
        ''' error handling.
        ''' </summary>
        Public Shared Function isUserNameExists(SupplierContactID As Integer, UserName As String) As Boolean
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            params(1) = New SqlParameter("@UserName", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserName

            Dim qry = String.Format("select 1 from SupplierContact where isnull(isEnableMobileDocket,0)=1 and SupplierContactID <> @SupplierContactID and UserName=@UserName")
            ' Only the row count matters; each matching contact contributes one constant row.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, qry, params).Tables(0).Rows.Count > 0
        End Function
        ''' <summary>
        ''' Returns the contact's ContactNumber as text, or an empty string when the contact does
        ''' not exist or the column is NULL, so callers cannot tell those cases apart. Query errors
        ''' reach the caller.
        ''' </summary>
        Public Shared Function getContactNumber(SupplierContactID As Integer) As String
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim qry = String.Format("select ContactNumber from SupplierContact where SupplierContactID = @SupplierContactID")
            Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, qry, params)
            ' AndAlso stops before the column read when there are no rows, so Rows(0) is never
            ' touched on an empty result.
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("ContactNumber")) Then
                Return ds.Tables(0).Rows(0)("ContactNumber").ToString
            End If
            Return String.Empty
        End Function
        ''' <summary>
        ''' Same lookup as getContactNumber, but for the ContactName column, with the same
        ''' empty-string result for a missing row or a NULL name.
        ''' </summary>
        Public Shared Function getContactName(SupplierContactID As Integer) As String
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim qry = String.Format("select ContactName from SupplierContact where SupplierContactID = @SupplierContactID")
            Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, qry, params)
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("ContactName")) Then
                Return ds.Tables(0).Rows(0)("ContactName").ToString
            End If
            Return String.Empty
        End Function
        Public Shared Function CheckIfSupplierContactHasBooking(bookingID As Integer, bookingDate As DateTime, SupplierContactID As Integer) As Integer
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input

            ' Dates in year 2000 or earlier, including an unset DateTime whose year is 1, are sent
            ' as NULL instead of a date. Later dates keep only their calendar day.
            If bookingDate.Year > 2000 Then
                params(1).Value = FormatDateTime(bookingDate, DateFormat.ShortDate)
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID
            params(3) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Output

            Dim resultStatus As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SupplierContact_HasBooking_ByDate", params)
                ' A DBNull output cannot convert to Integer, so it raises inside the try and is
                ' reported as -1 like any other failure.
                resultStatus = params(3).Value
                Return resultStatus

            Catch ex As Exception
                ' A failed check counts as a booking, so the operator is not double-booked.
                resultStatus = -1
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex2)
                End Try
            End Try
            Return resultStatus
        End Function

        Public Shared Function CheckIfSupplierContactHasBooking_ByBookingTimeAndDuration(bookingID As Integer, bookingTime As DateTime, endBookingTime As DateTime, SupplierContactID As Integer) As Integer
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = bookingTime
            ' Each end is judged on its own: a value whose year is 1900 or earlier goes as NULL.
            ' An unset start with year 1 therefore becomes NULL even when the end is a real time.
            If bookingTime.Year > 1900 Then
                params(1).Value = bookingTime
            Else
                params(1).Value = DBNull.Value
            End If

            params(2) = New SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
            params(2).Direction = ParameterDirection.Input
            If endBookingTime.Year > 1900 Then
                params(2).Value = endBookingTime
            Else
                params(2).Value = DBNull.Value
            End If

            params(3) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = SupplierContactID
            params(4) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(4).Direction = ParameterDirection.Output

            Dim resultStatus As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SupplierContact_HasBooking_ByBookingTimeAndDuration", params)
                resultStatus = params(4).Value
                Return resultStatus

            Catch ex As Exception
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex2)
                End Try
            End Try
            Return resultStatus
        End Function

        Public Shared Function CheckIfSupplierContactHasBookingRightBefore_ByBookingTimeAndDuration(bookingID As Integer, bookingTime As DateTime, SupplierContactID As Integer) As Integer
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = bookingTime
            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID
            params(3) = New SqlParameter("@PreviousBookingID", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Output

            Dim resultStatus As Integer = 0
            Try
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SupplierContact_GetBookingNear_ByBookingTimeAndDuration", params)
                resultStatus = params(3).Value
                Return resultStatus
            Catch ex As Exception
                Try
                    If TypeOf ex Is Threading.ThreadAbortException = False Then
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex2 As Exception
                    LogError.Write(ex2)
                End Try
            End Try
            Return resultStatus
        End Function


        ''' <summary>
        ''' Runs SupplierContact_Available_ByDate for the date part of LookUpDate and converts
        ''' isAvailable in the first row with CBool. There is no catch, so no row, a missing column
        ''' or a DBNull value makes the call throw to the caller.
        ''' </summary>
        Public Shared Function isSupplierContactAvailableOnSelectedDate(LookUpDate As DateTime, SupplierContactID As Integer) As Boolean
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierContactID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_Available_ByDate", params)
            Return CBool(ds.Tables(0).Rows(0)("isAvailable"))
        End Function

        ''' <summary>
        ''' Sends AvailabilityDate as SqlDbType.Date, which holds no time of day, together with the
        ''' supplier and the ShowOnlyAvailable flag. The DataSet is returned as the procedure
        ''' produced it, even if empty; only an exception, logged first, gives Nothing.
        ''' </summary>
        Public Shared Function SelectAllAvailableBySupplierIDAndAvailableDate(AvailabilityDate As Date, SupplierID As Integer, ShowOnlyAvailable As Boolean) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@AvailabilityDate", SqlDbType.Date, 8)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = AvailabilityDate
            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID
            params(2) = New SqlParameter("@ShowOnlyAvailable", SqlDbType.Bit, 1)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = ShowOnlyAvailable

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAllAvailableBySupplierIDAndAvailableDate", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Sends a date range, job role and flag to the rptOperatorWorkedHours procedure and
        ''' returns its first table. JobRole is an Integer but goes as SmallInt, so it must fit that
        ''' smaller range. There is no error handling.
        ''' </summary>
        Public Shared Function rptOperatorWorkedHours(fromDate As Date, toDate As Date, JobRole As Integer, showAssetForOtherWorker As Boolean) As DataTable
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@fromDate", SqlDbType.Date)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = fromDate
            params(1) = New SqlParameter("@toDate", SqlDbType.Date)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = toDate
            params(2) = New SqlParameter("@JobRole", SqlDbType.SmallInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = JobRole
            params(3) = New SqlParameter("@showAssetForOtherWorker", SqlDbType.Bit)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = showAssetForOtherWorker

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptOperatorWorkedHours", params).Tables(0)
        End Function
        ''' <summary>
        ''' Returns the first table of rptTimeSheetByDateAndCrane for the fromDate to toDate range.
        ''' Both ends are sent as SQL Date values, so their times of day are dropped. Failures and a
        ''' missing result set throw to the caller.
        ''' </summary>
        Public Shared Function rptTimesheetsByDateandCrane(fromDate As Date, toDate As Date) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@fromDate", SqlDbType.Date)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = fromDate
            params(1) = New SqlParameter("@toDate", SqlDbType.Date)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = toDate

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptTimeSheetByDateAndCrane", params).Tables(0)
        End Function
    End Class
End Namespace
