' Holds lookups that return PurchaseItem objects from other keys: all items of one purchase, or
' the item for a docket item and supplier. Both methods turn each returned row into an object
' through the PurchaseItem DataRow constructor. They handle failure differently: the list lookup
' returns Nothing on any exception, while the single lookup lets exceptions through.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class PurchaseItemExtended

    Public Shared Function SelectPurchaseItemsByPurchaseID(ByVal purchaseID As Integer) As List(Of PurchaseItem)
        Try
            ' An empty list comes back when the procedure returns no rows. Nothing comes back only
            ' after an exception, so callers can tell the two apart.
            Dim result As New List(Of PurchaseItem)
            Dim m_spArgs As SqlClient.SqlParameter() = New SqlClient.SqlParameter(0) {}

            m_spArgs(0) = New SqlClient.SqlParameter("@PurchaseID", SqlDbType.Int, 0)
            m_spArgs(0).Direction = ParameterDirection.Input
            m_spArgs(0).Value = purchaseID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "PurchaseItem_SelectAll_ByPurchaseID", m_spArgs)

            ' Each row must carry the columns that PurchaseItem's constructor casts directly. One
            ' bad row fails the whole call, and Nothing is returned.
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim item As New DAL.PurchaseItem(dr)
                result.Add(item)
            Next

            Return result
        Catch ex As Exception
            ' The exception is dropped without logging.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Matches on both docket item and supplier. When several rows match, only the first is used.
    ''' Returns Nothing for no match; any failure is passed on to the caller.
    ''' </summary>
    Public Shared Function SelectPurchaseItemByDocketItemID(ByVal DocketItemID As Integer, ByVal SupplierID As Integer) As DAL.PurchaseItem

        Dim m_spArgs() As SqlParameter = New SqlParameter(1) {}

        m_spArgs(0) = New SqlParameter("@DocketItemID", SqlDbType.Int, 0)
        m_spArgs(0).Direction = ParameterDirection.Input
        m_spArgs(0).Value = DocketItemID

        m_spArgs(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        m_spArgs(1).Direction = ParameterDirection.Input
        m_spArgs(1).Value = SupplierID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "PurchaseItem_Select_ByDocketItemID", m_spArgs)

        If ds Is Nothing Then Return Nothing
        If ds.Tables.Count < 1 Then Return Nothing
        If ds.Tables(0).Rows.Count < 1 Then Return Nothing

        Return New DAL.PurchaseItem(ds.Tables(0).Rows(0))

    End Function

End Class
End Namespace
