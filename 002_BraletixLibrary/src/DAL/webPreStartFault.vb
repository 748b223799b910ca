' Maps rows of a pre-start fault table to objects and wraps the stored procedures that select,
' insert, update and delete them. Each shared method builds a SqlParameter array and runs one
' stored procedure through SqlHelper with Utils.ConnectionString. The select methods turn the
' returned DataSet rows into instances through the DataRow constructor, and the write methods
' return a status code. Instances only hold values and have no method that writes them back. To
' save an edited object, pass its property values to the update method.
Imports System.Collections.Generic
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
	Public Class webPreStartFault
		''' <summary>
		''' A new object holds 0 here. InsertwebPreStartFault reports a new key through its ByRef
		''' argument and never sets this field on an instance.
		''' </summary>
		Private m_FaultID As Integer = 0
		Private m_SupplierContactID As Integer = 0
		Private m_JobID As Integer = 0
		''' <summary>
		''' The text fields start empty. A DBNull column in the DataRow constructor therefore leaves
		''' them as empty strings rather than Nothing.
		''' </summary>
		Private m_FaultDescription As String = ""
		Private m_ReportedTo As String = ""
		'
		' Constructors
		'
		Public Sub New()
		End Sub
		Public Sub New(ByVal FaultID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal FaultDescription As String, ByVal ReportedTo As String)
			m_FaultID = FaultID
			m_SupplierContactID = SupplierContactID
			m_JobID = JobID
			m_FaultDescription = FaultDescription
			m_ReportedTo = ReportedTo
		End Sub
		''' <summary>
		''' The three integer columns are read with no DBNull check, so the row must hold values for
		''' them. Only FaultDescription and ReportedTo may be null, and then those fields keep their
		''' empty defaults.
		''' </summary>
		Public Sub New(ByVal Data As DataRow)
			m_FaultID = Data("FaultID")
			m_SupplierContactID = Data("SupplierContactID")
			m_JobID = Data("JobID")
			If Not TypeOf Data("FaultDescription") Is DBNull Then _
				m_FaultDescription = Data("FaultDescription")
			If Not TypeOf Data("ReportedTo") Is DBNull Then _
				m_ReportedTo = Data("ReportedTo")
		End Sub
		'
		' Retrieval methods
		'
		Public Shared Function SelectAllwebPreStartFault() As DataSet
			' Any exception is swallowed, and since no Return is reached the function yields
			' Nothing. Callers must test for Nothing rather than rely on an exception.
			Try
				Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_SelectAll")
			Catch ex As Exception
			End Try
		End Function
		''' <summary>
		''' Builds one object per row of the first table. If any row fails to convert, the partly
		''' filled list is dropped and the function falls through to return Nothing.
		''' </summary>
		Public Shared Function SelectAllAsListwebPreStartFault() As List(Of webPreStartFault)
			Dim list As New List(Of webPreStartFault)
			Try
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_SelectAll")
				For Each rw As DataRow In ds.Tables(0).Rows
					list.Add(New webPreStartFault(rw))
				Next
				Return list
			Catch ex As Exception
			End Try
		End Function
		''' <summary>
		''' Returns Nothing when there is no DataSet, no table, no row, or an exception, so the
		''' caller cannot tell these cases apart. If several rows come back, only the first is used.
		''' </summary>
		Public Shared Function SelectwebPreStartFault(ByVal FaultID As Integer) As webPreStartFault
			Dim parameters(0) As SqlParameter
			parameters(0) = New SqlParameter("@FaultID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = FaultID
			Try
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_Select", parameters)
				If ds Is Nothing Then Return Nothing
				If ds.Tables.Count < 1 Then Return Nothing
				If ds.Tables(0).Rows.Count < 1 Then Return Nothing
				Return New webPreStartFault(ds.Tables(0).Rows(0))
			Catch ex As Exception
			End Try
		End Function
		'
		' Update method
		'
		Public Shared Function UpdatewebPreStartFault(ByVal FaultID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal FaultDescription As String, ByVal ReportedTo As String) As Integer
			Dim parameters(4) As SqlParameter
			parameters(0) = New SqlParameter("@FaultID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = FaultID
			parameters(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = SupplierContactID
			parameters(2) = New SqlParameter("@JobID", SqlDbType.Int, 4)
			parameters(2).Direction = ParameterDirection.Input
			parameters(2).Value = JobID
			parameters(3) = New SqlParameter("@FaultDescription", SqlDbType.NVarChar, 255)
			parameters(3).Direction = ParameterDirection.Input
			parameters(3).Value = FaultDescription
			parameters(4) = New SqlParameter("@ReportedTo", SqlDbType.NVarChar, 255)
			parameters(4).Direction = ParameterDirection.Input
			parameters(4).Value = ReportedTo
			Try
				' The ExecuteScalar result is ignored. A return of 0 only means the procedure ran
				' without throwing, so an ID that matches no row still returns 0, while any
				' exception gives -1.
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_Update", parameters)
				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' Delete method
		'
		Public Shared Function DeletewebPreStartFault(ByVal FaultID As Integer) As Integer
			Dim parameters(0) As SqlParameter
			parameters(0) = New SqlParameter("@FaultID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = FaultID
			Try
				' Uses the same status rule as the update: 0 when the call completes and -1 when
				' it throws.
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_Delete", parameters)
				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' Insert method
		'
		Public Shared Function InsertwebPreStartFault(ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal FaultDescription As String, ByVal ReportedTo As String, ByRef FaultID As Integer) As Integer
			Dim parameters(4) As SqlParameter
			parameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = SupplierContactID
			parameters(1) = New SqlParameter("@JobID", SqlDbType.Int, 4)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = JobID
			parameters(2) = New SqlParameter("@FaultDescription", SqlDbType.NVarChar, 255)
			parameters(2).Direction = ParameterDirection.Input
			parameters(2).Value = FaultDescription
			parameters(3) = New SqlParameter("@ReportedTo", SqlDbType.NVarChar, 255)
			parameters(3).Direction = ParameterDirection.Input
			parameters(3).Value = ReportedTo
			' The key is InputOutput so the procedure can write the new ID into it. The caller's
			' current value is also sent in.
			parameters(4) = New SqlParameter("@FaultID", SqlDbType.Int, 4)
			parameters(4).Direction = ParameterDirection.InputOutput
			parameters(4).Value = FaultID

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartFault_Insert", parameters)
				' The output is read only after execution. If ExecuteScalar throws, this line is
				' skipped and the ByRef FaultID keeps the caller's value. If the output is left as
				' DBNull, CType throws and the catch turns that into -1.
				FaultID = CType(parameters(4).Value, Integer)
				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' Public properties
		'
		Public Property FaultID() As Integer
			Get
				Return m_FaultID
			End Get
			Set(ByVal Value As Integer)
				m_FaultID = Value
			End Set
		End Property
		Public Property SupplierContactID() As Integer
			Get
				Return m_SupplierContactID
			End Get
			Set(ByVal Value As Integer)
				m_SupplierContactID = Value
			End Set
		End Property
		Public Property JobID() As Integer
			Get
				Return m_JobID
			End Get
			Set(ByVal Value As Integer)
				m_JobID = Value
			End Set
		End Property
		Public Property FaultDescription() As String
			Get
				Return m_FaultDescription
			End Get
			Set(ByVal Value As String)
				m_FaultDescription = Value
			End Set
		End Property
		Public Property ReportedTo() As String
			Get
				Return m_ReportedTo
			End Get
			Set(ByVal Value As String)
				m_ReportedTo = Value
			End Set
		End Property
	End Class
End Namespace
