' Maps a machine-to-parent pairing onto a small object and runs the stored procedures that read
' and insert those pairs. Each shared function builds a SqlParameter array and calls SqlHelper
' with the shared connection string. It then returns a DataSet, builds one object from the first
' row, or reports the outcome as 0 or -1.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
	Public Class MachineSearchInclusion

		Private m_ParentMachineID As Long = 0
		Private m_MachineID As Long = 0

		Public Sub New()

		End Sub

		''' <summary>
		''' The Integer arguments widen to the Long fields, so no value is lost in this direction.
		''' </summary>
		Public Sub New(MachineID As Integer, ParentMachineID As Integer)
			m_MachineID = MachineID
			m_ParentMachineID = ParentMachineID
		End Sub

		''' <summary>
		''' Both columns are read by name with an implicit conversion, so a DBNull in either column
		''' throws an invalid cast here.
		''' </summary>
		Public Sub New(Data As DataRow)
			m_MachineID = Data("MachineID")
			m_ParentMachineID = Data("ParentMachineID")
		End Sub

		''' <summary>
		''' Any exception is written to LogError and returns Nothing, so a failure looks the same
		''' to the caller as no data.
		''' </summary>
		Public Shared Function MachineSearchInclusion_SelectAll() As DataSet

			Try

				Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
					"MachineSearchInclusion_SelectAll")

			Catch ex As Exception
				Errors.LogError.Write(ex)
			End Try

			Return Nothing

		End Function

		Public Shared Function MachineSearchInclusion_Select(ByVal ID As Long) As MachineSearchInclusion

			Dim Params(0) As SqlParameter

			' The Long ID is sent as a 4-byte Int parameter. A value outside the Int32 range fails
			' when the command executes, lands in the Catch, and the caller gets Nothing.
			Params(0) = New SqlParameter("@id", SqlDbType.Int, 4)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = ID

			Try
				Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineSearchInclusion_Select", Params)

				' These three guards return Nothing for a missing DataSet, no tables or no rows,
				' so an unknown ID and a logged failure look alike. When several rows match, only
				' the first is used.
				If Data Is Nothing Then
					Return Nothing
				End If

				If Data.Tables.Count < 1 Then
					Return Nothing
				End If

				If Data.Tables(0).Rows.Count < 1 Then
					Return Nothing
				End If

				Return New MachineSearchInclusion(Data.Tables(0).Rows(0))
			Catch ex As Exception
				Errors.LogError.Write(ex)
			End Try

			Return Nothing
		End Function

		Public Shared Function MachineSearchInclusion_Insert(ByVal MachineID As Integer, ByVal ParentMachineID As Integer) As Integer

			Dim Params(1) As SqlParameter

			Params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
			Params(0).Direction = ParameterDirection.Input
			Params(0).Value = MachineID

			Params(1) = New SqlParameter("@ParentMachineID", SqlDbType.Int, 4)
			Params(1).Direction = ParameterDirection.Input
			Params(1).Value = ParentMachineID

			Try
				' The procedure's result is discarded, so 0 only means it ran. Any exception is
				' caught without being logged and becomes -1.
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineSearchInclusion_Insert", Params)
				Return 0
			Catch ex As Exception
			End Try

			Return -1
		End Function

		Public Property MachineID() As Long
			Get
				Return m_MachineID
			End Get
			Set(ByVal Value As Long)
				m_MachineID = Value
			End Set
		End Property

		Public Property ParentMachineID() As Long
			Get
				Return m_ParentMachineID
			End Get
			Set(ByVal Value As Long)
				m_ParentMachineID = Value
			End Set
		End Property

	End Class
End Namespace
