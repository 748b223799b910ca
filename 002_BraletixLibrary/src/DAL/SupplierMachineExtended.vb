' Static data-access helpers for supplier machines. Every Shared method builds its own
' SqlParameter array, makes one SqlHelper call with Utils.ConnectionString against a stored
' procedure, inline SQL or a database function, and maps the outcome to a DataSet, DataTable,
' DataRow, Integer, string or DataLayerResult. The class has no fields, so calls share no state
' and need no particular order. Failure handling differs by method. Several log through LogError
' and return Nothing, 0, -1, an empty string or StoredProcFailure, some let exceptions reach the
' caller, and some leave thread aborts out of the log.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Braletix.Library.Errors

Namespace DAL

    Public Class SupplierMachineExtended

#Region " Public call "
        ''' <summary>
        ''' Runs CheckAllowExpiryAsset for one supplier machine and returns the msg column of the
        ''' first row of the first result table as text. There is no Try here, so a connection or
        ''' procedure failure reaches the caller as an exception, and so does a result with no rows.
        ''' </summary>
        Public Shared Function isAssetExpired(ByVal SupplierMachineId As Integer) As String
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineId

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "CheckAllowExpiryAsset", params)
            Return ds.Tables(0).Rows(0)("msg").ToString
        End Function


#End Region

#Region " SupplierMachineColorView "

        ''' <summary>
        '''  used only in custom booking grid
        ''' </summary>
        ''' <param name="SupplierMachineID"></param>
        ''' <param name="BookingDate"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Fetch color class of one supplierMachineID
        ''' </remarks>
        Public Shared Function getSupplierMachineColorAndLastLocation(SupplierMachineID As Long, BookingDate As Date) As DataRow

            ' Both inputs are bound by name, the ID as Int and the date as a full DateTime. The
            ' scalar functions below therefore see the time of day as well as the date.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID
            params(1) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = BookingDate

            ' A SELECT with no FROM clause calls two scalar database functions, so a successful
            ' run yields one row holding resource_color and last_location. The color is computed
            ' from the ID alone, while the last location also depends on BookingDate.
            Dim query As Object = "select     dbo.func_CalculateResourceColorBySupplierMachineID(@SupplierMachineID) as resource_color,  "
            query &= " dbo.fn_getLastMachineLocation(@SupplierMachineID,@BookingDate) as last_location"

            ' CommandType.Text with named parameters lets the inline SELECT reuse
            ' @SupplierMachineID in both function calls from the single bound value.
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, query, params)

            ' The row itself is returned, so callers read it by the aliases resource_color and
            ' last_location. Errors propagate because this method has no Try.
            Return ds.Tables(0).Rows(0)

        End Function

#End Region

#Region " Delete All SupplierMachines By SupplierID, DeleteAllSupplierMachinesBySupplierID "
        ''' <summary>
        ''' Deletes the SupplierMachine records of one supplier through SupplierMachine_DeleteAll. A
        ''' call that completes gives Success; a call that throws is logged and gives
        ''' StoredProcFailure.
        ''' </summary>
        Public Shared Function DeleteAllSupplierMachinesBySupplierID(ByVal SupplierID As Integer) As DataLayerResult
            'Initialze stored proc params
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID

            Try
                ' ExecuteScalar only runs the procedure here and its return value is discarded.
                ' Success therefore means only that no exception was raised, not that any row was
                ' deleted.
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_DeleteAll", params)

                Return DataLayerResult.Success
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return DataLayerResult.StoredProcFailure
            Finally

            End Try
        End Function


        Public Shared Sub SupplierMachine_DuplicateMachine(ByVal SupplierMachineID As Long, ByVal UserID As Long)
            'Initialze stored proc params
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID
            params(1) = New SqlParameter("@User", SqlDbType.BigInt, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            Try
                ' The scalar result is ignored; only completion or an exception matters to this
                ' method.
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_Duplicate", params)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region " Select All Suppliers with machine "
        ''' <summary>
        ''' Returns the rows of SupplierMachine_SelectAll_WithMachine for one machine. Nothing is
        ''' returned when there is no table, no row or a failure, so callers test for Nothing rather
        ''' than for an empty table.
        ''' </summary>
        Public Shared Function SelectAllSuppliersWithMachine(ByVal MachineID As Integer) As DataSet
            'Initialze stored proc params
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID

            Try
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAll_WithMachine", params)

                'Validate that the dataset actually holds a record
                If ds Is Nothing Then
                    Return Nothing
                ElseIf ds.Tables.Count < 1 Then
                    Return Nothing
                ElseIf ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception ''--> Do nothing. Due to some reason, agular will send duplicate request and cancel the first one. This will be continually happen
                Try
                    ' CType on an exception that is not a ThreadAbortException raises
                    ' InvalidCastException, which the inner Catch handles by logging the original
                    ' exception. A ThreadAbortException casts to a value that is not Nothing and
                    ' is not logged. In effect, every failure except a thread abort reaches the
                    ' log.
                    If CType(ex, Threading.ThreadAbortException) Is Nothing Then
                        'Log the error
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex1 As Exception
                    ' Writes ex, the original database-side exception, not ex1, so the log shows
                    ' the real error rather than the cast failure.
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try

            ' Reached only after an exception, because every branch inside the Try returns.
            Return Nothing
        End Function
#End Region

#Region " Select All Suppliers By MachineID "

        ''' <summary>
        ''' Select All Suppliers By MachineID
        ''' </summary>
        ''' <param name="MachineID"></param>
        ''' <param name="BookingDate">BookingDate to check until -> maybe equal to BookingDate or EndDate for different purpose</param>
        ''' <returns></returns>
        Public Shared Function SelectAllSuppliersByMachineID(ByVal MachineID As Integer, ByVal BookingDate As DateTime) As DataSet
            'Initialze stored proc params
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID

            ' The window runs from the day before BookingDate to the day after, keeping the time
            ' of day in both bounds. For example, a BookingDate of day D at 09:00 sends D-1 at
            ' 09:00 as the start and D+1 at 09:00 as the end.
            params(1) = New SqlParameter("@BookingDateStart", SqlDbType.DateTime) '' From
            params(1).Direction = ParameterDirection.Input
            params(1).Value = BookingDate.AddDays(-1) '' -1 because the kernel will automatically add date to select.+1

            params(2) = New SqlParameter("@BookingDateEnd", SqlDbType.DateTime) ''To
            params(2).Direction = ParameterDirection.Input
            params(2).Value = BookingDate.AddDays(1)

            Try
                ' A failed call is logged and then returns Nothing, the same value as an empty
                ' result. Nothing here therefore means either no matching supplier or a failed
                ' call.
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAll_ByMachineID", params)

                'Validate that the dataset actually holds a record
                If ds Is Nothing Then
                    Return Nothing
                ElseIf ds.Tables.Count < 1 Then
                    Return Nothing
                ElseIf ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function
#End Region

#Region " Get Supplier machine ID by combinations "
        ''' <summary>
        ''' Looks up the SupplierMachineID that matches machine, supplier and contact together,
        ''' using a parameterised query. It returns the first matching ID, or 0 when none matches.
        ''' There is no Try, so database errors reach the caller.
        ''' </summary>
        Public Shared Function getSupplierMachineIDByCombinations(ByVal MachineID As Integer, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As Integer
            'Initialze stored proc params
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID
            params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierID
            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierContactID

            Dim Dataset As DataSet

            Dim query As String = "select SupplierMachineID from SupplierMachine where MachineID=@MachineID and SupplierID=@SupplierID and SupplierContactID=@SupplierContactID"
            Dataset = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, query, params)
            ' With several matches only the first row is used. The query has no ORDER BY, so the
            ' database decides which row comes first.
            If Dataset.Tables(0).Rows.Count > 0 Then
                ' The column value is converted implicitly to Integer on return.
                Return Dataset.Tables(0).Rows(0)("SupplierMachineID")
            Else
                Return 0
            End If
        End Function
#End Region

#Region " Select SupplierMachineAttachments by AttachmentID "
        ''' <summary>
        ''' Returns the scalar from
        ''' SupplierMachineAttachment_Select_By_SupplierMachineIDANDAttachmentID as an Integer. When
        ''' no row comes back, ExecuteScalar gives Nothing, which converts to 0. A DBNull value
        ''' fails the conversion inside the Try and is logged, so 0 stands for not found, NULL and
        ''' error alike.
        ''' </summary>
        Public Shared Function SelectSupplierMachineAttachments(ByVal SupplierMachineID As Integer, ByVal AttachmentID As Integer) As Integer
            'Initialze stored proc params
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID
            params(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AttachmentID

            Try
                Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_Select_By_SupplierMachineIDANDAttachmentID", params)
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return 0
            Finally

            End Try
        End Function
#End Region

#Region " Select SupplierMachineAttachmentSize by SupplierMachineAttachmentID  and AttachmentSizeID"
        ''' <summary>
        ''' Follows the same pattern for one attachment-size pairing: the scalar result as an
        ''' Integer, with 0 for no row and, after logging, for a failed call or a value that cannot
        ''' convert.
        ''' </summary>
        Public Shared Function SelectSupplierMachineAttachmentSize(ByVal SupplierMachineAttachmentID As Integer, ByVal AttachmentSizeID As Integer) As Integer
            'Initialze stored proc params
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineAttachmentID
            params(1) = New SqlParameter("@AttachmentSizeID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AttachmentSizeID

            Try
                Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachmentSize_Select_By_SupplierMachineAttachmentIDANDAttachmentSizeID", params)
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return 0
            Finally

            End Try
        End Function
#End Region

#Region " Delete all SupplierMachineAttachment By SupplierMachineID "
        ''' <summary>
        ''' Removes every attachment link of one supplier machine via
        ''' SupplierMachineAttachment_DeleteAll_By_SupplierMachineID. As in
        ''' DeleteAllSupplierMachinesBySupplierID, the scalar result is discarded and the
        ''' DataLayerResult reflects only whether an exception occurred.
        ''' </summary>
        Public Shared Function DeleteAllSupplierMachineAttachmentsBySupplierMachineID(ByVal SupplierMachineID As Integer) As DataLayerResult
            'Initialze stored proc params
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID

            Try
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_DeleteAll_By_SupplierMachineID", params)

                Return DataLayerResult.Success
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return DataLayerResult.StoredProcFailure
            Finally

            End Try
        End Function
#End Region

#Region " Select All Suppliers AND SupplierMachineID by MachineID"
        ''' <summary>
        ''' Returns the rows of SupplierMachine_SelectIDAndSupplier_ByMachineID for one machine. It
        ''' gives Nothing for no table, no row or any failure.
        ''' </summary>
        Public Shared Function SelectAllSuppliersAndSupplierMachineID_ByMachineID(ByVal MachineID As Integer) As DataSet
            'Initialze stored proc params
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID

            Try
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectIDAndSupplier_ByMachineID", params)

                'Validate that the dataset actually holds a record
                If ds Is Nothing Then
                    Return Nothing
                ElseIf ds.Tables.Count < 1 Then
                    Return Nothing
                ElseIf ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception ''--> Do nothing. Due to some reason, angular will send duplicate request and cancel the first one. This will be continually happen
                Try
                    ' Same cast pattern as SelectAllSuppliersWithMachine: any exception other than
                    ' a thread abort fails the cast and is logged by the inner Catch.
                    If CType(ex, Threading.ThreadAbortException) Is Nothing Then
                        'Log the error
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex1 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try

            Return Nothing
        End Function
#End Region

#Region " Get Attachment as String "
        ''' <summary>
        ''' Returns the text that the database function GetSupplierMachineAsString produces for one
        ''' supplier machine, passing null as its second and third arguments and 1 as its fourth.
        ''' The multiline argument does not affect the query.
        ''' </summary>
        Public Shared Function getMachineAttachment(ByVal SupplierMachineID As Integer, Optional ByVal multiline As Boolean = False) As String
            Try
                ' The Integer ID is formatted directly into the statement as digits, so SqlHelper
                ' is called with Nothing as its parameter list.
                Dim str As String = String.Format("select dbo.GetSupplierMachineAsString({0},null, null,1) as att", SupplierMachineID)
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, str, Nothing)
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' ToString turns a NULL from the function into an empty string, the same value
                    ' that a missing row produces.
                    Return ds.Tables(0).Rows(0)("att").ToString
                Else
                    ds = Nothing
                End If

            Catch ex As Exception
                Throw ex
            End Try
            ' Reached only when the first table is missing or has no rows.
            Return ""
        End Function

#End Region


#Region " Check availability of a supplier machine with affiliated supplierID and supplier contact "
        Public Shared Function CheckIfSupplierMachineHasBookingForVisual(ByVal LookUpDate As Date, ByVal SupplierMachineID As Integer) As Integer
            Dim count As Integer = 0
            'Initialze stored proc params
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            ' FormatDateTime with ShortDate keeps only the date, so every time of day within the
            ' same calendar day gives the same lookup. The short-date text becomes a DateTime
            ' again when the command runs.
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierMachineID
            ' The answer comes back through this output parameter, so ExecuteNonQuery is enough
            ' and no result set is read.
            params(2) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Output

            Try
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_HasBooking_ByDateForVisual", params)
                ' CInt on a DBNull output throws, which sends control to the Catch with count
                ' still 0.
                count = CInt(params(2).Value)
                Return count
            Catch ex As Exception ''--> Do nothing. Due to some reason, angular will send duplicate request and cancel the first one. This will be continually happen
                Try
                    ' A non-abort exception fails this cast and is logged in the inner Catch; a
                    ' thread abort passes the cast and is not logged.
                    If CType(ex, Threading.ThreadAbortException) Is Nothing Then
                        'Log the error
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex1 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try

            Return count
        End Function

        ''' <summary>
        ''' Variant of CheckIfSupplierMachineHasBookingForVisual that returns the whole first row of
        ''' SupplierMachine_HasBooking_ByDateForVisualEX instead of a single output value. No output
        ''' parameter is declared, and the date is again cut to its short-date text.
        ''' </summary>
        Public Shared Function CheckIfSupplierMachineHasBookingForVisualEX(ByVal LookUpDate As Date, ByVal SupplierMachineID As Integer) As DataRow
            'Initialze stored proc params
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierMachineID

            Try
                ' Tables(0).Rows(0) is indexed directly, so an empty result throws
                ' IndexOutOfRangeException inside the Try. A missing row therefore ends like a
                ' failure: it is logged, and the method returns Nothing.
                Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_HasBooking_ByDateForVisualEX", params).Tables(0).Rows(0)
            Catch ex As Exception
                Try
                    ' TypeOf tests the type without casting, so no second exception is raised
                    ' here. A thread abort is skipped. Any other exception is written twice: once
                    ' through the overload that takes a title, message, hint and MessageBox
                    ' settings, and once through the plain overload.
                    If Not TypeOf ex Is Threading.ThreadAbortException Then
                        'Log the error
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex1 As Exception
                    ' Logs ex1, the failure raised while logging, rather than the original ex.
                    LogError.Write(ex1)
                End Try
            End Try

            Return Nothing
        End Function

        Public Shared Function CheckIfSupplierMachineHasBooking(ByVal LookUpDate As Date, ByVal SupplierMachineID As Integer, Optional ByVal ExcludeBookingId As Integer = 0) As Integer
            Dim count As Integer = 0
            'Initialze stored proc params
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = FormatDateTime(LookUpDate, DateFormat.ShortDate)
            params(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierMachineID
            ' @Return sits at index 2 and @ExcludeBookingId at index 3. Parameters are matched by
            ' name, but the read of params(2) below must follow any reordering of this array.
            params(2) = New SqlParameter("@Return", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Output
            params(3) = New SqlParameter("@ExcludeBookingId", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = ExcludeBookingId

            Try
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_HasBooking_ByDate", params)

                ' The DBNull check keeps count at 0 when the procedure leaves the output unset,
                ' instead of letting CInt throw.
                If Not DBNull.Value.Equals(params(2).Value) Then
                    count = CInt(params(2).Value)
                End If
                Return count
            Catch ex As Exception ''--> Due to some reason, angular will send duplicate request and cancel the first one. This will be continually happen
                Try
                    ' A non-abort exception fails this cast and is logged by the inner Catch,
                    ' while a thread abort is not logged.
                    If CType(ex, Threading.ThreadAbortException) Is Nothing Then
                        'Log the error
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex1 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
                ' Throw with no operand rethrows the caught exception with its original stack
                ' trace after the logging above. The caller therefore sees every failure, thread
                ' aborts included.
                Throw
            End Try

            Return count
        End Function
#End Region

#Region " Select All Suppliers Machines By SupplierID And MachineID "
        ''' <summary>
        ''' Returns the rows of SupplierMachine_SelectAll_BySupplierIDMachineID for one supplier and
        ''' machine. It gives Nothing for no table, no row or a logged failure.
        ''' </summary>
        Public Shared Function SelectAllSuppliersMachinesBySupplierIDAndMachineID(ByVal SupplierID As Integer, ByVal MachineID As Integer) As DataSet
            'Initialze stored proc params
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineID

            Try
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAll_BySupplierIDMachineID", params)

                'Validate that the dataset actually holds a record
                If ds Is Nothing Then
                    Return Nothing
                ElseIf ds.Tables.Count < 1 Then
                    Return Nothing
                ElseIf ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function
#End Region

#Region " Select Supplier Machine by SupplierID And SupplierContactID  "
        ''' <summary>
        ''' Finds a SupplierMachineID for a supplier and contact regardless of machine. When that
        ''' pair has several rows, only the first row returned counts. It returns 0 both when
        ''' nothing matches and after a logged failure.
        ''' </summary>
        Public Shared Function GetSupplierMachineBySupplierIDAndSupplierContactID(ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As Integer
            'Initialze stored proc params
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SupplierContactID

            Try
                Dim Dataset As DataSet

                Dim query As String = "select SupplierMachineID from SupplierMachine where SupplierID=@SupplierID and SupplierContactID=@SupplierContactID"
                Dataset = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, query, params)
                If Dataset.Tables(0).Rows.Count > 0 Then
                    Return Dataset.Tables(0).Rows(0)("SupplierMachineID")
                End If


            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return 0
        End Function
#End Region

#Region " Select All Suppliers Machines By SupplierID And MachineID from Availability Requests "
        ''' <summary>
        ''' Returns the rows of SupplierMachine_SelectAvailabilityRequests_BySupplierIDMachineID for
        ''' a supplier, a machine and a date. It gives Nothing for no table, no row or a logged
        ''' failure.
        ''' </summary>
        Public Shared Function SelectAllSuppliersMachinesBySupplierIDAndMachineID_FromAvailabilityRequests(ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal AvailabilityDate As DateTime) As DataSet
            'Initialze stored proc params
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineID
            ' AvailabilityDate is sent as a full DateTime with its time of day, unlike the booking
            ' checks here that cut the date through FormatDateTime.
            params(2) = New SqlParameter("@AvailabilityDate", SqlDbType.DateTime, 8)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = AvailabilityDate

            Try
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAvailabilityRequests_BySupplierIDMachineID", params)

                'Validate that the dataset actually holds a record
                If ds Is Nothing Then
                    Return Nothing
                ElseIf ds.Tables.Count < 1 Then
                    Return Nothing
                ElseIf ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                'Log the error
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function
#End Region

#Region " Check Allocated And Available by machineid and check date "
        ''' <summary>
        ''' Fills the three ByRef counts from the output parameters of
        ''' SupplierMachine_Select_AllocatedAndAvailable_By_MachineIDDate for one machine and day,
        ''' and returns 0. On failure it logs and returns -1. For example, outputs of 3, 2 and 5 set
        ''' NumberOfMachinesAllocated to 3, NumberOfMachinesAvailable to 2 and TotalNumberOfMachines
        ''' to 5, and the method returns 0.
        ''' </summary>
        Public Shared Function CheckAllocatedAndAvailable_By_MachineIDAndDate(ByVal MachineID As Integer, ByVal CheckDate As DateTime, ByRef NumberOfMachinesAllocated As Integer, ByRef NumberOfMachinesAvailable As Integer, ByRef TotalNumberOfMachines As Integer) As Integer
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID
            params(1) = New SqlParameter("@CheckDate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            ' Only the date part is sent, as in the booking checks.
            params(1).Value = FormatDateTime(CheckDate, DateFormat.ShortDate)
            params(2) = New SqlParameter("@ReturnAllocated", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Output
            params(3) = New SqlParameter("@ReturnAvailable", SqlDbType.Int, 4)
            params(3).Direction = ParameterDirection.Output
            params(4) = New SqlParameter("@ReturnTotal", SqlDbType.Int, 4)
            params(4).Direction = ParameterDirection.Output

            Try
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_Select_AllocatedAndAvailable_By_MachineIDDate", params)
                ' Each Object value is converted implicitly to Integer, and a DBNull output throws
                ' at that point. Counts assigned before the throw keep their new values even
                ' though the method then returns -1.
                NumberOfMachinesAllocated = params(2).Value
                NumberOfMachinesAvailable = params(3).Value
                TotalNumberOfMachines = params(4).Value
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            ' Reached only after a logged exception. Callers should check for -1 before relying on
            ' the ByRef values.
            Return -1
        End Function
#End Region

#Region " Group BookingID by Internal Job"
        ''' <summary>
        ''' Passes the booking ID list text to SupplierMachine_Select_GroupingByInternalJobNumber
        ''' and joins one summary per returned row. For example, rows Crane with 3, 2, 1, 0 and Lift
        ''' with 1, 1, 0, 0 in Required, Allocated, UnAllocated and onhold give "Crane (3 Req, 2
        ''' Alloc, 1 Unall, 0 Held), Lift (1 Req, 1 Alloc, 0 Unall, 0 Held)". No rows or a logged
        ''' failure give an empty string.
        ''' </summary>
        Public Shared Function SupplierMachine_Select_GroupingByInternalJobNumber(ByVal ListBofBookingIds As String) As String
            Dim params(0) As SqlParameter
            ' The parameter is declared with the maximum size, so the whole list of IDs is sent.
            params(0) = New SqlParameter("@BookingIds", SqlDbType.NVarChar, -1)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ListBofBookingIds

            Try
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_Select_GroupingByInternalJobNumber", params)
                Dim str As String = ""
                For Each row As DataRow In ds.Tables(0).Rows 'format all rows into a string text
                    ' IIf adds the comma and space only once str already holds text, so the first
                    ' entry has no leading separator.
                    str &= IIf(str <> "", ", ", "") & String.Format("{0} ({1} Req, {2} Alloc, {3} Unall, {4} Held)", row("machinename"), row("Required"), row("Allocated"), row("UnAllocated"), row("onhold"))
                Next
                Return str ' aggergate the string to return
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return ""
        End Function
#End Region

#Region " Select All Available Machines By SupplierID and AvailableDate "
        ''' <summary>
        ''' Returns the rows of SupplierMachine_SelectAllAvailableBySupplierIDAndAvailableDate for a
        ''' supplier and day, with ShowOnlyAvailable sent as a bit. It gives Nothing for no table,
        ''' no row or any failure.
        ''' </summary>
        Public Shared Function SelectAllAvailableBySupplierIDAndAvailableDate(ByVal AvailabilityDate As DateTime, ByVal SupplierID As Integer, ByVal ShowOnlyAvailable As Boolean) As DataSet
            Dim params(2) As SqlParameter
            ' SqlDbType.Date carries no time, so only the calendar day of AvailabilityDate reaches
            ' the procedure.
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
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_SelectAllAvailableBySupplierIDAndAvailableDate", params)
                ' OrElse stops at the first true test, so Tables and Rows are read only when the
                ' object before them exists.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Try
                    ' Same cast pattern as SelectAllSuppliersWithMachine: a non-abort exception
                    ' fails the cast and is logged by the inner Catch.
                    If CType(ex, Threading.ThreadAbortException) Is Nothing Then
                        LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                    End If
                Catch ex1 As Exception
                    LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                End Try
            End Try
            Return Nothing
        End Function
#End Region

#Region " Check If Supplier Machine Has Booking Rightbefore By bookingtime and duration "
        Public Shared Function CheckIfSupplierMachineHasBookingRightBefore_ByBookingTimeAndDuration(ByVal bookingID As Integer, ByVal bookingTime As DateTime, ByVal SupplierMachineID As Integer) As Integer
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = bookingTime
            params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SupplierMachineID
            params(3) = New SqlParameter("@PreviousBookingID", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Output

            Dim PreviousBookingID As Integer = 0
            ' A DateTime left at its default value has year 1, so such a time returns 0 without
            ' calling the database.
            If Year(bookingTime) = 1 Then 'In case of left join
                Return 0
            End If

            Try
                Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachine_GetBookingNear_ByBookingTimeAndDuration", params)
                ' A DBNull output fails the implicit Integer conversion and is handled by the
                ' Catch, which leaves PreviousBookingID at 0.
                PreviousBookingID = params(3).Value
                Return PreviousBookingID
            Catch ex As Exception
                Try
                    If Not TypeOf ex Is Threading.ThreadAbortException Then
                        'Log the error
                        LogError.Write("System error retrieving grid bookings", "Retrieving bookings for the current grid was not finished due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                        LogError.Write(ex)
                    End If
                Catch ex1 As Exception
                    LogError.Write(ex1)
                End Try
            End Try

            Return PreviousBookingID
        End Function
#End Region

        ''' <summary>
        ''' Returns SupplierMachineID and AssetID pairs from SupplierMachineConfig joined to
        ''' SupplierMachine, sorted by AssetID. It covers the selected supplier machine and every
        ''' row with the given SupplierID and MachineID.
        ''' </summary>
        Public Shared Function MachineAssetbySupplier(ByVal SupplierID As Long, ByVal MachineID As Long, ByVal SelectedSupplierMachineID As Integer) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierID
            params(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = MachineID

            params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = SelectedSupplierMachineID

            ' The OR keeps both sets. With SelectedSupplierMachineID 12, rows for 12 come back
            ' together with every row matching SupplierID and MachineID. With 0 or less, the first
            ' branch is false and only the supplier and machine match applies.
            Dim query As String = "select v.SupplierMachineID, AssetID From SupplierMachineConfig v inner join SupplierMachine v1 on v.SupplierMachineID = v1.SupplierMachineID where (v.SupplierMachineID=@SupplierMachineID and @SupplierMachineID>0) or (v1.SupplierId=@SupplierId and v1.MachineID=@MachineID) order by AssetID"
            ' The first table is returned even when it has no rows, unlike the DataSet methods
            ' above. There is no Try, so errors reach the caller.
            Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, query, params).Tables(0)
        End Function


    End Class
End Namespace
