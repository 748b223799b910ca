' Data access for the JSARisk table, where every call opens its own SqlHelper call against
' Utils.ConnectionString and no state is kept between calls. Rows are read all at once in
' DisplayOrder order or one at a time by RiskID. They are written through UpdateOrd for
' reordering, the Save_JSARisk stored procedure for insert or update, and a direct delete.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
Public Class JSARisk
  Public Shared Function getJSARisk() As DataTable
    ' The extra "changed" bit column is 0 on every row, so callers get a column they can set on
    ' edited rows before writing order changes back through UpdateOrd.
    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select *, cast(0 as bit) as changed from JSARisk order by DisplayOrder", Nothing)
    Return ds.Tables(0)
  End Function

  Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
    Dim params(1) As SqlParameter
    params(0) = New SqlParameter("@RiskID", SqlDbType.BigInt)
    params(0).Direction = ParameterDirection.Input
    params(0).Value = id

    params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
    params(1).Direction = ParameterDirection.Input
    params(1).Value = displayOrder

    SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update JSARisk set displayOrder=@displayOrder where RiskID=@RiskID", params)
  End Sub

  Public Shared Function getRiskByID(RiskID As Integer) As DataRow
    Dim params(0) As SqlParameter
    ' RiskID arrives as Integer but is sent as BigInt, the same type UpdateOrd and Delete use for
    ' this column.
    params(0) = New SqlParameter("@RiskID", SqlDbType.BigInt)
    params(0).Direction = ParameterDirection.Input
    params(0).Value = RiskID

    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from JSARisk where RiskID=@RiskID ", params)
    ' No match gives Nothing rather than an exception, so callers must test the result before
    ' reading columns.
    If ds.Tables(0).Rows.Count > 0 Then
      Return ds.Tables(0).Rows(0)
    Else
      Return Nothing
    End If
  End Function

  Public Shared Function Save(ByRef Id As Long,
    ByVal Name As String,
    ByVal DisplayOrder As Integer,
    ByVal UpdatedBy As Integer) As Boolean
    Dim cmdParams(3) As SqlClient.SqlParameter
    cmdParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
    cmdParams(0).Direction = ParameterDirection.Input
    cmdParams(0).Value = Id
    cmdParams(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar, 1024)
    cmdParams(1).Direction = ParameterDirection.Input
    cmdParams(1).Value = Name
    cmdParams(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
    cmdParams(2).Direction = ParameterDirection.Input
    cmdParams(2).Value = DisplayOrder
    cmdParams(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
    cmdParams(3).Direction = ParameterDirection.Input
    cmdParams(3).Value = UpdatedBy

    ' The procedure must return a result set whose first row has an "id" column; a missing row
    ' makes Rows(0) throw.
    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_JSARisk", cmdParams)
    ' The id from the procedure is written back into the ByRef Id, so a caller that passes the id
    ' of a new record receives the key the procedure reports.
    Id = CLng(ds.Tables(0).Rows(0).Item("id"))
    Return True
  End Function

  Public Shared Sub Delete(ByVal RiskID As Long)
    Dim params(0) As SqlParameter
    params(0) = New SqlParameter("@RiskID", SqlDbType.BigInt)
    params(0).Direction = ParameterDirection.Input
    params(0).Value = RiskID

    SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from JSARisk where RiskID=@RiskID", params)
  End Sub
End Class
End Namespace
