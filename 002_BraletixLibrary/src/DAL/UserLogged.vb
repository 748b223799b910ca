' Wraps stored procedures that track logged-in user sessions and chat presence, passing each call
' through SqlHelper with parameter arrays built by hand. UserLoggedExtended handles login
' admission, locked-user listings and session validation, and its session check relies on
' UserLogged.SelectUserLogged to fetch the stored row. UserLogged is both a row object, filled
' from a DataRow or by constructor, and a set of shared data-access methods over the same session
' records and the ProcChat procedure, which picks its action from a @mode string. Every shared
' method wraps its database call in a Try that logs through LogError and reports failure by return
' value instead: -1, Nothing, False, an empty string or 0, so callers must check results rather
' than expect exceptions.
Imports System.Data.sql
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL

    ''' <summary>
    ''' Groups shared calls about login admission and session checks; it holds no state, so each
    ''' call stands alone against the database.
    ''' </summary>
    Public Class UserLoggedExtended

#Region "Enums"
        ''' <summary>
        ''' Members take 0, 1 and 2 in declaration order and reach the procedures as those integers,
        ''' so reordering or inserting members changes what the database receives.
        ''' </summary>
        Public Enum SoftwareIDs
            Allocate
            Estimation
            Billing
        End Enum

        ''' <summary>
        ''' LogUser returns status as a plain Integer rather than this type, so comparing it with
        ''' these members relies on their 0 to 3 declaration order.
        ''' </summary>
        Public Enum UserLoggedStatus
            Ok
            Failed
            AlreadyLoggedIn
            TooManyUsersLoggedIn
        End Enum
