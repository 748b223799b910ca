' Maintains the JSAProbability table, keyed by ProbabilityID, with stateless SqlHelper calls on
' Utils.ConnectionString. Listing in DisplayOrder, reordering, lookup and deletion use SQL text.
' Saving runs Save_JSAProbability, whose returned id is written back to the caller's variable.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class JSAProbability
	Public Shared Function getJSAProbability() As DataTable


		' DisplayOrder sets the sequence. The computed changed column is 0 on each row and exists
		' only in the returned DataTable.
		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select *, cast(0 as bit) as changed from JSAProbability order by DisplayOrder").Tables(0)


	End Function
	''' <summary>
	''' id is compared with ProbabilityID, so an unknown value updates nothing and raises no error.
	''' </summary>
	Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Int64)
		Dim sqlParam(1) As SqlParameter

		sqlParam(0) = New SqlParameter("@ProbabilityID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		sqlParam(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = displayOrder

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update JSAProbability set displayOrder=@displayOrder where ProbabilityID=@ProbabilityID", sqlParam)


	End Sub

	''' <summary>
	''' Callers get Nothing for an unknown ProbabilityID and must test for it.
	''' </summary>
	Public Shared Function getJSAProbabilityByID(ByVal ProbabilityID As Integer) As DataRow

		Dim sqlParam(0) As SqlParameter
		sqlParam(0) = New SqlParameter("@ProbabilityID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ProbabilityID

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from JSAProbability where ProbabilityID=@ProbabilityID ", sqlParam)

		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If

		Return Nothing

	End Function
	''' <summary>
	''' After the procedure runs, Id holds the id column of its first returned row; with no rows,
	''' Rows(0) throws.
	''' </summary>
	Public Shared Function Save(ByRef Id As Int64, ByVal Name As String, ByVal DisplayOrder As Int32, ByVal UpdatedBy As Int32) As Boolean

		Dim sqlParam(3) As SqlParameter

		sqlParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = Id

		' The 1024 size caps Name, so any longer text is truncated to 1024 characters.
		sqlParam(1) = New SqlParameter("@Name", SqlDbType.VarChar, 1024)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = Name

		sqlParam(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
		sqlParam(2).Direction = ParameterDirection.Input
		sqlParam(2).Value = DisplayOrder

		sqlParam(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
		sqlParam(3).Direction = ParameterDirection.Input
		sqlParam(3).Value = UpdatedBy


		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_JSAProbability", sqlParam)
		Id = ds.Tables(0).Rows(0).Item("id")
		Return True

	End Function
	''' <summary>
	''' Deleting a ProbabilityID that does not exist completes without error, and no count is
	''' returned.
	''' </summary>
	Public Shared Sub Delete(ByVal ProbabilityID As Int64)

		Dim sqlParam(0) As SqlParameter

		sqlParam(0) = New SqlParameter("@ProbabilityID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ProbabilityID

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from JSAProbability where ProbabilityID=@ProbabilityID", sqlParam)
	End Sub
End Class
End Namespace
