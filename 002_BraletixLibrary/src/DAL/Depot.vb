' Reads and writes the Depot table through SqlHelper, with each call running its own command
' against the shared ConnectionString. getList and getByID return raw DataTable and DataRow
' objects. UpdateOrd and Delete run parameterised SQL text. Save sends its values to the
' Save_Depot stored procedure and writes the id it returns back into the caller's variable.
' Methods share no state, so they can be called in any order.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports Braletix.Library.Enums
Imports Braletix.Library.Objects

Namespace DAL
Public Class Depot
    Public Shared Function getList() As system.Data.DataTable

        ' The cast adds a boolean "changed" column that is false in every returned row, and the
        ' list is sorted by Name rather than displayOrder.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * , cast(0 as bit) as changed from Depot order by Name", CType(Nothing, System.Data.SqlClient.SqlParameter()))
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' No row count is checked, so an id with no matching row changes nothing and raises no error.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id
        params(1) = New System.Data.SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update Depot set displayOrder=@displayOrder where Id=@Id", params)
    End Sub

    ''' <summary>
    ''' The Integer ID is widened into a BigInt parameter. The method returns the first matching
    ''' row, or Nothing when none matches, so callers must test for Nothing before reading columns.
    ''' </summary>
    Public Shared Function getByID(ByVal ID As Integer) As system.Data.DataRow
        Dim params(0) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from Depot where ID=@ID", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True whenever the statement runs, even if no row matched. A failure shows only as an
    ''' exception from ExecuteNonQuery.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim params(0) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "delete from Depot where id=@id", params)
        Return True
    End Function

    Public Shared Function Save(ByRef Id As Long, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean

        Dim params(3) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id
        params(1) = New System.Data.SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name
        params(2) = New System.Data.SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder
        params(3) = New System.Data.SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_Depot", params)
        ' Id is ByRef and is overwritten with the "id" column of the first row the procedure
        ' returns. If the procedure returns no rows, Rows(0) throws.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        Return True
    End Function
End Class
End Namespace
