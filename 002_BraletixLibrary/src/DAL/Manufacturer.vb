' Reads and writes Manufacturer rows through SqlHelper, and every statement runs on
' Utils.ConnectionString. Listing and lookup return ADO.NET DataTable and DataRow objects.
' Reordering and deleting run parameterized SQL text, and saving goes through the
' Save_Manufacturer stored procedure, which hands back the row's id. No state is kept between
' calls, so the methods can be called in any order.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Manufacturer


	Public Shared Function getList() As DataTable
        ' Each row gets a computed bit column named changed, set to 0 (false) and not stored in
        ' the table, and rows come back sorted by DisplayOrder in ascending order.
        Dim SQLQuery As String = "select * , cast(0 as bit) as changed from Manufacturer order by DisplayOrder"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, SQLQuery).Tables(0)

    End Function

    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Int64)

        ' Parameters are bound by name in the SQL text, so their order in this array does not
        ' matter.
        Dim SQLParams(1) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        SQLParams(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = displayOrder

        Dim sqlQuery As String = "update Manufacturer set displayOrder=@displayOrder where ManufacturerID=@Id"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqlQuery, SQLParams)

    End Sub

    Public Shared Function getByID(ID As Integer) As DataRow

        Dim SQLParams(0) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = ID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Manufacturer where ManufacturerID=@ID", SQLParams)
        ' When no ManufacturerID matches, this returns Nothing rather than throwing, so callers
        ' must test for Nothing before reading columns.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    Public Shared Sub Delete(id As Int64)

        Dim SQLParams(0) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        ' Deleting an id that does not exist affects zero rows and raises no error.
        Dim sql As String = "delete from Manufacturer where ManufacturerID=@id"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, SQLParams)

    End Sub

    Public Shared Function Save(ByRef ManufacturerID As Int64, ByVal ManufacturerName As String, DisplayOrder As Integer,
                                UpdatedBy As Integer) As Boolean

        Dim SQLParams(5) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@ManufacturerID", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = ManufacturerID

        SQLParams(1) = New SqlClient.SqlParameter("@ManufacturerName", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = ManufacturerName

        SQLParams(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = DisplayOrder

        SQLParams(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        SQLParams(3).Direction = ParameterDirection.Input
        SQLParams(3).Value = UpdatedBy

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Manufacturer", SQLParams)
        ' The id from the first row of the procedure's first result set overwrites the caller's
        ' ManufacturerID through ByRef. If the procedure returns no row, Rows(0) throws and Return
        ' True is never reached.
        ManufacturerID = ds.Tables(0).Rows(0)("id")


        ' Whenever the method returns, the result is True, because failures surface only as
        ' exceptions.
        Return True

    End Function

End Class
End Namespace
