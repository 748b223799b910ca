' Maintains the GearTypes table through SqlHelper calls on Utils.ConnectionString, with each
' method standing alone and sharing no state. Reads use parameterized SQL text. Saving goes
' through the Save_GearTypes stored procedure, whose returned id becomes the caller's key.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class GearTypes

	Public Shared Function getGearTypes() As DataTable

		' Rows are sorted by Name rather than DisplayOrder. The computed changed column is 0 on
		' every row and is not a table column.
		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * , cast(0 as bit) as changed from GearTypes order by Name").Tables(0)

	End Function

	''' <summary>
	''' Only the row with the matching Id is changed; an unknown Id is silently ignored.
	''' </summary>
	Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Int64)
		Dim sqlParam(1) As SqlParameter

		sqlParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		sqlParam(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = displayOrder

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update GearTypes set displayOrder=@displayOrder where Id=@Id", sqlParam)

	End Sub

	''' <summary>
	''' The first matching row is returned, or Nothing when the ID is not found.
	''' </summary>
	Public Shared Function getGearTypesByID(ByVal ID As Integer) As DataRow

		Dim sqlParam(0) As SqlParameter
		sqlParam(0) = New SqlParameter("@ID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ID

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from GearTypes where ID=@ID", sqlParam)

		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If

		Return Nothing

	End Function
	''' <summary>
	''' The result is True whenever the delete statement runs, whether or not a row was removed.
	''' </summary>
	Public Shared Function Delete(ByVal id As Int64) As Boolean

		Dim sqlParam(0) As SqlParameter

		sqlParam(0) = New SqlParameter("@id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from GearTypes where id=@id", sqlParam)
		Return True
	End Function

	''' <summary>
	''' Id goes in as the current key and is overwritten with the id column of the first returned
	''' row; an empty result makes Rows(0) throw.
	''' </summary>
	Public Shared Function Save(ByRef Id As Int64, ByVal Name As String, ByVal DisplayOrder As Integer, ByVal UpdatedBy As Integer) As Boolean

		Dim sqlParam(3) As SqlParameter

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

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_GearTypes", sqlParam)
		Id = ds.Tables(0).Rows(0).Item("id")
		Return True

	End Function

End Class
End Namespace
