' Reads and writes class code records through SQL Server stored procedures. Each shared method
' builds an array of input parameters and calls SqlHelper with the connection string from Utils.
' Listing, lookup, reordering and deleting all go to spClassCode, where the @mode value chooses
' the operation, while Save calls Save_ClassCode instead. The class keeps no state, so its methods
' can be called in any order.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
Public Class ClassCode

    ''' <summary>
    ''' Returns the first result table of the list mode, or Nothing when the call yields no dataset
    ''' or no tables. A table with zero rows is still returned as is.
    ''' </summary>
    Public Shared Function getList() As DataTable

        Dim prms(0) As SqlParameter

        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "list"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spClassCode", prms)
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Sends the new display order for one record with mode change_ord. No result is read back.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim prms(2) As SqlParameter
        prms(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = id

        prms(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = displayOrder

        prms(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = "change_ord"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spClassCode", prms)

    End Sub

    ''' <summary>
    ''' Returns the first row of the byid result, or Nothing when that table has no rows. The
    ''' Integer ID is sent as a BigInt parameter.
    ''' </summary>
    Public Shared Function getByID(ID As Integer) As DataRow

        Dim prms(1) As SqlParameter

        prms(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = ID


        prms(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "byid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spClassCode", prms)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function

    Public Shared Function Delete(id As Long) As Boolean

        Dim prms(1) As SqlParameter

        prms(0) = New SqlParameter("@id", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = id

        prms(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spClassCode", prms)
        ' The result is True whenever ExecuteNonQuery returns without throwing.
        Return True
    End Function


    Public Shared Function Save(ByRef Id As Long, Code As String, Name As String, displayOrder As Integer, UpdatedBy As Integer, TrackingCatOption As String) As Boolean

        Dim prms(5) As SqlParameter
        prms(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = Id

        prms(1) = New SqlParameter("@Name", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = Name

        prms(2) = New SqlParameter("@Code", SqlDbType.VarChar)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = Code

        prms(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        prms(3).Direction = Data.ParameterDirection.Input
        prms(3).Value = UpdatedBy

        prms(4) = New SqlParameter("@displayOrder", SqlDbType.Int)
        prms(4).Direction = Data.ParameterDirection.Input
        prms(4).Value = displayOrder

        prms(5) = New SqlParameter("@TrackingCatOption", SqlDbType.VarChar)
        prms(5).Direction = Data.ParameterDirection.Input
        prms(5).Value = TrackingCatOption

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_ClassCode", prms)

        ' Writes the id column of the first result row back into the ByRef Id, so the caller ends
        ' up holding the id the procedure reports. If no row comes back, Rows(0) throws and Id is
        ' left unchanged.
        Id = ds.Tables(0).Rows(0)("id")
        Return True

    End Function

End Class
End Namespace
