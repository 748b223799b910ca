Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    ''' <summary>
    ''' Holds one user record and provides shared data access for it: reads, updates and inserts go
    ''' through stored procedures or inline SQL on Utils.ConnectionString, and rows come back as
    ''' User objects via the DataRow constructor, which accepts several column layouts.
    ''' </summary>
    Public Class User
        ''' <summary>
        ''' Zero until loaded or assigned; InsertUser hands back a new key through its ByRef
        ''' argument rather than setting this field.
        ''' </summary>
        Private m_UserID As Integer = 0

        Dim m_UserName As String = ""
        Dim m_Password As String = ""
        Dim m_FullName As String = ""
        Dim m_Email As String = ""
        Dim m_Mobile As String = ""
        Dim m_AccountLocked As Boolean = False
        Dim m_IsAdministrator As Boolean = False
        Dim m_LastUpdated As Date = Date.MinValue
        Dim m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Row-version bytes; InsertUser sends and receives them through an 8-byte Timestamp
        ''' parameter, and the DataRow constructor copies them from an UpdateVer column when
        ''' present. Nothing when never loaded.
        ''' </summary>
        Dim m_UpdateVer As Byte() = Nothing
        ''' <summary>
        ''' Kept as a single string; the DataRow constructor turns a missing or null column into an
        ''' empty string.
        ''' </summary>
        Dim m_SecurityPermissions As String = String.Empty
        Dim m_Position As String = ""
        Dim m_Extension As String = ""
        Dim m_Prefix As String = ""

        ''' <summary>
        ''' Leaves every field at its initializer: 0, empty strings, False, Date.MinValue, and
        ''' Nothing for UpdateVer.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Copies each argument into the matching field as given, with no checks or defaults;
        ''' Nothing strings stay Nothing.
        ''' </summary>
        Public Sub New(ByVal UserID As Integer, ByVal UserName As String, ByVal Password As String, ByVal FullName As String,
                        ByVal Email As String, ByVal Mobile As String, ByVal AccountLocked As Boolean, ByVal IsAdministrator As Boolean, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte(), ByVal SecurityPermissions As String, ByVal Position As String, ByVal Extension As String, ByVal Prefix As String)
            Me.m_UserID = UserID
            Me.m_UserName = UserName
            Me.m_Password = Password
            Me.m_FullName = FullName
            Me.m_Email = Email
            Me.m_Mobile = Mobile
            Me.m_AccountLocked = AccountLocked
            Me.m_IsAdministrator = IsAdministrator
            Me.m_LastUpdated = LastUpdated
            Me.m_UpdatedBy = UpdatedBy
            Me.m_UpdateVer = UpdateVer
            Me.m_SecurityPermissions = SecurityPermissions
            Me.m_Position = Position
            Me.m_Extension = Extension
            Me.m_Prefix = Prefix
        End Sub
        ''' <summary>
        ''' Builds a user from any row whose table carries the needed columns, so the same
        ''' constructor serves result sets of different shapes. Column presence is tested on the
        ''' row's table, and most optional columns fall back to empty strings or False when absent
        ''' or null.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            Dim m_table As DataTable = Data.Table
            ' The key comes from UserID or, failing that, from Id; one of the two must exist and
            ' hold a non-null number or the conversion throws. For a row with Id = 7 and no UserID
            ' column, UserID becomes 7.
            If m_table.Columns.Contains("UserID") Then
                m_UserID = CInt(Data.Item("UserID"))
            Else
                m_UserID = CInt(Data.Item("Id"))
            End If
            ' UserName and Password are reset to empty before the check, then take the value's
            ' text when the column exists and is not null.
            m_UserName = String.Empty
            If m_table.Columns.Contains("UserName") AndAlso (Not DBNull.Value.Equals(Data.Item("UserName"))) Then m_UserName = Data.Item("UserName").ToString()

            m_Password = String.Empty
            If m_table.Columns.Contains("Password") AndAlso (Not DBNull.Value.Equals(Data.Item("Password"))) Then m_Password = Data.Item("Password").ToString()

            ' FullName has no null check: the row must carry FullName, or else Name, with a
            ' non-null value for CStr to succeed.
            If m_table.Columns.Contains("FullName") Then
                m_FullName = CStr(Data.Item("FullName"))
            Else
                m_FullName = CStr(Data.Item("Name"))
            End If
            ' Email and Mobile are not reset here, so when absent or null they keep the field
            ' initializer, an empty string.
            If m_table.Columns.Contains("Email") AndAlso (Not TypeOf Data.Item("Email") Is DBNull) Then m_Email = CStr(Data.Item("Email"))

            If m_table.Columns.Contains("Mobile") AndAlso (Not TypeOf Data.Item("Mobile") Is DBNull) Then m_Mobile = CStr(Data.Item("Mobile"))

            ' A null AccountLocked reads as False, while IsAdministrator and LastUpdated below are
            ' only checked for presence, so a null in either would fail conversion.
            m_AccountLocked = False
            If m_table.Columns.Contains("AccountLocked") AndAlso (Not DBNull.Value.Equals(Data.Item("AccountLocked"))) Then m_AccountLocked = CBool(Data.Item("AccountLocked"))

            If m_table.Columns.Contains("IsAdministrator") Then m_IsAdministrator = CBool(Data.Item("IsAdministrator"))
            ' When the column is absent LastUpdated stays Date.MinValue.
            If m_table.Columns.Contains("LastUpdated") Then m_LastUpdated = CDate(Data.Item("LastUpdated"))
            ' UpdatedBy is read with no column check, so every row passed in must include a
            ' non-null UpdatedBy column.
            m_UpdatedBy = CInt(Data.Item("UpdatedBy"))
            ' UpdateVer is cast straight to a byte array; a missing column leaves Nothing.
            If m_table.Columns.Contains("UpdateVer") Then m_UpdateVer = CType(Data.Item("UpdateVer"), Byte())
            m_SecurityPermissions = ""
            ' A null value leaves the empty string set just above.
            If m_table.Columns.Contains("SecurityPermissions") Then
                If m_table.Columns.Contains("SecurityPermissions") AndAlso Not (TypeOf Data.Item("SecurityPermissions") Is DBNull) Then
                    m_SecurityPermissions = CStr(Data.Item("SecurityPermissions"))
                End If
            End If
            ' Position, Extension and Prefix follow the same rule: empty string unless the column
            ' exists and is non-null.
            m_Position = ""
            If m_table.Columns.Contains("Position") AndAlso (Not DBNull.Value.Equals(Data.Item("Position"))) Then m_Position = CStr(Data.Item("Position"))

            m_Extension = ""
            If m_table.Columns.Contains("Extension") AndAlso (Not DBNull.Value.Equals(Data.Item("Extension"))) Then m_Extension = CStr(Data.Item("Extension"))

            m_Prefix = ""
            If m_table.Columns.Contains("Prefix") AndAlso (Not DBNull.Value.Equals(Data.Item("Prefix"))) Then m_Prefix = CStr(Data.Item("Prefix"))
        End Sub

        ''' <summary>
        ''' Returns the raw DataSet from User_SelectAll without shaping it; SelectAllAsListUser runs
        ''' the same procedure and converts the rows.
        ''' </summary>
        Public Shared Function SelectAllUser() As DataSet
            Dim m_dsUser As DataSet = Nothing
            m_dsUser = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "User_SelectAll", Nothing)
            Return m_dsUser
        End Function

        ''' <summary>
        ''' Wraps each row of the first result table in a User, keeping the procedure's row order;
        ''' no rows gives an empty list, and a row lacking a column the DataRow constructor requires
        ''' makes the whole call throw.
        ''' </summary>
        Public Shared Function SelectAllAsListUser() As List(Of User)
            Dim m_list As New List(Of User)
            Dim m_data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "User_SelectAll", Nothing)
            For Each r As DataRow In m_data.Tables(0).Rows
                m_list.Add(New User(r))
            Next
            Return m_list
        End Function
        ''' <summary>
        ''' Loads one user by key from User_Select. The optional connection string lets a caller
        ''' target another database; an empty string, the default, means Utils.ConnectionString.
        ''' </summary>
        Public Shared Function SelectUser(ByVal UserID As Integer, Optional ByVal cnn As String = "") As User
            Dim _params(0) As SqlParameter
            _params(0) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserID
            Try
                If cnn = "" Then cnn = Utils.ConnectionString
                Dim _ds As DataSet = SqlHelper.ExecuteDataset(cnn, CommandType.StoredProcedure, "User_Select", _params)
                ' Nothing is returned for a missing DataSet, no result table or no rows, and also
                ' when the query or row conversion throws, since the exception is caught and the
                ' method falls through to the final Return Nothing.
                If (_ds Is Nothing) Then Return Nothing
                If (_ds.Tables.Count < 1) Then Return Nothing
                If (_ds.Tables(0).Rows.Count < 1) Then Return Nothing
                Return New User(_ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Finds a user in the [User] table by exact user name with inline SQL and returns the
        ''' first matching row as a User, or Nothing when there is none.
        ''' </summary>
        Public Shared Function SelectUserByUserName(ByVal userName As String) As User
            Dim params(0) As SqlParameter
            ' No size is given, so SqlClient infers it from the value.
            params(0) = New SqlParameter("@userName", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userName
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [User] where UserName=@UserName", params)
            If ds.Tables(0).Rows.Count > 0 Then
                Return New User(ds.Tables(0).Rows(0))
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Overwrites the Password column of the [User] row with this UserID, storing the value as
        ''' given. No row changes when the key does not exist, and no result is reported.
        ''' </summary>
        Public Shared Sub updatePassword(ByVal UserID As Integer, ByVal password As String)
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserID
            _params(1) = New SqlParameter("@Password", SqlDbType.NVarChar)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = password
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update [User] set Password=@Password where UserID=@UserID", _params)
        End Sub

        ''' <summary>
        ''' Same update against the [users] table keyed by Id, the table MasterUserExtended.Login
        ''' reads, but still through Utils.ConnectionString rather than a passed master connection.
        ''' </summary>
        Public Shared Sub updatePasswordInCentralMode(ByVal Id As Integer, ByVal password As String)
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@Id", SqlDbType.Int, 0)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = Id
            _params(1) = New SqlParameter("@Password", SqlDbType.NVarChar)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = password
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "Update [users] set Password=@Password where Id=@Id", _params)
        End Sub

        ''' <summary>
        ''' Deletion is delegated to NewSecurityProc with mode DELETE_USER; the scalar result is
        ''' discarded, so the caller learns of failure only through an exception.
        ''' </summary>
        Public Shared Sub DeleteUser(ByVal UserID As Integer)
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserID
            _params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = "DELETE_USER"
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", _params)
        End Sub
        ''' <summary>
        ''' Inserts a user through User_Insert and reports the outcome as 0 on success or -1 on any
        ''' exception. UpdateVer and UserID are ByRef: they go in as InputOutput parameters and, on
        ''' success, are replaced with what the procedure returns, so a caller can read the new key
        ''' and row version; on failure they are left as passed.
        ''' </summary>
        Public Shared Function InsertUser(ByVal UserName As String, ByVal Password As String, ByVal FullName As String, ByVal Email As String, ByVal Mobile As String, ByVal AccountLocked As Boolean, ByVal IsAdministrator As Boolean, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer As Byte(), ByRef UserID As Integer, ByVal SecurityPermissions As String, ByVal Position As String, ByVal Extension As String, ByVal Prefix As String) As Integer
            Dim _params(14) As SqlParameter
            _params(0) = New SqlParameter("@UserName", SqlDbType.NVarChar, 100)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserName
            _params(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 100)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = Password
            _params(2) = New SqlParameter("@FullName", SqlDbType.NVarChar, 100)
            _params(2).Direction = ParameterDirection.Input
            _params(2).Value = FullName
            _params(3) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
            _params(3).Direction = ParameterDirection.Input
            _params(3).Value = Email
            _params(4) = New SqlParameter("@Mobile", SqlDbType.NVarChar, 15)
            _params(4).Direction = ParameterDirection.Input
            _params(4).Value = Mobile
            _params(5) = New SqlParameter("@AccountLocked", SqlDbType.Bit, 0)
            _params(5).Direction = ParameterDirection.Input
            _params(5).Value = AccountLocked
            _params(6) = New SqlParameter("@IsAdministrator", SqlDbType.Bit, 0)
            _params(6).Direction = ParameterDirection.Input
            _params(6).Value = IsAdministrator
            _params(7) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
            _params(7).Direction = ParameterDirection.Input
            _params(7).Value = LastUpdated
            _params(8) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            _params(8).Direction = ParameterDirection.Input
            _params(8).Value = UpdatedBy
            ' Size 8 matches SQL Server rowversion; the byte array passed in is sent as the input
            ' value.
            _params(9) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            _params(9).Direction = ParameterDirection.InputOutput
            _params(9).Value = UpdateVer
            _params(10) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            _params(10).Direction = ParameterDirection.InputOutput
            _params(10).Value = UserID
            ' Size -1 declares nvarchar(max), so the permissions string is not truncated.
            _params(11) = New SqlParameter("@SecurityPermissions", SqlDbType.NVarChar, -1)
            _params(11).Direction = ParameterDirection.Input
            _params(11).Value = SecurityPermissions
            ' No size is given for these VarChar parameters, so SqlClient infers it from each
            ' value.
            _params(12) = New SqlParameter("@Position", SqlDbType.VarChar)
            _params(12).Direction = ParameterDirection.Input
            _params(12).Value = Position
            _params(13) = New SqlParameter("@Extension", SqlDbType.VarChar)
            _params(13).Direction = ParameterDirection.Input
            _params(13).Value = Extension
            _params(14) = New SqlParameter("@Prefix", SqlDbType.VarChar)
            _params(14).Direction = ParameterDirection.Input
            _params(14).Value = Prefix
            Try
                ' The scalar result is ignored; only the output parameters matter.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "User_Insert", _params)
                ' Output values are read only after execution; a timestamp that comes back null
                ' would make this cast throw, which the Catch turns into -1.
                UpdateVer = CType(_params(9).Value, Byte())
                UserID = CType(_params(10).Value, Integer)
                Return (0)
            Catch ex As Exception
            End Try
            Return (-1)
        End Function

        ''' <summary>
        ''' The properties below are plain pass-throughs to the fields, with no validation or change
        ''' tracking.
        ''' </summary>
        Public Property UserID() As Integer
            Get
                Return Me.m_UserID
            End Get
            Set(ByVal value As Integer)
                Me.m_UserID = value
            End Set
        End Property
        Public Property UserName() As String
            Get
                Return Me.m_UserName
            End Get
            Set(ByVal value As String)
                Me.m_UserName = value
            End Set
        End Property
        Public Property Position() As String
            Get
                Return Me.m_Position
            End Get
            Set(ByVal value As String)
                Me.m_Position = value
            End Set
        End Property
        Public Property Extension() As String
            Get
                Return Me.m_Extension
            End Get
            Set(ByVal value As String)
                Me.m_Extension = value
            End Set
        End Property
        Public Property Prefix() As String
            Get
                Return Me.m_Prefix
            End Get
            Set(ByVal value As String)
                Me.m_Prefix = value
            End Set
        End Property
        Public Property Password() As String
            Get
                Return Me.m_Password
            End Get
            Set(ByVal value As String)
                Me.m_Password = value
            End Set
        End Property
        Public Property FullName() As String
            Get
                Return Me.m_FullName
            End Get
            Set(ByVal value As String)
                Me.m_FullName = value
            End Set
        End Property
        Public Property Email() As String
            Get
                Return Me.m_Email
            End Get
            Set(ByVal value As String)
                Me.m_Email = value
            End Set
        End Property
        Public Property Mobile() As String
            Get
                Return Me.m_Mobile
            End Get
            Set(ByVal value As String)
                Me.m_Mobile = value
            End Set
        End Property
        Public Property AccountLocked() As Boolean
            Get
                Return Me.m_AccountLocked
            End Get
            Set(ByVal value As Boolean)
                Me.m_AccountLocked = value
            End Set
        End Property
        Public Property IsAdministrator() As Boolean
            Get
                Return Me.m_IsAdministrator
            End Get
            Set(ByVal value As Boolean)
                Me.m_IsAdministrator = value
            End Set
        End Property
        Public Property LastUpdated() As Date
            Get
                Return Me.m_LastUpdated
            End Get
            Set(ByVal value As Date)
                Me.m_LastUpdated = value
            End Set
        End Property
        Public Property UpdatedBy() As Integer
            Get
                Return Me.m_UpdatedBy
            End Get
            Set(ByVal value As Integer)
                Me.m_UpdatedBy = value
            End Set
        End Property
        Public Property UpdateVer() As Byte()
            Get
                Return Me.m_UpdateVer
            End Get
            Set(ByVal value As Byte())
                Me.m_UpdateVer = value
            End Set
        End Property
        Public Property SecurityPermissions() As String
            Get
                Return Me.m_SecurityPermissions
            End Get
            Set(ByVal value As String)
                Me.m_SecurityPermissions = value
            End Set
        End Property
    End Class
End Namespace
