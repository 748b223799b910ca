' Maps rows of the UserView table (view name, layout text, owner user, machine filter and row
' version) to objects and wraps the table's stored procedures and single-column queries. Instances
' are built either from explicit values or from a DataRow, such as the rows in the DataSet that
' SelectAllUserView returns. The shared methods reach the database directly through SqlHelper with
' the shared ConnectionString and never touch an instance. InsertUserView hands back the new key
' and row version through ByRef arguments, and callers need these for later UpdateUserView or
' DeleteUserView calls. Failure handling differs by method: some return Nothing or -1, others let
' exceptions reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

Public Class UserView
  Private m_UserViewID As Integer = 0
  Private m_ViewName As String = ""
  Private m_Layout As String = ""
  Private m_UserID As Integer = 0
  ''' <summary>
  ''' Nothing for a Date is Date.MinValue, not a null, so an instance that was never loaded reports
  ''' that value.
  ''' </summary>
  Private m_LastUpdated As Date = Nothing
  ''' <summary>
  ''' Holds the row version bytes read from the UpdateVer column or returned by InsertUserView, kept
  ''' unchanged and not interpreted here.
  ''' </summary>
  Private m_UpdateVer() As Byte = Nothing
  Private m_FilterMachineIDS As String = ""
  ''' <summary>
  ''' Overloaded new
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Overload new passing values
  ''' </summary>
  Public Sub New(ByVal UserViewID As Integer, ByVal ViewName As String, ByVal Layout As String, ByVal UserID As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal FilterMachineIDS As String)
		Me.m_UserViewID = UserViewID
		Me.m_ViewName = ViewName
		Me.m_Layout = Layout
		Me.m_UserID = UserID
		Me.m_LastUpdated = LastUpdated
		Me.m_UpdateVer = UpdateVer
		Me.m_FilterMachineIDS = FilterMachineIDS
	End Sub

	''' <summary>
	''' Overload new passing a datarow
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		' Every column except FilterMachineIDS is converted implicitly, so a DBNull in any of them
		' makes its assignment throw, and the row must contain all of these column names.
		Me.m_UserViewID = Data("UserViewID")
		Me.m_ViewName = Data("ViewName")
		Me.m_Layout = Data("Layout")
		Me.m_UserID = Data("UserID")
		Me.m_LastUpdated = Data("LastUpdated")
		Me.m_UpdateVer = Data("UpdateVer")
		' FilterMachineIDS is the only nullable column handled here; DBNull becomes an empty
		' string, so a row-built instance never holds Nothing for it.
		If Not (DBNull.Value.Equals(Data("FilterMachineIDS"))) Then
			Me.m_FilterMachineIDS = Data("FilterMachineIDS").ToString
		Else
			Me.m_FilterMachineIDS = ""
		End If
	End Sub

  ''' <summary>
  ''' Returns every view for one form as rows suited to the DataRow constructor; any failure,
  ''' including a connection error, yields Nothing instead of an exception, so callers must check
  ''' for Nothing.
  ''' </summary>
  Public Shared Function SelectAllUserView(ByVal FormID As FormIDs) As DataSet
    Dim args(0) As SqlParameter

		args(0) = New SqlParameter("@FormID", SqlDbType.SmallInt, 0)
    args(0).Direction = ParameterDirection.Input
    ' The FormIDs value is narrowed to Int16 to match the SmallInt parameter; a value outside
    ' -32768..32767 would throw here, before the Try.
    args(0).Value = CType(FormID, Int16)

    Try
	  Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UserView_SelectAllByFormID", args)
		Catch ex As Exception
	  Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Select a UserView
  ''' </summary>
  Public Shared Function getViewName(ByVal UserViewID As Integer) As String
    ' Runs an ad hoc query with no Try, so database errors reach the caller.
    Dim args(0) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = UserViewID

    ' Execute Query
    Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select ViewName from UserView where UserViewID=@UserViewID", args)

    ' Check query returned 1 row
    If ds.Tables(0).Rows.Count > 0 Then
      ' Only the first row is read, and the concatenation with "" makes the return a String.
      Return (ds.Tables(0).Rows(0).Item("ViewName") & "")
    Else
      ' An unknown ID gives the same empty string as an empty name, so callers cannot tell the two
      ' apart.
      Return ""
    End If
  End Function

  Public Shared Function getViewLayout(ByVal UserViewID As Integer) As String
    ' Works the same way as getViewName, but also guards against a NULL layout; database errors
    ' still reach the caller.
    Dim args(0) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = UserViewID

    ' Execute Query
    Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select layout from UserView where UserViewID=@UserViewID", args)

    ' Check query returned 1 row
	If ds.Tables(0).Rows.Count > 0 AndAlso Not (DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("layout"))) Then
      Return (ds.Tables(0).Rows(0).Item("layout") & "")
    Else
      ' Covers both a missing row and a NULL layout column.
      Return ""
    End If
  End Function

  Public Shared Function getFilterMachineIds(ByVal UserViewID As Integer) As String
    ' Works the same way as getViewLayout but for the machine filter column; with no Try, errors
    ' reach the caller.
    Dim args(0) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = UserViewID

    ' Execute Query
    Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select FilterMachineIDS from UserView where UserViewID=@UserViewID", args)

    ' Check query returned 1 row
    If ds.Tables(0).Rows.Count > 0 AndAlso Not (DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("FilterMachineIDS"))) Then
      ' The column comes back as an Object and is converted to String implicitly on return.
      Return ds.Tables(0).Rows(0).Item("FilterMachineIDS")
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Update a UserView record
  ''' </summary>
  Public Shared Function UpdateUserView(ByVal UserViewID As Integer, ByVal ViewName As String, ByVal Layout As String, ByVal UserID As Integer, ByVal formid As FormIDs, ByVal FilterMachineIDS As String) As Integer
    ' Sends the editable fields to UserView_Update; LastUpdated and UpdateVer are not sent, so the
    ' procedure handles them. It returns 0 on success, and any failure is rethrown to the caller
    ' rather than returned as a code.
    Dim args(5) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = UserViewID

    args(1) = New SqlParameter("@ViewName", SqlDbType.NVarChar, 50)
    args(1).Direction = ParameterDirection.Input
    args(1).Value = ViewName

    ' 1073741823 is the largest length an ntext value can have, so the parameter size never
    ' truncates the layout text.
    args(2) = New SqlParameter("@Layout", SqlDbType.NText, 1073741823)
    args(2).Direction = ParameterDirection.Input
    args(2).Value = Layout

    args(3) = New SqlParameter("@UserID", SqlDbType.Int, 0)
    args(3).Direction = ParameterDirection.Input
    args(3).Value = UserID

    args(4) = New SqlParameter("@Formid", SqlDbType.SmallInt, 0)
    args(4).Direction = ParameterDirection.Input
    args(4).Value = CType(formid, Int16)

		' No size is given, so the size is taken from the length of the value.
		args(5) = New SqlParameter("@FilterMachineIDS", SqlDbType.VarChar)
		args(5).Direction = ParameterDirection.Input
		args(5).Value = FilterMachineIDS

		Try
			' Execute Query
			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UserView_Update", args)
      Return 0

    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Delete a UserView record
  ''' </summary>
  Public Shared Function DeleteUserView(ByVal UserViewID As Integer) As Integer
    ' No Try, so errors from UserView_Delete reach the caller; 0 comes back whenever the call does
    ' not throw, whether or not a row matched.
    Dim args(1) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = UserViewID

    ' Execute Query
    SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UserView_Delete", args)
    Return 0

  End Function

  ''' <summary>
  ''' Insert a UserView record
  ''' </summary>
  Public Shared Function InsertUserView(ByVal ViewName As String, ByVal Layout As String, ByVal UserID As Integer, ByVal LastUpdated As Date, ByRef UpdateVer() As Byte, ByRef UserViewID As Integer, ByVal formid As FormIDs, ByVal FilterMachineIDS As String) As Integer
    ' Creates a row through UserView_Insert and writes the new key and row version into the ByRef
    ' UserViewID and UpdateVer. It returns 0 on success and -1 on any failure, and on failure both
    ' ByRef arguments keep the caller's values.
    Dim args(7) As SqlParameter

    ' Create parameters
    args(0) = New SqlParameter("@ViewName", SqlDbType.NVarChar, 50)
    args(0).Direction = ParameterDirection.Input
    args(0).Value = ViewName

    args(1) = New SqlParameter("@Layout", SqlDbType.NText, 1073741823)
    args(1).Direction = ParameterDirection.Input
    args(1).Value = Layout

    args(2) = New SqlParameter("@UserID", SqlDbType.Int, 0)
    args(2).Direction = ParameterDirection.Input
    args(2).Value = UserID

    ' A LastUpdated left at the Date default lies below the SQL datetime range, so the call fails
    ' and the method returns -1.
    args(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
    args(3).Direction = ParameterDirection.Input
    args(3).Value = LastUpdated

    args(4) = New SqlParameter("@Formid", SqlDbType.SmallInt, 0)
    args(4).Direction = ParameterDirection.Input
    args(4).Value = CType(formid, Int16)

    ' Timestamp is an 8-byte row version; InputOutput lets the procedure hand the new value back.
    args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
    args(5).Direction = ParameterDirection.InputOutput
    args(5).Value = UpdateVer

    args(6) = New SqlParameter("@UserViewID", SqlDbType.Int, 0)
    args(6).Direction = ParameterDirection.InputOutput
    args(6).Value = UserViewID

    args(7) = New SqlParameter("@FilterMachineIDS", SqlDbType.VarChar)
    args(7).Direction = ParameterDirection.Input
    args(7).Value = FilterMachineIDS

    Try
      ' Execute Query
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UserView_Insert", args)
      ' Output values are only filled once the command has run, so they are read after
      ' ExecuteScalar; a DBNull returned here would throw and land in the Catch.
      UpdateVer = args(5).Value
      UserViewID = args(6).Value
      Return 0

    Catch ex As Exception
      Return -1
    End Try
  End Function

  Public Property UserViewID() As Integer
    Get
      Return Me.m_UserViewID
    End Get
    Set(ByVal Value As Integer)
      Me.m_UserViewID = Value
    End Set
  End Property

  ''' <summary>
  ''' Holds the machine filter text exactly as stored, and this class does not parse it.
  ''' </summary>
  Public Property FilterMachineIDS() As String
    Get
      Return Me.m_FilterMachineIDS
    End Get
    Set(ByVal Value As String)
			Me.m_FilterMachineIDS = Value
		End Set
	End Property

	''' <summary>
	''' ViewName
	''' </summary>
	Public Property ViewName() As String
		Get
			Return Me.m_ViewName
		End Get
		Set(ByVal Value As String)
			Me.m_ViewName = Value
		End Set
	End Property

  Public Property Layout() As String
    Get
      Return Me.m_Layout
    End Get
    Set(ByVal Value As String)
      Me.m_Layout = Value
    End Set
  End Property

  ''' <summary>
  ''' UserID
  ''' </summary>
  Public Property UserID() As Integer
    Get
      Return Me.m_UserID
    End Get
    Set(ByVal Value As Integer)
      Me.m_UserID = Value
    End Set
  End Property

  ''' <summary>
  ''' LastUpdated
  ''' </summary>
  Public Property LastUpdated() As Date
    Get
      Return Me.m_LastUpdated
    End Get
    Set(ByVal Value As Date)
      Me.m_LastUpdated = Value
    End Set
  End Property

  ''' <summary>
  ''' UpdateVer
  ''' </summary>
  Public Property UpdateVer() As Byte()
    Get
      ' Returns the stored array itself, so changing its bytes changes this object's row version.
      Return Me.m_UpdateVer
    End Get
    Set(ByVal Value() As Byte)
      Me.m_UpdateVer = Value
    End Set
  End Property

End Class

End Namespace
