' Shared data-access helpers for planning-board booking changes. Each builds a fixed SqlParameter
' array and hands it to SqlHelper with the class's ConnectionString. Most calls go through one
' stored procedure, PlanningBoard, and the calling method picks the branch by the @Mode value it
' sends, such as exception_asset or validate_requirement_asset. The rest call dedicated procedures
' or, in two cases, run an UPDATE as plain text. No state is kept between calls, so the methods
' can be used in any order. Error handling differs per method: some log through
' Errors.LogError.Write and return False or Nothing, while others let any exception reach the
' caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Partial Public Class BookingExtended
    ''' <summary>
    ''' Sends the booking ID list as one string, so any splitting happens inside
    ''' Booking_UpdateSecondUpJob. True means only that the call raised no exception; it says
    ''' nothing about how many rows changed.
    ''' </summary>
    Public Shared Function UpdateSecondUpJob(ByVal BookingIDs As String, ByVal UserID As Integer, ByVal status As Boolean) As Boolean
        ' VB array bounds are inclusive, so params(2) holds three parameters at indexes 0 to 2.
        ' Every array in this class follows that rule and must be resized when a parameter is
        ' added.
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        ' The procedure parameter is named @User here, not @UserID. Stored procedure parameters
        ' are matched by name, so this name must equal the one the procedure declares.
        params(1) = New SqlParameter("@User", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID

        params(2) = New SqlParameter("@status", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = status

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_UpdateSecondUpJob", params)
            Return True
        Catch ex As Exception
            ' Failures are logged with their message and stack trace and turned into False, so the
            ' caller never sees the exception itself.
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets the invoice number on one booking through a parameterised text UPDATE rather than a
    ''' procedure. An unknown BookingID updates no rows yet still returns True, because the
    ''' affected-row count from ExecuteNonQuery is discarded.
    ''' </summary>
    Public Shared Function UpdateBookingInvoiceNumberForNavigation(ByVal BookingID As Integer, ByVal InvoiceNum As String) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@InvNum", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = InvoiceNum

        ' The values reach the statement only through @InvNum and @BookingID, so the invoice text
        ' is never spliced into the SQL string and no escaping is done here.
        Dim sql As String = "UPDATE Booking SET InvNum=@InvNum WHERE BookingID=@BookingID"


        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql, params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Unlike its neighbours, this method has no Try block. A database error propagates to the
    ''' caller, so the function only ever returns True when it returns at all.
    ''' </summary>
    Public Shared Function UpdateBookingNoteByManyBookingIDs(ByVal BookingIDs As String, ByVal notes As String, ByVal userId As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        ' Size 0 on a VarChar leaves the length to be taken from the value itself.
        params(1) = New SqlParameter("@Notes", SqlDbType.VarChar, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = notes

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_Note_ByBookingIdS", params)
        Return True

    End Function

    ''' <summary>
    ''' Writes the enum's numeric value straight into the SQL text. For an enum member whose value
    ''' is 2 and a BookingID of 15, the statement becomes Update Booking set RentalType=2 where
    ''' BookingID=15.
    ''' </summary>
    Public Shared Function UpdateBookingRentalType(ByVal BookingID As Integer, rentaltye As RentalTypeEnum) As Boolean

        ' Convert.ToInt16 turns the enum into its underlying number, which String.Format then
        ' renders as digits. Both placeholders receive numeric types, so no quoting is applied.
        Dim sql As String = String.Format("Update Booking set RentalType={0} where BookingID={1}", Convert.ToInt16(rentaltye), BookingID)

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets the customer order number on a single booking and records the acting user. Errors are
    ''' logged and reported as False.
    ''' </summary>
    Public Shared Function UpdateCustomerOrderNoByBookingID(ByVal BookingID As Integer, ByVal OrderNo As String, ByVal userId As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@OrderNumber", SqlDbType.VarChar, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = OrderNo

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_UpdateCustomerOrderNo_ByBookingID", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A Sub with no error handling: it returns nothing, and any failure from
    ''' spUpdateBooking_SupplierInvoice surfaces as an exception in the caller. The whole ID string
    ''' and one invoice number are passed together in a single call.
    ''' </summary>
    Public Shared Sub UpdateSupplierInvoiceNumberByBookingID(ByVal BookingIds As String, ByVal InvoiceNo As String, ByVal userId As Integer)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingIds", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        params(1) = New SqlParameter("@InvoiceNo", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = InvoiceNo

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spUpdateBooking_SupplierInvoice", params)

    End Sub

    Public Shared Function UpdateInternalJobNoByBookingIDs(ByVal BookingIDDS As String, ByVal JobNumber As String, ByVal userid As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDDS

        params(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = JobNumber

        params(2) = New SqlParameter("@user", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userid


        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_UpdateInteralJobNo_ByBookingID", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves the start time of many bookings in one call, with no Try block, so errors reach the
    ''' caller.
    ''' </summary>
    Public Shared Sub BulkChangeStartTime(ByVal BookingIDSepatatedByComma As String, ByVal startime As DateTime)
        Dim params(2) As SqlParameter
        ' The ID list is sent at its full length; no size limit is set at the client.
        params(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDSepatatedByComma

        ' Size is ignored for DateTime because it is a fixed-length type, so the 0 has no effect.
        params(1) = New SqlParameter("@newValue", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = startime

        ' The mode string is fixed to starttime; callers of this method cannot choose a different
        ' mode.
        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "starttime"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_BulkChangeStartTime", params)
    End Sub

    ''' <summary>
    ''' Returns the whole DataSet from Booking_SelectAll_Assets. On any error it logs and returns
    ''' Nothing, so callers must test for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function Booking_SelectAll_Assets(ByVal BookingID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_Assets", params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the asset lookup, but against Booking_SelectAll_Operators, including the
    ''' Nothing result on failure.
    ''' </summary>
    Public Shared Function Booking_SelectAll_Operators(ByVal BookingID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_Operators", params)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Passes nine inputs to CreateBookingAndAddMachine and returns only its first result set.
    ''' </summary>
    Public Shared Function CreateBookingAndAddMachine(ByVal SourceBookingID As Integer, ByVal NumRequired As Integer, ByVal fromDate As Date, ByVal toDate As Date,
                                                      ByVal MachineID As Integer, ByVal UserID As Integer, rentalType As Integer, ByVal CustOrderNum As String, ByVal CopyNote As Boolean) As DataTable
        Dim params(8) As SqlParameter
        params(0) = New SqlParameter("@SourceBookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SourceBookingID

        params(1) = New SqlParameter("@NumRequired", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = NumRequired

        params(2) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = fromDate

        params(3) = New SqlParameter("@toDate", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = toDate

        params(4) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = MachineID

        params(5) = New SqlParameter("@UserID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UserID

        params(6) = New SqlParameter("@rentalType", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = rentalType

        params(7) = New SqlParameter("@CustOrderNum", SqlDbType.VarChar)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = CustOrderNum

        params(8) = New SqlParameter("@CopyNote", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = CopyNote

        ' Tables(0) needs the procedure to produce at least one result set. An empty DataSet
        ' raises IndexOutOfRangeException here, and with no Try block that error, like any SQL
        ' error, goes to the caller.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "CreateBookingAndAddMachine", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns every result set from PlanningBoard in GetAsset_Operator mode, leaving the caller to
    ''' pick the tables it needs by index.
    ''' </summary>
    Public Shared Function getAssetListAndOperatorBySupplier(ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal CustomerID As Integer,
                                                             ByVal SelectedSupplierMachineID As Integer, ByVal selectedSupplierContactID As Integer,
                                                             BookingId As Integer) As DataSet

        Dim params(6) As SqlParameter
        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "GetAsset_Operator"

        params(3) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = CustomerID


        ' Contact is added at index 4 and machine at index 5, the reverse of the argument order.
        ' Procedure parameters bind by name, so array order does not affect the call.
        params(4) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = selectedSupplierContactID

        params(5) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = SelectedSupplierMachineID


        params(6) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = BookingId

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params)

    End Function

    ''' <summary>
    ''' Runs PlanningBoard in exception_asset mode for one supplier machine and returns the first
    ''' table. Errors are not caught.
    ''' </summary>
    Public Shared Function getException_Asset(ByVal SupplierMachineID As Integer) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "exception_asset"

        params(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineID

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0)

    End Function

    ''' <summary>
    ''' The exception_op mode takes the supplier contact together with the customer. Like the asset
    ''' variant, it returns only the first table.
    ''' </summary>
    Public Shared Function getException_Operator(ByVal SupplierContactID As Integer, CustomerID As Integer) As DataTable
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "exception_op"

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        params(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerID

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0)

    End Function

    ''' <summary>
    ''' The Long arguments are sent as SQL int, so they must fit in 32 bits; a larger value fails
    ''' when the command converts it. Runs in change_asset_only mode and returns no result.
    ''' </summary>
    Public Shared Sub changeBookingAssetOnly(ByVal BookingID As Long, ByVal SupplierID As Long, ByVal SupplierMachineID As Long, ByVal UserID As Integer)

        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID

        params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierMachineID

        params(3) = New SqlParameter("@UserID", SqlDbType.Int, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UserID

        params(4) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = "change_asset_only"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params)

    End Sub

    Public Shared Sub changeBookingMachine(ByVal BookingID As Long, ByVal MachineID As Long, ByVal UpdatedBy As Integer)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "BookingMachine_Update", params)

    End Sub

    ''' <summary>
    ''' General entry point to PlanningBoard. The caller supplies Mode, so this one method serves
    ''' any branch that takes booking, supplier, contact, hold and rental inputs. All eleven
    ''' parameters are sent whatever the mode.
    ''' </summary>
    Public Shared Function PlanningBoard(ByVal BookingID As Integer, ByVal Mode As String, ByVal MachineID As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer,
                                         ByVal HoldReason As String, ByVal UserID As Integer, ByVal RemoveOldBookingFromSupplierContact As Boolean,
                                         ByVal RecurringUpdate As Boolean, ByVal RentalType As Integer) As DataTable
        Dim params(10) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Mode

        params(2) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = MachineID

        params(3) = New SqlParameter("@SupplierID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = SupplierID

        params(4) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = SupplierMachineID

        params(5) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = SupplierContactID

        ' HoldReason is declared at 2000 characters, and SqlClient sends no more than the declared
        ' size for variable-length types.
        params(6) = New SqlParameter("@HoldReason", SqlDbType.NVarChar, 2000)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = HoldReason


        params(7) = New SqlParameter("@UserID", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = UserID

        params(8) = New SqlParameter("@RemoveOldBookingFromSupplierContact", SqlDbType.Bit)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = RemoveOldBookingFromSupplierContact

        params(9) = New SqlParameter("@RecurringUpdate", SqlDbType.Bit)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = RecurringUpdate


        ' RentalType arrives as Integer but is declared SmallInt, so only values in the 16-bit
        ' range can be sent.
        params(10) = New SqlParameter("@RentalType", SqlDbType.SmallInt)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = RentalType

        ' Only the last result set is returned, and any earlier ones are dropped. With three
        ' tables, Count is 3 and Tables(2) is returned; with none, the index is -1 and the call
        ' throws.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params)
        Return ds.Tables(ds.Tables.Count - 1)
    End Function

    Public Shared Sub PlanningBoard_BackgroundUpdate(ByVal SourceBookingID As Integer, ByVal DestBookingId As Integer, ByVal UserID As Integer, ByVal RecurringUpdate As Boolean, ByVal RemoveOldBookingFromSupplierContact As Boolean)
        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DestBookingId

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "BACKGROUND_ALLOCATE"

        params(2) = New SqlParameter("@SourceBookingID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SourceBookingID

        params(3) = New SqlParameter("@UserID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UserID

        params(4) = New SqlParameter("@RemoveOldBookingFromSupplierContact", SqlDbType.Bit)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = RemoveOldBookingFromSupplierContact

        params(5) = New SqlParameter("@RecurringUpdate", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = RecurringUpdate
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params)
    End Sub


    ''' <summary>
    ''' Returns True when the check_do_no_send branch yields at least one row in its first table;
    ''' the row contents are never read. Zero rows gives False, and a missing result set throws.
    ''' </summary>
    Public Shared Function isContactDoNoSend(ByVal CustomerID As Integer, ByVal SupplierContactID As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "check_do_no_send"

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        params(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerID

        Return (SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0).Rows.Count > 0)
    End Function

    ''' <summary>
    ''' The Integer and Long IDs are widened to BigInt, which always holds them. The first table
    ''' from validate_requirement_contact comes back to the caller unfiltered.
    ''' </summary>
    Public Shared Function PlanningBoard_validateRequirementOnContact(ByVal BookingId As Long, ByVal SupplierContactID As Integer, ByVal operatortype As String, ByVal workerTypeId As Integer) As DataTable

        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "validate_requirement_contact"

        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        params(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId

        params(3) = New SqlParameter("@operatortype", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = operatortype

        params(4) = New SqlParameter("@workerTypeId", SqlDbType.BigInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = workerTypeId

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0)
    End Function

    ''' <summary>
    ''' Asset counterpart of the contact check: it runs validate_requirement_asset with the supplier
    ''' machine and booking, and returns the first table.
    ''' </summary>
    Public Shared Function PlanningBoard_validateRequirementOnAsset(ByVal BookingId As Long, ByVal SupplierMachineId As Integer) As DataTable

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "validate_requirement_asset"

        params(1) = New SqlParameter("@SupplierMachineId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineId

        params(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0)

    End Function

    Public Shared Function PlanningBoard_GetAvailableColor(ByVal defaultColorCell As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "All_Color"

        params(1) = New SqlParameter("@defaultColorCell", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = defaultColorCell

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", params).Tables(0)
    End Function


End Class
End Namespace
