' Maintains the JSAConsequence table, keyed by ConsequenceID, through SqlHelper calls on
' Utils.ConnectionString that share no state. The listing follows DisplayOrder, so UpdateOrd
' directly changes the order callers see. Saving runs the Save_JSAConsequence stored procedure and
' returns the resulting id to the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class JSAConsequence

	Public Shared Function getJSAConsequence() As DataTable


		' The sort is by DisplayOrder, and a computed changed column set to 0 is added to every
		' row.
		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select *, cast(0 as bit) as changed from JSAConsequence order by DisplayOrder").Tables(0)


	End Function
	''' <summary>
	''' The id argument is matched against ConsequenceID; if no row matches, nothing happens.
	''' </summary>
	Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Int64)
		Dim sqlParam(1) As SqlParameter

		sqlParam(0) = New SqlParameter("@ConsequenceID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = id

		sqlParam(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = displayOrder

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update JSAConsequence set displayOrder=@displayOrder where ConsequenceID=@ConsequenceID", sqlParam)


	End Sub

	''' <summary>
	''' Returns Nothing when the ConsequenceID does not exist, otherwise the first row.
	''' </summary>
	Public Shared Function getJSAConsequenceByID(ByVal ConsequenceID As Integer) As DataRow

		Dim sqlParam(0) As SqlParameter
		sqlParam(0) = New SqlParameter("@ConsequenceID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ConsequenceID

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from JSAConsequence where ConsequenceID=@ConsequenceID ", sqlParam)

		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If

		Return Nothing

	End Function
	''' <summary>
	''' The id column of the first row the procedure returns replaces Id, and an empty result throws
	''' at Rows(0).
	''' </summary>
	Public Shared Function Save(ByRef Id As Int64, ByVal Name As String, ByVal DisplayOrder As Int32, ByVal UpdatedBy As Int32) As Boolean

		Dim sqlParam(3) As SqlParameter

		sqlParam(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = Id

		' The parameter is sized at 1024, so a longer Name is cut to 1024 characters when sent.
		sqlParam(1) = New SqlParameter("@Name", SqlDbType.VarChar, 1024)
		sqlParam(1).Direction = ParameterDirection.Input
		sqlParam(1).Value = Name

		sqlParam(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
		sqlParam(2).Direction = ParameterDirection.Input
		sqlParam(2).Value = DisplayOrder

		sqlParam(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
		sqlParam(3).Direction = ParameterDirection.Input
		sqlParam(3).Value = UpdatedBy


		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_JSAConsequence", sqlParam)
		Id = ds.Tables(0).Rows(0).Item("id")
		Return True

	End Function
	''' <summary>
	''' Nothing is returned, so callers cannot tell whether a row was actually removed.
	''' </summary>
	Public Shared Sub Delete(ByVal ConsequenceID As Int64)

		Dim sqlParam(0) As SqlParameter

		sqlParam(0) = New SqlParameter("@ConsequenceID", SqlDbType.BigInt)
		sqlParam(0).Direction = ParameterDirection.Input
		sqlParam(0).Value = ConsequenceID

		SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from JSAConsequence where ConsequenceID=@ConsequenceID", sqlParam)
	End Sub

End Class
End Namespace
