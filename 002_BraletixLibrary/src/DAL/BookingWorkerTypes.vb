Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class BookingWorkerTypes


#Region "get"

    ''' <summary>
    ''' Sends only the detail id under its mode. No booking or user id goes with this lookup.
    ''' </summary>
    Public Shared Function getDetail(detailId As Long) As DataTable

        ' VB array bounds are upper bounds, so sqlParams(1) holds two parameters, indexes 0 and 1.
        Dim sqlParams(1) As SqlParameter

        ' Each name here must match the procedure's parameter name. Position in the array is not
        ' used for matching, which is why @Mode sits at different indexes across methods: second
        ' here, fourth in save.
        sqlParams(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        ' Input is also SqlParameter's default direction. No method in this class reads an output
        ' or return value back.
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = detailId


        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "get_BookingWorkerTypes_detail"


        ' ExecuteDataset fills one DataTable for each result set the procedure emits. Only the
        ' first is used, so any later result sets from this branch are ignored.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        ' Returns Nothing when the procedure branch produces no result set, so callers must check
        ' for Nothing before reading rows.
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function


#End Region

#Region "save"

    ''' <summary>
    ''' DeleteOtherWorkerRow defaults to False and is sent as a Bit. The first result table is
    ''' returned, or Nothing when none comes back.
    ''' </summary>
    Public Shared Function removeOtherWorker(detailId As Long, userId As Integer, Optional DeleteOtherWorkerRow As Boolean = False) As DataTable
        Dim sqlParams(3) As SqlParameter

        sqlParams(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = detailId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        ' The method name and this mode string differ. The string is what selects the procedure
        ' branch.
        sqlParams(1).Value = "remove_token"

        ' The Boolean goes out as 1 for True and 0 for False. A call with only two arguments
        ' therefore sends 0 to the remove_token branch.
        sqlParams(2) = New SqlParameter("@DeleteOtherWorkerRow", SqlDbType.Bit)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DeleteOtherWorkerRow

        ' @userId is sent by every method named for removing, saving or assigning, and by none of
        ' the others. This is the only one of those methods that also returns a table.
        sqlParams(3) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = userId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Ids is passed through as a single VarChar value. Any list format inside it is interpreted
    ''' only by the procedure, not split here.
    ''' </summary>
    Public Shared Sub removeToken_recurring(detailId As Long, Ids As String, userId As Integer)

        Dim sqlParams(3) As SqlParameter

        sqlParams(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = detailId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        ' This mode differs from removeOtherWorker's remove_token. It takes a string of ids
        ' instead of a delete flag and returns nothing to the caller.
        sqlParams(1).Value = "remove_token_recurring"

        ' No size is given, so SqlParameter infers the length from the value at send time.
        sqlParams(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Ids

        sqlParams(3) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = userId

        ' Runs the branch for its effect only. The affected-row count that ExecuteNonQuery returns
        ' is dropped, so the caller cannot tell whether any rows changed. An error raised by the
        ' procedure surfaces as a SqlException.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)
    End Sub


    ''' <summary>
    ''' Sends a booking id and a machine id, both as BigInt, under the show mode and returns the
    ''' first result table.
    ''' </summary>
    Public Shared Function getBookingWorkerTypes(bookingId As Long, MachineID As Long) As DataTable
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = bookingId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "show"

        sqlParams(2) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = MachineID


        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        ' Tables(0) is indexed without a count check. If this branch returns no result set, this
        ' line throws instead of returning Nothing as getDetail does.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' MachineIDs travels as one VarChar value. Any separator inside it is parsed by the procedure,
    ''' so callers must match whatever format that branch expects.
    ''' </summary>
    Public Shared Function getworkerTypesByMachineIDs(MachineIDs As String) As DataTable
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = MachineIDs

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "WorkerTypesByMachineIDs"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        ' As in getBookingWorkerTypes, a branch that yields no result set makes this index throw
        ' rather than return Nothing. getTokenInfo, buildTokens and availableWorkerTypes index
        ' Tables(0) the same way.
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Sends one booking, worker type and quantity under the save mode. No result is read back, so
    ''' any choice between adding and changing rows is left to the procedure.
    ''' </summary>
    Public Shared Sub save(bookingId As Long, WorkerTypeId As Integer, Quantity As Integer, userId As Integer)
        Dim sqlParams(4) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = bookingId

        ' An Integer argument sent as BigInt always widens, so no value can overflow here.
        sqlParams(1) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = WorkerTypeId

        sqlParams(2) = New SqlParameter("@Quantity", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        ' Quantity is passed as given. Zero or negative values are not rejected here and reach the
        ' procedure unchanged.
        sqlParams(2).Value = Quantity

        sqlParams(3) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = "save"

        sqlParams(4) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = userId


        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)
    End Sub


    ''' <summary>
    ''' Sends both the booking id and the detail id, whereas getDetail sends the detail id alone.
    ''' </summary>
    Public Shared Function getTokenInfo(bookingId As Long, detailID As Long) As DataTable
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = bookingId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "get_token_info"

        sqlParams(2) = New SqlParameter("@detailID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = detailID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        Return ds.Tables(0)
    End Function

    Public Shared Function buildTokens(bookingIds As String) As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = bookingIds

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "build_token"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Takes only the booking id. The available_type branch's output is returned as the first
    ''' table.
    ''' </summary>
    Public Shared Function availableWorkerTypes(bookingId As Long) As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = bookingId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "available_type"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' BookingId is an Integer here, although it is sent as BigInt. Callers holding a Long booking
    ''' id must fit it into Int32 to use this method.
    ''' </summary>
    Public Shared Sub assignWorker(detailId As Long, WorkerTypeId As Integer, AssignedOperatorId As Long, BookingId As Integer, userId As Integer)
        ' Six slots, for detail, mode, operator, booking, worker type and user id.
        Dim sqlParams(5) As SqlParameter

        sqlParams(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = detailId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "assign_worker"

        sqlParams(2) = New SqlParameter("@AssignedOperatorId", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = AssignedOperatorId

        ' The Integer BookingId widens to BigInt without loss. For example, 2147483647 is the
        ' largest booking id this method can pass, while assignWorkerByBookingId accepts a full
        ' Long.
        sqlParams(3) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = BookingId

        ' WorkerTypeId is an Integer here and in save but a Long in assignWorkerByBookingId. All
        ' three send it as BigInt.
        sqlParams(4) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = WorkerTypeId

        sqlParams(5) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = userId


        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)
    End Sub
    ''' <summary>
    ''' Both the new and the previous operator id are sent in one call, along with the worker type,
    ''' for the same booking and detail.
    ''' </summary>
    Public Shared Sub assignWorkerByBookingId(detailId As Long, AssignedOperatorId As Long, BookingID As Long, OldAssignedOperatorId As Long, WorkerTypeId As Long, userId As Integer)
        ' Seven parameters, the most in this class. @OldAssignedOperatorId is sent by no other
        ' method.
        Dim sqlParams(6) As SqlParameter

        sqlParams(0) = New SqlParameter("@detailId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = detailId

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "assign_worker_by_booking_id"

        sqlParams(2) = New SqlParameter("@AssignedOperatorId", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = AssignedOperatorId

        sqlParams(3) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = BookingID

        sqlParams(4) = New SqlParameter("@OldAssignedOperatorId", SqlDbType.BigInt)
        sqlParams(4).Direction = ParameterDirection.Input
        ' The old operator id is passed straight through. Nothing here compares it with
        ' AssignedOperatorId, so if a caller passes the same id twice, both values are sent
        ' unchanged.
        sqlParams(4).Value = OldAssignedOperatorId

        sqlParams(5) = New SqlParameter("@WorkerTypeId", SqlDbType.BigInt)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = WorkerTypeId

        sqlParams(6) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = userId

        ' Like assignWorker, this returns nothing, and any rows the branch selects are discarded.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingWorkerTypes", sqlParams)
    End Sub

#End Region
End Class

End Namespace
