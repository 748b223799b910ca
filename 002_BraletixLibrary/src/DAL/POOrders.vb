' Purchase-order data access: each method builds a SqlParameter array and runs it through
' SqlHelper on Utils.ConnectionString, and no other state is shared between calls. Reads and
' deletes of orders go to the stored procedure spPOOrders, where the @mode string selects the
' operation: "edit", "load_detail", "siteaddress", "SiteAddressContact", "list", "print" or
' "delete". Order headers are written through Save_POOrders and order lines through Save_POItems.
' A single line is removed with inline SQL. Both save methods return the saved row's id, read from
' column "id" of the first returned row.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class POOrders
    ''' <summary>
    ''' Runs spPOOrders in "edit" mode for one order and returns only the first result table, which
    ''' can be empty when no order matches.
    ''' </summary>
    Public Shared Function getOrder(ByVal OrderId As Int64) As System.Data.DataTable
        ' An upper bound of 1 gives two slots, one for each parameter filled below.
        Dim parameters(1) As SqlClient.SqlParameter


        ' No size is given for this VarChar, so ADO.NET infers the size from the mode string at
        ' execution.
        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "edit"

        parameters(1) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = OrderId

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
        Return result.Tables(0)
    End Function
    Public Shared Function getOrderItems(ByVal OrderId As Int64) As System.Data.DataTable
        Dim parameters(1) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "load_detail"

        parameters(1) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = OrderId

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
        Return result.Tables(0)
    End Function

    ''' <summary>
    ''' Takes no id, so the array has a single slot, holding only the mode.
    ''' </summary>
    Public Shared Function SiteAddresses() As System.Data.DataTable
        Dim parameters(0) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "siteaddress"

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
        Return result.Tables(0)
    End Function

    Public Shared Function siteAddressContacts(ByVal siteAddressId As Int64) As System.Data.DataTable
        Dim parameters(1) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "SiteAddressContact"

        parameters(1) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = siteAddressId

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
        Return result.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the order list exactly as the "list" mode produces it; no filtering or sorting
    ''' happens here.
    ''' </summary>
    Public Shared Function getPOOrders() As System.Data.DataTable
        Dim parameters(0) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "list"

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
        Return result.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the whole DataSet rather than Tables(0), so every result set the "print" mode yields
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function rptPOOrder(ByVal POOrderId As Int64) As DataSet
        Dim parameters(1) As SqlClient.SqlParameter

        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "print"

        parameters(1) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = POOrderId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
    End Function
    ''' <summary>
    ''' Deletion is left to the procedure's "delete" branch, and no result is read back.
    ''' </summary>
    Public Shared Sub deleteOrder(Id As Int64)
        Dim parameters(1) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "delete"

        parameters(1) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Id

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", parameters)
    End Sub
    Public Shared Sub deleteItem(Id As Int64)
        Dim parameters(0) As SqlClient.SqlParameter

        parameters(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = Id

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from POItems where id=@id", parameters)
    End Sub

    ''' <summary>
    ''' Sends all ten header fields to Save_POOrders and returns the id the procedure reports,
    ''' narrowed to Integer by CInt.
    ''' </summary>
    Public Shared Function Save(ByVal Id As Int64, ByVal SupplierId As Int64, ByVal SiteAddressId As Int64, ByVal SiteContactId As Int64, ByVal DeliveryDate As Date, ByVal PONumber As String, ByVal ProjectNumber As String _
                         , ByVal Status As Int32 _
                         , Address As String, ByVal UserId As Int32) As Integer
        ' An upper bound of 9 gives the ten slots filled in order below.
        Dim parameters(9) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = Id

        parameters(1) = New SqlClient.SqlParameter("@SupplierId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = SupplierId

        parameters(2) = New SqlClient.SqlParameter("@SiteAddressId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        ' A site address id of zero or less is stored as NULL rather than 0. For example, 0
        ' becomes DBNull and 17 is sent as 17.
        If SiteAddressId > 0 Then
            parameters(2).Value = SiteAddressId
        Else
            parameters(2).Value = DBNull.Value
        End If


        ' The same zero-or-less-to-NULL rule applies to the contact, so an order may have a site
        ' without a contact.
        parameters(3) = New SqlClient.SqlParameter("@SiteContactId", SqlDbType.Int, 4)
        parameters(3).Direction = ParameterDirection.Input
        If SiteContactId > 0 Then
            parameters(3).Value = SiteContactId
        Else
            parameters(3).Value = DBNull.Value
        End If

        ' Unlike the two ids above, the delivery date has no NULL path and is always sent as
        ' given.
        parameters(4) = New SqlClient.SqlParameter("@DeliveryDate", SqlDbType.DateTime)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = DeliveryDate

        parameters(5) = New SqlClient.SqlParameter("@PONumber", SqlDbType.VarChar)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = PONumber


        parameters(6) = New SqlClient.SqlParameter("@ProjectNumber", SqlDbType.VarChar)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = ProjectNumber

        ' Status arrives as Int32 but is sent as SmallInt, so only values from -32768 to 32767
        ' fit.
        parameters(7) = New SqlClient.SqlParameter("@Status", SqlDbType.SmallInt)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = Status

        ' Address is sent as NVarChar while the other strings are VarChar, which keeps non-ASCII
        ' characters in the address.
        parameters(8) = New SqlClient.SqlParameter("@Address", SqlDbType.NVarChar)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = Address

        parameters(9) = New SqlClient.SqlParameter("@UserId", SqlDbType.Int)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = UserId

        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_POOrders", parameters)

        ' An empty result or a NULL id throws here instead of returning a default.
        Return CInt(result.Tables(0).Rows(0)("id"))

    End Function

    ''' <summary>
    ''' Saves one order line to Save_POItems. POOrderId ties the line to its header, Id identifies
    ''' the line itself, and Qty and Received are both decimals.
    ''' </summary>
    Public Shared Function SaveDetail(ByVal POOrderId As Int64, ByVal Id As Int64, ByVal InventoryId As Int64, ByVal Qty As Decimal, Received As Decimal) As Int64
        Dim parameters(4) As SqlClient.SqlParameter


        parameters(0) = New SqlClient.SqlParameter("@POOrderId", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = POOrderId


        parameters(1) = New SqlClient.SqlParameter("@InventoryId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = InventoryId

        parameters(2) = New SqlClient.SqlParameter("@Qty", SqlDbType.Decimal)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Qty

        parameters(3) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Id

        parameters(4) = New SqlClient.SqlParameter("@Received", SqlDbType.Decimal)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = Received

        ' The parameter order differs from the method signature, but SqlHelper binds by name, so
        ' only the names must match the procedure.
        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_POItems", parameters)

        ' Reads the line's id as Int64; a missing row throws here.
        Return CLng(result.Tables(0).Rows(0)("id"))

    End Function


End Class
End Namespace
