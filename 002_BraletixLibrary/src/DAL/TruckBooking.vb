' Reads and writes truck jobs and their bookings through SqlHelper. Most lookups go to the stored
' procedure Proc_TruckBooking, and each call passes a different fixed @Mode string with its own
' parameters. Some calls use dedicated procedures instead (Save_TruckJob,
' Duplicate_Forward_TruckJob, Save_TruckNoteByBookingID, rptTipPurchaseOrder), and a few run
' inline SQL against the Booking and TruckJob tables. The same class is also the data holder: its
' instance properties hold one truck job's fields, and SaveTruckJob reads them from an instance it
' is given. Several booking lookups are chained. A BookingID is first mapped to its TruckJobID,
' and a result of zero stands for both "no booking" and "booking with no truck job".
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data
Namespace DAL
Public Class TruckBooking

    Public Shared Function createTipPurchaseOrderReport(ByVal TruckJobID As Long) As DataSet

        ' VB array declarations give the upper index, so sqlParams(0) holds one parameter. Every
        ' array in this class follows that rule; for example, sqlParams(24) in SaveTruckJob holds
        ' 25 slots, and each slot must be filled before the call.
        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        ' The DataSet from rptTipPurchaseOrder is returned as SqlHelper builds it, with no check
        ' on tables or rows. Callers must handle an empty report themselves.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptTipPurchaseOrder", sqlParams)

    End Function


    ''' <summary>
    ''' Asks Proc_TruckBooking for the dump-site address and purchase order that apply to one
    ''' customer on one truck job. It returns only the first row, or Nothing when that row is
    ''' missing.
    ''' </summary>
    Public Shared Function GetDumpsiteAddresesAndPOForBuyBackCustomer(ByVal TruckJobID As Long, ByVal CustomerID As Long) As DataRow

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = CustomerID

        sqlParams(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = "Get_DumpSite_Address_PO"

        ' Tables(0) is read directly, so the procedure must return at least one result set for
        ' this mode.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        ' Only row 0 is used; any further rows the procedure returns are ignored.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Returns the BUY_BACK_CUSTOMER result table for a truck job and booking. The Integer
    ''' BookingId widens without loss into the BigInt parameter.
    ''' </summary>
    Public Shared Function BuyBackCustomer(ByVal TruckJobID As Long, ByVal BookingId As Integer) As DataTable

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "BUY_BACK_CUSTOMER"

        sqlParams(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = BookingId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        ' Callers get Nothing only when SqlHelper yields no DataSet. A query that matches nothing
        ' still comes back as an empty DataTable, and most list methods below follow the same
        ' rule.
        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    'get customer list for truck job''
    Public Shared Function GetCustomerList(ByVal CustomerID As Long) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        ' Zero or negative IDs are sent as DBNull rather than as the number. For example, 0
        ' reaches the procedure as a null @CustomerID, and what a null customer selects is decided
        ' there.
        If CustomerID > 0 Then
            sqlParams(0).Value = CustomerID
        Else
            sqlParams(0).Value = DBNull.Value
        End If

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        ' This mode string is the only thing that separates this call from the other customer
        ' lookups, which send the same @CustomerID shape.
        sqlParams(1).Value = "CUSTOMER_LIST"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Looks up the note of a job by both its job number and its TruckJobID, sending both in the
    ''' same call.
    ''' </summary>
    Public Shared Function getJobNoteByJobNo(ByVal TruckJobID As Long, ByVal JobNo As String) As String

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = JobNo

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "GET_JOB_NOTE"


        sqlParams(2) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = TruckJobID


        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        ' The first table must contain a JobNotes column. A DBNull note becomes an empty string
        ' through ToString, so a null note and a missing row both produce String.Empty.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("JobNotes").ToString
        End If

        Return String.Empty

    End Function

    'get customer contact list for truck job''
    Public Shared Function GetCustomerContactList(ByVal CustomerID As Long) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        ' Same rule as GetCustomerList: an ID of zero or below becomes DBNull before it reaches
        ' the procedure.
        If CustomerID > 0 Then
            sqlParams(0).Value = CustomerID
        Else
            sqlParams(0).Value = DBNull.Value
        End If

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        ' The contact list uses the same parameter shape as the customer list and differs only in
        ' this mode.
        sqlParams(1).Value = "CUSTOMER_CONTACT"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    'get customer site address for truck job''
    Public Shared Function GetCustomerSiteAddress(ByVal CustomerID As Long) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        ' Same zero-to-DBNull rule as the other customer lookups, so 0 asks for site addresses
        ' with a null customer.
        If CustomerID > 0 Then
            sqlParams(0).Value = CustomerID
        Else
            sqlParams(0).Value = DBNull.Value
        End If

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "SITE_ADDRESS"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Unlike the customer lookups, MachineId is sent unchanged even when it is 0, so the procedure
    ''' receives the number 0 rather than DBNull.
    ''' </summary>
    Public Shared Function GetMachineList(ByVal MachineId As Integer) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "MACHINE"

        sqlParams(1) = New SqlParameter("@Id", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = MachineId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    Public Shared Function GetSumpsiteList() As DataTable

        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "DUMPSITE"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Removes one material row from a truck job through the DELETE_MATERIAL mode and returns
    ''' nothing.
    ''' </summary>
    Public Shared Sub deleteBookingMaterial(ByVal TruckJobID As Long, ByVal DumpSiteMaterialID As Long)

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "DELETE_MATERIAL"

        ' Both IDs are Long but the parameters are declared SqlDbType.Int, so the values passed
        ' must fit in 32 bits.
        sqlParams(1) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DumpSiteMaterialID

        sqlParams(2) = New SqlParameter("@TruckJobID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = TruckJobID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

    End Sub

    Public Shared Sub Save_TruckNoteByBookingID(ByVal BookingID As Long, ByVal userID As Long, ByVal Notes As String)

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@UserID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = userID

        sqlParams(2) = New SqlParameter("@Notes", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Notes

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Save_TruckNoteByBookingID", sqlParams)

    End Sub


    ''' <summary>
    ''' Takes no input besides the mode and returns the first table of material types.
    ''' </summary>
    Public Shared Function GetMaterialTypeList() As DataTable

        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "MATERIAL_TYPE"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Uses the same job number and TruckJobID pair as loadRateHistories and differs only in the
    ''' LOAD_HISTORY_DATE mode. The two can be called with the same arguments.
    ''' </summary>
    Public Shared Function loadHistoryDates(ByVal TruckJobID As Long, ByVal Jobnumber As String) As DataTable

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "LOAD_HISTORY_DATE"

        sqlParams(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Jobnumber

        sqlParams(2) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = TruckJobID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Jobnumber is declared without ByVal, which VB treats as ByVal anyway. The parameters match
    ''' loadHistoryDates apart from the RATE_HISTORY mode.
    ''' </summary>
    Public Shared Function loadRateHistories(Jobnumber As String, ByVal TruckJobID As Long) As DataTable

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "RATE_HISTORY"

        sqlParams(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Jobnumber

        sqlParams(2) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = TruckJobID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Decides whether a booking belongs to a truck job by checking the TruckJobID that
    ''' getTruckIDFromBookingID returns. For example, a booking whose TruckJobID column is NULL maps
    ''' to 0 and gives False, and so does a BookingID with no row at all.
    ''' </summary>
    Public Shared Function isTruckBooking(ByVal BookingID As Integer) As Boolean

        Dim bRT As Boolean = False

        Dim nTruckJobID As Long = getTruckIDFromBookingID(BookingID)
        If nTruckJobID > 0 Then
            bRT = True
        End If

        Return bRT

    End Function

    ''' <summary>
    ''' Returns True when the booking joins to a TruckJob row with isHourly set to 1. A booking with
    ''' a NULL TruckJobID drops out of the inner join, so it gives False. The Long BookingID must
    ''' fit the Int parameter.
    ''' </summary>
    Public Shared Function isHourlyTruckJob(ByVal BookingID As Long) As Boolean

        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        Dim sql As String = "select 1 from Booking v inner join TruckJob v1 on v.TruckJobID = v1.TruckJobID " & _
                    "Where v1.isHourly=1 and v.BookingID=@BookingID"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, sqlParams)

        ' Only the existence of a row matters here; the query selects the constant 1 and its value
        ' is never read.
        If ds.Tables(0).Rows.Count > 0 Then
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Reads the TruckJobID column of one booking with a parameterised query. The result is 0 both
    ''' when the booking row is missing and when its TruckJobID is DBNull.
    ''' </summary>
    Public Shared Function getTruckIDFromBookingID(ByVal BookingID As Integer) As Long

        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID
        Dim sql As String = "select TruckJobID from Booking Where BookingID=@BookingID"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, sqlParams)

        If ds.Tables(0).Rows.Count > 0 Then
            Dim row As DataRow
            row = ds.Tables(0).Rows(0)
            ' DBNull must be tested before CLng, because converting DBNull to Long throws. That is
            ' why the NULL case is turned into 0 here.
            If System.DBNull.Value.Equals(row("TruckJobID")) = False Then
                Return CLng(row("TruckJobID"))
            Else
                Return 0
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Links a booking to a truck job by overwriting Booking.TruckJobID. No row count is returned,
    ''' so a BookingID that matches no row changes nothing and gives no sign of it.
    ''' </summary>
    Public Shared Sub updateTruckJobID(ByVal BookingID As Integer, ByVal TruckJobID As Integer)

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@TruckJobID", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = TruckJobID

        Dim sql As String = "UPDATE [BOOKING] SET TruckJobID = @TruckJobID WHERE BookingID=@BookingID"

        SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, sqlParams)

    End Sub

    ''' <summary>
    ''' Fetches the TRUCK_REPLACEMENT rows for a job number and date. isForwardMode travels as a Bit
    ''' alongside the TruckJobID.
    ''' </summary>
    Public Shared Function LoadTruckReplacements(Jobnumber As String, bookingdate As Date, isForwardMode As Boolean, ByVal TruckJobID As Long) As DataTable


        Dim sqlParams(4) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "TRUCK_REPLACEMENT"

        sqlParams(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Jobnumber

        sqlParams(2) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = bookingdate

        sqlParams(3) = New SqlParameter("@isForwardMode", SqlDbType.Bit)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = isForwardMode

        sqlParams(4) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = TruckJobID

        ' The procedure name is kept in a local variable here, but it is the same
        ' Proc_TruckBooking used by the other mode calls.
        Dim proc As String = "Proc_TruckBooking"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, proc, sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Gives the same answer as getTruckIDFromBookingID by a different route. The numeric ID is
    ''' appended to the SQL text, and Nothing is passed for the parameter array.
    ''' </summary>
    Public Shared Function getTruckBookingID(ByVal BookingID As Long) As Long

        Dim sqlstr As String = "select TruckJobID from Booking where BookingID=" & BookingID.ToString

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sqlstr, Nothing)

        If ds.Tables(0).Rows.Count > 0 Then
            ' tjid starts at 0, so a DBNull column, or text that Long.TryParse rejects, both leave
            ' the result at 0.
            Dim tjid As Long = 0
            If Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("TruckJobID")) Then
                Long.TryParse(ds.Tables(0).Rows(0)("TruckJobID").ToString, tjid)
            End If
            Return tjid
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Returns the BookingDate of one truck job, or a null Date? when no TruckJob row matches.
    ''' </summary>
    Public Shared Function getTruckJobDate(ByVal TruckJobID As Long) As Date?

        Dim sqlParams(0) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        Dim ds As DataSet = Nothing
        Dim sql As String = "select v.BookingDate from TruckJob v  where v.TruckJobID=@TruckJobID"

        ds = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, sqlParams)

        If ds.Tables(0).Rows.Count > 0 Then
            ' DirectCast unboxes a stored Date into Date?. A DBNull value in the column cannot be
            ' cast this way and throws InvalidCastException, so the column must hold a date for
            ' any matching row.
            Return DirectCast(ds.Tables(0).Rows(0)("BookingDate"), Date?)
        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' Collects the IDs of every booking attached to a truck job, in the order the query returns
    ''' them; the query has no ORDER BY. A job with no bookings gives an empty list, not Nothing.
    ''' </summary>
    Public Shared Function getAllBookingIDs(ByVal TruckJobID As Long) As List(Of Long)

        Dim bookingids As New List(Of Long)

        Dim sqlstr As String = "select BookingID from Booking where TruckJobID=" & TruckJobID.ToString

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sqlstr, Nothing)

        For Each row As DataRow In ds.Tables(0).Rows
            ' CType converts the boxed column value to Long, so an integer BookingID column is
            ' widened without loss.
            bookingids.Add(CType(row("BookingID"), Long))
        Next

        Return bookingids

    End Function

    ''' <summary>
    ''' Returns True when the CHECK_DUPLICATE mode returns any row for this job number, date and
    ''' hourly flag. The procedure alone decides what counts as a duplicate, and this method only
    ''' tests the row count.
    ''' </summary>
    Public Shared Function isDuplicate(ByVal TruckJobID As Long, JobNumber As String, ByVal bookingdate As Date, ByVal isHourlyRate As Boolean) As Boolean

        Dim sqlParams(4) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = JobNumber

        sqlParams(2) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = bookingdate

        sqlParams(3) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = "CHECK_DUPLICATE"

        sqlParams(4) = New SqlParameter("@isHourlyRate", SqlDbType.Bit)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = isHourlyRate

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)
        If ds.Tables(0).Rows.Count > 0 Then
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Resolves a booking to its whole truck job in two steps. getTruckBookingID maps BookingID to
    ''' TruckJobID, and getTruckBooking then loads that job. For example, if booking 42 has
    ''' TruckJobID 7, the first row of the TRUCKJOB result for job 7 is returned; a booking with no
    ''' job gives Nothing.
    ''' </summary>
    Public Shared Function getTruckBookingFromBookingID(BookingID As Integer) As DataRow

        'Select from truck job with that book

        Dim TruckJobID As Long = getTruckBookingID(BookingID)
        ' A TruckJobID of 0 means there is no job to load, so the procedure call is skipped
        ' entirely.
        If TruckJobID > 0 Then
            Dim ds As DataSet = getTruckBooking(TruckJobID)
            If (ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0) Then
                Return ds.Tables(0).Rows(0)
            End If
        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' Returns the whole DataSet rather than one table, so callers can read every result set the
    ''' TRUCKJOB mode produces. The optional BookingId defaults to 0 and is sent as the number 0,
    ''' not DBNull.
    ''' </summary>
    Public Shared Function getTruckBooking(ByVal TruckJobID As Long, Optional BookingId As Integer = 0) As DataSet

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "TRUCKJOB"

        sqlParams(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = BookingId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds
        End If

    End Function

    ''' <summary>
    ''' Creates a truck job from a quote through the CREATE_FROM_QUOTE mode and hands back the full
    ''' DataSet the procedure returns. The user ID travels with the request.
    ''' </summary>
    Public Shared Function createTruckFromQuote(ByVal QuoteID As Long, ByVal userId As Integer) As DataSet

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@QuoteID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = QuoteID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "CREATE_FROM_QUOTE"

        sqlParams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = userId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds
        End If

    End Function

    ''' <summary>
    ''' Runs the update_convert_quote2job mode for a quote and user. No result or row count is
    ''' returned to the caller.
    ''' </summary>
    Public Shared Sub updateConvertQuote2Job(ByVal QuoteID As Long, ByVal userId As Integer)

        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@QuoteID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = QuoteID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "update_convert_quote2job"

        sqlParams(2) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

    End Sub

    ' Changes the start time for a single truck booking record (not the job)
    Public Shared Sub ChangeBookingStartTime(ByVal BookingID As Long, ByVal NewStartTime As Date)

        ' BookingID is sent here as BigInt, whereas the inline booking queries in this class
        ' declare it as Int.
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@NewStartTime", SqlDbType.DateTime)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = NewStartTime

        sqlParams(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = "CHANGE_START_TIME"

        ' ExecuteNonQuery's result is discarded, so callers cannot tell whether the BookingID
        ' matched a booking.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

    End Sub

    ''' <summary>
    ''' Reads the materials held against a quote. getTruckBookingMaterial reads the same kind of
    ''' list keyed by TruckJobID instead.
    ''' </summary>
    Public Shared Function getTruckBookingMaterialFromQuote(ByVal QuoteID As Long) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@QuoteID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = QuoteID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "GET_BOOKING_MATERIAL_FROM_QUOTE"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function


    ''' <summary>
    ''' Returns the first table of materials booked on one truck job through the
    ''' GET_BOOKING_MATERIAL mode.
    ''' </summary>
    Public Shared Function getTruckBookingMaterial(ByVal TruckJobID As Long) As DataTable

        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "GET_BOOKING_MATERIAL"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function


    ' Gets the IDs for all trucks'
    Public Shared Function getAllTruckAssetIDs(ByVal TruckJobID As Long) As DataTable

        ' Sends the GetAllAllocatedAssetID mode with the truck job and returns the first result
        ' table.
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = TruckJobID

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "GetAllAllocatedAssetID"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds.Tables(0)
        End If

    End Function


    Public Shared Function DuplicateOrForwardTurkcJob(ByVal SourceTruckJobID As Long, NewDate As Date, JobNumber As String, Mode As String, ByVal UserID As Integer, ByVal isHourlyRate As Boolean, ByVal DuplicateQty As Integer, ByVal ForwardBookingIDs As String, ByVal PONUmber As String, ByVal PayPerDocketBalance As Integer, CopyNotes As Boolean) As DataSet

        Dim sqlParams(10) As SqlParameter

        sqlParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Mode

        sqlParams(1) = New SqlParameter("@JobNumber", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = JobNumber

        sqlParams(2) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = NewDate

        sqlParams(3) = New SqlParameter("@SourceTruckJobID", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = SourceTruckJobID

        sqlParams(4) = New SqlParameter("@userid", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = UserID

        sqlParams(5) = New SqlParameter("@isHourlyRate", SqlDbType.Bit)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = isHourlyRate

        sqlParams(6) = New SqlParameter("@DuplicateQty", SqlDbType.Int)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = DuplicateQty

        ' The forward booking IDs travel as one VarChar string. Their layout must match what
        ' Duplicate_Forward_TruckJob parses.
        sqlParams(7) = New SqlParameter("@ForwardBookingIDs", SqlDbType.VarChar)
        sqlParams(7).Direction = ParameterDirection.Input
        sqlParams(7).Value = ForwardBookingIDs

        sqlParams(8) = New SqlParameter("@PONumber", SqlDbType.VarChar)
        sqlParams(8).Direction = ParameterDirection.Input
        sqlParams(8).Value = PONUmber

        sqlParams(9) = New SqlParameter("@PayPerDocketBalance", SqlDbType.Int)
        sqlParams(9).Direction = ParameterDirection.Input
        sqlParams(9).Value = PayPerDocketBalance

        ' CopyNotes is sent as a Bit, so whether notes carry over to the new job is decided per
        ' call.
        sqlParams(10) = New SqlParameter("@CopyNotes", SqlDbType.Bit)
        sqlParams(10).Direction = ParameterDirection.Input
        sqlParams(10).Value = CopyNotes

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Duplicate_Forward_TruckJob", sqlParams)

    End Function

    ' This function delete existing TruckJobMaterials'
    Public Shared Sub DeleteExistingBookingMaterial(ByVal TruckJobID As Integer, BookingMaterialIDs As String)

        Dim sqlParams(2) As SqlParameter

        ' The whole set of selected material IDs travels as a single string. Its format must match
        ' what the DELETE_EXISTING_MATERIALS mode expects for the given TruckJobID.
        sqlParams(0) = New SqlParameter("@SelectedBookingMaterialIDs", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingMaterialIDs

        sqlParams(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "DELETE_EXISTING_MATERIALS"

        sqlParams(2) = New SqlParameter("@TruckJobID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = TruckJobID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckBooking", sqlParams)

    End Sub

    ''' <summary>
    ''' Saves the truck job described by a TruckBooking instance through Save_TruckJob and returns
    ''' the procedure's DataSet. Numeric IDs of zero or below and missing times become DBNull.
    ''' Hourly-only fields are sent only when isHourly is set, and other fields are passed exactly
    ''' as held on the instance.
    ''' </summary>
    Public Shared Function SaveTruckJob(ByVal truckbk As TruckBooking, ByVal EditedBookingId As Long) As DataSet

        Dim sqlParams(24) As SqlParameter

        sqlParams(0) = New SqlParameter("@TruckJobID", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = truckbk.TruckJobID


        sqlParams(1) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = truckbk.CustomerID

        sqlParams(2) = New SqlParameter("@CustomerContactID", SqlDbType.BigInt)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = truckbk.CustomerContactID

        sqlParams(3) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        sqlParams(3).Direction = ParameterDirection.Input
        ' SiteAddressID of 0, the property default, is turned into DBNull so the procedure
        ' receives no site rather than ID 0.
        If truckbk.SiteAddressID > 0 Then
            sqlParams(3).Value = truckbk.SiteAddressID
        Else
            sqlParams(3).Value = DBNull.Value
        End If

        sqlParams(4) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = truckbk.BookingDate


        sqlParams(5) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = truckbk.InternalJobNumber


        sqlParams(6) = New SqlParameter("@isHourly", SqlDbType.Bit)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = truckbk.isHourly

        sqlParams(7) = New SqlParameter("@TruckMachineID", SqlDbType.BigInt)
        sqlParams(7).Direction = ParameterDirection.Input
        ' Same zero-to-DBNull rule as the site address: an unset TruckMachineID reaches the
        ' procedure as null.
        If truckbk.TruckMachineID > 0 Then
            sqlParams(7).Value = truckbk.TruckMachineID
        Else
            sqlParams(7).Value = DBNull.Value
        End If

        sqlParams(8) = New SqlParameter("@TruckQty", SqlDbType.Int)
        sqlParams(8).Direction = ParameterDirection.Input
        ' TruckQty is always sent as is, so its default of 0 reaches the procedure as the number
        ' 0.
        sqlParams(8).Value = truckbk.TruckQty

        sqlParams(9) = New SqlParameter("@TruckStartTime", SqlDbType.DateTime)
        sqlParams(9).Direction = ParameterDirection.Input
        ' A Date? without a value becomes DBNull. With a value, the nullable is passed to the
        ' parameter as it stands.
        If truckbk.TruckStartTime.HasValue Then
            sqlParams(9).Value = truckbk.TruckStartTime
        Else
            sqlParams(9).Value = DBNull.Value
        End If

        sqlParams(10) = New SqlParameter("@HourlyMachineID", SqlDbType.BigInt)
        sqlParams(10).Direction = ParameterDirection.Input
        ' HourlyMachineID is used only for hourly jobs and only when positive. For example,
        ' isHourly False with HourlyMachineID 5 still sends DBNull.
        If truckbk.isHourly AndAlso truckbk.HourlyMachineID > 0 Then
            sqlParams(10).Value = truckbk.HourlyMachineID
        Else
            sqlParams(10).Value = DBNull.Value
        End If

        sqlParams(11) = New SqlParameter("@HourlyQty", SqlDbType.Int)
        sqlParams(11).Direction = ParameterDirection.Input
        ' HourlyQty is sent for every hourly job, including a value of 0, and is nulled for
        ' non-hourly jobs.
        If truckbk.isHourly Then
            sqlParams(11).Value = truckbk.HourlyQty
        Else
            sqlParams(11).Value = DBNull.Value
        End If

        sqlParams(12) = New SqlParameter("@HourlyStartTime", SqlDbType.DateTime)
        sqlParams(12).Direction = ParameterDirection.Input
        ' Both conditions must hold to send a start time: the job is hourly and HourlyStartTime
        ' has a value. Any other case sends DBNull.
        If truckbk.isHourly Then
            If truckbk.HourlyStartTime.HasValue Then
                sqlParams(12).Value = truckbk.HourlyStartTime
            Else
                sqlParams(12).Value = DBNull.Value
            End If
        Else
            sqlParams(12).Value = DBNull.Value
        End If

        sqlParams(13) = New SqlParameter("@HourlyPay", SqlDbType.Decimal)
        sqlParams(13).Direction = ParameterDirection.Input
        ' Convert.ToBoolean on a Decimal is True for any non-zero value. So an HourlyPay of 0 is
        ' saved as DBNull, 25.5 is sent as 25.5, and a negative value is also sent.
        If truckbk.isHourly AndAlso Convert.ToBoolean(truckbk.HourlyPay) Then
            sqlParams(13).Value = truckbk.HourlyPay
        Else
            sqlParams(13).Value = DBNull.Value
        End If

        sqlParams(14) = New SqlParameter("@HourlyCharge", SqlDbType.Decimal)
        sqlParams(14).Direction = ParameterDirection.Input
        ' HourlyCharge follows the same non-zero test as HourlyPay, so a zero charge on an hourly
        ' job becomes DBNull.
        If truckbk.isHourly AndAlso Convert.ToBoolean(truckbk.HourlyCharge) Then
            sqlParams(14).Value = truckbk.HourlyCharge
        Else
            sqlParams(14).Value = DBNull.Value
        End If

        sqlParams(15) = New SqlParameter("@Notes", SqlDbType.VarChar)
        sqlParams(15).Direction = ParameterDirection.Input
        sqlParams(15).Value = truckbk.Notes

        sqlParams(16) = New SqlParameter("@UserID", SqlDbType.BigInt)
        sqlParams(16).Direction = ParameterDirection.Input
        sqlParams(16).Value = truckbk.UserID

        sqlParams(17) = New SqlParameter("@PurchaseOrderNum", SqlDbType.VarChar)
        sqlParams(17).Direction = ParameterDirection.Input
        sqlParams(17).Value = truckbk.PurchaseOrderNum

        sqlParams(18) = New SqlParameter("@SMSNote", SqlDbType.VarChar)
        sqlParams(18).Direction = ParameterDirection.Input
        sqlParams(18).Value = truckbk.SMSNote

        sqlParams(19) = New SqlParameter("@TSalesPersonID", SqlDbType.Int)
        sqlParams(19).Direction = ParameterDirection.Input
        ' A SalesPersonID of zero or below becomes DBNull. The parameter name carries a T prefix
        ' that Save_TruckJob must match.
        If truckbk.SalesPersonID > 0 Then
            sqlParams(19).Value = truckbk.SalesPersonID
        Else
            sqlParams(19).Value = DBNull.Value
        End If

        sqlParams(20) = New SqlParameter("@TruckLoadValue", SqlDbType.Decimal)
        sqlParams(20).Direction = ParameterDirection.Input
        ' TruckLoadValue is sent even when 0, unlike the hourly amounts, which are nulled at zero.
        sqlParams(20).Value = truckbk.TruckLoadValue

        sqlParams(21) = New SqlParameter("@isNightShift", SqlDbType.Bit)
        sqlParams(21).Direction = ParameterDirection.Input
        sqlParams(21).Value = truckbk.isNightShift

        sqlParams(22) = New SqlParameter("@EditedBookingId", SqlDbType.BigInt)
        sqlParams(22).Direction = ParameterDirection.Input
        ' EditedBookingId is a separate method argument, not a property, so the same instance can
        ' be saved against different bookings.
        sqlParams(22).Value = EditedBookingId


        sqlParams(23) = New SqlParameter("@FuelLevy_PayRate", SqlDbType.Decimal)
        sqlParams(23).Direction = ParameterDirection.Input
        ' Both fuel levy rates are always sent, including their default of 0, whatever the value
        ' of isHourly.
        sqlParams(23).Value = truckbk.FuelLevy_PayRate


        sqlParams(24) = New SqlParameter("@FuelLevy_ChargeRate", SqlDbType.Decimal)
        sqlParams(24).Direction = ParameterDirection.Input
        sqlParams(24).Value = truckbk.FuelLevy_ChargeRate


        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_TruckJob", sqlParams)

        If ds Is Nothing Then
            Return Nothing
        Else
            Return ds
        End If

    End Function

    Public Shared Function GetHourlyFieldsByBookingID(ByVal BookingID As Integer) As DataRow

        ' Reads the hourly pay and charge of the job linked to a booking. ISNULL turns missing
        ' amounts into 0, so callers can read both columns as numbers. A booking with no linked
        ' job gives Nothing.
        Dim sql As String = "select isnull(v1.HourlyPay,0) as HourlyPay, isnull(v1.HourlyCharge,0) as HourlyCharge from Booking v inner join TruckJob v1 on v.TruckJobID = v1.TruckJobID where v.BookingID=" & BookingID.ToString

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, Nothing)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing

    End Function


    Public Shared Function GetPurchaseNumberByBookingID(ByVal BookingID As Integer) As String

        ' Returns the purchase order number of the job linked to a booking. ISNULL maps a NULL
        ' number to an empty string.
        Dim sql As String = "select isnull(v1.PurchaseOrderNum,'') as PurchaseOrderNum from Booking v inner join TruckJob v1 on v.TruckJobID = v1.TruckJobID WHERE V.BookingID = " & BookingID.ToString

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, sql, Nothing)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("PurchaseOrderNum").ToString
        End If

        ' A booking with no linked truck job also gives an empty string, so the caller cannot tell
        ' it apart from a job without a purchase order.
        Return ""

    End Function

    Property FuelLevy_ChargeRate As Decimal

    Property FuelLevy_PayRate As Decimal

    Property UserID() As Long = 0

    Private m_TruckJobID As Long = 0
    Property TruckJobID() As Long
        Get
            Return m_TruckJobID
        End Get
        Set(ByVal value As Long)
            m_TruckJobID = value
        End Set
    End Property

    Private m_SalesPersonID As Integer
    Property SalesPersonID() As Integer
        Get
            Return Me.m_SalesPersonID
        End Get
        Set(ByVal value As Integer)
            Me.m_SalesPersonID = value
        End Set
    End Property

    Private m_PurchaseOrderNum As String = ""
    Property PurchaseOrderNum() As String
        Get
            Return Me.m_PurchaseOrderNum
        End Get
        Set(ByVal value As String)
            Me.m_PurchaseOrderNum = value
        End Set
    End Property

    Private m_CustomerID As Long = 0
    Property CustomerID() As Long
        Get
            Return Me.m_CustomerID
        End Get
        Set(ByVal value As Long)
            Me.m_CustomerID = value
        End Set
    End Property

    Private m_CustomerContactID As Long = 0
    Property CustomerContactID() As Long
        Get
            Return Me.m_CustomerContactID
        End Get
        Set(ByVal value As Long)
            Me.m_CustomerContactID = value
        End Set
    End Property

    Private m_SiteAddressID As Long = 0
    Property SiteAddressID() As Long
        Get
            Return Me.m_SiteAddressID
        End Get
        Set(ByVal value As Long)
            Me.m_SiteAddressID = value
        End Set
    End Property

    Private m_BookingDate As Date
    Property BookingDate() As Date
        Get
            Return Me.m_BookingDate
        End Get
        Set(ByVal value As Date)
            Me.m_BookingDate = value
        End Set
    End Property


    Private m_InternalJobNumber As String = ""
    Property InternalJobNumber() As String
        Get
            Return Me.m_InternalJobNumber
        End Get
        Set(ByVal value As String)
            Me.m_InternalJobNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Gates every hourly parameter in SaveTruckJob. While False, HourlyMachineID, HourlyQty,
    ''' HourlyStartTime, HourlyPay and HourlyCharge are all sent as DBNull.
    ''' </summary>
    Private m_isHourly As Boolean = False
    Property isHourly() As Boolean
        Get
            Return Me.m_isHourly
        End Get
        Set(ByVal value As Boolean)
            Me.m_isHourly = value
        End Set
    End Property

    Private m_TruckMachineID As Long
    Property TruckMachineID() As Long
        Get
            Return Me.m_TruckMachineID
        End Get
        Set(ByVal value As Long)
            Me.m_TruckMachineID = value
        End Set
    End Property

    Private m_TruckQty As Integer = 0
    Property TruckQty() As Integer
        Get
            Return Me.m_TruckQty
        End Get
        Set(ByVal value As Integer)
            Me.m_TruckQty = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so an unset start time reaches Save_TruckJob as DBNull rather than as a default
    ''' date.
    ''' </summary>
    Private m_TruckStartTime As Date?
    Property TruckStartTime() As Date?
        Get
            Return Me.m_TruckStartTime
        End Get
        Set(ByVal value As Date?)
            Me.m_TruckStartTime = value
        End Set
    End Property

    ''' <summary>
    ''' Used only when isHourly is True and the value is positive; otherwise DBNull is sent.
    ''' </summary>
    Private m_HourlyMachineID As Long
    Property HourlyMachineID() As Long
        Get
            Return Me.m_HourlyMachineID
        End Get
        Set(ByVal value As Long)
            Me.m_HourlyMachineID = value
        End Set
    End Property


    ''' <summary>
    ''' Sent only for hourly jobs. A value of 0 is still sent as 0 when isHourly is True.
    ''' </summary>
    Private m_HourlyQty As Integer = 0
    Property HourlyQty() As Integer
        Get
            Return Me.m_HourlyQty
        End Get
        Set(ByVal value As Integer)
            Me.m_HourlyQty = value
        End Set
    End Property

    ''' <summary>
    ''' Sent only when isHourly is True and a value is present.
    ''' </summary>
    Private m_HourlyStartTime As Date?
    Property HourlyStartTime() As Date?
        Get
            Return Me.m_HourlyStartTime
        End Get
        Set(ByVal value As Date?)
            Me.m_HourlyStartTime = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to 0, which SaveTruckJob treats as no pay and sends as DBNull.
    ''' </summary>
    Private m_HourlyPay As Decimal = 0
    Property HourlyPay() As Decimal
        Get
            Return Me.m_HourlyPay
        End Get
        Set(ByVal value As Decimal)
            Me.m_HourlyPay = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0, which SaveTruckJob treats as no charge and sends as DBNull.
    ''' </summary>
    Private m_HourlyCharge As Decimal = 0
    Property HourlyCharge() As Decimal
        Get
            Return Me.m_HourlyCharge
        End Get
        Set(ByVal value As Decimal)
            Me.m_HourlyCharge = value
        End Set
    End Property

    Private m_Notes As String = ""
    Property Notes() As String
        Get
            Return Me.m_Notes
        End Get
        Set(ByVal value As String)
            Me.m_Notes = value
        End Set
    End Property


    Private m_SMSNote As String = ""
    Property SMSNote() As String
        Get
            Return Me.m_SMSNote
        End Get
        Set(ByVal value As String)
            Me.m_SMSNote = value
        End Set
    End Property

    Private m_TruckLoadValue As Decimal = 0
    Property TruckLoadValue() As Decimal
        Get
            Return Me.m_TruckLoadValue
        End Get
        Set(ByVal value As Decimal)
            Me.m_TruckLoadValue = value
        End Set
    End Property

    Property isNightShift As Boolean

End Class
End Namespace
