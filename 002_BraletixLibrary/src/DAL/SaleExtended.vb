' Runs single stored procedure calls for sales that do not return a Sale. They mark an export
' state, refresh data from a booking, or find the sale linked to a purchase. The update methods
' pass their exceptions to the caller. SelectSaleFromPurchaseID logs failures and returns Nothing,
' and it needs a purchase record before it can look up the sale.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SaleExtended

    ''' <summary>
    ''' saleID is an Int64 sent in an Int parameter, so a value outside the Int32 range fails when
    ''' the command runs.
    ''' </summary>
    Public Shared Sub updateExported(saleID As Int64, isExported As Boolean, InvoiceID As Integer)
        Dim spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(3) {}

        spArgs(0) = New SqlClient.SqlParameter("@Exported", SqlDbType.Bit)
        spArgs(0).Direction = ParameterDirection.Input
        spArgs(0).Value = isExported

        spArgs(1) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 0)
        spArgs(1).Direction = ParameterDirection.Input
        spArgs(1).Value = saleID

        spArgs(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        spArgs(2).Direction = ParameterDirection.Input
        ' The mode is fixed to "sale", so this call always addresses a sale record in
        ' spExportInvoice.
        spArgs(2).Value = "sale"

        spArgs(3) = New SqlClient.SqlParameter("@InvoiceID", SqlDbType.Int, 0)
        spArgs(3).Direction = ParameterDirection.Input
        spArgs(3).Value = InvoiceID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spExportInvoice", spArgs)
    End Sub

    Public Shared Sub Sale_UpdateSecondDocketBooking(saleID As Integer)

        Dim m_spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) {}

        m_spArgs(0) = New SqlClient.SqlParameter("@SaleID", SqlDbType.Int, 0)
        m_spArgs(0).Direction = ParameterDirection.Input
        m_spArgs(0).Value = saleID

        ' Runs Sale_UpdateSecondDocketFromBooking and discards its scalar result.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Sale_UpdateSecondDocketFromBooking", m_spArgs)

    End Sub

    Public Shared Sub Sale_UpdateExtendedDataFromBooking(saleID As Integer)

        Dim m_spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) {}

        m_spArgs(0) = New SqlClient.SqlParameter("@SaleID", SqlDbType.Int, 0)
        m_spArgs(0).Direction = ParameterDirection.Input
        m_spArgs(0).Value = saleID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Sale_UpdateExtendedDataFromBooking", m_spArgs)

    End Sub
    ''' <summary>
    ''' Loads the purchase first and uses its SaleID for a second lookup. A missing purchase, a
    ''' missing sale or an exception all give Nothing, and exceptions are logged here.
    ''' </summary>
    Public Shared Function SelectSaleFromPurchaseID(ByVal purchaseID As Integer) As Sale
        Try
            Dim purchaseRecord As Purchase = Purchase.SelectPurchase(purchaseID)
            If purchaseRecord IsNot Nothing Then
                Return Sale.SelectSale(purchaseRecord.SaleID)
            End If
            Return Nothing
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function
End Class
End Namespace
