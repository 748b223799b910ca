' Represents one pairing of an alert id with a user id and wraps the AlertUsers_* stored
' procedures that list, fetch, update and delete those pairs. Each method sends the pair as bigint
' and int parameters through SqlHelper and reports failure as Nothing or -1 rather than raising.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class AlertUsers
	Private m_AlertID As Long = 0
	''' <summary>
	''' Integer here, while Alert keeps its UserID as Long, so ids moving between the two must fit
	''' in Integer.
	''' </summary>
	Private m_UserID As Integer = 0

	Public Sub New()
	End Sub

	Public Sub New(ByVal AlertID As Long, ByVal UserID As Integer)
		m_AlertID = AlertID
		m_UserID = UserID
	End Sub

	''' <summary>
	''' Both columns are converted directly, so a DBNull value or a missing column name throws.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		m_AlertID = Data("AlertID")
		m_UserID = Data("UserID")
	End Sub

	Public Shared Function SelectAllAlertUsers() As DataSet
		Try
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertUsers_SelectAll", Nothing)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' An empty result gives an empty list; any exception, including a DataSet with no tables,
	''' gives Nothing.
	''' </summary>
	Public Shared Function SelectAllAsListAlertUsers() As List(Of AlertUsers)
		Dim _List As New List(Of AlertUsers)
		Try
			Dim _Data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertUsers_SelectAll", Nothing)
			For Each Row As DataRow In _Data.Tables(0).Rows
				_List.Add(New AlertUsers(Row))
			Next
			Return _List
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Looks up by the alert and user pair together. Returns Nothing when there is no DataSet, no
	''' table or no row, and uses only the first row.
	''' </summary>
	Public Shared Function SelectAlertUsers(ByVal AlertID As Long, ByVal UserID As Integer) As AlertUsers
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@AlertID", SqlDbType.BigInt, 8)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = AlertID
		params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = UserID
		Try
			Dim _Data As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertUsers_Select", params)
			If _Data Is Nothing Then
				Return Nothing
			End If
			If _Data.Tables.Count < 1 Then
				Return Nothing
			End If
			If _Data.Tables(0).Rows.Count < 1 Then
				Return Nothing
			End If
			Return New AlertUsers(_Data.Tables(0).Rows(0))
		Catch ex As Exception
			Return Nothing
		End Try
	End Function


	''' <summary>
	''' Sends only the two key values. Returns 0 when no exception is raised and -1 otherwise, with
	''' the scalar result discarded.
	''' </summary>
	Public Shared Function UpdateAlertUsers(ByVal AlertID As Long, ByVal UserID As Integer) As Integer

		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@AlertID", SqlDbType.BigInt, 8)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = AlertID
		params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = UserID
		Try
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "AlertUsers_Update", params)
			Return 0
		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Deletes the pair named by both values. A return of 0 does not confirm that such a row
	''' existed.
	''' </summary>
	Public Shared Function DeleteAlertUsers(ByVal AlertID As Long, ByVal UserID As Integer) As Integer
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@AlertID", SqlDbType.BigInt, 8)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = AlertID
		params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = UserID
		Try
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "AlertUsers_Delete", params)
			Return 0
		Catch ex As Exception
			Return -1
		End Try
	End Function

End Class
End Namespace
