Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class BookingScreens

    ''' <summary>
    ''' Returns the isSent flag from the first row. The procedure must return at least one row with
    ''' a non-null isSent. Rows(0) throws on an empty table, and CBool throws on DBNull.
    ''' </summary>
    Public Shared Function isMessageSent2Contact(ByVal SupplierContactId As Long, ByVal BookingId As Long) As Boolean
        ' In Visual Basic, params(2) sizes the array to three slots, indexes 0 to 2, and the three
        ' parameters below fill them.
        Dim params(2) As SqlParameter

        ' The contact id goes in the generic @Id parameter as BigInt, matching the Long argument,
        ' and the branch chosen by @mode decides what the procedure does with it.
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactId

        ' @mode selects which branch of spBookingScreen runs, so this literal ties the method to
        ' the is_message_sent2contact branch; every method in the class differs mainly in this
        ' value.
        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "is_message_sent2contact"

        ' The booking id pairs the check with one booking, so this method answers for a single
        ' contact and a single booking rather than for a list.
        params(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId


        ' ExecuteDataset loads every result set into a new DataSet, but only the isSent column of
        ' the first row of the first table is read. For example, a first row with isSent 1 returns
        ' True, 0 returns False, and any further rows are ignored.
        Return CBool(SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0).Rows(0)("isSent"))
    End Function


    ''' <summary>
    ''' Checks a set of bookings in one call. BookingIds is passed unchanged as one string, and the
    ''' answer is the isSent value of the first returned row, so an empty result or a null isSent
    ''' makes the final line throw, as in isMessageSent2Contact.
    ''' </summary>
    Public Shared Function hasMessageSent2Contact(ByVal BookingIds As String) As Boolean
        Dim params(2) As SqlParameter

        ' The id list travels as one VarChar value under @Ids, so any splitting of it into
        ' separate ids happens inside the procedure, not here.
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        ' However many rows this mode returns, only the first row's isSent decides the Boolean
        ' result.
        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "has_message_sent2contact"

        Return CBool(SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0).Rows(0)("isSent"))
    End Function

    ''' <summary>
    ''' Same contract as hasMessageSent2Contact, under the has_message_sent2otherworker mode.
    ''' </summary>
    Public Shared Function hasMessageSent2Otherworker(ByVal BookingIds As String) As Boolean
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "has_message_sent2otherworker"


        ' Only the first row is read, so if the procedure returns one row per booking, the later
        ' rows have no effect on the result.
        Return CBool(SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0).Rows(0)("isSent"))
    End Function

    ''' <summary>
    ''' Returns the first result table as it comes. An empty table means no rows matched, but a
    ''' result with no tables throws at Tables(0).
    ''' </summary>
    Public Shared Function otherworker_has_received_job_details(ByVal BookingIds As String) As DataTable
        ' Two slots hold the id list and the mode. The two job-details methods and all_operators
        ' share this exact layout and differ only in the mode literal.
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "otherworker_has_received_job_details"

        ' The returned DataTable still belongs to the DataSet created by ExecuteDataset, and its
        ' columns carry whatever names the procedure gives them.
        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Has the same shape as otherworker_has_received_job_details under the
    ''' operator_has_received_job_details mode. It returns the first result table unchanged, which
    ''' is empty when nothing matches, and throws at Tables(0) when no result set comes back.
    ''' </summary>
    Public Shared Function operator_has_received_job_details(ByVal BookingIds As String) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "operator_has_received_job_details"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first table of the all_operators mode for the given id list, with the same
    ''' empty-table and missing-table behaviour as the job-details methods above.
    ''' </summary>
    Public Shared Function all_operators(ByVal BookingIds As String) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIds

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "all_operators"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' The procedure must return two result sets in this order: attachments first, then their
    ''' sizes.
    ''' </summary>
    Public Shared Function getMachineAttachments(ByVal MachineId As Long, ByVal BookingId As Long) As DataSet
        ' Three parameters are sent: the machine id as @Id, the mode, and the booking id as
        ' @BookingId, with both ids passed as BigInt from Long arguments.
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "machine_attachments"

        params(2) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId


        ' SqlDataAdapter-based filling names the tables Table, Table1 and so on by default, which
        ' is why they are given explicit names below.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params)

        ' The tables are renamed so callers can look them up by name. If the second result set is
        ' missing, Tables(1) throws before the DataSet is returned.
        ds.Tables(0).TableName = "Attachments"
        ds.Tables(1).TableName = "AttachmentSizes"

        Return ds
    End Function

    ''' <summary>
    ''' Like the other refresh methods, this returns the raw first table for the id list. The table
    ''' is empty when no booking matches, and the call throws when the procedure yields no result
    ''' set.
    ''' </summary>
    Public Shared Function checkBookingHasPortfolioExpired_ByBookingIds(BookingIDs As String) As DataTable
        'refresh_booking_hasPortfolioExpired
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_hasPortfolioExpired"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Fetches refresh_booking_attachments rows for a whole list of bookings in one call. This
    ''' differs from getMachineAttachments, which takes one machine and one booking and returns two
    ''' named tables.
    ''' </summary>
    Public Shared Function getBookingAttachments(BookingIDs As String) As DataTable
        'refresh_booking_attachments
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_attachments"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of the Refresh_booking_counts mode for the id list. The mode
    ''' literal is sent exactly as written here.
    ''' </summary>
    Public Shared Function getBookingCounts(BookingIDs As String) As DataTable
        'refresh_booking_counts
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Refresh_booking_counts"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params).Tables(0)
    End Function

    Public Shared Function getBookingSiteAllowanceTooltip(BookingID As Integer) As String
        'SiteAllowanceTooltip
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SiteAllowanceTooltip"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                       "spBookingScreen", params)

        ' Unlike most methods here, an empty result gives String.Empty instead of an exception. A
        ' DBNull tooltip also becomes String.Empty through ToString.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row's tooltip is used, so extra rows from the procedure are ignored.
            getBookingSiteAllowanceTooltip = ds.Tables(0).Rows(0)("tooltip").ToString
        Else
            getBookingSiteAllowanceTooltip = String.Empty
        End If
    End Function

    Public Shared Function getBookingSignedInfo(BookingID As Integer) As String
        'signedDocumentInfo
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "signedDocumentInfo"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params)

        ' Same empty-result handling as the tooltip. A null msg also yields String.Empty.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            getBookingSignedInfo = ds.Tables(0).Rows(0)("msg").ToString
        Else
            getBookingSignedInfo = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns the refresh_signedDocument table for the id list. It is the only DataTable-returning
    ''' method here that can return Nothing; the others index Tables(0) directly and throw instead.
    ''' </summary>
    Public Shared Function getSignedDocument_ByBookingIds(BookingIDs As String) As DataTable
        'refresh_signedDocument
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_signedDocument"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure,
                                           "spBookingScreen", params)

        ' Returns Nothing when the procedure yields no result set, so callers must check before
        ' reading rows. An empty table is still returned as a table.
        If ds.Tables.Count > 0 Then
            getSignedDocument_ByBookingIds = ds.Tables(0)
        Else
            getSignedDocument_ByBookingIds = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the raw first table of the refresh_offhire mode. As with the other list methods, the
    ''' call throws when no result set is returned.
    ''' </summary>
    Public Shared Function getBookingOffhire_ByBookingIds(BookingIDs As String) As DataTable
        'refresh_offhire
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_offhire"
        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Uses the same layout as getBookingOffhire_ByBookingIds under the refresh_OnHold mode, and
    ''' the raw first table is returned unchanged.
    ''' </summary>
    Public Shared Function getBookingOnHold_ByBookingIds(BookingIDs As String) As DataTable
        'refresh_OnHold
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_OnHold"
        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    Public Shared Function getBookingRecurringByID(BookingID As Integer) As DataTable
        'Refresh_booking_recurring
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Refresh_booking_recurring"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_booking_materials for the id list. An empty table
    ''' means no rows matched.
    ''' </summary>
    Public Shared Function getBookingMaterials(BookingIDs As String) As DataTable
        'refresh_booking_materials
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_materials"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_webdocket for the id list. Like its neighbours, it
    ''' throws at Tables(0) when the procedure returns no result set.
    ''' </summary>
    Public Shared Function getWebdocketData(BookingIDs As String) As DataTable
        'refresh_webdocket
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_webdocket"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Looks up the charge list under refresh_booking_ChargeList and returns the first table
    ''' unchanged.
    ''' </summary>
    Public Shared Function getBookingChargeList(BookingIDs As String) As DataTable
        'refresh_booking_ChargeList
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_ChargeList"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    Public Shared Function getAssetLastLocationAndColor(SupplierMachineIDs As String) As DataTable
        'AssetColors_Locations

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "AssetColors_Locations"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_booking_BuyBackList for the id list.
    ''' </summary>
    Public Shared Function getBookingBuybackList(BookingIDs As String) As DataTable
        'refresh_booking_BuyBackList
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_BuyBackList"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_booking_CartageList for the id list, with the same
    ''' missing-table behaviour as the other list methods.
    ''' </summary>
    Public Shared Function getBookingCartageList(BookingIDs As String) As DataTable
        'refresh_booking_CartageList
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_CartageList"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_booking_UOMList for the id list.
    ''' </summary>
    Public Shared Function getBookingUOMList(BookingIDs As String) As DataTable
        'refresh_booking_UOMList
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_UOMList"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the raw first table of refresh_booking_transport_fields for the id list. Callers
    ''' read the fields by whatever column names the procedure returns.
    ''' </summary>
    Public Shared Function getBookingTransportationFields(BookingIDs As String) As DataTable
        'refresh_booking_transport_fields
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "refresh_booking_transport_fields"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

    Public Shared Function getFuelLevyChargeType() As DataTable
        'fuel_levy_charge_modes
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "fuel_levy_charge_modes"

        Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
    End Function

End Class
End Namespace
