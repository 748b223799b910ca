' Connects this application to Maintain365 data. SystemSetting supplies an on/off flag and the
' name of a separate database. Most lookups call spInventory on the main connection, with a @mode
' string choosing the list or action. TestCnn and createMaintainRequest instead use getCNN to
' point the main connection string at the configured database name, and createMaintainRequest runs
' spCreateJob there. saveM365InventoryItem chooses between insert and update procedures by item id
' and turns non-positive foreign keys into NULL.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class M365Libs

    ''' <summary>
    ''' đổi connectionstring qua database khác
    ''' </summary>
    Private Shared Function getCNN(DBName As String) As String
        ' Splits the connection string on semicolons and replaces each segment that begins exactly
        ' with Initial Catalog. For example, "Data Source=S;Initial Catalog=A" with DBName "B"
        ' becomes "Data Source=S;Initial Catalog=B". A string that names its database with another
        ' key, or has a space before the key, is returned unchanged.
        Dim cnnstr As String = Utils.ConnectionString
        Dim sList As List(Of String) = New List(Of String)(cnnstr.Split(";"c))
        For i = 0 To sList.Count - 1
            If sList(i).StartsWith("Initial Catalog") Then
                sList(i) = $"Initial Catalog={DBName}"
            End If
        Next
        Return String.Join(";", sList.ToArray())
    End Function

    Public Shared Sub TestCnn(DatabaseName As String)
        ' Nothing is returned on success; a bad server, database name or login surfaces as an
        ' exception from the query.
        SqlHelper.ExecuteNonQuery(getCNN(DatabaseName), CommandType.Text, "select 1", Nothing)
    End Sub

    ''' <summary>
    ''' lấy tên DB mapping
    ''' </summary>
    Private Shared Function getM365DatabaseName() As String
        ' Only the first SystemSetting row is read. A missing row or a NULL value both yield an
        ' empty string, which createMaintainRequest treats as no database configured.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select Maintain365DBName from SystemSetting", Nothing)
        Dim M365DatabaseName As String
        If ds.Tables(0).Rows.Count = 0 OrElse System.DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("Maintain365DBName")) Then
            M365DatabaseName = ""
        Else
            M365DatabaseName = ds.Tables(0).Rows(0).Item("Maintain365DBName").ToString()
        End If
        Return M365DatabaseName
    End Function

    Public Shared Function isConnect2Maintain365() As Boolean
        ' Same first-row rule as the database name: no row or NULL means False, otherwise the
        ' stored value is converted with CBool.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isConnect2Maintain365 from SystemSetting", Nothing)
        Dim flag As Boolean
        If ds.Tables(0).Rows.Count = 0 OrElse System.DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("isConnect2Maintain365")) Then
            flag = False
        Else
            flag = CBool(ds.Tables(0).Rows(0).Item("isConnect2Maintain365"))
        End If
        Return flag
    End Function

    Public Shared Function getM365InventoryType() As DataTable
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        ' Mode InventoryType selects the inventory type list in spInventory.
        paramArr(0).Value = "InventoryType"
        Try
            ' Unlike the other spInventory getters, a failure here is logged through
            ' Errors.LogError.Write and the method returns Nothing instead of throwing.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    Public Shared Function getM365MeasureUnit() As DataTable
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        ' Mode UOM returns units of measure; any exception propagates to the caller.
        paramArr(0).Value = "UOM"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
    End Function

    Public Shared Function getM365Manufacturer() As DataTable
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        ' Mode Manufacturer; same call shape as the unit list.
        paramArr(0).Value = "Manufacturer"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
    End Function

    Public Shared Function getM365Tax() As DataTable
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        ' Mode Tax; same call shape as the unit list.
        paramArr(0).Value = "Tax"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
    End Function

    Public Shared Function getM365Suppliers() As DataTable
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        ' Mode Supplier returns the supplier list.
        paramArr(0).Value = "Supplier"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
    End Function

    Public Shared Function getM365SupplierById(SupplierId As Integer) As DataRow
        Dim paramArr(0) As SqlParameter
        paramArr(0) = New SqlParameter("@SupplierId", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = SupplierId
        ' Reads the Supplier table directly on the main connection rather than through
        ' spInventory; the result is the first row or Nothing.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Supplier where SupplierId = @SupplierId", paramArr)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function

    Public Shared Function getM365InventoryItems(Optional InventoryType As Integer = 0, Optional InventoryItemID As Integer = 0) As DataTable
        Dim paramArr(2) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = "InventoryItem"
        paramArr(1) = New SqlParameter("@InventoryType", SqlDbType.BigInt)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = InventoryType
        paramArr(2) = New SqlParameter("@Id", SqlDbType.BigInt)
        paramArr(2).Direction = ParameterDirection.Input
        paramArr(2).Value = InventoryItemID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0)
    End Function

    Public Shared Function getM365InventoryStock(InventoryItemID As Integer) As Integer
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = "inventory_stock"
        paramArr(1) = New SqlParameter("@Id", SqlDbType.Int)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = InventoryItemID
        ' Takes StockQuantity from the first result row; an empty result or a NULL value throws.
        ' CInt rounds fractional quantities half to even, so 2.5 becomes 2 and 3.5 becomes 4.
        Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr).Tables(0).Rows(0)("StockQuantity"))
    End Function

    Public Shared Sub deleteM365InventoryItems(Ids As String)
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = "delete_items"
        paramArr(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        paramArr(1).Direction = ParameterDirection.Input
        ' All ids travel as one VarChar string, and spInventory interprets its contents under the
        ' delete_items mode.
        paramArr(1).Value = Ids
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spInventory", paramArr)
    End Sub

    Public Shared Sub UpdateStockQTY(ItemID As Integer, Qty As Decimal)
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@ItemID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = ItemID
        paramArr(1) = New SqlParameter("Qty", SqlDbType.Decimal)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = Qty
        ' Whether Qty replaces or adjusts the stored stock is decided inside
        ' spInventoryUpdateStock.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spInventoryUpdateStock", paramArr)
    End Sub

    Public Shared Function saveM365InventoryItem(ByRef InventoryItemId As Integer, Code As String, Description As String, InventoryTypeId As Integer,
                                                 ManufacturerId As Integer, MeasureUnitId As Integer, Active As Boolean,
                                                 Cost As Decimal, TaxId As Integer, InventoryComments As String, Barcode As String,
                                                 PictureFileName As String, CreatedBy As Integer, DateCreated As Date,
                                                 UpdatedBy As Integer, DateModified As Date) As Integer
        ' An id of 0 runs InventoryItem_Insert and returns the new key read from the output
        ' parameter. Any other id runs InventoryItem_Update and is returned as given. The ByRef
        ' argument itself is not assigned, so callers must use the return value.
        Dim paramArr(15) As SqlParameter
        paramArr(0) = New SqlParameter("@InventoryItemId", SqlDbType.Int, 4)
        ' A positive id is sent as input only; 0 or less is made InputOutput so the procedure can
        ' write back a generated key.
        If (InventoryItemId > 0) Then
            paramArr(0).Direction = ParameterDirection.Input
        Else
            paramArr(0).Direction = ParameterDirection.InputOutput
        End If
        paramArr(0).Value = InventoryItemId

        paramArr(1) = New SqlParameter("@Code", SqlDbType.VarChar, 20)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = Code

        paramArr(2) = New SqlParameter("@Description", SqlDbType.VarChar, 50)
        paramArr(2).Direction = ParameterDirection.Input
        paramArr(2).Value = Description

        paramArr(3) = New SqlParameter("@InventoryTypeId", SqlDbType.Int, 4)
        paramArr(3).Direction = ParameterDirection.Input
        ' A type id of 0 or less is stored as NULL, so a "none selected" value of 0 never becomes
        ' a reference to a row with id 0.
        If (InventoryTypeId > 0) Then
            paramArr(3).Value = InventoryTypeId
        Else
            paramArr(3).Value = DBNull.Value
        End If

        paramArr(4) = New SqlParameter("@ManufacturerId", SqlDbType.Int)
        paramArr(4).Direction = ParameterDirection.Input
        ' The same NULL mapping applies to manufacturer.
        If (ManufacturerId > 0) Then
            paramArr(4).Value = ManufacturerId
        Else
            paramArr(4).Value = DBNull.Value
        End If

        paramArr(5) = New SqlParameter("@MeasureUnitId", SqlDbType.Int)
        paramArr(5).Direction = ParameterDirection.Input
        ' The same NULL mapping applies to unit of measure.
        If (MeasureUnitId > 0) Then
            paramArr(5).Value = MeasureUnitId
        Else
            paramArr(5).Value = DBNull.Value
        End If

        paramArr(6) = New SqlParameter("@Active", SqlDbType.Bit)
        paramArr(6).Direction = ParameterDirection.Input
        paramArr(6).Value = Active

        paramArr(7) = New SqlParameter("@Cost", SqlDbType.Decimal)
        paramArr(7).Direction = ParameterDirection.Input
        paramArr(7).Value = Cost

        paramArr(8) = New SqlParameter("@TaxId", SqlDbType.Int, 4)
        paramArr(8).Direction = ParameterDirection.Input
        ' The same NULL mapping applies to tax.
        If (TaxId > 0) Then
            paramArr(8).Value = TaxId
        Else
            paramArr(8).Value = DBNull.Value
        End If

        paramArr(9) = New SqlParameter("@InventoryComments", SqlDbType.VarChar, 255)
        paramArr(9).Direction = ParameterDirection.Input
        paramArr(9).Value = InventoryComments

        paramArr(10) = New SqlParameter("@Barcode", SqlDbType.VarChar, 100)
        paramArr(10).Direction = ParameterDirection.Input
        paramArr(10).Value = Barcode

        paramArr(11) = New SqlParameter("@PictureFileName", SqlDbType.VarChar, 50)
        paramArr(11).Direction = ParameterDirection.Input
        paramArr(11).Value = PictureFileName

        paramArr(12) = New SqlParameter("@CreatedBy", SqlDbType.Int)
        paramArr(12).Direction = ParameterDirection.Input
        paramArr(12).Value = CreatedBy

        paramArr(13) = New SqlParameter("@DateCreated", SqlDbType.DateTime)
        paramArr(13).Direction = ParameterDirection.Input
        paramArr(13).Value = DateCreated

        paramArr(14) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        paramArr(14).Direction = ParameterDirection.Input
        paramArr(14).Value = UpdatedBy

        paramArr(15) = New SqlParameter("@DateModified", SqlDbType.DateTime)
        paramArr(15).Direction = ParameterDirection.Input
        paramArr(15).Value = DateModified

        If (InventoryItemId = 0) Then
            ' The scalar result is discarded; the new id is taken from the output parameter after
            ' execution.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "InventoryItem_Insert", paramArr)
            ' If the procedure set @InventoryItemId to 57, this returns 57.
            Return CInt(paramArr(0).Value)
        Else
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "InventoryItem_Update", paramArr)
            Return InventoryItemId
        End If
    End Function

    Public Shared Function getM365InventoryItem(InventoryItemId As Integer) As DataRow
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@InventoryItemId", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = InventoryItemId
        ' Direct table read on the main connection; returns the first row or Nothing.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from InventoryItem where InventoryItemId =@InventoryItemId", paramArr)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function getBookingInfo2CreateMaintenaceRequest(BookingID As Int64) As DataRow
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = BookingID

        paramArr(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = "info"

        ' spMaintenace365 with mode info returns booking details for the given id; the first row
        ' is returned, or Nothing when the booking yields no row.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMaintenace365", paramArr)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Sub createMaintainRequest(AssetID As String, startDate As Date, startTime As Date, finishDate As Date, finishTime As Date, Note As String, M365SupplierId As Integer, Ref As String)
        ' With no database name configured, the method returns without contacting any database and
        ' without raising an error.
        Dim M365DatabaseName = getM365DatabaseName()
        If M365DatabaseName.Length = 0 Then Exit Sub
        Dim cnnstr As String = getCNN(M365DatabaseName)
        Dim paramArr(7) As SqlParameter
        paramArr(0) = New SqlParameter("@AssetNo", SqlDbType.VarChar)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = AssetID

        paramArr(1) = New SqlParameter("@StartDate", SqlDbType.Date)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = startDate

        paramArr(2) = New SqlParameter("@startTime", SqlDbType.DateTime)
        paramArr(2).Direction = ParameterDirection.Input
        ' Joins the calendar day of startDate with the hour, minute and second of startTime,
        ' dropping milliseconds. For example, day D with a startTime of 14:30:05 gives day D at
        ' 14:30:05.
        paramArr(2).Value = New DateTime(startDate.Year, startDate.Month, startDate.Day, startTime.Hour, startTime.Minute, startTime.Second)

        paramArr(3) = New SqlParameter("@FinishDate", SqlDbType.Date)
        paramArr(3).Direction = ParameterDirection.Input
        paramArr(3).Value = finishDate

        paramArr(4) = New SqlParameter("@FinishTime", SqlDbType.DateTime)
        paramArr(4).Direction = ParameterDirection.Input
        ' Builds the finish value the same way from finishDate and finishTime.
        paramArr(4).Value = New DateTime(finishDate.Year, finishDate.Month, finishDate.Day, finishTime.Hour, finishTime.Minute, finishTime.Second)

        paramArr(5) = New SqlParameter("@Note", SqlDbType.NVarChar, 255)
        paramArr(5).Direction = ParameterDirection.Input
        paramArr(5).Value = Note

        paramArr(6) = New SqlParameter("@SupplierId", SqlDbType.Int)
        paramArr(6).Direction = ParameterDirection.Input
        ' A supplier id of 0 or less is sent as NULL.
        If M365SupplierId > 0 Then
            paramArr(6).Value = M365SupplierId
        Else
            paramArr(6).Value = DBNull.Value
        End If

        paramArr(7) = New SqlParameter("@Ref", SqlDbType.NVarChar, 50)
        paramArr(7).Direction = ParameterDirection.Input
        paramArr(7).Value = Ref

        ' Runs against the Maintain365 database connection built above, not against
        ' Utils.ConnectionString.
        SqlHelper.ExecuteNonQuery(cnnstr, CommandType.StoredProcedure, "spCreateJob", paramArr)
    End Sub

End Class
End Namespace
