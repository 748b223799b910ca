' Provides booking lookups, planning-board and tooltip queries, booking searches, and the cancel,
' confirm and reassignment writes as shared functions on BookingExtended. Each function builds a
' SqlParameter array and runs one stored procedure or text command through SqlHelper. No state is
' kept between calls; the only shared inputs are the connection strings and GlobalApp.UsUserID,
' which the search methods send as the user ID. Several procedures serve more than one method and
' are told apart by a fixed mode value or by which parameters are sent, as Booking_Cancel is for
' both cancel and undo. Failure handling differs: some methods log the error and return Nothing,
' False or an empty string, while others let the exception reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.OleDb
Imports Braletix.Library.ExchangeVersion

Namespace DAL
Partial Public Class BookingExtended
    Inherits Braletix.Library.DAL.Booking

    ''' <summary>
    ''' Runs spSchedule2024_operator in show_list mode for the date range and user, and returns its
    ''' first result set. If the procedure returns no result set, Tables(0) throws, and SQL errors
    ''' are not caught here.
    ''' </summary>
    Public Shared Function spPlanningBoard_Operator_List(ByVal FromDate As Date, ByVal Todate As Date, ByVal userId As Integer) As DataTable
        ' VB array declarations give the upper index rather than the length, so sqlparams(4 - 1)
        ' holds four parameters, indexes 0 to 3.
        Dim sqlparams(4 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = FromDate
        sqlparams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = Todate
        sqlparams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = userId
        sqlparams(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlparams(3).Direction = ParameterDirection.Input
        ' @mode has no declared size, so ADO.NET sizes it from the value. This literal selects the
        ' list output rather than the data output used by spPlanningBoard_Operator_Data.
        sqlparams(3).Value = "show_list"
        Dim sql As String = "spSchedule2024_operator"
        ' SqlHelper.ExecuteDataset opens and closes its own connection from the connection string,
        ' so each call is an independent round trip.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, sql, sqlparams)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Calls the same procedure as spPlanningBoard_Operator_List, but in data mode with an extra
    ''' contact filter. Leaving SupplierContactId out sends 0, not NULL, so the procedure sees a
    ''' real zero.
    ''' </summary>
    Public Shared Function spPlanningBoard_Operator_Data(ByVal FromDate As Date, ByVal Todate As Date, ByVal userId As Integer, Optional ByVal SupplierContactId As Integer = 0) As DataTable
        Dim sqlparams(5 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = FromDate
        sqlparams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = Todate
        sqlparams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = userId
        sqlparams(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = "data"
        sqlparams(4) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
        sqlparams(4).Direction = ParameterDirection.Input
        sqlparams(4).Value = SupplierContactId
        Dim sql As String = "spSchedule2024_operator"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, sql, sqlparams)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Builds one planning-board tooltip. All seven arguments, including the caller's own mode
    ''' string, go to spSchedule2024_tooltip unchanged, and the text comes from the tooltip column
    ''' of the first row.
    ''' </summary>
    Public Shared Function spPlanningBoard_Tooltip(ByVal mode As String, ByVal OnDate As Date, ByVal Id As Integer, ByVal bookingTooltip As Boolean, ByVal iconTooltip As String, ByVal userId As Integer, ByVal colorTooltip As String) As String
        Dim sqlparams(7 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@OnDate", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = OnDate
        sqlparams(1) = New SqlParameter("@Id", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = Id
        sqlparams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = mode
        sqlparams(3) = New SqlParameter("@bookingTooltip", SqlDbType.Bit)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = bookingTooltip
        sqlparams(4) = New SqlParameter("@iconTooltip", SqlDbType.VarChar)
        sqlparams(4).Direction = ParameterDirection.Input
        sqlparams(4).Value = iconTooltip
        sqlparams(5) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(5).Direction = ParameterDirection.Input
        sqlparams(5).Value = userId
        sqlparams(6) = New SqlParameter("@colorTooltip", SqlDbType.VarChar)
        sqlparams(6).Direction = ParameterDirection.Input
        sqlparams(6).Value = colorTooltip
        Dim sql As String = "spSchedule2024_tooltip"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, sql, sqlparams)
        ' Unlike the list queries, an empty answer is tolerated here: no result set or no rows
        ' gives String.Empty instead of an exception. A NULL tooltip also becomes empty, because
        ' DBNull.ToString returns an empty string.
        If ds.Tables.Count > 0 _
                    AndAlso ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0).Item("tooltip").ToString
        Else
            Return String.Empty
        End If
    End Function
    Public Shared Function scheduler_getLastMachineLocation(ByVal SupplierMachineID As Long, ByVal fromDate As Date) As String
        Dim sqlparams(2 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = SupplierMachineID
        sqlparams(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = fromDate
        ' Wraps the scalar function in a SELECT so the result arrives as a one-row table. A scalar
        ' SELECT always yields one row, so Rows(0) exists, and a NULL result comes back as an
        ' empty string through DBNull.ToString.
        Dim sql As String = "select dbo.fn_getLastMachineLocation(@SupplierMachineID, @fromDate) as lastlocation"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, sqlparams)
        Return ds.Tables(0).Rows(0).Item("lastlocation").ToString
    End Function
    Public Shared Function SelectDataForScheduleByBookingID(ByVal BookingID As Integer, ByVal isAsset As Boolean, ByVal isOperator As Boolean) As DataTable
        Dim sqlparams(3 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = BookingID
        sqlparams(1) = New SqlParameter("@byAsset", SqlDbType.Bit)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = isAsset
        sqlparams(2) = New SqlParameter("@byOperator", SqlDbType.Bit)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = isOperator
        Dim SQL As String = "ProcSchedule_RefreshABooking"
        ' Uses Braletix.Library.Utils.ConnectionString by its full name, whereas the
        ' planning-board methods above use the unqualified ConnectionString.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, SQL, sqlparams)
        Return ds.Tables(0)
    End Function
    Public Shared Function SelectAllBookingByDateAndSupplierMachineID(ByVal thedate As Date, ByVal SupplierMachineID As Long, Optional ByVal SpecificHour As Integer = -1) As DataTable
        Dim sqlparams(4 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@date", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = thedate
        sqlparams(1) = New SqlParameter("@id", SqlDbType.BigInt)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = SupplierMachineID
        sqlparams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = "TOOLTIP_MACHINE"
        sqlparams(3) = New SqlParameter("@SpecificHour", SqlDbType.Int)
        sqlparams(3).Direction = ParameterDirection.Input
        ' When no hour is given, the default -1 is sent unchanged, and any filtering by hour is
        ' left to the procedure.
        sqlparams(3).Value = SpecificHour
        Dim SQL As String = "ProcScheduleTooltip"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, SQL, sqlparams)
        Return ds.Tables(0)
    End Function
    Public Shared Function SelectAllBookingByDateAndSupplierContactID(ByVal thedate As Date, ByVal SupplierContactID As Long, Optional ByVal SpecificHour As Integer = -1) As DataTable
        Dim sqlparams(4 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@date", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = thedate
        sqlparams(1) = New SqlParameter("@id", SqlDbType.BigInt)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = SupplierContactID
        sqlparams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = "TOOLTIP_CONTACT"
        sqlparams(3) = New SqlParameter("@SpecificHour", SqlDbType.Int)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = SpecificHour
        Dim SQL As String = "ProcScheduleTooltip"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, SQL, sqlparams)
        Return ds.Tables(0)
    End Function
    Public Shared Function Search_BySupplierIDAndDateRange(ByVal DateFrom As Nullable(Of Date), ByVal DateTo As Nullable(Of Date), ByVal SupplierID As Integer) As DataSet
        Dim sqlparams(4 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        sqlparams(0).Direction = ParameterDirection.Input
        ' A missing date is sent as DBNull.Value because a SqlParameter whose Value is Nothing
        ' counts as not supplied. SQL Server would then use the procedure's default or raise an
        ' error instead of receiving NULL.
        If DateFrom.HasValue Then
            sqlparams(0).Value = DateFrom
        Else
            sqlparams(0).Value = DBNull.Value
        End If

        sqlparams(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        sqlparams(1).Direction = ParameterDirection.Input
        If DateTo.HasValue Then
            sqlparams(1).Value = DateTo
        Else
            sqlparams(1).Value = DBNull.Value
        End If
        sqlparams(2) = New SqlParameter("@SupplierID", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = SupplierID
        sqlparams(3) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = GlobalApp.UsUserID
        Dim sql As String = "Booking_Search"
        ' Returns the whole DataSet so callers can read every result set. Exceptions are not
        ' caught here.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, sql, sqlparams)
    End Function
    ''' <summary>
    ''' Finds every live booking with the given docket number and loads each one as a full Booking
    ''' through SelectBooking, one extra call per matching ID. No match gives an empty list, while
    ''' any exception is logged and gives Nothing.
    ''' </summary>
    Public Shared Function SelectBookingByDocketNumber(DocketNum As String) As List(Of Booking)
        Try
            Dim sqlParams(0) As SqlParameter
            ' With an explicit size of NVarChar(40), ADO.NET truncates a longer docket number to
            ' 40 characters before the query runs.
            sqlParams(0) = New SqlParameter("@DocketNum", SqlDbType.NVarChar, 40)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = DocketNum
            ' Skips deleted or archived rows, counting NULL flags as 0. The nolock hint reads
            ' without shared locks, so rows from uncommitted transactions can appear in the
            ' result.
            Dim sql As String = "select BookingID from Booking (nolock) where isnull(isDeleted,0)=0 and isnull(IsArchived,0)=0 and DocketNum=@DocketNum"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, sqlParams)
            Dim bList As New List(Of Booking)
            For Each row As DataRow In ds.Tables(0).Rows
                ' The ID passes through ToString before CInt. A value that cannot be converted
                ' throws and lands in the Catch below, which discards the whole list.
                bList.Add(SelectBooking(CInt(row.Item("BookingID").ToString)))
            Next
            Return bList
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only the first matching row is used. With no ORDER BY, the row SQL Server returns when
    ''' several bookings share both numbers is not fixed. Any exception is logged, and Nothing
    ''' means either no match or a failure.
    ''' </summary>
    Public Shared Function SelectBookingByInvoiceNumAndDocketNum(invoiceNum As String, docketNum As String) As Booking
        Try
            ' sqlParams(1) declares two slots, 0 and 1, in the same upper-index style. Both
            ' numbers must match exactly, since the WHERE clause joins them with AND.
            Dim sqlParams(1) As SqlParameter
            sqlParams(0) = New SqlParameter("@DocketNum", SqlDbType.NVarChar, 40)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = docketNum
            sqlParams(1) = New SqlParameter("@InvNum", SqlDbType.NVarChar, 40)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = invoiceNum
            Dim sql As String = "select BookingID from Booking (nolock) where isnull(isDeleted,0)=0 and isnull(IsArchived,0)=0 and DocketNum=@DocketNum and InvNum=@InvNum"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, sqlParams)
            If ds.Tables(0).Rows.Count > 0 Then
                Return SelectBooking(CInt(ds.Tables(0).Rows(0).Item("BookingID")))
            Else

                Return Nothing
            End If

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw DataSet with a BookingID column, using the same deleted and archived filter.
    ''' Any error is logged and gives Nothing.
    ''' </summary>
    Public Shared Function GetAllBookingIDByInvoiceNumber(InvNum As String) As DataSet
        Try
            Dim sqlParams(0) As SqlParameter
            sqlParams(0) = New SqlParameter("@InvNum", SqlDbType.NVarChar, 40)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = InvNum
            ' Unlike SelectBookingByDocketNumber, this does not load a Booking for each ID and
            ' leaves that step to the caller.
            Dim sql As String = "select BookingID from Booking (nolock) where isnull(isDeleted,0)=0 and isnull(IsArchived,0)=0 and InvNum=@InvNum"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, sqlParams)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads one booking's internal job number. A NULL column becomes an empty string through
    ''' isnull, a missing booking gives one from the Else branch, and an exception is logged and
    ''' falls through to the final Return, so callers cannot tell these three cases apart.
    ''' </summary>
    Public Shared Function getBookingInternalJobNumber(ByVal bookingID As Integer) As String
        Try
            ' The integer ID is concatenated into the command text, so no parameters are passed;
            ' for bookingID 42 the command ends with BookingID=42. This query applies no deleted
            ' or archived filter.
            Dim sql As String = "select isnull(InternalJobNumber,'') as InternalJobNumber from Booking (nolock) where BookingID=" & bookingID.ToString
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, Nothing)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0).Item("InternalJobNumber").ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Pages through a customer's bookings with Booking_Search, passing LastRowIndex straight to
    ''' the procedure. Parameters this method leaves out, such as the date bounds, take whatever
    ''' defaults Booking_Search declares.
    ''' </summary>
    Public Shared Function SelectAllBookingByCustomerIDNew(ByVal CustomerID As Integer, LastRowIndex As Integer) As DataSet
        Dim sqlparams(3 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = CustomerID
        sqlparams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = LastRowIndex
        sqlparams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = GlobalApp.UsUserID
        Dim SQL As String = "Booking_Search"
        ' On error the exception is logged and control falls through to Return Nothing, so callers
        ' must check for Nothing before reading tables.
        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, SQL, sqlparams)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    Public Shared Function SelectAllBookingBySupplierID(ByVal SupplierID As Integer, LastRowIndex As Integer) As DataSet
        Dim sqlparams(3 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@SupplierID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = SupplierID
        sqlparams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = LastRowIndex
        sqlparams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = GlobalApp.UsUserID
        Dim SQL As String = "Booking_Search"
        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, SQL, sqlparams)

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Searches by dump-site order ID, sent as VarChar sized from the value. Errors are logged and
    ''' return Nothing from inside the Catch, the same result the two methods above give after End
    ''' Try.
    ''' </summary>
    Public Shared Function Search_ByDumpSiteOrderID(ByVal DumpSiteOrderID As String, LastRowIndex As Integer) As DataSet
        Dim sqlparams(3 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@DumpsiteOrderID", SqlDbType.VarChar)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = DumpSiteOrderID
        sqlparams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = LastRowIndex
        sqlparams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = GlobalApp.UsUserID
        Dim sql As String = "Booking_Search"
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, sql, sqlparams)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function doCancelBooking(BookingID As Integer, UserID As Long, cancelReasonID As Integer, isCreateNewJob As Boolean, mode As CancelBookingOptions, cancellationNotes As String) As Tuple(Of String, String)
        Dim sqlParams(7 - 1) As SqlParameter
        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID
        sqlParams(1) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        ' UserID is a Long but the parameter is Int, so a value outside the 32-bit range fails
        ' when the command is sent.
        sqlParams(1).Value = UserID
        sqlParams(2) = New SqlParameter("@mode", SqlDbType.SmallInt)
        sqlParams(2).Direction = ParameterDirection.Input
        ' The enum is sent as a SmallInt, so the procedure receives the numeric value of the
        ' CancelBookingOptions member, not its name.
        sqlParams(2).Value = mode
        sqlParams(3) = New SqlParameter("@isCancel", SqlDbType.Bit)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = True
        sqlParams(4) = New SqlParameter("@ReasonID", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = cancelReasonID
        sqlParams(5) = New SqlParameter("@CreateNewJob", SqlDbType.Bit)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = isCreateNewJob
        sqlParams(6) = New SqlParameter("@cancellationNotes", SqlDbType.NVarChar)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = cancellationNotes
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_Cancel", sqlParams)
        ' Rows(0) requires the procedure to return at least one row. With none, an exception is
        ' thrown, and nothing here catches it, so a failed cancel reaches the caller.
        Dim returnedRows = ds.Tables(0).Rows(0)
        Return New Tuple(Of String, String)(returnedRows("cancelledIds").ToString(), returnedRows("NewIds").ToString())

    End Function
    Public Shared Function doUndoCancelBooking(BookingID As Integer, UserID As Long, mode As CancelBookingOptions) As String
        Dim sqlParams(4 - 1) As SqlParameter
        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID
        sqlParams(1) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = UserID
        sqlParams(2) = New SqlParameter("@mode", SqlDbType.SmallInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = mode
        sqlParams(3) = New SqlParameter("@isCancel", SqlDbType.Bit)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = False
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_Cancel", sqlParams)
        Return ds.Tables(0).Rows(0)("cancelledIds").ToString()

    End Function
    ''' <summary>
    ''' Confirms a booking through Booking_ConfirmBooking and returns the isConfirmed flag from the
    ''' first row. CBool throws on a DBNull value, and a missing row or SQL error is also left to
    ''' the caller.
    ''' </summary>
    Public Shared Function ConfirmBooking(BookingID As Integer) As Boolean
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Booking_ConfirmBooking", sqlParams)
        Return CBool(ds.Tables(0).Rows(0)("isConfirmed"))

    End Function
    ''' <summary>
    ''' Writes isSingleLine directly onto the Booking row with a text UPDATE. A booking ID that
    ''' matches nothing changes zero rows without any error, and SQL errors propagate.
    ''' </summary>
    Public Shared Sub SetBookingDumpsiteSingleMode(BookingID As Integer,
                                                   isSingleLine As Boolean)
        Dim sqlparams(2 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = BookingID
        sqlparams(1) = New SqlParameter("@isSingleLine", SqlDbType.BigInt)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = isSingleLine
        Dim sql As String = "update Booking set isSingleLine=@isSingleLine where BookingID=@BookingID"
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql, sqlparams)
    End Sub
    ''' <summary>
    ''' Moves a booking to another supplier, contact and machine through Booking_Update_NewSupplier.
    ''' True only means no exception was raised, since the affected-row count from ExecuteNonQuery
    ''' is ignored; False means the error was logged.
    ''' </summary>
    Public Shared Function UpdateSupplierForBooking(BookingID As Integer,
                                                    SupplierID As Integer,
                                                    SupplierContactID As Integer,
                                                    SupplierMachineID As Integer,
                                                    UserID As Integer) As Boolean
        Dim sqlparams(5 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = BookingID
        sqlparams(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = SupplierID
        sqlparams(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = SupplierContactID
        sqlparams(3) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = SupplierMachineID
        sqlparams(4) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlparams(4).Direction = ParameterDirection.Input
        sqlparams(4).Value = UserID
        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_NewSupplier", sqlparams)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try

    End Function
    Public Shared Function changeBookingAsset(BookingID As Integer,
                                SupplierID As Integer,
                                SupplierContactID As Integer,
                                SupplierMachineID As Integer,
                                UserID As Integer,
                                         Optional copyRecurring As Boolean = False) As Boolean
        Dim sqlparams(6 - 1) As SqlParameter
        sqlparams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlparams(0).Direction = ParameterDirection.Input
        sqlparams(0).Value = BookingID
        sqlparams(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
        sqlparams(1).Direction = ParameterDirection.Input
        sqlparams(1).Value = SupplierID
        sqlparams(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sqlparams(2).Direction = ParameterDirection.Input
        sqlparams(2).Value = SupplierContactID
        sqlparams(3) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        sqlparams(3).Direction = ParameterDirection.Input
        sqlparams(3).Value = SupplierMachineID
        sqlparams(4) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlparams(4).Direction = ParameterDirection.Input
        sqlparams(4).Value = UserID

        sqlparams(5) = New SqlParameter("@copyRecurring", SqlDbType.Bit)
        sqlparams(5).Direction = ParameterDirection.Input
        sqlparams(5).Value = copyRecurring


        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Booking_Update_NewAsset", sqlparams)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return False
        End Try

    End Function
End Class
End Namespace
