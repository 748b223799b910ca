' Extra queries on attachment links, keyed by a supplier rates ID: deleting them all, loading them
' as SupplierRatesAttachmentLink objects, or fetching them as a DataSet from a second procedure.
' Each method catches every exception. Deletion reports failure as -1. The two reads return
' Nothing on failure, and also return Nothing when the first table has no rows.
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class SupplierRatesAttachmentLinkExtended

    ''' <summary>
    ''' Removes the links for the given SupplierRatesID in one procedure call. A return of 0 means
    ''' the call completed, whatever number of rows it affected, including none.
    ''' </summary>
    Public Shared Function DeleteSupplierRatesAttachmentLinks_By_SupplierRatesID(ByVal SupplierRatesID As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierRatesID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_Delete_By_SupplierRatesID", params)
            Return 0
        Catch e As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the rates ID has no links, so Nothing covers both
    ''' "no links" and "failed". Each row goes to the SupplierRatesAttachmentLink DataRow
    ''' constructor, and a failure there also gives Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierRatesAttachmentLink_By_SupplierRatesID(ByVal SupplierRatesID As Integer) As List(Of SupplierRatesAttachmentLink)

        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierRatesID

        Dim lst As New List(Of SupplierRatesAttachmentLink)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_SelectAll_By_SupplierRatesID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            For Each row As DataRow In ds.Tables(0).Rows
                lst.Add(New SupplierRatesAttachmentLink(row))
            Next
            Return lst
        Catch e As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the whole DataSet, so callers get every table the procedure produces. Returns
    ''' Nothing when there is no DataSet, no table, or an empty first table, or when the call fails.
    ''' </summary>
    Public Shared Function SelectAllSupplierRatesAttachmentLink_By_SupplierRatesIDWithAttachment(ByVal SupplierRatesID As Integer) As DataSet
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierRatesID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierRatesAttachmentLink_SelectAll_By_SupplierRatesIDWithAttachment", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch e As Exception
        End Try
        Return Nothing
    End Function

End Class
End Namespace
