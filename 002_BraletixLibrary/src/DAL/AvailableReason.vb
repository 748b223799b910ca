' Reads and writes rows of the AvailableReason table, passing Utils.ConnectionString to SqlHelper
' on every call and keeping no state between calls. Listing, lookup, reordering and deletion run
' as parameterized SQL text. Inserts and edits go through the Save_AvailableReason stored
' procedure, which hands the row key back to the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class AvailableReason

	''' <summary>
	''' A type of 0 returns every reason. Any other value returns rows whose type equals it plus
	''' rows with no type, so type 3 yields rows where [type] is 3 or NULL. Both queries sort by
	''' Name and add a computed bit column changed, set to 0 on every row and not stored in the
	''' table.
	''' </summary>
	Public Shared Function getAvailableReason(Optional ByVal type As Integer = 0) As DataTable

        Dim sql As String = ""
        Dim sqlParam(0) As SqlParameter
        sqlParam(0) = New SqlParameter("@type", SqlDbType.Int)
        sqlParam(0).Direction = ParameterDirection.Input
        sqlParam(0).Value = type
        If type = 0 Then
            sql = "select * , cast(0 as bit) as changed from AvailableReason order by Name"
		Else
			sql = "select * , cast(0 as bit) as changed from AvailableReason where [type] is null or [type]=@type order by Name"
		End If
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, sqlParam).Tables(0)

	End Function

	''' <summary>
	''' Only the row whose Id matches is updated; an unknown Id changes nothing and raises no error.
	''' </summary>
	Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Int64)
		Dim sqlParam(1) As SqlParameter

		sqlParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		sqlParam(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = displayOrder

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update AvailableReason set displayOrder=@displayOrder where Id=@Id", sqlParam)

	End Sub
	''' <summary>
	''' Returns Nothing when no row has this ID, so callers must check for Nothing before reading
	''' columns.
	''' </summary>
	Public Shared Function getAvailableReasonByID(ByVal ID As Integer) As DataRow

		Dim sqlParam(0) As SqlParameter
		sqlParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ID

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from AvailableReason where ID=@ID", sqlParam)

		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If

		Return Nothing

	End Function

	''' <summary>
	''' True comes back whenever the statement completes, even if no row matched; a database failure
	''' surfaces as an exception instead.
	''' </summary>
	Public Shared Function Delete(ByVal id As Int64) As Boolean

		Dim sqlParam(0) As SqlParameter

		sqlParam(0) = New SqlParameter("@id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from AvailableReason where id=@id", sqlParam)
		Return True
	End Function

	''' <summary>
	''' The id column of the first row the procedure returns is copied back into Id; if no row comes
	''' back, Rows(0) throws.
	''' </summary>
	Public Shared Function Save(ByRef Id As Int64, ByVal Code As String, ByVal Name As String, ByVal DisplayOrder As Integer, ByVal UpdatedBy As Integer, ByVal type As Integer, ByVal LeaveRequest As Boolean) As Boolean

		Dim sqlParam(6) As SqlParameter

		sqlParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = Id

		sqlParam(1) = New SqlParameter("@Name", SqlDbType.VarChar)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = Name

		sqlParam(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
		sqlParam(2).Direction = ParameterDirection.Input
		sqlParam(2).Value = DisplayOrder

		sqlParam(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
		sqlParam(3).Direction = ParameterDirection.Input
		sqlParam(3).Value = UpdatedBy

		sqlParam(4) = New SqlParameter("@Code", SqlDbType.VarChar)
		sqlParam(4).Direction = ParameterDirection.Input
		sqlParam(4).Value = Code

		' type is sent as SmallInt here but as Int when filtering, so only values from -32768 to
		' 32767 can be saved.
		sqlParam(5) = New SqlParameter("@type", SqlDbType.SmallInt)
		sqlParam(5).Direction = ParameterDirection.Input
		sqlParam(5).Value = type

		sqlParam(6) = New SqlParameter("@LeaveRequest", SqlDbType.Bit)
		sqlParam(6).Direction = ParameterDirection.Input
		sqlParam(6).Value = LeaveRequest


		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_AvailableReason", sqlParam)
		Id = ds.Tables(0).Rows(0).Item("id")
		Return True

	End Function

End Class
End Namespace
