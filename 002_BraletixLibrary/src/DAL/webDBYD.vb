' Maps rows of the webDBYD table, each linking a supplier contact and a job to a signature, name,
' number and two dates, to objects and wraps the table's stored procedures. The shared methods
' call webDBYD_SelectAll, _Select, _Update, _Delete and _Insert through SqlHelper with the shared
' ConnectionString. The list and single-row readers build instances with the DataRow constructor.
' Each shared method catches exceptions from its database call and reports failure as Nothing or
' -1, so callers never see the cause. InsertwebDBYD returns the new DbydID through its ByRef
' argument, which is the key the select, update and delete calls take.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

Public Class webDBYD
  Private m_DbydID As Integer = 0
  Private m_SupplierContactID As Integer = 0
  Private m_JobID As Integer = 0
  ''' <summary>
  ''' Unlike the other string fields, this one starts as Nothing, so a new instance has no signature
  ''' until one is set.
  ''' </summary>
  Private m_Signature As String = Nothing
	Private m_Name As String = ""
	Private m_Number As String = ""
	''' <summary>
	''' Nothing for a Date is Date.MinValue; DateUpdated keeps that value when the row's column is
	''' DBNull.
	''' </summary>
	Private m_DateAdded As Date = Nothing
  Private m_DateUpdated As Date = Nothing

	''' <summary>
	''' Overloaded new
	''' </summary>
	Public Sub New()
  End Sub

	''' <summary>
	''' Overload new passing values
	''' </summary>
  Public Sub New(ByVal DbydID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal Signature As String, ByVal Name As String, ByVal Number As String, ByVal DateAdded As Date, ByVal DateUpdated As Date)
    Me.m_DbydID = DbydID
    Me.m_SupplierContactID = SupplierContactID
    Me.m_JobID = JobID
    Me.m_Signature = Signature
    Me.m_Name = Name
    Me.m_Number = Number
    Me.m_DateAdded = DateAdded
    Me.m_DateUpdated = DateUpdated
  End Sub

	''' <summary>
	''' Overload new passing a datarow
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
    ' Every column except DateUpdated is converted implicitly, so a DBNull in any of them throws.
    Me.m_DbydID = Data("DbydID")
    Me.m_SupplierContactID = Data("SupplierContactID")
    Me.m_JobID = Data("JobID")
    Me.m_Signature = Data("Signature")
    Me.m_Name = Data("Name")
    Me.m_Number = Data("Number")
    Me.m_DateAdded = Data("DateAdded")
    ' A NULL DateUpdated leaves the field at Date.MinValue instead of failing.
    If Not (TypeOf (Data("DateUpdated")) Is System.DBNull) Then
      Me.m_DateUpdated = Data("DateUpdated")
    End If
  End Sub

	''' <summary>
	''' Select all webDBYDs
	''' </summary>
	Public Shared Function SelectAllwebDBYD() As DataSet
		Try
			' No parameters are passed; any failure returns Nothing.
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webDBYD_SelectAll", Nothing)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Select all webDBYDs
	''' </summary>
	Public Shared Function SelectAllAsListwebDBYD() As List(Of webDBYD)
		' An empty table gives an empty list, and Nothing means the call failed.
		Dim ret As New List(Of webDBYD)
		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webDBYD_SelectAll", Nothing)
			For Each r As DataRow In ds.Tables(0).Rows
        ' If any one row fails conversion, the Catch returns Nothing and the partly filled list is
        ' discarded.
        ret.Add(New webDBYD(r))
      Next
      Return ret
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Select a webDBYD
  ''' </summary>
  Public Shared Function SelectwebDBYD(ByVal DbydID As Integer) As webDBYD
    Dim args(0) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@DbydID", SqlDbType.Int, 4)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = DbydID

    Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webDBYD_Select", args)
			' A missing DataSet, a missing table or no row all give Nothing, the same as an error,
			' so callers cannot tell an unknown ID from a failed query.
			If ds Is Nothing Then Return Nothing
			If ds.Tables.Count < 1 Then Return Nothing
			If ds.Tables(0).Rows.Count < 1 Then Return Nothing

			' Only the first row is used if the procedure returns more than one.
			Return New webDBYD(ds.Tables(0).Rows(0))

		Catch ex As Exception
			Return Nothing
		End Try
  End Function

  ''' <summary>
  ''' Update a webDBYD record
  ''' </summary>
  Public Shared Function UpdatewebDBYD(ByVal DbydID As Integer, ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal Signature As String, ByVal Name As String, ByVal Number As String, ByVal DateAdded As Date, ByVal DateUpdated As Date) As Integer
    ' Every field, both dates included, is sent to webDBYD_Update; returns 0 on success and -1 on
    ' any error.
    Dim args(7) As SqlParameter
    ' Create parameters
    args(0) = New SqlParameter("@DbydID", SqlDbType.Int, 4)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = DbydID

    args(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
    args(1).Direction = ParameterDirection.Input
    args(1).Value = SupplierContactID

    args(2) = New SqlParameter("@JobID", SqlDbType.Int, 4)
    args(2).Direction = ParameterDirection.Input
    args(2).Value = JobID

		' No size is given, so the size follows the length of the signature string.
		args(3) = New SqlParameter("@Signature", SqlDbType.NVarChar)
		args(3).Direction = ParameterDirection.Input
		args(3).Value = Signature

		args(4) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
		args(4).Direction = ParameterDirection.Input
		args(4).Value = Name

		args(5) = New SqlParameter("@Number", SqlDbType.NVarChar, 20)
		args(5).Direction = ParameterDirection.Input
		args(5).Value = Number

		args(6) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
    args(6).Direction = ParameterDirection.Input
    args(6).Value = DateAdded

    ' A DateUpdated left at Date.MinValue lies below the SQL datetime range, so the update fails
    ' and returns -1; callers must supply a real date.
    args(7) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
    args(7).Direction = ParameterDirection.Input
    args(7).Value = DateUpdated

    Try
      ' Execute Query
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webDBYD_Update", args)
      Return 0

    Catch ex As Exception
      Return -1
    End Try
  End Function

	''' <summary>
	''' Delete a webDBYD record
	''' </summary>
	Public Shared Function DeletewebDBYD(ByVal DbydID As Integer) As Integer
		' Returns 0 whenever the procedure runs, whether or not a row matched, and -1 on error.
		Dim args(0) As SqlParameter

		' Create parameters
		args(0) = New SqlParameter("@DbydID", SqlDbType.Int, 4)
		args(0).Direction = ParameterDirection.Input
		args(0).Value = DbydID

		Try
			' Execute Query
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webDBYD_Delete", args)
			Return 0

		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Insert a webDBYD record
	''' </summary>
	Public Shared Function InsertwebDBYD(ByVal SupplierContactID As Integer, ByVal JobID As Integer, ByVal Signature As String, ByVal Name As String, ByVal Number As String, ByVal DateAdded As Date, ByVal DateUpdated As Date, ByRef DbydID As Integer) As Integer
		' Every value is input except DbydID, which the procedure fills with the new key.
		Dim args(7) As SqlParameter

		' Create parameters
		args(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
		args(0).Direction = ParameterDirection.Input
		args(0).Value = SupplierContactID

		args(1) = New SqlParameter("@JobID", SqlDbType.Int, 4)
		args(1).Direction = ParameterDirection.Input
		args(1).Value = JobID

		args(2) = New SqlParameter("@Signature", SqlDbType.NVarChar)
		args(2).Direction = ParameterDirection.Input
		args(2).Value = Signature

		args(3) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
		args(3).Direction = ParameterDirection.Input
		args(3).Value = Name

		args(4) = New SqlParameter("@Number", SqlDbType.NVarChar, 20)
		args(4).Direction = ParameterDirection.Input
		args(4).Value = Number

		args(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
		args(5).Direction = ParameterDirection.Input
		args(5).Value = DateAdded

		' As in the update, a default DateUpdated is out of SQL datetime range and makes the
		' insert return -1.
		args(6) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
		args(6).Direction = ParameterDirection.Input
		args(6).Value = DateUpdated

		args(7) = New SqlParameter("@DbydID", SqlDbType.Int, 4)
		args(7).Direction = ParameterDirection.InputOutput
		args(7).Value = DbydID

		Try
			' Execute Query
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webDBYD_Insert", args)
			' Read only after execution; on failure the ByRef DbydID keeps the value the caller
			' passed in.
			DbydID = args(7).Value
			Return 0

		Catch ex As Exception
			Return -1
		End Try
  End Function

  ''' <summary>
  ''' DbydID
  ''' </summary>
  Public Property DbydID() As Integer
    Get
      Return Me.m_DbydID
    End Get
    Set(ByVal Value As Integer)
      Me.m_DbydID = Value
    End Set
  End Property

  ''' <summary>
  ''' SupplierContactID
  ''' </summary>
  Public Property SupplierContactID() As Integer
    Get
      Return Me.m_SupplierContactID
    End Get
    Set(ByVal Value As Integer)
      Me.m_SupplierContactID = Value
    End Set
  End Property

  ''' <summary>
  ''' JobID
  ''' </summary>
  Public Property JobID() As Integer
    Get
      Return Me.m_JobID
    End Get
    Set(ByVal Value As Integer)
      Me.m_JobID = Value
    End Set
  End Property

  ''' <summary>
  ''' Signature
  ''' </summary>
  Public Property Signature() As String
    Get
      ' May return Nothing for an instance built with the empty constructor.
      Return Me.m_Signature
    End Get
    Set(ByVal Value As String)
      Me.m_Signature = Value
    End Set
  End Property

	''' <summary>
	''' Name
	''' </summary>
	Public Property Name() As String
		Get
			Return Me.m_Name
		End Get
		Set(ByVal Value As String)
			Me.m_Name = Value
		End Set
	End Property

	''' <summary>
	''' Number
	''' </summary>
	Public Property Number() As String
		Get
			Return Me.m_Number
		End Get
		Set(ByVal Value As String)
			Me.m_Number = Value
		End Set
	End Property

	''' <summary>
	''' DateAdded
	''' </summary>
	Public Property DateAdded() As Date
		Get
			Return Me.m_DateAdded
		End Get
		Set(ByVal Value As Date)
			Me.m_DateAdded = Value
		End Set
	End Property

  ''' <summary>
  ''' DateUpdated
  ''' </summary>
  Public Property DateUpdated() As Date
    Get
      ' Date.MinValue here means the stored row had no update date or none was set.
      Return Me.m_DateUpdated
    End Get
    Set(ByVal Value As Date)
      Me.m_DateUpdated = Value
    End Set
  End Property

End Class

End Namespace
