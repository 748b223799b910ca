Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class ProjectInventory
    ''' <summary>
    ''' Each list method returns only the first result set. If the procedure returns none, Tables(0)
    ''' throws instead of giving an empty table.
    ''' </summary>
    Public Shared Function ProjectList() As DataTable
        ' Dim params(0) makes a one-slot array, so the mode is the only input and these lists take
        ' no filter.
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "ProjectList"
        ' Only Tables(0) is read, so any further result sets the procedure returns are dropped.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    Public Shared Function itemStatuses() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "itemstatus"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function

    ''' <summary>
    ''' LoadData sends the show mode. LoadOrders, LoadBackOrders and LoadOrdersSend2Site below
    ''' differ from it and from each other only in the mode string.
    ''' </summary>
    Public Shared Function LoadData() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "show"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    Public Shared Function LoadOrders() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Orders"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    Public Shared Function LoadBackOrders() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "BackOrders"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    Public Shared Function LoadOrdersSend2Site() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "OrdersSend2Site"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function


    ''' <summary>
    ''' Always returns True once the call completes. A failed call throws instead, and True does not
    ''' show that any row matched id.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' The mode here is deleteInventory, which differs from deleteOrder and deleteBackOrder
        ' below, so each delete method reaches its own branch of the procedure.
        params(1).Value = "deleteInventory"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
        Return True
    End Function
    ''' <summary>
    ''' Reads the OnHand value from the first returned row for this project and inventory item.
    ''' </summary>
    Public Shared Function getOnSiteQty(ProjectNumber As String, InventoryId As Long) As Decimal
        Dim params(2) As SqlParameter
        ' No size is set, so SqlClient sizes this VarChar from the length of the project number
        ' string.
        params(0) = New SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ProjectNumber

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        ' @Id carries the inventory item key passed in as InventoryId, and it is sent together
        ' with the project number.
        params(1).Value = InventoryId

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "OnsiteQty"

        ' The whole DataSet is kept so the row count can be checked before reading. The list
        ' methods index Tables(0) directly instead.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
        ' An empty result and a NULL OnHand both give 0, so a caller cannot tell a missing record
        ' from zero stock.
        If ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0).Rows(0)("OnHand")) Then
            ' CDec converts whatever numeric type the OnHand column holds, so an OnHand of 12.5
            ' returns 12.5. A value that cannot be converted throws here.
            Return CDec(ds.Tables(0).Rows(0)("OnHand"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' SaveOrders sends its quantities as Decimal, but this update sends QtyReq and QtyPicked as
    ''' Int, so only whole quantities pass through it.
    ''' </summary>
    Public Shared Sub updateOrder(ByVal Id As Long, ByVal QtyReq As Integer, ByVal QtyPicked As Integer, ByVal ItemStatus As Integer)
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@QtyReq", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QtyReq

        params(2) = New SqlParameter("@QtyPicked", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = QtyPicked

        ' The mode sits at index 3, between other inputs. SqlClient binds stored procedure
        ' parameters by name, so their order in the array does not matter.
        params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "updateOrder"

        params(4) = New SqlParameter("@ItemStatus", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = ItemStatus

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
    End Sub
    Public Shared Sub sendToSite(ByVal Id As Long)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' Only the id and the send2site mode are sent. Nothing is returned, so any outcome short
        ' of an exception is invisible to the caller.
        params(1).Value = "send2site"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
    End Sub


    ''' <summary>
    ''' As with Delete, True only means the call did not throw.
    ''' </summary>
    Public Shared Function DeleteOrder(ByVal id As Long) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "deleteOrder"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
        Return True
    End Function

    ''' <summary>
    ''' Same return rule as Delete and DeleteOrder.
    ''' </summary>
    Public Shared Function DeleteBackOrder(ByVal id As Long) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "deleteBackOrder"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params)
        Return True
    End Function
    ''' <summary>
    ''' Rows come back filtered to the given project number.
    ''' </summary>
    Public Shared Function PrintPackingSlip(ByVal ProjectNumber As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "print_packing_slip"

        params(1) = New SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' A Nothing project number is not turned into DBNull, unlike InvDate in Save.
        params(1).Value = ProjectNumber

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    ''' <summary>
    ''' Statuses sends the status mode, while itemStatuses above sends itemstatus, so the two reach
    ''' separate branches of the procedure.
    ''' </summary>
    Public Shared Function Statuses() As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "status"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spProjectInventory", params).Tables(0)
    End Function
    ''' <summary>
    ''' Id is sent as the key and then replaced by the id column of the first returned row. An empty
    ''' result makes Rows(0) throw, which leaves Id unchanged.
    ''' </summary>
    Public Shared Sub Save(ByRef Id As Integer, ByVal ProjectNumber As String, ByVal InventoryType As Integer, ByVal Qty As Decimal, ByVal Status As Integer, ByVal InvDate As Nullable(Of DateTime), ByVal userID As Integer, ByVal InventoryId As Long)
        Dim params(7) As SqlClient.SqlParameter
        ' Size 4 matches the four bytes of Int. Id is Integer here, while the delete and lookup
        ' methods take Long ids.
        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ProjectNumber

        ' InventoryType arrives as Integer but is sent as BigInt, which widens it without loss.
        params(2) = New SqlParameter("@InventoryType", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = InventoryType

        ' No precision or scale is set, so SqlClient infers them from the Decimal value. For
        ' example, 12.50 is sent with precision 4 and scale 2.
        params(3) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Qty

        ' Status is sent as SmallInt, so its value must lie between -32768 and 32767.
        params(4) = New SqlClient.SqlParameter("@Status", SqlDbType.SmallInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Status

        params(5) = New SqlClient.SqlParameter("@InvDate", SqlDbType.DateTime)
        params(5).Direction = ParameterDirection.Input
        ' A Nullable with no value would leave the parameter value empty, and SqlClient then
        ' treats the parameter as not supplied. DBNull sends an explicit NULL instead.
        If InvDate.HasValue Then
            params(5).Value = InvDate
        Else
            params(5).Value = DBNull.Value
        End If

        params(6) = New SqlParameter("@UserID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = userID

        params(7) = New SqlParameter("@InventoryId", SqlDbType.BigInt)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = InventoryId

        ' Save_ProjectInventory must return a first result set with an id column, and the value
        ' found there becomes the caller's Id.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_ProjectInventory", params)
        ' The returned id is narrowed to Integer by implicit conversion, so a value beyond the
        ' Int32 range throws OverflowException here.
        Id = ds.Tables(0).Rows(0)("id")
    End Sub
    ''' <summary>
    ''' Same id round trip as Save, through Save_ProjectInventoryOrders.
    ''' </summary>
    Public Shared Sub SaveOrders(ByRef Id As Integer, ByVal ProjectNumber As String, ByVal InventoryType As Integer, ByVal QtyReq As Decimal, ByVal QtyPicked As Decimal, ByVal userID As Integer, ByVal InventoryId As Long)
        Dim params(6) As SqlClient.SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ProjectNumber

        params(2) = New SqlParameter("@InventoryType", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = InventoryType

        params(3) = New SqlParameter("@QtyReq", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = QtyReq

        params(4) = New SqlParameter("@QtyPicked", SqlDbType.Decimal)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = QtyPicked

        params(5) = New SqlParameter("@UserID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = userID

        params(6) = New SqlParameter("@InventoryId", SqlDbType.BigInt)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = InventoryId

        ' Orders are created through their own procedure, but they are updated and removed through
        ' the updateOrder and deleteOrder modes of spProjectInventory.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_ProjectInventoryOrders", params)
        Id = ds.Tables(0).Rows(0)("id")
    End Sub
    ''' <summary>
    ''' Same id round trip as Save, through Save_ProjectInventoryBackOrders.
    ''' </summary>
    Public Shared Sub SaveBackOrders(ByRef Id As Integer, ByVal ProjectNumber As String, ByVal InventoryType As Integer, ByVal Qty As Decimal, ByVal userID As Integer, ByVal InventoryId As Long)
        Dim params(6) As SqlClient.SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ProjectNumber

        params(2) = New SqlParameter("@InventoryType", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = InventoryType

        ' Back orders carry a single Qty with no picked amount, while SaveOrders sends both QtyReq
        ' and QtyPicked.
        params(3) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Qty

        params(4) = New SqlParameter("@UserID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = userID


        params(5) = New SqlParameter("@InventoryId", SqlDbType.BigInt)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = InventoryId


        ' Back orders are created here, but they are listed through the BackOrders mode and
        ' removed through the deleteBackOrder mode of spProjectInventory.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_ProjectInventoryBackOrders", params)
        Id = ds.Tables(0).Rows(0)("id")
    End Sub
End Class
End Namespace
