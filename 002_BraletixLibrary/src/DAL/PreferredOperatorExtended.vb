' Adds lookups of PreferredOperator records by supplier contact or by customer, turning each row
' into an object through PreferredOperator's DataRow constructor. The supplier-contact query is
' also offered as a raw DataSet. The list methods return an empty list for no matches and Nothing
' after logging an exception with LogError.Write.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class PreferredOperatorExtended

    Public Shared Function SelectAllBySupplierContactIDAsListPreferredOperator(ByVal SupplierContactID As Integer) As List(Of PreferredOperator)
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        Try
            Dim results As New List(Of PreferredOperator)
            ' Using disposes the DataSet once its rows are copied into objects.
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_SelectAll_BySupplierContactID", params)
                For Each oRow As DataRow In ds.Tables(0).Rows
                    results.Add(New PreferredOperator(oRow))
                Next
            End Using
            Return results
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function

    ''' <summary>
    ''' Runs the same procedure as the list method above but returns the DataSet itself. Nothing
    ''' covers both a failed call and a result with no rows, so callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function SelectAllBySupplierContactIDWithDetails(ByVal SupplierContactID As Integer) As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        Dim ds As DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_SelectAll_BySupplierContactID", params)
            If ds IsNot Nothing AndAlso ds.Tables.Count >= 1 AndAlso ds.Tables(0).Rows.Count >= 1 Then
                Return ds
            End If
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same shape as the supplier-contact list; a row with a null in a required column makes the
    ''' constructor throw, so the method returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllByCustomerIDAsListPreferredOperator(ByVal CustomerID As Integer) As List(Of PreferredOperator)
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        Try
            Dim results As New List(Of PreferredOperator)
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PreferredOperator_SelectAll_ByCustomerID", params)
                For Each oRow As DataRow In ds.Tables(0).Rows
                    results.Add(New PreferredOperator(oRow))
                Next
            End Using
            Return results
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing  ' if we get to here then an error
    End Function
    ''' <summary>
    ''' Nested in PreferredOperatorExtended, so outside code names it
    ''' PreferredOperatorExtended.PreferredOperatorStatus. Its members carry the explicit values 0,
    ''' 1 and 2.
    ''' </summary>
    Public Enum PreferredOperatorStatus
        None = 0
        Preferred = 1
        DoNotSend = 2
    End Enum
End Class
End Namespace
