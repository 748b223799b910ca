' Maps the State table. Some methods call stored procedures that log failures and return Nothing
' or -1; others run inline SQL text whose errors reach the caller. Rows become State objects
' through the DataRow constructor, which fills NULL columns with defaults. The DefaultSelect flag
' marks the default state: setDefaultState sets it on one row and clears it everywhere else,
' selectedState reads back that row's code, and StateExtended reads the same flag to find the
' default ID.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
   Public Class State
      Private m_StateID As Integer = 0
      Private m_CountryID As Integer = 0
      Private m_StateCode As String = ""
      Private m_StateName As String = ""
      Private m_DefaultSelect As Boolean = False

      Public Sub New()
      End Sub

      Public Sub New(ByVal StateID As Integer, ByVal CountryID As Integer, ByVal StateCode As String, ByVal StateName As String, ByVal DefaultSelect As Boolean)
         m_StateID = StateID
         m_CountryID = CountryID
         m_StateCode = StateCode
         m_StateName = StateName
         m_DefaultSelect = DefaultSelect
      End Sub

      ''' <summary>
      ''' Only StateID is read without a DBNull check, so it must be non-null. Every other column
      ''' falls back to 0, an empty string or False when the database holds NULL. A row missing any
      ''' of the five columns still throws.
      ''' </summary>
      Public Sub New(ByVal Data As DataRow)
         m_StateID = Data("StateID")
         m_CountryID = 0
         If Not System.DBNull.Value.Equals(Data("CountryID")) Then
            m_CountryID = Data("CountryID")
         End If
         m_StateCode = ""
         If Not System.DBNull.Value.Equals(Data("StateCode")) Then
            m_StateCode = Data("StateCode")
         End If
         m_StateName = ""
         If Not System.DBNull.Value.Equals(Data("StateName")) Then
            m_StateName = Data("StateName")
         End If
         m_DefaultSelect = False
         If Not System.DBNull.Value.Equals(Data("DefaultSelect")) Then
            m_DefaultSelect = Data("DefaultSelect")
         End If
      End Sub

      ''' <summary>
      ''' Runs two separate statements with no transaction: first every other row is cleared, then
      ''' the chosen row is set. Until the second statement finishes, no row is the default. If it
      ''' fails, or StateID matches no row, the table is left with no default. Exceptions are not
      ''' caught here.
      ''' </summary>
      Public Shared Sub setDefaultState(ByVal StateID As Integer)
         Dim sqlPrms(0) As SqlParameter
         sqlPrms(0) = New SqlParameter("@StateID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateID)
         SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update [State] set DefaultSelect=0 where StateID<>@StateID", sqlPrms)
         SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update [State] set DefaultSelect=1 where StateID=@StateID", sqlPrms)
      End Sub

      ''' <summary>
      ''' Returns the default state's code trimmed and upper-cased, so ' ny ' becomes 'NY', or an
      ''' empty string when no row is flagged. A NULL code also yields an empty string, because
      ''' DBNull converts to one. TOP 1 has no ORDER BY, so if several rows carry the flag, which
      ''' code comes back is not fixed.
      ''' </summary>
      Public Shared Function selectedState() As String
         Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 StateCode from state where DefaultSelect=1", Nothing)
         If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("StateCode").ToString.ToUpper.Trim
         End If
         Return ""
      End Function

      ''' <summary>
      ''' Returns the first table directly, ordered by name, and empty when the country has no
      ''' states. Nothing is caught, so a database error reaches the caller instead of coming back
      ''' as Nothing.
      ''' </summary>
      Public Shared Function statesByCountry(ByVal CountryID As Integer) As DataTable
         Dim sqlPrms(0) As SqlParameter
         sqlPrms(0) = New SqlParameter("@CountryID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, CountryID)
         Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [State] where CountryID=@CountryID order by StateName", sqlPrms).Tables(0)
      End Function

      Public Shared Function SelectAllState() As DataSet
         Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "State_SelectAll", Nothing)
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' All or nothing: one row that fails to convert makes the method return Nothing instead of a
      ''' partial list.
      ''' </summary>
      Public Shared Function SelectAllAsListState() As List(Of State)
         Dim Ret As New List(Of State)
         Try
            Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "State_SelectAll", Nothing)
            For Each row As DataRow In Ds.Tables(0).Rows
               Ret.Add(New State(row))
            Next
            Return Ret
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Nothing stands for no result set, no matching row, or a logged exception, and callers
      ''' cannot distinguish them.
      ''' </summary>
      Public Shared Function SelectState(ByVal StateID As Integer) As State
         Dim sqlPrms(0) As SqlParameter
         sqlPrms(0) = New SqlParameter("@StateID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateID)
         Try
            Dim Ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "State_Select", sqlPrms)
            If Ds Is Nothing Then Return Nothing
            If Ds.Tables.Count < 1 Then Return Nothing
            If Ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New State(Ds.Tables(0).Rows(0))
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Matches the value against both StateCode and StateName and returns the first StateID
      ''' found, or 0 when none match. With no ORDER BY, which of several matches wins is not fixed.
      ''' Exceptions are passed on to the caller instead of being logged.
      ''' </summary>
      Public Shared Function getStateIDByName(ByVal Name As String) As Integer
         Try
            Dim sqlPrms(0) As SqlParameter
            ' No size is given, so SqlClient takes the size from the value assigned below.
            sqlPrms(0) = New SqlParameter("@name", SqlDbType.VarChar)
            sqlPrms(0).Direction = ParameterDirection.Input
            sqlPrms(0).Value = Name
            Dim sql As String = "select top 1 StateID from State where StateCode=@name or StateName=@Name"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, sqlPrms)
            If ds.Tables(0).Rows.Count > 0 Then
               Return ds.Tables(0).Rows(0)("StateID")
            Else
               Return 0
            End If
         Catch ex As Exception
            Throw ex
         End Try
      End Function

      ''' <summary>
      ''' This method only passes DefaultSelect on; clearing the flag on every other row is what
      ''' setDefaultState does. Returns 0 unless an exception was logged, even when no row matched.
      ''' </summary>
      Public Shared Function UpdateState(ByVal StateID As Integer, ByVal CountryID As Integer, ByVal StateCode As String, ByVal StateName As String, ByVal DefaultSelect As Boolean) As Integer
         Dim sqlPrms(4) As SqlParameter
         sqlPrms(0) = New SqlParameter("@StateID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateID)
         sqlPrms(1) = New SqlParameter("@CountryID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, CountryID)
         ' Sizes 10 and 50 cap what is sent: SqlClient cuts longer strings to the declared size
         ' instead of raising an error.
         sqlPrms(2) = New SqlParameter("@StateCode", SqlDbType.NVarChar, 10, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateCode)
         sqlPrms(3) = New SqlParameter("@StateName", SqlDbType.NVarChar, 50, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateName)
         sqlPrms(4) = New SqlParameter("@DefaultSelect", SqlDbType.Bit, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, DefaultSelect)
         Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "State_Update", sqlPrms)
            Return 0
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function

      ''' <summary>
      ''' Deletes with inline SQL instead of a stored procedure. 0 means no exception, not that a
      ''' row was removed. A failure such as a constraint violation is logged and returned as -1.
      ''' </summary>
      Public Shared Function DeleteState(ByVal StateID As Integer) As Integer
         Dim sqlPrms(0) As SqlParameter
         sqlPrms(0) = New SqlParameter("@StateID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateID)
         Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from [State] where StateID=@StateID", sqlPrms)
            Return 0
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function

      ''' <summary>
      ''' StateID goes in as an InputOutput parameter and is overwritten with the value State_Insert
      ''' writes back. If the call throws, or the output cannot convert to Integer, the caller's
      ''' StateID keeps its old value and -1 is returned.
      ''' </summary>
      Public Shared Function InsertState(ByVal CountryID As Integer, ByVal StateCode As String, ByVal StateName As String, ByVal DefaultSelect As Boolean, ByRef StateID As Integer) As Integer
         Dim sqlPrms(4) As SqlParameter
         sqlPrms(0) = New SqlParameter("@CountryID", SqlDbType.Int, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, CountryID)
         sqlPrms(1) = New SqlParameter("@StateCode", SqlDbType.NVarChar, 10, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateCode)
         sqlPrms(2) = New SqlParameter("@StateName", SqlDbType.NVarChar, 50, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, StateName)
         sqlPrms(3) = New SqlParameter("@DefaultSelect", SqlDbType.Bit, 0, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Default, DefaultSelect)
         sqlPrms(4) = New SqlParameter("@StateID", SqlDbType.Int, 0, ParameterDirection.InputOutput, False, 0, 0, Nothing, DataRowVersion.Default, StateID)
         Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "State_Insert", sqlPrms)
            StateID = sqlPrms(4).Value
            Return 0
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return -1
      End Function


      Public Property StateID() As Integer
         Get
            Return m_StateID
         End Get
         Set(ByVal Value As Integer)
            m_StateID = Value
         End Set
      End Property

      Public Property CountryID() As Integer
         Get
            Return m_CountryID
         End Get
         Set(ByVal Value As Integer)
            m_CountryID = Value
         End Set
      End Property

      Public Property StateCode() As String
         Get
            Return m_StateCode
         End Get
         Set(ByVal Value As String)
            m_StateCode = Value
         End Set
      End Property

      Public Property StateName() As String
         Get
            Return m_StateName
         End Get
         Set(ByVal Value As String)
            m_StateName = Value
         End Set
      End Property

      Public Property DefaultSelect() As Boolean
         Get
            Return m_DefaultSelect
         End Get
         Set(ByVal Value As Boolean)
            m_DefaultSelect = Value
         End Set
      End Property

   End Class
End Namespace
