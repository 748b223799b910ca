' Carries a material type's ID, name and display order, and runs the stored procedures that list,
' read, insert, update and delete material types. It also runs one inline UPDATE that changes only
' the display order. No exception is swallowed here: each call either completes or lets the
' exception reach the caller. As a result, the 0 these functions return only marks completion.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
	Public Class MaterialType
		Private m_MaterialTypeID As Integer = 0
		Private m_MaterialTypeName As String = ""

		''' <summary>
		''' Starts at 0 and stays 0 when the row's DisplayOrder column is NULL.
		''' </summary>
		Public Property DisplayOrder As Integer

		Public Sub New()
		End Sub

		Public Sub New(Data As DataRow)

			m_MaterialTypeID = Data("MaterialTypeID")
			m_MaterialTypeName = Data("MaterialTypeName")
			DisplayOrder = 0
			' DisplayOrder is the only column checked for DBNull. A NULL there leaves 0, while a
			' NULL in the ID or name column throws on the implicit conversion above.
			If Not DBNull.Value.Equals(Data("DisplayOrder")) Then
				DisplayOrder = Data("DisplayOrder")
			End If
		End Sub
		Public Shared Function SelectAllMaterialType() As DataSet

			' There is no Try block, so a database failure surfaces as an exception rather than as
			' Nothing.
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialType_SelectAll")

		End Function
		Public Shared Function SelectMaterialType(ByVal MaterialTypeID As Integer) As MaterialType

			Dim Params(0) As SqlParameter
			Params(0) = New SqlParameter("@MaterialTypeID", SqlDbType.Int, 4)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = MaterialTypeID
			Try
				Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialType_Select", Params)
				' An unknown ID gives Nothing through these guards, whereas a database error is
				' rethrown from the Catch; only the first row is turned into an object.
				If Data Is Nothing Then
					Return Nothing
				End If
				If Data.Tables.Count < 1 Then
					Return Nothing
				End If
				If Data.Tables(0).Rows.Count < 1 Then
					Return Nothing
				End If
				Return New MaterialType(Data.Tables(0).Rows(0))
			Catch ex As Exception
				Throw ex
			End Try

		End Function
		Public Shared Function UpdateMaterialType(ByVal MaterialTypeID As Integer, ByVal UserID As Integer, ByVal MaterialTypeName As String, DisplayOrder As Integer) As Integer

			Dim Params(3) As SqlParameter
			Params(0) = New SqlParameter("@MaterialTypeID", SqlDbType.Int, 4)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = MaterialTypeID

			Params(1) = New SqlParameter("@MaterialTypeName", SqlDbType.NVarChar, 50)
			Params(1).Direction = ParameterDirection.Input
			Params(1).Value = MaterialTypeName

			Params(2) = New SqlParameter("@user", SqlDbType.Int)
			Params(2).Direction = ParameterDirection.Input
			Params(2).Value = UserID

			Params(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
			Params(3).Direction = ParameterDirection.Input
			Params(3).Value = DisplayOrder

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialType_Update", Params)
				Return 0
			Catch ex As Exception
				Throw ex
			End Try
		End Function

		Public Shared Sub DeleteMaterialType(ByVal MaterialTypeID As Integer)

			Dim Params(0) As SqlParameter
			Params(0) = New SqlParameter("@MaterialTypeID", SqlDbType.Int, 4)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = MaterialTypeID

			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialType_Delete", Params)

		End Sub
		''' <summary>
		''' MaterialTypeID is ByRef: its incoming value is sent through an InputOutput parameter and
		''' then replaced with whatever the procedure writes back.
		''' </summary>
		Public Shared Function InsertMaterialType(ByVal MaterialTypeName As String, ByVal UserID As Integer, ByRef MaterialTypeID As Integer, DisplayOrder As Integer) As Integer

			Dim Params(3) As SqlParameter
			Params(0) = New SqlParameter("@MaterialTypeName", SqlDbType.NVarChar, 50)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = MaterialTypeName
			Params(1) = New SqlParameter("@MaterialTypeID", SqlDbType.Int, 4)
			Params(1).Direction = ParameterDirection.InputOutput
			Params(1).Value = MaterialTypeID
			Params(2) = New SqlParameter("@User", SqlDbType.Int)
			Params(2).Direction = ParameterDirection.Input
			Params(2).Value = UserID

			Params(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
			Params(3).Direction = ParameterDirection.Input
			Params(3).Value = DisplayOrder

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MaterialType_Insert", Params)
				' This is read only after execution, because output values are set on the
				' parameter once the call finishes. If the call throws, the caller's variable
				' keeps its old value.
				MaterialTypeID = Params(1).Value
				Return 0
			Catch ex As Exception
				Throw ex
			End Try

		End Function

		''' <summary>
		''' Arguments come as DisplayOrder, then id; since both accept integers, a call that swaps
		''' them still compiles.
		''' </summary>
		Public Shared Sub UpdateOrd(ByVal DisplayOrder As Integer, id As Long)

			Dim Params(1) As SqlParameter

			' Sent as BigInt to match the Long id, while the stored-procedure calls send the same
			' key as Int.
			Params(0) = New SqlParameter("@MaterialTypeID", SqlDbType.BigInt)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = id

			Params(1) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
			Params(1).Direction = ParameterDirection.Input
			Params(1).Value = DisplayOrder



			' This runs a parameterised text command against the table instead of a stored
			' procedure, and passes no user ID, unlike UpdateMaterialType. Values reach the SQL
			' only through the two parameters.
			SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text,
									  "update MaterialType set DisplayOrder=@displayOrder where MaterialTypeID=@MaterialTypeID", Params)

		End Sub




		Public Property MaterialTypeID() As Integer
			Get
				Return m_MaterialTypeID
			End Get
			Set(ByVal Value As Integer)
				m_MaterialTypeID = Value
			End Set
		End Property
		Public Property MaterialTypeName() As String
			Get
				Return m_MaterialTypeName
			End Get
			Set(ByVal Value As String)
				m_MaterialTypeName = Value
			End Set
		End Property

	End Class
End Namespace
