' Maps pre-start question rows to objects and wraps the stored procedures that select, insert,
' update, delete and copy them. Shared methods build SqlParameter arrays and call SqlHelper with
' Utils.ConnectionString. The select methods rebuild instances through the DataRow constructor,
' and most write methods return 0 or -1. Update and insert also send DisplayOrder, isMandatory and
' isMaintenanceRequest, and insert sends WMachineID. The class stores none of these, so a loaded
' object cannot supply them back. copyPrestart and getPrestartCount call the same procedure and
' choose its branch through the @mode value.
Imports System.Collections.Generic
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
	Public Class webPreStartQuestions
		Private m_QuestionID As Integer = 0
		Private m_ClientID As Integer = 0
		Private m_Question As String = ""
		''' <summary>
		''' Assigning Nothing to a Date gives Date.MinValue, so these fields are never null. An
		''' object built with the empty constructor reports that value.
		''' </summary>
		Private m_DateAdded As Date = Nothing
		Private m_DateModified As Date = Nothing
		Private m_AddedBy As Integer = 0
		Private m_ModifiedBy As Integer = 0
		'
		' Constructors
		'
		Public Sub New()
		End Sub
		Public Sub New(ByVal QuestionID As Integer, ByVal ClientID As Integer, ByVal Question As String, ByVal DateAdded As Date, ByVal DateModified As Date, ByVal AddedBy As Integer, ByVal ModifiedBy As Integer)
			m_QuestionID = QuestionID
			m_ClientID = ClientID
			m_Question = Question
			m_DateAdded = DateAdded
			m_DateModified = DateModified
			m_AddedBy = AddedBy
			m_ModifiedBy = ModifiedBy
		End Sub
		''' <summary>
		''' Unlike the fault class, no column is checked for DBNull. All seven columns must hold
		''' values, or the conversion to the field type throws, and the list and single-row selects
		''' catch that and return Nothing.
		''' </summary>
		Public Sub New(ByVal Data As DataRow)
			m_QuestionID = Data("QuestionID")
			m_ClientID = Data("ClientID")
			m_Question = Data("Question")
			m_DateAdded = Data("DateAdded")
			m_DateModified = Data("DateModified")
			m_AddedBy = Data("AddedBy")
			m_ModifiedBy = Data("ModifiedBy")
		End Sub
		'
		' Retrieval methods
		'
		Public Shared Function SelectAllwebPreStartQuestions() As DataSet
			' There is no Try here, so connection or procedure errors reach the caller. The list
			' and single-row selects instead swallow errors and return Nothing.
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_SelectAll")
		End Function
		''' <summary>
		''' A throw anywhere in the loop, including a DBNull column in one row, discards the rows
		''' already converted and returns Nothing.
		''' </summary>
		Public Shared Function SelectAllAsListwebPreStartQuestions() As List(Of webPreStartQuestions)
			Dim list As New List(Of webPreStartQuestions)
			Try
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_SelectAll")
				For Each rw As DataRow In ds.Tables(0).Rows
					list.Add(New webPreStartQuestions(rw))
				Next
				Return list
			Catch ex As Exception
			End Try
		End Function
		''' <summary>
		''' Nothing covers three cases the caller cannot tell apart: no DataSet or table, no
		''' matching row, and an exception. Only the first row is used.
		''' </summary>
		Public Shared Function SelectwebPreStartQuestions(ByVal QuestionID As Integer) As webPreStartQuestions
			Dim parameters(0) As SqlParameter
			parameters(0) = New SqlParameter("@QuestionID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = QuestionID
			Try
				Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_Select", parameters)
				If ds Is Nothing Then Return Nothing
				If ds.Tables.Count < 1 Then Return Nothing
				If ds.Tables(0).Rows.Count < 1 Then Return Nothing
				Return New webPreStartQuestions(ds.Tables(0).Rows(0))
			Catch ex As Exception
			End Try
		End Function
		'
		' Update method
		'
		Public Shared Function UpdatewebPreStartQuestions(ByVal QuestionID As Integer, ByVal ClientID As Integer, ByVal Question As String, ByVal DateAdded As Date, ByVal DateModified As Date, ByVal AddedBy As Integer, ByVal ModifiedBy As Integer, ByVal DisplayOrder As System.Int32, ByVal isMandatory As System.Boolean, ByVal isMaintenanceRequest As System.Boolean) As Integer
			' Holds ten parameters at indices 0 to 9. The last three come from arguments that have
			' no matching field in this class.
			Dim parameters(9) As SqlParameter
			'@DisplayOrder, @isMandatory, @isMaintenanceRequest
			parameters(0) = New SqlParameter("@QuestionID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = QuestionID
			parameters(1) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = ClientID
			' A size of -1 declares an nvarchar(max) parameter, so the question text is not capped
			' here. The fault class uses 255 for its text.
			parameters(2) = New SqlParameter("@Question", SqlDbType.NVarChar, -1)
			parameters(2).Direction = ParameterDirection.Input
			parameters(2).Value = Question
			parameters(3) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
			parameters(3).Direction = ParameterDirection.Input
			parameters(3).Value = DateAdded
			parameters(4) = New SqlParameter("@DateModified", SqlDbType.DateTime, 8)
			parameters(4).Direction = ParameterDirection.Input
			parameters(4).Value = DateModified
			parameters(5) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
			parameters(5).Direction = ParameterDirection.Input
			parameters(5).Value = AddedBy
			parameters(6) = New SqlParameter("@ModifiedBy", SqlDbType.Int, 4)
			parameters(6).Direction = ParameterDirection.Input
			parameters(6).Value = ModifiedBy
			parameters(7) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
			parameters(7).Direction = ParameterDirection.Input
			parameters(7).Value = DisplayOrder
			parameters(8) = New SqlParameter("@isMandatory", SqlDbType.Bit)
			parameters(8).Direction = ParameterDirection.Input
			parameters(8).Value = isMandatory
			parameters(9) = New SqlParameter("@isMaintenanceRequest", SqlDbType.Bit)
			parameters(9).Direction = ParameterDirection.Input
			parameters(9).Value = isMaintenanceRequest

			Try
				' A return of 0 only means the procedure ran without throwing. It does not report
				' how many rows changed.
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_Update", parameters)
				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' Delete method
		'
		Public Shared Function DeletewebPreStartQuestions(ByVal QuestionID As Integer) As Integer
			Dim parameters(0) As SqlParameter
			parameters(0) = New SqlParameter("@QuestionID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = QuestionID
			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_Delete", parameters)

				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' copy method
		'
		Public Shared Sub copyPrestart(ByVal fromMachineID As Integer, ByVal toMachineIDs As String, ByVal userId As Integer)
			' There is no Try here, so failures propagate to the caller instead of becoming a
			' status code.
			Dim parameters(3) As SqlParameter
			parameters(0) = New SqlParameter("@fromMachineID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = fromMachineID

			' The target machines are passed as one unparsed string, and the procedure interprets
			' it.
			parameters(1) = New SqlParameter("@toMachineIDs", SqlDbType.VarChar)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = toMachineIDs

			parameters(2) = New SqlParameter("@userId", SqlDbType.Int, 4)
			parameters(2).Direction = ParameterDirection.Input
			parameters(2).Value = userId

			' The fixed "copy" value selects the copying branch of spCopyPrestartQuestions.
			' getPrestartCount calls the same procedure with "check".
			parameters(3) = New SqlParameter("@mode", SqlDbType.VarChar)
			parameters(3).Direction = ParameterDirection.Input
			parameters(3).Value = "copy"

			' The scalar result is discarded, so nothing reports what was copied.
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "spCopyPrestartQuestions", parameters)
		End Sub

		Public Shared Function getPrestartCount(ByVal toMachineIDs As String) As Integer
			Dim parameters(1) As SqlParameter

			parameters(0) = New SqlParameter("@toMachineIDs", SqlDbType.VarChar)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = toMachineIDs

			parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = "check"

			' Expects the procedure to return at least one table with at least one row. Otherwise
			' Tables(0) or Rows(0) throws, and there is no Try to catch it.
			Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCopyPrestartQuestions", parameters).Tables(0)

			' The sl value arrives as Object and is converted to Integer implicitly on return. A
			' DBNull value makes that conversion throw.
			Return dt.Rows(0)("sl")

		End Function
		'
		' Insert method
		'
		Public Shared Function InsertwebPreStartQuestions(ByVal ClientID As Integer, ByVal Question As String, ByVal DateAdded As Date, ByVal DateModified As Date, ByVal AddedBy As Integer, ByVal ModifiedBy As Integer, ByVal WMachineID As Long, ByRef QuestionID As Integer, ByVal DisplayOrder As System.Int32, ByVal isMandatory As System.Boolean, ByVal isMaintenanceRequest As System.Boolean) As Integer
			' Holds eleven parameters at indices 0 to 10, ordered differently from the argument
			' list. For a stored procedure command SqlClient matches them by name.
			Dim parameters(10) As SqlParameter
			parameters(0) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
			parameters(0).Direction = ParameterDirection.Input
			parameters(0).Value = ClientID
			parameters(1) = New SqlParameter("@Question", SqlDbType.NVarChar, -1)
			parameters(1).Direction = ParameterDirection.Input
			parameters(1).Value = Question
			parameters(2) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
			parameters(2).Direction = ParameterDirection.Input
			parameters(2).Value = DateAdded
			parameters(3) = New SqlParameter("@DateModified", SqlDbType.DateTime, 8)
			parameters(3).Direction = ParameterDirection.Input
			parameters(3).Value = DateModified
			parameters(4) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
			parameters(4).Direction = ParameterDirection.Input
			parameters(4).Value = AddedBy
			parameters(5) = New SqlParameter("@ModifiedBy", SqlDbType.Int, 4)
			parameters(5).Direction = ParameterDirection.Input
			parameters(5).Value = ModifiedBy
			' Marked InputOutput so the procedure can write the new key back. The key is read from
			' index 6 after the call.
			parameters(6) = New SqlParameter("@QuestionID", SqlDbType.Int, 4)
			parameters(6).Direction = ParameterDirection.InputOutput
			parameters(6).Value = QuestionID

			' WMachineID is a Long mapped to BigInt and is sent only on insert. The update method
			' takes no machine argument.
			parameters(7) = New SqlParameter("@WMachineID", SqlDbType.BigInt)
			parameters(7).Direction = ParameterDirection.Input
			parameters(7).Value = WMachineID

			parameters(8) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
			parameters(8).Direction = ParameterDirection.Input
			parameters(8).Value = DisplayOrder

			parameters(9) = New SqlParameter("@isMandatory", SqlDbType.Bit)
			parameters(9).Direction = ParameterDirection.Input
			parameters(9).Value = isMandatory

			parameters(10) = New SqlParameter("@isMaintenanceRequest", SqlDbType.Bit)
			parameters(10).Direction = ParameterDirection.Input
			parameters(10).Value = isMaintenanceRequest

			Try
				SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webPreStartQuestions_Insert", parameters)
				' If ExecuteScalar throws, this line is skipped, QuestionID keeps the caller's
				' value and -1 is returned. A DBNull output makes the CType throw, which also
				' yields -1.
				QuestionID = CType(parameters(6).Value, Integer)
				Return 0
			Catch ex As Exception
				Return -1
			End Try
		End Function
		'
		' Public properties
		'
		Public Property QuestionID() As Integer
			Get
				Return m_QuestionID
			End Get
			Set(ByVal Value As Integer)
				m_QuestionID = Value
			End Set
		End Property
		Public Property ClientID() As Integer
			Get
				Return m_ClientID
			End Get
			Set(ByVal Value As Integer)
				m_ClientID = Value
			End Set
		End Property
		Public Property Question() As String
			Get
				Return m_Question
			End Get
			Set(ByVal Value As String)
				m_Question = Value
			End Set
		End Property
		Public Property DateAdded() As Date
			Get
				Return m_DateAdded
			End Get
			Set(ByVal Value As Date)
				m_DateAdded = Value
			End Set
		End Property
		Public Property DateModified() As Date
			Get
				Return m_DateModified
			End Get
			Set(ByVal Value As Date)
				m_DateModified = Value
			End Set
		End Property
		Public Property AddedBy() As Integer
			Get
				Return m_AddedBy
			End Get
			Set(ByVal Value As Integer)
				m_AddedBy = Value
			End Set
		End Property
		Public Property ModifiedBy() As Integer
			Get
				Return m_ModifiedBy
			End Get
			Set(ByVal Value As Integer)
				m_ModifiedBy = Value
			End Set
		End Property
	End Class
End Namespace
