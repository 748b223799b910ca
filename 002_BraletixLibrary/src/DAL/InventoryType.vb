' Reads and writes rows of the InventoryType table through SqlHelper on the main connection
' string. The list query returns every type sorted by Name and adds an extra changed column.
' UpdateOrd, the single-row lookup and Delete use inline parameterised SQL. Save goes through a
' stored procedure and passes the resulting key back through its ByRef Id argument.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class InventoryType

    Public Shared Function getInventoryType() As DataTable
        ' The cast adds a Boolean column that is false on every returned row; it exists only in
        ' the returned DataTable, not in the InventoryType table.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * , cast(0 as bit) as changed from InventoryType order by Name", Nothing)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Changes only displayOrder of one row; an Id that matches no row updates nothing and raises
    ''' no error, because the affected-row count is ignored.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = id

        paramArr(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = displayOrder

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update InventoryType set displayOrder=@displayOrder where Id=@Id", paramArr)
    End Sub

    ''' <summary>
    ''' Returns the first matching row, or Nothing when the query finds none, so callers must test
    ''' for Nothing before reading columns.
    ''' </summary>
    Public Shared Function getInventoryTypeByID(ByVal ID As Integer) As DataRow
        Dim paramArr() As SqlParameter = New SqlParameter(0) {}
        paramArr(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = ID

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from InventoryType where ID=@ID", paramArr)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True whenever the command completes, including when no row had that id; a database
    ''' error surfaces as an exception rather than as False.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim commandString As String = "delete from InventoryType where id=@id"

        Dim paramArr(0) As SqlParameter
        paramArr(0) = New SqlParameter("@id", SqlDbType.BigInt)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = id

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, commandString, paramArr)
        Return True

    End Function

    ''' <summary>
    ''' Whether Save_InventoryType inserts or updates is decided inside the procedure; afterwards
    ''' the id column of its first result row is copied into Id, so the caller's variable holds the
    ''' stored key.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean
        Dim paramArr(3) As SqlParameter
        paramArr(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = Id

        paramArr(1) = New SqlParameter("@Name", SqlDbType.VarChar)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = Name

        paramArr(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        paramArr(2).Direction = ParameterDirection.Input
        paramArr(2).Value = DisplayOrder

        paramArr(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        paramArr(3).Direction = ParameterDirection.Input
        paramArr(3).Value = UpdatedBy

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_InventoryType", paramArr)

        ' If the procedure returns no rows, Rows(0) throws and Id keeps its old value.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        Return True
    End Function
End Class
End Namespace
