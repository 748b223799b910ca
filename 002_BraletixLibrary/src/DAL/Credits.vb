' Shared data-access helpers for credit records, each packing its arguments into an array of
' SqlParameter and running a stored procedure on Utils.ConnectionString through SqlHelper. Most
' calls go to spCredits, and the @Mode or @mode string picks the action inside that single
' procedure, while rptInvoiceStatement, save_Credits and save_CreditLines are called directly.
' Readers hand back the first table, the first row or the whole DataSet, and writers return True
' once the command has run. No state is kept between calls. Save writes the key from its result
' row back into its ByRef Id, and the other methods take a credit key as CreditID, CreditId or id.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Has no fields and only Shared members, so callers need no instance and nothing carries over from
''' one call to the next.
''' </summary>
Public Class Credits

#Region "Functions"

    ''' <summary>
    ''' Sends only the mode. The VarChar parameter has no size, so SqlClient takes its size from the
    ''' value. When ExecuteDataset yields Nothing, Nothing is returned; otherwise the first result
    ''' table is returned.
    ''' </summary>
    Public Shared Function GetCustomerList() As DataTable
        Dim aParam(0) As SqlParameter
        aParam(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "CUSTOMER_LIST"
        Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If Ds Is Nothing Then Return Nothing
        Return Ds.Tables(0)
    End Function

    Public Shared Function print(ByVal CreditId As Int64) As DataTable
        Dim aParam(1) As SqlParameter
        aParam(0) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditId
        aParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "print"
        Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If Ds Is Nothing Then Return Nothing
        Return Ds.Tables(0)
    End Function

    Public Shared Function printInvoiceStatement(ByVal CustomerID As Int64, ByVal filterDate As Date) As DataTable
        Dim aParam(1) As SqlParameter
        aParam(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CustomerID
        aParam(1) = New SqlParameter("@filterDate", SqlDbType.Date)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = filterDate

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptInvoiceStatement", aParam)
        If Ds Is Nothing Then Return Nothing
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists dockets for a customer through the DocketByCustomer mode and returns the first table,
    ''' or Nothing when no DataSet comes back.
    ''' </summary>
    Public Shared Function getCustomerDockets(ByVal CustomerID As Int64) As DataTable
        Dim aParam(1) As SqlParameter
        aParam(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        aParam(0).Direction = ParameterDirection.Input
        ' Only a positive id is sent as given. Zero or a negative id is sent as SQL NULL, so
        ' getCustomerDockets(0) and getCustomerDockets(-1) make the same request, and
        ' getCustomerDockets(15) sends 15.
        If CustomerID > 0 Then
            aParam(0).Value = CustomerID
        Else
            aParam(0).Value = DBNull.Value
        End If
        aParam(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "DocketByCustomer"
        Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If Ds Is Nothing Then Return Nothing
        Return Ds.Tables(0)
    End Function

    Public Shared Function getDocketDetails(ByVal DocketId As Long, ByVal CreditID As Int64) As DataTable
        Dim aParam(2) As SqlParameter

        aParam(0) = New SqlParameter("@DocketId", SqlDbType.BigInt, 0)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = DocketId

        aParam(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = CreditID

        aParam(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = "Docket_Detail"

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If Ds Is Nothing Then Return Nothing
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Unlike the methods above, it has no Nothing check: if ExecuteDataset returns Nothing,
    ''' reading .Tables raises a NullReferenceException in this method.
    ''' </summary>
    Public Shared Function getList() As DataTable
        Dim aParam(0) As SqlParameter

        aParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "list"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam).Tables(0)

    End Function

    ''' <summary>
    ''' Returns the sales rows for one invoice. invoiceid is a Long but is sent as SqlDbType.Int, so
    ''' it must fit the Int32 range, up to 2,147,483,647, for the command to run.
    ''' </summary>
    Public Shared Function getAllSalesByInvoiceID(ByVal invoiceid As Long) As DataTable
        Dim aParam(1) As SqlParameter

        aParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "sales_by_invoice"

        aParam(1) = New SqlParameter("@invoiceid", SqlDbType.Int)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = invoiceid

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam).Tables(0)

    End Function

    ''' <summary>
    ''' Reads the Email column of the first row of the first table. A DBNull value becomes an empty
    ''' string through ToString. If the procedure returns no rows, Rows(0) throws instead of
    ''' returning a value.
    ''' </summary>
    Public Shared Function getEmails(ByVal CreditID As Long) As String
        Dim aParam(1) As SqlParameter

        aParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "credit_emails"
        aParam(1) = New SqlParameter("@id", SqlDbType.BigInt)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = CreditID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam).Tables(0).Rows(0)("Email").ToString
    End Function

    ''' <summary>
    ''' Returns a live DataRow from a DataSet created here, so callers read columns by name. If the
    ''' procedure returns no table at all, Tables(0) throws before the row count is checked.
    ''' </summary>
    Public Shared Function getByID(ByVal CreditID As Long) As DataRow
        Dim aParam(1) As SqlParameter
        aParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "get_by_id"
        aParam(1) = New SqlParameter("@id", SqlDbType.BigInt)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = CreditID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If ds.Tables(0).Rows.Count > 0 Then   ' check if records returned
            Return ds.Tables(0).Rows(0) ' return filled dataObject
        Else
            Return Nothing ' return null if nothing found
        End If

    End Function

    ''' <summary>
    ''' Finds the credit tied to one invoice and sale pair. If several rows match, only the first is
    ''' returned and the rest are ignored.
    ''' </summary>
    Public Shared Function getCreditByInvoiceIdAndSaleId(ByVal InvoiceId As Long, ByVal SaleID As Long) As DataRow
        Dim aParam(2) As SqlParameter
        aParam(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = "get_by_invoice_and_sale"
        aParam(1) = New SqlParameter("@InvoiceId", SqlDbType.BigInt)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = InvoiceId
        aParam(2) = New SqlParameter("@SaleID", SqlDbType.BigInt)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = SaleID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If ds.Tables(0).Rows.Count > 0 Then   ' check if records returned
            Return ds.Tables(0).Rows(0) ' return filled dataObject
        Else
            Return Nothing ' return null if nothing found
        End If

    End Function

    ''' <summary>
    ''' This overload is picked when one argument is given. It returns the whole DataSet, so every
    ''' result set from the Sale mode reaches the caller, not just the first table.
    ''' </summary>
    Public Shared Function getSale(ByVal SaleID As Integer) As DataSet
        Dim aParam(1) As SqlParameter

        aParam(0) = New SqlParameter("@SaleID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = SaleID

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "Sale"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)

    End Function


    Public Shared Function getSale(ByVal SaleId As Long, ByVal CreditId As Long) As DataSet
        Dim aParam(2) As SqlParameter

        aParam(0) = New SqlParameter("@saleId", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = SaleId

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "sale_detail"

        aParam(2) = New SqlParameter("@Id", SqlDbType.BigInt)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = CreditId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)

    End Function

    ''' <summary>
    ''' Same pattern as the two-argument getSale but for a purchase. It returns only the first
    ''' table, so any further result sets from purchase_detail are dropped.
    ''' </summary>
    Public Shared Function getPurchase(ByVal purchaseId As Long, ByVal CreditId As Long) As DataTable
        Dim aParam(2) As SqlParameter

        aParam(0) = New SqlParameter("@PurchaseID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = purchaseId

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "purchase_detail"

        aParam(2) = New SqlParameter("@Id", SqlDbType.BigInt)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = CreditId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam).Tables(0)

    End Function


#End Region

#Region "Save & Delete"

    ''' <summary>
    ''' The result of ExecuteNonQuery is not read, so deleting an id with no record still returns
    ''' True. Failures reach the caller as exceptions, never as False.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Int64) As Boolean

        Dim aParam(1) As SqlParameter

        aParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = id

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        Return True
    End Function


    Public Shared Function delete_not_selected_saleitemids(ByVal CreditID As Int64, ByVal SelectedSaleItemIds As String) As Boolean
        Dim aParam(2) As SqlParameter

        aParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditID

        aParam(1) = New SqlParameter("@selectedIds", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = SelectedSaleItemIds

        aParam(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = "delete_not_selected_saleitems"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        Return True
    End Function
    Public Shared Function delete_not_selected_purchaseitems(ByVal CreditID As Int64, ByVal SelectedPurchaseItems As String) As Boolean
        Dim aParam(2) As SqlParameter

        aParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditID

        aParam(1) = New SqlParameter("@selectedIds", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = SelectedPurchaseItems

        aParam(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = "delete_not_selected_purchaseitems"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 when there is no table or no row, so callers cannot tell "not found" from a stored
    ''' booking id of 0. CInt throws on a DBNull bookingId and on values beyond the Integer range.
    ''' </summary>
    Public Shared Function getCreditBookingId(ByVal CreditID As Int64) As Integer
        Dim aParam(1) As SqlParameter
        Dim bookingId As Integer

        aParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditID

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "get_credit_booking_id"


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        ' Both checks are needed because the AndAlso short-circuit keeps Tables(0) from being read
        ' when no table came back.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then   ' check if records returned
            bookingId = CInt(ds.Tables(0).Rows(0)("bookingId"))    ' return the id
        Else
            bookingId = 0 ' return 0 if nothing found
        End If

        Return bookingId

    End Function



    ''' <summary>
    ''' Returns the InvoiceNum column as text, with String.Empty when nothing is found. A DBNull
    ''' InvoiceNum also becomes String.Empty through ToString, so the two cases look the same to the
    ''' caller. The local is named bookingId but holds the invoice number.
    ''' </summary>
    Public Shared Function getCreditInvoiceNumber(ByVal CreditID As Int64) As String
        Dim aParam(1) As SqlParameter
        Dim bookingId As String

        aParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditID

        aParam(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = "get_credit_InvoiceNumber"


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCredits", aParam)
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then   ' check if records returned
            bookingId = ds.Tables(0).Rows(0)("InvoiceNum").ToString   ' return the invoice number
        Else
            bookingId = String.Empty ' return empty if nothing found
        End If

        Return bookingId

    End Function

    ''' <summary>
    ''' Whatever Id the caller passes is replaced by the id column of the first row that
    ''' save_Credits returns. For example, passing Id = 0 and getting back a row with id 57 leaves
    ''' the caller's variable at 57, ready to pass as CreditID to SaveCreditLine or the prune
    ''' methods. The two delete methods take CreditID as Int64, the same type as Id.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Int64, ByVal InvoiceId As Long, ByVal SaleID As Long, ByVal SalesTotal As Decimal,
                                ByVal SalesGST As Decimal, ByVal PurchaseTotal As Decimal, ByVal PurchaseGST As Decimal,
                                ByVal Note As String, UpdatedBy As Integer) As Boolean
        Dim aParam(8) As SqlParameter
        aParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = Id

        aParam(1) = New SqlParameter("@InvoiceId", SqlDbType.BigInt)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = InvoiceId

        aParam(2) = New SqlParameter("@SalesTotal", SqlDbType.Decimal)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = SalesTotal

        aParam(3) = New SqlParameter("@SalesGST", SqlDbType.Decimal)
        aParam(3).Direction = ParameterDirection.Input
        aParam(3).Value = SalesGST

        aParam(4) = New SqlParameter("@PurchaseTotal", SqlDbType.Decimal)
        aParam(4).Direction = ParameterDirection.Input
        aParam(4).Value = PurchaseTotal

        aParam(5) = New SqlParameter("@PurchaseGST", SqlDbType.Decimal)
        aParam(5).Direction = ParameterDirection.Input
        aParam(5).Value = PurchaseGST

        ' With Size 255 on an input parameter, SqlClient cuts a longer Note down to 255 characters
        ' instead of raising an error.
        aParam(6) = New SqlParameter("@Note", SqlDbType.NVarChar, 255)
        aParam(6).Direction = ParameterDirection.Input
        aParam(6).Value = Note

        aParam(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        aParam(7).Direction = ParameterDirection.Input
        aParam(7).Value = UpdatedBy

        aParam(8) = New SqlParameter("@SaleID", SqlDbType.Int)
        aParam(8).Direction = ParameterDirection.Input
        aParam(8).Value = SaleID

        ' SqlClient binds stored-procedure parameters by name, so SaleID can sit last in the array
        ' even though it is the third argument.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_Credits", aParam)

        ' Runs after the procedure returns. If save_Credits returns no row, this line throws and
        ' Id keeps the value it had before the call.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        Return True
    End Function

    ''' <summary>
    ''' Writes one credit line per call through save_CreditLines, sending both the purchase-item key
    ''' and the sales-item key exactly as given. The command's result is not read, so it returns
    ''' True whenever no exception occurs.
    ''' </summary>
    Public Shared Function SaveCreditLine(ByVal CreditID As Long, ByVal PurchaseItemId As Long, ByVal SalesItemId As Long, ByVal CreditValue As Decimal, ByVal Price As Decimal, ByVal ItemDesc As String) As Boolean
        Dim aParam(5) As SqlParameter
        aParam(0) = New SqlParameter("@CreditID", SqlDbType.BigInt)
        aParam(0).Direction = ParameterDirection.Input
        aParam(0).Value = CreditID

        aParam(1) = New SqlParameter("@PurchaseItemId", SqlDbType.BigInt)
        aParam(1).Direction = ParameterDirection.Input
        aParam(1).Value = PurchaseItemId

        aParam(2) = New SqlParameter("@SalesItemId", SqlDbType.BigInt)
        aParam(2).Direction = ParameterDirection.Input
        aParam(2).Value = SalesItemId

        aParam(3) = New SqlParameter("@CreditValue", SqlDbType.Decimal)
        aParam(3).Direction = ParameterDirection.Input
        aParam(3).Value = CreditValue

        aParam(4) = New SqlParameter("@Price", SqlDbType.Decimal)
        aParam(4).Direction = ParameterDirection.Input
        aParam(4).Value = Price

        ' ItemDesc is sent as VarChar with no size, so SqlClient sizes it from the value, while
        ' Note in Save uses NVarChar.
        aParam(5) = New SqlParameter("@ItemDesc", SqlDbType.VarChar)
        aParam(5).Direction = ParameterDirection.Input
        aParam(5).Value = ItemDesc

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CreditLines", aParam)
        Return True
    End Function

#End Region


End Class
End Namespace
