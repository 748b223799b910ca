' Data access for the GearSizes table, run through SqlHelper on the connection string from Utils.
' Reads return the whole table ordered by Name, or a single row by ID. Writes change one row's
' display order, delete by id, or call the Save_GearSizes stored procedure and take back the saved
' row's id. No state is kept between calls, and each method runs its own single command.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class GearSizes
    Public Shared Function getGearSizes() As DataTable
        ' The added changed column is a bit set to 0 on every row, so a caller can flag edited
        ' rows in the returned table.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * , cast(0 as bit) as changed from GearSizes order by Name").Tables(0)
    End Function
    Public Shared Function getGearSizesByID(ByVal ID As Integer) As DataRow
        Dim params(0) As SqlParameter
        params(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from GearSizes where ID=@ID", params)
        ' Returns Nothing when no row matches, so callers must check before reading columns.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function
    Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Long)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder

        ' Only displayOrder changes; an id with no row updates nothing and raises no error.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update GearSizes set displayOrder=@displayOrder where Id=@Id", params)
    End Sub
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id


        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from GearSizes where id=@id", params)
        ' The result is True whenever the command does not throw, even if no row had that id.
        Return True
    End Function
    Public Shared Function Save(ByRef Id As Long, ByVal Name As String, ByVal DisplayOrder As Integer, ByVal UpdatedBy As Integer) As Boolean
        Dim params(3) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name

        params(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder


        params(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy

        Dim dsIn As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_GearSizes", params)
        ' Id is ByRef and is overwritten with the id column of the first row the procedure
        ' returns; if no row comes back, Rows(0) throws.
        Id = dsIn.Tables(0).Rows(0).Item("id")

        Return True
    End Function
End Class
End Namespace
