' Reads and changes booking link data and on-charge jobs. Each shared function builds an array of
' input SqlParameters, runs one query or stored procedure through SqlHelper against
' Utils.ConnectionString, and returns a scalar, a DataRow or the first DataTable. No state is kept
' between calls. LinkedJobs reads link columns straight from the Booking table and sends listing,
' duplicating and extending through one procedure, with the @mode value choosing the branch.
' OnChargeJob uses spCreateOnChargeJob to list, initialise and create jobs, and spOnChargeLink to
' store a source/on-charge link and to load the link screen.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
#Region "LinkedJobs"
''' <summary>
''' Holds only shared functions and no fields, so callers use it without creating an instance.
''' </summary>
Public Class LinkedJobs
    ''' <summary>
    ''' Returns the booking's linkJobId, or 0 when no booking row matches or the column is NULL.
    ''' Callers therefore cannot tell a missing booking from an unlinked one. A stored value outside
    ''' the Integer range makes CInt throw OverflowException.
    ''' </summary>
    Public Shared Function getLinkJobId(ByVal BookingID As Long) As Integer

        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = BookingID

        ' The nolock table hint reads without taking shared locks, so the value may come from
        ' uncommitted changes made by other sessions.
        Dim strSql As String = "Select linkJobId from Booking (nolock) where BookingID = @BookingID"
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, parameters)
        ' The row count is checked first so Rows(0) is never indexed on an empty table. The DBNull
        ' check is needed because CInt on DBNull.Value throws InvalidCastException.
        If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("linkJobId")) Then
            Return CInt(ds.Tables(0).Rows(0).Item("linkJobId"))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns False both for a missing booking and for a NULL column, so False is returned for any
    ''' of three cases: false stored, NULL, or no row.
    ''' </summary>
    Public Shared Function getLinkJobPrimary(ByVal BookingID As Long) As Boolean

        Dim parameters(0) As SqlParameter
        parameters(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = BookingID

        Dim strSql As String = "Select linkedJobsPrimary from Booking (nolock) where BookingID = @BookingID"
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSql, parameters)
        If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("linkedJobsPrimary")) Then
            Return CBool(ds.Tables(0).Rows(0).Item("linkedJobsPrimary"))
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs spBookingScreen in its get_link_jobs mode and returns the first result table as is. If
    ''' the procedure returns no result set, Tables(0) throws instead of returning Nothing.
    ''' </summary>
    Public Shared Function getLinkJobByBookingId(ByVal BookingID As Long) As DataTable
        Dim ds As DataSet
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = BookingID

        ' No size is given for the VarChar parameter, so ADO.NET infers the size from the assigned
        ' string.
        parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "get_link_jobs"


        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", parameters)
        getLinkJobByBookingId = ds.Tables(0)
    End Function

    ''' <summary>
    ''' BookingId is an Integer here and is sent as Int, while the other methods in this class take
    ''' the booking id as Long and send BigInt. Booking ids above the Integer range cannot be passed
    ''' to this method.
    ''' </summary>
    Public Shared Function getLinkJobs(ByVal BookingId As Integer, ByVal UserID As Integer) As DataTable
        Dim parameters(2) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "list"

        parameters(1) = New SqlParameter("@UserID", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = UserID

        parameters(2) = New SqlParameter("@CurrentBookingId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = BookingId

        Dim ds As DataSet

        ' The list, DUPLICATE and EXTEND calls all share spDuplicateExtendLinkedJob. Only the mode
        ' string and the extra parameters tell the procedure which operation to run.
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDuplicateExtendLinkedJob", parameters)
        getLinkJobs = ds.Tables(0)
    End Function

    ''' <summary>
    ''' BookingIDs travels as one VarChar value, so any splitting of several ids happens inside the
    ''' procedure. The first table the procedure returns is handed back unchanged.
    ''' </summary>
    Public Shared Function Duplicate(ByVal BookingDate As DateTime, ByVal UserID As Integer, ByVal BookingIDs As String, ByVal PayPerDocketBalance As Integer) As DataTable
        Dim parameters(4) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "DUPLICATE"

        parameters(1) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = BookingDate
        parameters(2) = New SqlParameter("@userid", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = UserID
        parameters(3) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = BookingIDs

        parameters(4) = New SqlParameter("@PayPerDocketBalance", SqlDbType.Int)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = PayPerDocketBalance

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDuplicateExtendLinkedJob", parameters)
        Duplicate = ds.Tables(0)
    End Function

    ''' <summary>
    ''' Works like Duplicate, but takes a single ExtendDates string instead of one BookingDate, and
    ''' adds copyNote. The procedure interprets the ExtendDates format.
    ''' </summary>
    Public Shared Function Extend(ByVal ExtendDates As String, ByVal UserID As Integer, ByVal BookingIDs As String, ByVal PayPerDocketBalance As Integer, ByVal copyNote As Boolean) As DataTable
        Dim parameters(5) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "EXTEND"

        parameters(1) = New SqlParameter("@ExtendDates", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = ExtendDates
        parameters(2) = New SqlParameter("@userid", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = UserID
        parameters(3) = New SqlParameter("@BookingIDs", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = BookingIDs

        parameters(4) = New SqlParameter("@PayPerDocketBalance", SqlDbType.Int)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = PayPerDocketBalance

        ' The Boolean is sent as a Bit, so True and False arrive as 1 and 0.
        parameters(5) = New SqlParameter("@copyNote", SqlDbType.Bit)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = copyNote

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDuplicateExtendLinkedJob", parameters)
        Extend = ds.Tables(0)
    End Function

End Class
#End Region

#Region "On Charge Jobs"
Public Class OnChargeJob
    ''' <summary>
    ''' The caller supplies the mode, so this method can reach any branch of spCreateOnChargeJob
    ''' that needs only a source booking id. Unlike Init and CreateJobs, it checks Tables.Count and
    ''' returns Nothing when the procedure produces no result set.
    ''' </summary>
    Public Shared Function CallList(ByVal mode As String, ByVal sourceBookingId As Long) As DataTable
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = mode
        ' The size argument of 0 has no effect for a fixed-length BigInt parameter.
        parameters(1) = New SqlParameter("@sourceBookingId", SqlDbType.BigInt, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = sourceBookingId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCreateOnChargeJob", parameters)
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls the init mode and returns only the first row of the first table, or Nothing when that
    ''' table is empty. Callers must check for Nothing before reading columns.
    ''' </summary>
    Public Shared Function Init(ByVal sourceBookingId As Long) As DataRow
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "init"
        parameters(1) = New SqlParameter("@sourceBookingId", SqlDbType.BigInt, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = sourceBookingId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCreateOnChargeJob", parameters)
        ' This checks rows but not tables: an empty table gives Nothing, but a call that returns
        ' no table at all throws on Tables(0).
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function
    Public Shared Function CreateJobs(ByVal sourceBookingId As Long, ByVal CustomerId As Integer, ByVal SiteAddressId As Integer, SalesPersonId As Integer, SiteAddressContactId As Integer,
                                      ByVal JobDate As Date, ByVal StartTime As Date, ByVal depotTime As Date?, ByVal Duration As Decimal, ByVal MachineId As Integer, ByVal userId As Integer, ByVal rentalType As BookingExtended.RentalTypeEnum,
                                      ByVal SupplierContactId As Integer, ByVal SupplierMachineId As Integer, ByVal Notes As String) As DataRow
        Dim parameters(14) As SqlParameter

        parameters(0) = New SqlParameter("@sourceBookingId", SqlDbType.BigInt, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = sourceBookingId

        parameters(1) = New SqlParameter("@CustomerId", SqlDbType.BigInt, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = CustomerId

        parameters(2) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt, 0)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = SiteAddressId

        parameters(3) = New SqlParameter("@SalesPersonId", SqlDbType.BigInt, 0)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = SalesPersonId

        parameters(4) = New SqlParameter("@SiteAddressContactId", SqlDbType.BigInt, 0)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = SiteAddressContactId

        ' SqlDbType.Date keeps only the date part of JobDate. The time of day travels separately
        ' in StartTime as a DateTime.
        parameters(5) = New SqlParameter("@JobDate", SqlDbType.Date)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = JobDate

        parameters(6) = New SqlParameter("@StartTime", SqlDbType.DateTime)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = StartTime

        parameters(7) = New SqlParameter("@depotTime", SqlDbType.DateTime)
        parameters(7).Direction = ParameterDirection.Input
        ' A Nullable without a value becomes DBNull.Value, which is what ADO.NET sends as SQL
        ' NULL. Leaving Value as Nothing would not send NULL.
        If depotTime.HasValue Then
            parameters(7).Value = depotTime.Value
        Else
            parameters(7).Value = DBNull.Value
        End If

        parameters(8) = New SqlParameter("@Duration", SqlDbType.Decimal)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = Duration

        parameters(9) = New SqlParameter("@userId", SqlDbType.Int)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = userId

        parameters(10) = New SqlParameter("@MachineId", SqlDbType.Int)
        parameters(10).Direction = ParameterDirection.Input
        parameters(10).Value = MachineId

        ' The enum value is assigned directly and is sent as its underlying number. Any enum
        ' member must therefore fit the SmallInt range (-32768 to 32767).
        parameters(11) = New SqlParameter("@rentalType", SqlDbType.SmallInt)
        parameters(11).Direction = ParameterDirection.Input
        parameters(11).Value = rentalType

        parameters(12) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
        parameters(12).Direction = ParameterDirection.Input
        parameters(12).Value = SupplierContactId

        parameters(13) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        parameters(13).Direction = ParameterDirection.Input
        parameters(13).Value = SupplierMachineId

        ' The size is fixed at 4000 characters. ADO.NET sends at most the declared size, so longer
        ' notes are cut to their first 4000 characters.
        parameters(14) = New SqlParameter("@Notes", SqlDbType.NVarChar, 4000)
        parameters(14).Direction = ParameterDirection.Input
        parameters(14).Value = Notes


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCreateOnChargeJob", parameters)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the link between a source job and an on-charge job through the link mode of
    ''' spOnChargeLink. The ExecuteNonQuery result is discarded, so a caller learns of failure only
    ''' through an exception.
    ''' </summary>
    Public Shared Sub createLink(ByVal SourceJobId As Long, ByVal OnChargeJobId As Integer, ByVal userId As Integer)
        Dim parameters(3) As SqlParameter

        parameters(0) = New SqlParameter("@SourceJobId", SqlDbType.BigInt, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = SourceJobId

        parameters(1) = New SqlParameter("@OnChargeJobId", SqlDbType.BigInt, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = OnChargeJobId

        ' userId is an Integer but is declared BigInt here, while CreateJobs sends the same kind
        ' of value as Int.
        parameters(2) = New SqlParameter("@userId", SqlDbType.BigInt, 0)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = userId

        parameters(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = "link"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spOnChargeLink", parameters)
    End Sub
    ''' <summary>
    ''' Uses the same procedure and id pair as createLink, but with the load mode. It returns the
    ''' first result table, and Tables(0) throws if the procedure returns none.
    ''' </summary>
    Public Shared Function getOnChargeLinkScreen(ByVal SourceJobId As Long, ByVal OnChargeJobId As Integer) As DataTable
        Dim parameters(2) As SqlParameter

        parameters(0) = New SqlParameter("@SourceJobId", SqlDbType.BigInt, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = SourceJobId

        parameters(1) = New SqlParameter("@OnChargeJobId", SqlDbType.BigInt, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = OnChargeJobId

        parameters(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = "load"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOnChargeLink", parameters)

        Return ds.Tables(0)
    End Function

End Class
#End Region
End Namespace
