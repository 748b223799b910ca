' Adds purchase operations that go beyond basic load, save and delete, all as shared methods over
' stored procedures. Many calls share one procedure, spExportInvoice, Invoice_ManageInvoice or
' spPurchaseInvoice, and pick the action with a @mode string, so the mode text must match what the
' procedure expects. Lookups that return purchases build them with the Purchase DataRow
' constructor, so result sets must carry that constructor's columns.
' DeleteAllPurchaseItemsByPurchaseID combines the item finder in PurchaseItemExtended with
' PurchaseItem deletion.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL


    ''' <summary>
    ''' Stateless; every member is Shared and opens its own connection through SqlHelper with
    ''' Utils.ConnectionString.
    ''' </summary>
    Public Class PurchaseExtended

        ''' <summary>
        ''' Marks the purchase exported or not under mode "purchase" and records the invoice id. It
        ''' returns True whenever the call completes; failures reach the caller only as exceptions.
        ''' PurchaseID is sent as an Int parameter, so it must fit in 32 bits.
        ''' </summary>
        Public Shared Function updateExported(PurchaseID As Long, isExported As Boolean, InvoiceID As Integer) As Boolean
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@Exported", SqlDbType.Bit)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = isExported

            Params(1) = New SqlParameter("@Id", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = PurchaseID

            Params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = "purchase"

            Params(3) = New SqlParameter("@InvoiceID", SqlDbType.Int)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = InvoiceID

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spExportInvoice", Params)
            Return True
        End Function

        ''' <summary>
        ''' Writes a new supplier invoice number through the same export procedure, using mode
        ''' "update_po_supplierNum". It always returns True on completion.
        ''' </summary>
        Public Shared Function updatePO_SupplierInvoice(PurchaseID As Long, InvoiceNumber As String) As Boolean
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@SupplierInvNum", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = InvoiceNumber

            Params(1) = New SqlParameter("@Id", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = PurchaseID

            Params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = "update_po_supplierNum"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spExportInvoice", Params)
            Return True
        End Function

        ''' <summary>
        ''' Returns 0 when the procedure yields no table or no row. A DBNull CustomerID would make
        ''' CInt throw.
        ''' </summary>
        Public Shared Function getCustomerIdFromPurchaseId(PurchaseID As Long) As Integer
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@id", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = PurchaseID

            Params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "get_customerid_from_purchase"

            Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", Params)

            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return CInt(ds.Tables(0).Rows(0)("CustomerID"))
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Treats a missing row the same as not exported and returns False.
        ''' </summary>
        Public Shared Function isPurchasedExported(PurchaseID As Long) As Boolean
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@id", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = PurchaseID

            Params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "is_purchased_exported"

            Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", Params)

            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return CBool(ds.Tables(0).Rows(0)("Exported"))
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Several rows may match the sale, but only the first becomes a Purchase; with no data it
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function SelectPurchaseFromSaleID(ByVal saleID As Integer) As Purchase
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = saleID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_SelectAllBySaleID", Params)
            If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Dim tmp As New Purchase(ds.Tables(0).Rows(0))
                Return tmp
            End If
        End Function

        ''' <summary>
        ''' Returns True after the procedure runs; any exception is rethrown to the caller.
        ''' </summary>
        Public Shared Function Purchase_UpdateExtendedDataFromBooking(saleID As Integer) As Boolean
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = saleID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_UpdateExtendedDataFromBooking", Params)

                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the first table as is, so callers work with raw columns rather than Purchase
        ''' objects.
        ''' </summary>
        Public Shared Function Purchase_SelectAllByDocket(DocketID As Long) As DataTable
            Dim ls As New List(Of Purchase)
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@DocketID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = DocketID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_SelectAllByDocket", Params)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Reads invoice_date from the first row for the given supplier. An empty result throws,
        ''' and a DBNull value fails CDate.
        ''' </summary>
        Public Shared Function defaultInvoiceDate(supplierId As Long) As Date
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = supplierId

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "default_invoice_date"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
            Return CDate(ds.Tables(0).Rows(0)("invoice_date"))
        End Function
        Public Shared Sub before_save(purchaseId As Long, PurchaseItemIDs As String)
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = purchaseId

            params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = PurchaseItemIDs

            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "beforeSave"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
        End Sub
        ''' <summary>
        ''' Runs mode "update_booking_inv" for the purchase; nothing is returned.
        ''' </summary>
        Public Shared Sub updateBookingFromPurchase(purchaseId As Long)
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = purchaseId

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "update_booking_inv"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
        End Sub

        ''' <summary>
        ''' Stores the given AccPoId text against the purchase with mode "update_acc_po".
        ''' </summary>
        Public Shared Sub updateAccPoId(PurchaseID As Long, AccPoId As String)
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = PurchaseID

            params(1) = New SqlParameter("@AccPoId", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AccPoId

            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "update_acc_po"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
        End Sub

        ''' <summary>
        ''' Returns the first table from mode "bookings_by_purchaseid" for the purchase.
        ''' </summary>
        Public Shared Function allBookingIDs(purchaseId As Long) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = purchaseId

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "bookings_by_purchaseid"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
            Return ds.Tables(0)
        End Function

        Public Shared Function refreshPurchase(id As Integer) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "byid"

            params(1) = New SqlParameter("@id", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = id

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the whole data set, so every table the "search" mode produces for the date range
        ''' reaches the caller.
        ''' </summary>
        Public Shared Function SearchPurchaseInvoice(StartDate As Date, EndDate As Date) As DataSet
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@fromdate", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = StartDate

            params(1) = New SqlParameter("@todate", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = EndDate

            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "search"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPurchaseInvoice", params)
        End Function

        ''' <summary>
        ''' Returns Nothing, not an empty list, when nothing matches, so callers must check for
        ''' Nothing. Each matching row becomes one Purchase.
        ''' </summary>
        Public Shared Function SelectPurchaseBySaleIDAndSupplierID(SaleID As Long, SupplierID As Long) As List(Of Purchase)
            Dim tmp As List(Of Purchase) = Nothing
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = SaleID
            Params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SupplierID
            Try
                ' The data set is disposed when the block ends; the Purchase objects already hold
                ' their values copied from the rows.
                Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_SelectBySaleIDAndSupplierID", Params)
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                        If tmp Is Nothing Then
                            tmp = New List(Of Purchase)
                        End If

                        For Each dr As DataRow In ds.Tables(0).Rows
                            tmp.Add(New Purchase(dr))
                        Next
                    End If
                End Using
            Catch ex As Exception
                Throw ex
            End Try
            Return tmp
        End Function

        ''' <summary>
        ''' Deletes the items one call at a time. The first failure stops the loop and rethrows, and
        ''' items deleted before it are not restored here. It returns True when every call succeeds,
        ''' including when the finder returns Nothing.
        ''' </summary>
        Public Shared Function DeleteAllPurchaseItemsByPurchaseID(PurchaseID As Long) As Boolean
            Try
                Dim tmp = PurchaseItemExtended.SelectPurchaseItemsByPurchaseID(PurchaseID)

                If tmp IsNot Nothing Then
                    For Each item In tmp
                        PurchaseItem.DeletePurchaseItem(item.PurchaseItemID)
                    Next
                End If

                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class
End Namespace
