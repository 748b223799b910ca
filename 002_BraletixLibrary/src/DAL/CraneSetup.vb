Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Public Class CraneSetup
        Public Shared Function Suppliers() As DataTable
            Dim args(0) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "supplier"

            ' SqlHelper's connection-string overload opens and closes its own connection for each
            ' call. So no connection or transaction is shared between two methods of this class,
            ' or between two calls to the same method.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            ' Tables(0) needs the procedure to return at least one result set. With none, the
            ' indexer throws before anything is returned.
            Return ds.Tables(0)
        End Function

        Public Shared Function AssetsBySupplierID(SupplierID As Long) As DataTable
            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "assets"

            args(1) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = SupplierID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The row key is sent as text together with the booking it belongs to.
        ''' </summary>
        Public Shared Sub deleteBookingCraneSetup(rowid As String, BookingID As Long)
            ' Here rowid goes as VarChar, while saveBookingCraneSetup sends the same key as
            ' UniqueIdentifier. Callers therefore pass the Guid's text form, and the procedure has
            ' to match it against the stored key.
            Dim args(1) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@rowid", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = rowid

            args(1) = New SqlClient.SqlParameter("@BookingID", SqlDbType.BigInt)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = BookingID

            ' ExecuteNonQuery returns the affected row count, but it is discarded. Deleting a row
            ' that does not exist gives no signal to the caller.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "delete_BookingCraneSetup", args)
        End Sub

        ''' <summary>
        ''' Writes one crane setup row from sourceRow and links it to the bookings in BookingIDs.
        ''' That string is passed on whole, and the procedure does the parsing. sourceRow must hold
        ''' every column read below, or the indexer throws ArgumentException before any database
        ''' call.
        ''' </summary>
        Public Shared Sub saveBookingCraneSetup(sourceRow As DataRow, BookingIDs As String)
            ' Sixteen slots, indexed 0 to 15, are declared for the parameters of
            ' save_BookingCraneSetup.
            Dim args(15) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@rowid", SqlDbType.UniqueIdentifier)
            args(0).Direction = ParameterDirection.Input
            ' The rowid value is passed on unchanged, so SqlClient must be able to read it as a
            ' Guid when the command runs, or executing throws.
            args(0).Value = sourceRow("rowid")

            args(1) = New SqlClient.SqlParameter("@OrderNo", SqlDbType.Int)
            args(1).Direction = ParameterDirection.Input
            ' A database null in a DataRow reads as DBNull.Value, not Nothing, so here it is sent
            ' on as a SQL null.
            If sourceRow("OrderNo") IsNot Nothing Then
                args(1).Value = sourceRow("OrderNo")
            Else
                args(1).Value = 0
            End If

            args(2) = New SqlClient.SqlParameter("@BookingIds", SqlDbType.VarChar)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = BookingIDs

            args(3) = New SqlClient.SqlParameter("@SetupDate", SqlDbType.DateTime)
            args(3).Direction = ParameterDirection.Input
            ' .Date drops the time of day, so for example a value of 14:30 is stored as midnight
            ' of the same day. CDate throws InvalidCastException on DBNull, so SetupDate must be
            ' set.
            args(3).Value = CDate(sourceRow("SetupDate")).Date

            args(4) = New SqlClient.SqlParameter("@PickupTime", SqlDbType.DateTime)
            args(4).Direction = ParameterDirection.Input
            ' Passed on as it is, so a DBNull here becomes a SQL NULL.
            args(4).Value = sourceRow("PickupTime")

            args(5) = New SqlClient.SqlParameter("@PickupLocation", SqlDbType.VarChar)
            args(5).Direction = ParameterDirection.Input
            ' Appending "" turns a DBNull location into an empty string rather than a SQL null.
            args(5).Value = sourceRow("PickupLocation") & ""

            args(5) = New SqlClient.SqlParameter("@DeliveryTime", SqlDbType.DateTime)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = sourceRow("DeliveryTime")

            args(7) = New SqlClient.SqlParameter("@DeliveryLocation", SqlDbType.VarChar)
            args(7).Direction = ParameterDirection.Input
            ' Appending "" turns DBNull into an empty string, so these text columns are sent as ""
            ' and not as null.
            args(7).Value = sourceRow("DeliveryLocation") & ""

            args(8) = New SqlClient.SqlParameter("@PickupLocation", SqlDbType.VarChar)
            args(8).Direction = ParameterDirection.Input
            args(8).Value = sourceRow("PickupLocation") & ""

            args(9) = New SqlClient.SqlParameter("@Notes", SqlDbType.VarChar)
            args(9).Direction = ParameterDirection.Input
            args(9).Value = sourceRow("Notes") & ""

            args(10) = New SqlClient.SqlParameter("@SupplierMachineConfigIDs", SqlDbType.VarChar)
            args(10).Direction = ParameterDirection.Input
            ' Like BookingIDs, this list of ids travels as one string for the procedure to split.
            ' A null column becomes "".
            args(10).Value = sourceRow("SupplierMachineConfigIDs") & ""

            ' The optional id, quote and charge columns keep a null as DBNull rather than becoming
            ' "" or 0 like the text fields above.
            args(11) = New SqlClient.SqlParameter("@SupplierMachineConfigID", SqlDbType.BigInt)
            args(11).Direction = ParameterDirection.Input
            ' DBNull.Value.Equals is True only when the column holds DBNull. Assigning the column
            ' directly would pass the same DBNull, so the test only makes the null case explicit.
            If DBNull.Value.Equals(sourceRow("SupplierMachineConfigID")) Then
                args(11).Value = DBNull.Value
            Else
                args(11).Value = sourceRow("SupplierMachineConfigID")
            End If

            args(12) = New SqlClient.SqlParameter("@SupplierContactId", SqlDbType.BigInt)
            args(12).Direction = ParameterDirection.Input
            If DBNull.Value.Equals(sourceRow("SupplierContactId")) Then
                args(12).Value = DBNull.Value
            Else
                args(12).Value = sourceRow("SupplierContactId")
            End If

            args(13) = New SqlClient.SqlParameter("@XHireQuote", SqlDbType.VarChar)
            args(13).Direction = ParameterDirection.Input
            If DBNull.Value.Equals(sourceRow("XHireQuote")) Then
                args(13).Value = DBNull.Value
            Else
                args(13).Value = sourceRow("XHireQuote")
            End If

            ' A non-null charge must convert to Decimal when the command runs. For example, a text
            ' value that is not a number throws at execution, not here.
            args(14) = New SqlClient.SqlParameter("@XHireCharge", SqlDbType.Decimal)
            args(14).Direction = ParameterDirection.Input
            If DBNull.Value.Equals(sourceRow("XHireCharge")) Then
                args(14).Value = DBNull.Value
            Else
                args(14).Value = sourceRow("XHireCharge")
            End If

            args(15) = New SqlClient.SqlParameter("@XHireInvoice", SqlDbType.VarChar)
            args(15).Direction = ParameterDirection.Input
            If DBNull.Value.Equals(sourceRow("XHireInvoice")) Then
                args(15).Value = DBNull.Value
            Else
                args(15).Value = sourceRow("XHireInvoice")
            End If

            ' The save runs as one stored-procedure call. Nothing in this class wraps it in a
            ' transaction together with deleteBookingCraneSetup.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "save_BookingCraneSetup", args)
        End Sub

        ''' <summary>
        ''' Mode "trucks" returns the first table. It takes no key, so its rows are not filtered by
        ''' this method.
        ''' </summary>
        Public Shared Function GetAllTrucks() As DataTable
            Dim args(0) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "trucks"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        Public Shared Function OperatorsByTruckID(SelectedTruckID As Long) As DataTable
            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "operators"

            args(1) = New SqlClient.SqlParameter("@SelectedTruckID", SqlDbType.BigInt)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = SelectedTruckID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        Public Shared Function getCraneBookingSetups(BookingID As Long) As DataTable
            ' return all crane booking setups for a BookingID
            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "BookingCraneSetup"

            ' The booking key goes in @Id. For example, BookingID 42 asks the procedure for the
            ' setup rows it links to booking 42.
            args(1) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = BookingID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Mode "list" sends no key and returns the first table of the result.
        ''' </summary>
        Public Shared Function getCraneSetups() As DataTable
            Dim args(0) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "list"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' ID is an Integer sent as BigInt. This is a widening conversion, so no value is lost.
        ''' </summary>
        Public Shared Function getDetails(ID As Integer) As DataTable
            Dim args(1) As SqlClient.SqlParameter

            ' SqlClient binds stored-procedure parameters by name, not by position. That is why
            ' @ID can come before @Mode here and after it in other methods.
            args(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = ID

            args(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "details"

            ' Mode "details" returns the whole first table for the ID, while getByID reduces its
            ' result to a single row.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function


        Public Shared Function getAssetTypeSettings() As DataTable
            Dim args(1) As SqlClient.SqlParameter

            ' This reads the settings that saveSettings writes through the same procedure under
            ' the mode "save_settings".
            args(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = "settings"

            ' Only the first table of the settings result is returned. Any further result sets the
            ' procedure emits are dropped.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' TrailerIds and TruckIds each go to the procedure as one unparsed string.
        ''' </summary>
        Public Shared Sub saveSettings(TrailerIds As String, TruckIds As String)
            ' The write goes through procCraneSetup under its own mode, so the same procedure
            ' serves both reads and this update.
            Dim args(3) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@TrailerIds", SqlDbType.VarChar)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = TrailerIds

            args(1) = New SqlClient.SqlParameter("@TruckIds", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = TruckIds

            args(2) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = "save_settings"

            ' Nothing is returned, so a caller learns of failure only through a thrown
            ' SqlException.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)
        End Sub

        ''' <summary>
        ''' Mode "byid" is used instead of "details", and the key is sent as BigInt after widening
        ''' from Integer.
        ''' </summary>
        Public Shared Function getByID(ID As Integer) As DataRow
            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = ID

            args(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "byid"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)
            ' If no row matches, the method returns Nothing, so callers must test for it before
            ' reading fields.
            If ds.Tables(0).Rows.Count > 0 Then
                ' If the procedure returns several rows, only the first is used and the rest are
                ' ignored.
                Return ds.Tables(0).Rows(0)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' This always returns True. A database failure surfaces as a SqlException, not as False.
        ''' </summary>
        Public Shared Function DeleteDetail(id As Long) As Boolean

            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            ' Only the key and the mode reach the procedure. What "delete_detail" removes, as
            ' opposed to "delete", is decided inside procCraneSetup.
            args(0).Value = id
            args(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "delete_detail"

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return True
        End Function

        ''' <summary>
        ''' Same contract as DeleteDetail: the result is always True, and failures throw.
        ''' </summary>
        Public Shared Function Delete(id As Long) As Boolean
            Dim args(1) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = id
            args(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "delete"

            ' As in DeleteDetail, the affected row count is discarded. Deleting an id that does
            ' not exist still returns True.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "procCraneSetup", args)

            Return True
        End Function

        ''' <summary>
        ''' Id is ByRef so the key the procedure reports back replaces the caller's value, and the
        ''' Boolean result carries no information.
        ''' </summary>
        Public Shared Function Save(ByRef Id As Long,
                                    Name As String,
                                    userID As Integer) As Boolean
            Dim args(2) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            ' The caller's current Id is sent in. Which values create a record and which update
            ' one is up to Save_CraneSetup.
            args(0).Value = Id

            args(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = Name

            args(2) = New SqlClient.SqlParameter("@UserId", SqlDbType.Int)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = userID

            ' ExecuteDataset is used instead of ExecuteNonQuery because the new or updated key
            ' comes back as a result row, not as an output parameter.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_CraneSetup", args)

            ' Reads the "id" column of the first returned row, and the implicit conversion to Long
            ' assigns it to the caller. For example, passing Id 0 and getting back a row with id
            ' 57 leaves the caller's variable at 57. With no rows, Rows(0) throws and Id keeps its
            ' old value.
            Id = ds.Tables(0).Rows(0)("id")

            Return True
        End Function

        ''' <summary>
        ''' This works like Save: Id is replaced by the "id" value that Save_CraneSetupDetails
        ''' returns.
        ''' </summary>
        Public Shared Function SaveDetails(ByRef Id As Long,
                                           CraneSetupId As Long,
                                           Note As String,
                                           OrderNo As Integer,
                                           SupplierMachineConfigIDs As String,
                                           SupplierId As Long) As Boolean
            ' Seven slots, indexed 0 to 6, are declared for the parameters of
            ' Save_CraneSetupDetails.
            Dim args(6) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = Id

            args(2) = New SqlClient.SqlParameter("@CraneSetupId", SqlDbType.BigInt)
            args(2).Direction = ParameterDirection.Input
            ' CraneSetupId ties the detail to a parent setup whose key Save returns. In practice
            ' Save must have run first for a new parent.
            args(2).Value = CraneSetupId

            args(3) = New SqlClient.SqlParameter("@Note", SqlDbType.VarChar)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = Note

            ' OrderNo is an Integer but goes out as SmallInt, so it must fit in the range -32768
            ' to 32767.
            args(4) = New SqlClient.SqlParameter("@OrderNo", SqlDbType.SmallInt)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = OrderNo

            args(5) = New SqlClient.SqlParameter("@SupplierMachineConfigIDs", SqlDbType.VarChar)
            args(5).Direction = ParameterDirection.Input
            ' The machine configuration ids go as one unparsed string, as in
            ' saveBookingCraneSetup. The procedure does the splitting.
            args(5).Value = SupplierMachineConfigIDs

            args(6) = New SqlClient.SqlParameter("@SupplierId", SqlDbType.BigInt)
            args(6).Direction = ParameterDirection.Input
            ' SupplierId is stored with the detail. Its rows can be listed through
            ' AssetsBySupplierID's supplier key.
            args(6).Value = SupplierId

            ' The result set carries the saved detail's key, which is why this call reads a
            ' DataSet like Save does.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_CraneSetupDetails", args)

            ' If the returned id is DBNull, the implicit conversion to Long throws
            ' InvalidCastException and the caller's Id is left unchanged.
            Id = ds.Tables(0).Rows(0)("id")

            ' True is returned whenever no exception occurred. Callers should rely on exceptions,
            ' not on this value, to detect failure.
            Return True
        End Function
    End Class
End Namespace
