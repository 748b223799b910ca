' Adds sale-level queries and a bulk delete for sale items, reusing the list loader and DataRow
' constructor of SaleItem. The lookups return Nothing on error, while the bulk delete passes
' errors on to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SaleItemExtended
    ''' <summary>
    ''' Returns Nothing for a saleID of zero or less and for any failure, including a Nothing list
    ''' from SelectAllAsListSaleItems, whose loop then throws and is caught. Items whose SaleID
    ''' differs from the argument are dropped.
    ''' </summary>
    Public Shared Function SelectAllSaleItemsBySaleID(ByVal saleID As Integer) As List(Of SaleItem)
        Try
            Dim lstSaleItems As New List(Of SaleItem)
            If saleID > 0 Then
                Dim lstItems As List(Of Braletix.Library.DAL.SaleItem) = Braletix.Library.DAL.SaleItem.SelectAllAsListSaleItems(saleID)
                For Each si As Braletix.Library.DAL.SaleItem In lstItems
                    If si.SaleID = saleID Then
                        lstSaleItems.Add(si)
                    End If
                Next
                Return lstSaleItems
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when SaleItem_DeleteAllBySaleID completes; any exception is rethrown, so
    ''' False is never returned.
    ''' </summary>
    Public Shared Function DeleteAllSaleItemsBySaleID(ByVal saleID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SaleID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = saleID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_DeleteAllBySaleID", params)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds the item for a docket item ID; returns Nothing when no row matches or on any error,
    ''' and uses only the first row when several come back.
    ''' </summary>
    Public Shared Function SelectSaleItemByDocketItemID(ByVal DocketItemID As Integer) As Braletix.Library.DAL.SaleItem
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketItemID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketItemID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_Select_ByDocketItemID", params)

            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New SaleItem(ds.Tables(0).Rows(0))
        Catch ex As Exception

        End Try

        Return Nothing
    End Function
End Class
End Namespace