#End Region

        ''' <summary>
        ''' Runs UserLogged_LoginUser and returns 0 when the call completes or -1 after logging an
        ''' error; the login outcome itself comes back in status, UserLoggedID and SessionID. A
        ''' return of 0 only means the database call succeeded, not that the user was admitted;
        ''' status carries that.
        ''' </summary>
        Public Shared Function LogUser(ByVal UserID As Integer, UsersAllowed As Integer, ByRef status As Integer, ByRef UserLoggedID As Integer, ByRef SessionID As Guid, SoftwareID As SoftwareIDs) As Integer
            Dim arParams(5) As SqlParameter
            arParams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserID
            arParams(1) = New SqlParameter("@UsersAllowed", SqlDbType.Int, 4)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = UsersAllowed
            arParams(2) = New SqlParameter("@Status", SqlDbType.Int, 4)
            arParams(2).Direction = ParameterDirection.Output
            ' Values given to Output parameters are not sent to the server; they only hold the
            ' caller's current values until the call replaces them.
            arParams(2).Value = status
            arParams(3) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)
            arParams(3).Direction = ParameterDirection.Output
            arParams(3).Value = UserLoggedID
            arParams(4) = New SqlParameter("@SessionID", SqlDbType.UniqueIdentifier)
            arParams(4).Direction = ParameterDirection.Output
            arParams(4).Value = SessionID
            arParams(5) = New SqlParameter("@SoftwareID", SqlDbType.SmallInt)
            arParams(5).Direction = ParameterDirection.Input
            ' The enum is converted to its integer, e.g. Billing becomes 2, and sent as SmallInt.
            arParams(5).Value = CInt(SoftwareID)
            Try
                ' ExecuteScalar's result is ignored; every answer is read from the output
                ' parameters after the call.
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_LoginUser", arParams)
                ' If the procedure leaves @Status or @UserLoggedID null, converting it to Integer
                ' throws, the error is logged and -1 is returned; when only @UserLoggedID is null,
                ' status has already been updated by then.
                status = arParams(2).Value
                UserLoggedID = arParams(3).Value
                ' A null session output leaves the caller's SessionID as it was, so the caller
                ' still sees the Guid it passed in when no session was issued.
                If (arParams(4).Value IsNot Nothing AndAlso arParams(4).Value IsNot System.DBNull.Value) Then
                    SessionID = arParams(4).Value
                End If
                Return 0
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Returns the dataset from UserLogged_SelectAllLoggedWithDetails for one software and
        ''' user, or Nothing after logging a failure; userId is Long and goes out as BigInt, unlike
        ''' the Int user IDs elsewhere in this file.
        ''' </summary>
        Public Shared Function SelectAllUsersLockedWithDetails(SoftwareID As SoftwareIDs, ByVal userId As Long) As DataSet
            Try
                Dim arParams(1) As SqlParameter
                arParams(0) = New SqlParameter("@SoftwareID", SqlDbType.SmallInt)
                arParams(0).Direction = ParameterDirection.Input
                arParams(0).Value = CInt(SoftwareID)
                arParams(1) = New SqlParameter("@userId", SqlDbType.BigInt)
                arParams(1).Direction = ParameterDirection.Input
                arParams(1).Value = userId
                Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_SelectAllLoggedWithDetails", arParams)
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' The return value reports whether the call ran; the answer itself arrives in allLogged.
        ''' On failure allLogged keeps the value it came in with, so callers must check the return
        ''' before reading it.
        ''' </summary>
        Public Shared Function CheckIfAllUsersAreLocked(ByRef allLogged As Boolean) As Boolean
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@Status", SqlDbType.Bit, 1)
            arParams(0).Direction = ParameterDirection.Output
            arParams(0).Value = allLogged
            Try
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_CheckIfAllUsersAreLocked", arParams)
                allLogged = arParams(0).Value
                Return True
            Catch oEx As Exception
                LogError.Write(oEx)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Marks the session valid only when a row exists for UserLoggedID and its stored SessionID
        ''' equals the given one. SelectUserLogged returns Nothing both for a missing row and for a
        ''' database error it has already logged, so an outage shows up here as isValid False with a
        ''' True return.
        ''' </summary>
        Public Shared Function CheckUserIsStillLoggedOn(ByRef isValid As Boolean, ByVal UserLoggedID As Integer, ByVal SessionID As Guid) As Boolean
            Try
                Dim user As UserLogged = UserLogged.SelectUserLogged(UserLoggedID)
                If user Is Nothing OrElse Not user.SessionID.Equals(SessionID) Then
                    isValid = False
                Else
                    isValid = True
                End If
                Return True
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return False
        End Function

    End Class

    ''' <summary>
    ''' Holds one session row, with defaults of 0, Date.MinValue, an empty IP and port 0 for
    ''' anything never set, and also carries the shared methods that read and write those rows.
    ''' </summary>
    Public Class UserLogged
        Private m_UserLoggedID As Integer = 0
        Private m_UserID As Integer = 0
        Private m_LoggedDate As DateTime = Date.MinValue
        Private m_SessionID As System.Guid = Nothing
        Private m_IP As String = ""
        Private m_Port As Integer = 0


        Public Sub New()
        End Sub


        Public Sub New(ByVal UserLoggedID As Integer, ByVal UserID As Integer, ByVal LoggedDate As DateTime, ByVal SessionID As System.Guid, ByVal IP As String, ByVal Port As Integer)
            m_UserLoggedID = UserLoggedID
            m_UserID = UserID
            m_LoggedDate = LoggedDate
            m_SessionID = SessionID
            m_IP = IP
            m_Port = Port
        End Sub

        ''' <summary>
        ''' UserLoggedID, UserID, LoggedDate and SessionID must be non-null or the casts throw; IP
        ''' and Port may be null and then keep their defaults.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            Me.m_UserLoggedID = CInt(Data("UserLoggedID"))
            Me.m_UserID = CInt(Data("UserID"))
            Me.m_LoggedDate = CDate(Data("LoggedDate"))
            Me.m_SessionID = CType(Data("SessionID"), Guid)
            ' DataRow column lookup by name is case-insensitive, so "ip" reads the same column
            ' tested as "IP".
            If Not DBNull.Value.Equals(Data("IP")) Then Me.m_IP = CStr(Data("ip"))
            If Not DBNull.Value.Equals(Data("Port")) Then Me.m_Port = CInt(Data("Port"))
        End Sub

        ''' <summary>
        ''' Asks ProcChat in USER_NAME_FROM_IP mode for the user bound to an address and port,
        ''' returning the username of the first row, or an empty string when there is no row or the
        ''' call fails.
        ''' </summary>
        Public Shared Function SelectUserNameFromIP(ip As String, port As Integer) As String
            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "USER_NAME_FROM_IP"


                params(1) = New SqlParameter("@IP", SqlDbType.VarChar, 100)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = ip

                params(2) = New SqlParameter("@PORT", SqlDbType.Int, 4)
                params(2).Direction = ParameterDirection.Input
                params(2).Value = port


                Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "ProcChat",
                                                             params)

                If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' Appending an empty string turns the column value into a String, so a
                    ' database null comes back as empty.
                    Return ds.Tables(0).Rows(0)("username") & ""
                Else
                    Return ""
                End If

            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Returns the first table from ProcChat in CHAT_USER mode for the current user; if the
        ''' call fails or yields no dataset, the resulting exception is logged and Nothing is
        ''' returned.
        ''' </summary>
        Public Shared Function SelectChatUsers(CurrentUserID As Integer) As DataTable
            Try

                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "CHAT_USER"


                params(1) = New SqlParameter("@currentUserID", SqlDbType.Int, 4)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = CurrentUserID

                Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "ProcChat",
                                                             params)

                Return ds.Tables(0)
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return Nothing
        End Function

        Public Shared Function getUserChatStatus(UserID As Integer) As Integer
            Try

                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "CHAT_USER"


                params(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = UserID

                Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "ProcChat",
                                                             params)

                If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0)("status")
                Else
                    Return 0
                End If
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try

            Return 0
        End Function

        ''' <summary>
        ''' Sends the new chat status for one session through ProcChat in CHANGE_STATUS mode;
        ''' failures are only logged, so callers get no sign that the update did not happen.
        ''' </summary>
        Public Shared Sub ChangeChatStatus(UserLoggedID As Integer, status As Integer)
            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "CHANGE_STATUS"

                params(1) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = UserLoggedID

                params(2) = New SqlParameter("@status", SqlDbType.Int, 4)
                params(2).Direction = ParameterDirection.Input
                params(2).Value = status

                SqlHelper.ExecuteNonQuery(utils.ConnectionString, CommandType.StoredProcedure, "ProcChat",
                                                             params)

            Catch oEx As Exception
                LogError.Write(oEx)
            End Try

        End Sub

        ''' <summary>
        ''' Returns the raw dataset of all session rows, or Nothing after logging a failure.
        ''' </summary>
        Public Shared Function SelectAllUserLogged() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_SelectAll", Nothing)
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Runs the same UserLogged_SelectAll procedure but maps each row through the DataRow
        ''' constructor. An empty result gives an empty list, while any failure, including one row
        ''' with a null required column, discards the partial list and returns Nothing.
        ''' </summary>
        Public Shared Function SelectAllAsListUserLogged() As List(Of UserLogged)
            Dim data As New List(Of UserLogged)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_SelectAll", Nothing)
                For Each filaDatos As DataRow In ds.Tables(0).Rows
                    data.Add(New UserLogged(filaDatos))
                Next
                Return data
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads one session by its ID and returns Nothing when the dataset, its first table or its
        ''' first row is missing, or when the call fails; only the first row is used.
        ''' </summary>
        Public Shared Function SelectUserLogged(ByVal UserLoggedID As Integer) As UserLogged
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)        'primary key
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserLoggedID
            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_Select", arParams)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New UserLogged(ds.Tables(0).Rows(0))
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Overwrites user, login date and session Guid for an existing row; IP and port are left
        ''' to UserLogged_UpdateIPAndPort. Returns 0 on success and -1 after logging an error.
        ''' </summary>
        Public Shared Function UpdateUserLogged(ByVal UserLoggedID As Integer, ByVal UserID As Integer, ByVal LoggedDate As DateTime, ByVal SessionID As Guid) As Integer
            Dim arParams(3) As SqlParameter
            arParams(0) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)        'primary key
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserLoggedID
            arParams(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = UserID
            arParams(2) = New SqlParameter("@LoggedDate", SqlDbType.DateTime, 8)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = LoggedDate
            arParams(3) = New SqlParameter("@SessionID", SqlDbType.UniqueIdentifier, 16)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = SessionID
            Try
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_Update", arParams)
                Return 0
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return -1
        End Function


        ''' <summary>
        ''' Stores the client address and port for a session through UserLogged_UpdateIP, with the
        ''' same 0 or -1 result convention as the other writers.
        ''' </summary>
        Public Shared Function UserLogged_UpdateIPAndPort(ByVal UserLoggedID As Integer, ByVal IP As String, ByVal Port As Integer) As Integer
            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)        'primary key
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserLoggedID
            arParams(1) = New SqlParameter("@IP", SqlDbType.VarChar, 100)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = IP
            ' Port is sent as Int, so ports above 32767 such as 50000 fit as well.
            arParams(2) = New SqlParameter("@Port", SqlDbType.Int, 4)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = Port
            Try
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_UpdateIP", arParams)
                Return 0
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return -1
        End Function


        ''' <summary>
        ''' Deletes one session row; 0 means the call ran, not that a row existed, and -1 follows a
        ''' logged error.
        ''' </summary>
        Public Shared Function DeleteUserLogged(ByVal UserLoggedID As Integer) As Integer
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)        'primary key
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserLoggedID
            Try
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_Delete", arParams)
                Return 0
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Inserts a session and hands back the new key through UserLoggedID. The parameter is
        ''' InputOutput, so the caller's value is sent as well; it is replaced only if the call and
        ''' the cast succeed, otherwise it keeps its old value and -1 is returned.
        ''' </summary>
        Public Shared Function InsertUserLogged(ByVal UserID As Integer, ByVal LoggedDate As DateTime, ByVal SessionID As Guid, ByRef UserLoggedID As Integer) As Integer
            Dim arParams(3) As SqlParameter
            arParams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = UserID
            arParams(1) = New SqlParameter("@LoggedDate", SqlDbType.DateTime, 8)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = LoggedDate
            arParams(2) = New SqlParameter("@SessionID", SqlDbType.UniqueIdentifier, 16)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = SessionID
            arParams(3) = New SqlParameter("@UserLoggedID", SqlDbType.Int, 4)
            arParams(3).Direction = ParameterDirection.InputOutput
            arParams(3).Value = UserLoggedID


            Try
                SqlHelper.ExecuteScalar(utils.ConnectionString, CommandType.StoredProcedure, "UserLogged_Insert", arParams)
                UserLoggedID = CType(arParams(3).Value, Integer)
                Return 0
            Catch oEx As Exception
                LogError.Write(oEx)
            End Try
            Return -1
        End Function

        Public Property IP() As String
            Get
                Return m_IP
            End Get
            Set(ByVal Value As String)
                m_IP = Value
            End Set
        End Property
        Public Property Port() As Integer
            Get
                Return m_Port
            End Get
            Set(ByVal Value As Integer)
                m_Port = Value
            End Set
        End Property
        Public Property UserLoggedID() As Integer
            Get
                Return m_UserLoggedID
            End Get
            Set(ByVal Value As Integer)
                m_UserLoggedID = Value
            End Set
        End Property

        Public Property UserID() As Integer
            Get
                Return m_UserID
            End Get
            Set(ByVal Value As Integer)
                m_UserID = Value
            End Set
        End Property


        Public Property LoggedDate() As DateTime
            Get
                Return m_LoggedDate
            End Get
            Set(ByVal Value As DateTime)
                m_LoggedDate = Value
            End Set
        End Property

        ''' <summary>
        ''' This is the value CheckUserIsStillLoggedOn compares against the caller's Guid to decide
        ''' whether a session is still valid.
        ''' </summary>
        Public Property SessionID() As System.Guid
            Get
                Return m_SessionID
            End Get
            Set(ByVal Value As System.Guid)
                m_SessionID = Value
            End Set
        End Property

    End Class

End Namespace
