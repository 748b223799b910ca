' Wraps the stored procedures behind a manually entered docket: one call saves the docket header
' and returns its id, and four more save calls add crew, dump-site load, toll and attachment rows
' keyed by a docket id. Reads and deletes all go through the single procedure spManualDocket,
' where the @mode text picks the action and @Id carries the booking or docket id. Every method is
' Shared and makes its own SqlHelper call with Utils.ConnectionString, so no state is kept between
' calls. Child rows are keyed by DocketID, not by booking id, so a new docket needs an id such as
' the one the header save returns before its child rows can be written.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class ManualDocket

        ''' <summary>
        ''' Sends the docket header to save_ManuallyWebDocket as twenty named inputs. The scalar
        ''' that ExecuteScalar returns is the docket id handed back to the caller.
        ''' </summary>
        Public Shared Function saveManualWebDocket(ByVal BookingId As Integer, ByVal SupplierContactID As Integer, ByVal MachineID As Integer, ByVal SupplierMachineId As Integer, ByVal StartTime As String, ByVal FinishTime As String, ByVal Lunch As Double, ByVal TravelTime As Double, ByVal PONumber As String, ByVal WorkDescription As String, ByVal DocketNum As String, _
                                                   ByVal depotReturn As String, ByVal leaveDepot As String, ByVal JobNotes As String, ByVal JobNumber As String, ByVal EstDuration As Decimal, ByVal TravelOption As Integer, ByVal userId As Integer, ByVal TruckLoadValue As Decimal, ByVal isHourly As Decimal) As Integer

            ' Visual Basic array bounds are inclusive, so sqlPara(19) holds 20 parameters, indexes
            ' 0 through 19. A twenty-first input needs the bound raised, or assigning sqlPara(20)
            ' throws an index-out-of-range exception.
            Dim sqlPara(19) As SqlParameter

            sqlPara(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = BookingId

            sqlPara(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = SupplierContactID

            sqlPara(2) = New SqlParameter("@MachineID", SqlDbType.Int)
            sqlPara(2).Direction = ParameterDirection.Input
            sqlPara(2).Value = MachineID

            sqlPara(3) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
            sqlPara(3).Direction = ParameterDirection.Input
            sqlPara(3).Value = SupplierMachineId

            ' The 10 is a maximum length. SqlParameter sends at most that many characters, so a
            ' time string such as "07:30" goes through whole, but anything over ten characters is
            ' cut before the procedure sees it.
            sqlPara(4) = New SqlParameter("@StartTime", SqlDbType.VarChar, 10)
            sqlPara(4).Direction = ParameterDirection.Input
            sqlPara(4).Value = StartTime

            sqlPara(5) = New SqlParameter("@FinishTime", SqlDbType.VarChar, 10)
            sqlPara(5).Direction = ParameterDirection.Input
            sqlPara(5).Value = FinishTime

            ' Lunch arrives as a Double and is converted to a decimal value when the command runs.
            ' No precision or scale is set here.
            sqlPara(6) = New SqlParameter("@Lunch", SqlDbType.Decimal)
            sqlPara(6).Direction = ParameterDirection.Input
            sqlPara(6).Value = Lunch

            sqlPara(7) = New SqlParameter("@TravelTime", SqlDbType.Decimal)
            sqlPara(7).Direction = ParameterDirection.Input
            sqlPara(7).Value = TravelTime

            sqlPara(8) = New SqlParameter("@PONumber", SqlDbType.VarChar, 20)
            sqlPara(8).Direction = ParameterDirection.Input
            sqlPara(8).Value = PONumber

            ' The 2000-character limit applies here and to JobNotes. Longer text is cut to 2000
            ' characters rather than rejected.
            sqlPara(9) = New SqlParameter("@WorkDescription", SqlDbType.VarChar, 2000)
            sqlPara(9).Direction = ParameterDirection.Input
            sqlPara(9).Value = WorkDescription

            sqlPara(10) = New SqlParameter("@DocketNum", SqlDbType.VarChar, 50)
            sqlPara(10).Direction = ParameterDirection.Input
            sqlPara(10).Value = DocketNum

            ' Stored procedure parameters are matched by name, so EstDuration at index 11 fills
            ' @EstDuration even though the signature lists it after JobNumber. The order of the
            ' array doesn't matter; the names must match the procedure's.
            sqlPara(11) = New SqlParameter("@EstDuration", SqlDbType.Decimal)
            sqlPara(11).Direction = ParameterDirection.Input
            sqlPara(11).Value = EstDuration

            sqlPara(12) = New SqlParameter("@depotReturn", SqlDbType.VarChar, 20)
            sqlPara(12).Direction = ParameterDirection.Input
            sqlPara(12).Value = depotReturn

            sqlPara(13) = New SqlParameter("@leaveDepot", SqlDbType.VarChar, 20)
            sqlPara(13).Direction = ParameterDirection.Input
            sqlPara(13).Value = leaveDepot

            sqlPara(14) = New SqlParameter("@JobNotes", SqlDbType.VarChar, 2000)
            sqlPara(14).Direction = ParameterDirection.Input
            sqlPara(14).Value = JobNotes

            sqlPara(15) = New SqlParameter("@JobNumber", SqlDbType.VarChar, 50)
            sqlPara(15).Direction = ParameterDirection.Input
            sqlPara(15).Value = JobNumber

            sqlPara(16) = New SqlParameter("@TravelOption", SqlDbType.Int)
            sqlPara(16).Direction = ParameterDirection.Input
            sqlPara(16).Value = TravelOption

            sqlPara(17) = New SqlParameter("@userId", SqlDbType.Int)
            sqlPara(17).Direction = ParameterDirection.Input
            sqlPara(17).Value = userId

            sqlPara(18) = New SqlParameter("@TruckLoadValue", SqlDbType.Decimal)
            sqlPara(18).Direction = ParameterDirection.Input
            sqlPara(18).Value = TruckLoadValue

            sqlPara(19) = New SqlParameter("@isHourly", SqlDbType.Bit)
            sqlPara(19).Direction = ParameterDirection.Input
            sqlPara(19).Value = isHourly

            ' ExecuteScalar returns the first column of the first row the procedure produces, and
            ' Convert.ToInt32 turns it into the new docket id. If no row comes back, the scalar is
            ' Nothing and the caller gets 0 rather than an exception.
            Return Convert.ToInt32(SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "save_ManuallyWebDocket", sqlPara))

        End Function

        ''' <summary>
        ''' Loads what the docket form needs for one booking in one round trip. spManualDocket in
        ''' "init" mode must return at least four result sets in a fixed order.
        ''' </summary>
        Public Shared Function showData(ByVal BookingId As Long) As DataSet
            Dim ds As DataSet

            Dim sqlPara(1) As SqlParameter

            ' The VarChar has no size set, so its length is taken from the value: four characters
            ' for "init".
            sqlPara(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = "init"

            ' Unlike the single-table readers below, this one takes a Long and sends it as BigInt.
            sqlPara(1) = New SqlParameter("@ID", SqlDbType.BigInt)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = BookingId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)

            ' The renaming goes by position, so callers can ask for ds.Tables("Crews") and so on
            ' instead of by index. If the procedure returns fewer than four sets, the missing
            ' index throws. If it reorders them, the names land on the wrong tables.
            ds.Tables(0).TableName = "Header"
            ds.Tables(1).TableName = "Crews"
            ds.Tables(2).TableName = "Attachments"
            ds.Tables(3).TableName = "Tolls"
            Return ds
        End Function

        ''' <summary>
        ''' Returns only the first result set from "Dumpsites" mode for this booking. Any later sets
        ''' the procedure sends are discarded along with the DataSet.
        ''' </summary>
        Public Shared Function Dumpsites(ByVal bookingId As Integer) As DataTable
            Dim ds As DataSet
            Dim sqlPara(1) As SqlParameter
            sqlPara(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = "Dumpsites"
            sqlPara(1) = New SqlParameter("@Id", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = bookingId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' Same shape as Dumpsites but with mode "DumpSiteMaterials". Only the first result set
        ''' reaches the caller.
        ''' </summary>
        Public Shared Function DumpSiteMaterials(ByVal bookingId As Integer) As DataTable
            Dim ds As DataSet
            Dim sqlPara(1) As SqlParameter
            sqlPara(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = "DumpSiteMaterials"
            sqlPara(1) = New SqlParameter("@Id", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = bookingId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
            Return ds.Tables(0)
        End Function

        Public Shared Function webTools(ByVal bookingId As Integer) As DataTable
            Dim ds As DataSet
            Dim sqlPara(1) As SqlParameter
            sqlPara(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = "webToll"
            sqlPara(1) = New SqlParameter("@Id", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = bookingId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Mode "attachments" for the booking. As with the other single-table readers, an empty
        ''' result still returns a table, just one with no rows.
        ''' </summary>
        Public Shared Function Attachments(ByVal bookingId As Integer) As DataTable
            Dim ds As DataSet
            Dim sqlPara(1) As SqlParameter
            sqlPara(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = "attachments"
            sqlPara(1) = New SqlParameter("@Id", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = bookingId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Writes one crew row per call, so a docket with three workers needs three calls. Nothing
        ''' is returned, so the caller never sees the new row's id. None of the string inputs has a
        ''' size set, so each is sized from its own value and nothing is cut.
        ''' </summary>
        Public Shared Sub save_webDocketCrew(ByVal DocketID As Long, ByVal workerName As String, ByVal startTime As String, ByVal finishTime As String, ByVal lunch As Decimal, ByVal workerType As String, ByVal TravelTime As Decimal, ByVal DepotReturn As String, ByVal LeaveDepot As String)
            Dim sqlPara(8) As SqlParameter

            sqlPara(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            ' @Name and @workerType are NVarChar while the time fields are VarChar. So only the
            ' name and worker type keep characters outside the database's code page.
            sqlPara(1) = New SqlParameter("@Name", SqlDbType.NVarChar)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = workerName

            sqlPara(2) = New SqlParameter("@startTime", SqlDbType.VarChar)
            sqlPara(2).Direction = ParameterDirection.Input
            sqlPara(2).Value = startTime

            sqlPara(3) = New SqlParameter("@finishTime", SqlDbType.VarChar)
            sqlPara(3).Direction = ParameterDirection.Input
            sqlPara(3).Value = finishTime

            sqlPara(4) = New SqlParameter("@lunch", SqlDbType.Decimal)
            sqlPara(4).Direction = ParameterDirection.Input
            sqlPara(4).Value = lunch

            sqlPara(5) = New SqlParameter("@workerType", SqlDbType.NVarChar)
            sqlPara(5).Direction = ParameterDirection.Input
            sqlPara(5).Value = workerType

            ' LeaveDepot and DepotReturn are matched by name, so their order here, opposite to the
            ' signature, has no effect.
            sqlPara(6) = New SqlParameter("@LeaveDepot", SqlDbType.VarChar)
            sqlPara(6).Direction = ParameterDirection.Input
            sqlPara(6).Value = LeaveDepot

            sqlPara(7) = New SqlParameter("@DepotReturn", SqlDbType.VarChar)
            sqlPara(7).Direction = ParameterDirection.Input
            sqlPara(7).Value = DepotReturn

            sqlPara(8) = New SqlParameter("@TravelTime", SqlDbType.Decimal)
            sqlPara(8).Direction = ParameterDirection.Input
            sqlPara(8).Value = TravelTime

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketCrew", sqlPara)
        End Sub

        ''' <summary>
        ''' Records one load against the docket per call: the quantity, four timing strings, the
        ''' dump site and material ids, and four money amounts. A docket with several loads needs
        ''' one call for each.
        ''' </summary>
        Public Shared Sub save_WebDocketDumpSiteLoads(ByVal DocketID As Long, ByVal loadUnits As Decimal, ByVal loadTime As String, ByVal loadWaitTime As String, ByVal unloadTime As String, ByVal unloadWaitTime As String, ByVal DumpsiteID As Integer, ByVal DumpsiteMaterialID As Integer, ByVal payrate As Decimal, ByVal tipfee As Decimal, ByVal buyback As Decimal, ByVal chargerate As Decimal)
            Dim sqlPara(11) As SqlParameter

            sqlPara(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@loadUnits", SqlDbType.Decimal)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = loadUnits


            ' The four timing values are sent as text exactly as given. No parsing or range check
            ' happens here, so any format rules live in the caller or the procedure.
            sqlPara(2) = New SqlParameter("@loadTime", SqlDbType.VarChar)
            sqlPara(2).Direction = ParameterDirection.Input
            sqlPara(2).Value = loadTime

            sqlPara(3) = New SqlParameter("@loadWaitTime", SqlDbType.VarChar)
            sqlPara(3).Direction = ParameterDirection.Input
            sqlPara(3).Value = loadWaitTime

            sqlPara(4) = New SqlParameter("@unloadTime", SqlDbType.VarChar)
            sqlPara(4).Direction = ParameterDirection.Input
            sqlPara(4).Value = unloadTime

            sqlPara(5) = New SqlParameter("@unloadWaitTime", SqlDbType.VarChar)
            sqlPara(5).Direction = ParameterDirection.Input
            sqlPara(5).Value = unloadWaitTime

            sqlPara(6) = New SqlParameter("@DumpsiteID", SqlDbType.Int)
            sqlPara(6).Direction = ParameterDirection.Input
            sqlPara(6).Value = DumpsiteID

            sqlPara(7) = New SqlParameter("@DumpsiteMaterialID", SqlDbType.Int)
            sqlPara(7).Direction = ParameterDirection.Input
            sqlPara(7).Value = DumpsiteMaterialID

            ' The four money amounts are passed straight through with no rounding or scale set in
            ' this class.
            sqlPara(8) = New SqlParameter("@payrate", SqlDbType.Decimal)
            sqlPara(8).Direction = ParameterDirection.Input
            sqlPara(8).Value = payrate

            sqlPara(9) = New SqlParameter("@tipfee", SqlDbType.Decimal)
            sqlPara(9).Direction = ParameterDirection.Input
            sqlPara(9).Value = tipfee

            sqlPara(10) = New SqlParameter("@buyback", SqlDbType.Decimal)
            sqlPara(10).Direction = ParameterDirection.Input
            sqlPara(10).Value = buyback

            sqlPara(11) = New SqlParameter("@chargerate", SqlDbType.Decimal)
            sqlPara(11).Direction = ParameterDirection.Input
            sqlPara(11).Value = chargerate

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_WebDocketDumpSiteLoads", sqlPara)
        End Sub

        ''' <summary>
        ''' Adds one toll line to a docket. TollID is sent as SqlDbType.Int although it is declared
        ''' Long, so it must lie within the 32-bit range for the parameter conversion to succeed.
        ''' </summary>
        Public Shared Sub save_webDocketToll(ByVal DocketID As Long, ByVal TollID As Long, ByVal Unit As Decimal, ByVal TollTime As String)
            Dim sqlPara(3) As SqlParameter

            sqlPara(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@TollID", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = TollID

            sqlPara(2) = New SqlParameter("@TollTime", SqlDbType.VarChar)
            sqlPara(2).Direction = ParameterDirection.Input
            sqlPara(2).Value = TollTime

            sqlPara(3) = New SqlParameter("@Unit", SqlDbType.Decimal)
            sqlPara(3).Direction = ParameterDirection.Input
            sqlPara(3).Value = Unit

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketToll", sqlPara)
        End Sub

        ''' <summary>
        ''' Adds one attachment line with its unit count to the docket. As with TollID, AttachmentId
        ''' must fit the Int range that the parameter declares.
        ''' </summary>
        Public Shared Sub save_webDocketAttachment(ByVal DocketID As Long, ByVal AttachmentId As Long, ByVal Units As Decimal)
            Dim sqlPara(2) As SqlParameter

            sqlPara(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@AttachmentId", SqlDbType.Int)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = AttachmentId

            sqlPara(2) = New SqlParameter("@Units", SqlDbType.Decimal)
            sqlPara(2).Direction = ParameterDirection.Input
            sqlPara(2).Value = Units

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketAttachment", sqlPara)
        End Sub

        Public Shared Sub deleteWebdocketAttachents(ByVal DocketID As Long)

            Dim sqlPara(1) As SqlParameter

            sqlPara(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = "delete_webDocketAttachment"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
        End Sub

        ''' <summary>
        ''' Mode delete_webDocketToll clears the docket's toll rows, the ones save_webDocketToll
        ''' writes. Calling it for a docket with no tolls raises nothing here.
        ''' </summary>
        Public Shared Sub deleteWebdocketTolls(ByVal DocketID As Long)

            Dim sqlPara(1) As SqlParameter

            sqlPara(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = "delete_webDocketToll"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
        End Sub

        ''' <summary>
        ''' Mode delete_webDocketCrew clears the crew rows for the docket. Each delete mode name
        ''' echoes the save_ procedure whose rows it targets.
        ''' </summary>
        Public Shared Sub deleteWebDocketCrew(ByVal DocketID As Long)

            Dim sqlPara(1) As SqlParameter

            sqlPara(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = "delete_webDocketCrew"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
        End Sub

        Public Shared Sub deleteWebDocketDumpSiteLoads(ByVal DocketID As Long)

            Dim sqlPara(1) As SqlParameter

            sqlPara(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            sqlPara(0).Direction = ParameterDirection.Input
            sqlPara(0).Value = DocketID

            sqlPara(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            sqlPara(1).Direction = ParameterDirection.Input
            sqlPara(1).Value = "delete_webDocketDumpSiteLoads"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spManualDocket", sqlPara)
        End Sub

    End Class
End Namespace
