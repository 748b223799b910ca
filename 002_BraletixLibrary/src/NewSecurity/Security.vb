' Reads and writes users, groups and permission masks, mostly through the stored procedure
' NewSecurityProc with a @mode value picking the action, plus a few direct SQL statements and
' Save_ procedures. Permission checks run from HasViewPermission and its siblings through
' HasPermission into GetPermissionUsingTag. That method turns a permission code into a bit mask
' using the cached PermissionList, turns a function name into the user's granted bits using
' AllUserPermissions, and passes only if every required bit is set. Two shared caches hold state
' across calls: the permission table, loaded once, and one user's permission rows, reloaded after
' four hours or when another user id is checked. Methods that take a SqlTransaction run inside the
' caller's transaction, so the caller must commit or roll back; the rest open their own connection
' from Utils.ConnectionString.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace NewSecurity
Public Class Security


    ''' <summary>
    ''' Filled on first read of PermissionList and never cleared in this class, so Sec_Permission
    ''' rows added after that first load are not seen unless something sets this back to Nothing.
    ''' </summary>
    Public Shared _PermissionList As DataTable

    ''' <summary>
    ''' Holds the result of allPermissions for the one user id in mLastCheckedPermissionUserId;
    ''' checking another user replaces it.
    ''' </summary>
    Public Shared _AllUserPermission As DataTable
    ''' <summary>
    ''' Nothing until the first load, which forces that load together with the Is Nothing test on
    ''' _AllUserPermission.
    ''' </summary>
    Private Shared mLastRefreshPermission As DateTime? = Nothing
    ''' <summary>
    ''' Starts at 0, so the first lookup for any positive user id differs from it and triggers a
    ''' load.
    ''' </summary>
    Private Shared mLastCheckedPermissionUserId As Integer = 0

    ''' <summary>
    ''' Returns the cached rows unless the cache is empty, four or more hours old by DateDiff, or
    ''' for a different user. Example: user 5 loads at 09:00, user 5 again at 10:00 gets the cache,
    ''' user 7 reloads and replaces it, then user 5 reloads again.
    ''' </summary>
    Private Shared Function AllUserPermissions(userId As Integer) As DataTable
        ' Zero or negative means GlobalApp.UsUserID, so the cache is keyed by the resolved id and
        ' not by 0.
        If userId <= 0 Then
            userId = GlobalApp.UsUserID
        End If
        Dim mustRefresh As Boolean = False
        If Not mLastRefreshPermission.HasValue OrElse _AllUserPermission Is Nothing Then
            mustRefresh = True
        End If

        If (Not mustRefresh) AndAlso mLastRefreshPermission.HasValue AndAlso DateDiff(DateInterval.Hour, mLastRefreshPermission.Value, DateTime.Now) >= 4 Then
            mustRefresh = True
        End If
        ' Alternating checks between two users refetch from the database on every call, because
        ' only one user's rows are kept.
        If mLastCheckedPermissionUserId <> userId Then
            mustRefresh = True
        End If
        ' The cache, its user id and its timestamp are set together only after allPermissions
        ' returns; if the call throws, the old values stay as they were.
        If mustRefresh Then
            _AllUserPermission = allPermissions(userId, "all_user_permissions")
            mLastCheckedPermissionUserId = userId
            mLastRefreshPermission = DateTime.Now

        End If
        Return _AllUserPermission
    End Function

    ''' <summary>
    ''' Loads all of Sec_Permission on first access; GetPermissionUsingTag reads its Code and
    ''' BitwiseValue columns.
    ''' </summary>
    Public Shared ReadOnly Property PermissionList As DataTable
        Get

            If _PermissionList Is Nothing Then
                _PermissionList = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Sec_Permission").Tables(0)
            End If
            Return _PermissionList
        End Get
    End Property
    ''' <summary>
    ''' Passes the user id (widened to Long for the BigInt parameter) and the mode to
    ''' NewSecurityProc and returns the first result table. AllUserPermissions passes
    ''' "all_user_permissions", and GetPermissionUsingTag then filters that table on FunctionName
    ''' and reads PermissionBitWise.
    ''' </summary>
    Private Shared Function allPermissions(ByVal userId As Long, mode As String) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@UserID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = mode

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    ''' <summary>
    ''' Tag format is "FunctionName#Code". A Nothing or empty tag grants access. Only the first two
    ''' parts count, so "Orders#Edit#X" checks function Orders with code Edit.
    ''' </summary>
    Public Shared Function GetPermissionUsingTag(tag As String, Optional userId As Integer = 0) As Boolean
        If tag Is Nothing OrElse tag.Length = 0 Then
            Return True
        End If

        Dim strFunctionName As String = ""
        Dim strCode As String = ""
        ' Example: "Orders#Edit" gives name "Orders" and code "Edit". "Orders#" gives an empty
        ' code. A tag without '#', such as "Orders", is used as both name and code.
        Dim parts() As String = tag.Split("#"c)
        If parts.Length > 1 Then
            strFunctionName = parts(0)
            strCode = parts(1)
        Else
            strFunctionName = tag
            strCode = tag
        End If

        ' Administrators checking their own rights pass every check except function names
        ' starting with "Disable". Those are still looked up, so an administrator can be denied
        ' them like anyone else. StartsWith here is case-sensitive.
        If GlobalApp.isAdministrator AndAlso (userId <= 0 OrElse userId = GlobalApp.UsUserID) AndAlso Not strFunctionName.StartsWith("Disable") Then
            Return True
        End If

        ' The code is resolved before the user's rows are loaded, so an unknown code denies access
        ' without touching the per-user cache.
        Dim dr2() As DataRow = PermissionList.Select("Code='" & strCode & "'")

        If dr2.Length = 0 Then
            Return False
        End If
        ' Only the first matching Sec_Permission row is used if the code appears more than once.
        Dim permvalue As Integer = CInt(dr2(0)("BitwiseValue"))

        ' userId is passed as given; 0 or a negative value is resolved to GlobalApp.UsUserID
        ' inside AllUserPermissions.
        dr2 = AllUserPermissions(userId).Select("FunctionName='" & strFunctionName & "'")

        ' No row for the function means no access. This also applies to administrators on
        ' "Disable" names, which reach this point.
        If dr2.Length = 0 Then
            Return False
        End If
        Dim funcPerm As Integer = CInt(dr2(0)("PermissionBitWise"))

        ' Every bit of the required mask must be granted. Example: permvalue 4 (binary 100) with
        ' funcPerm 6 (110) gives 6 And 4 = 4, so True; funcPerm 3 (011) gives 0, so False. A
        ' permvalue of 0 passes for any funcPerm.
        Return (funcPerm And permvalue) = permvalue

    End Function
    ''' <summary>
    ''' View, Add, Delete and Edit are fixed code strings that must match a Code in Sec_Permission,
    ''' or the check returns False.
    ''' </summary>
    Public Shared Function HasViewPermission(FunctionName As String, Optional UserID As Integer = 0) As Boolean
        Return HasPermission(FunctionName, "View", UserID:=UserID)
    End Function
    Public Shared Function HasAddPermission(FunctionName As String, Optional UserID As Integer = 0) As Boolean
        Return HasPermission(FunctionName, "Add", UserID:=UserID)
    End Function
    Public Shared Function HasDeletePermission(FunctionName As String, Optional UserID As Integer = 0) As Boolean
        Return HasPermission(FunctionName, "Delete", UserID:=UserID)
    End Function
    Public Shared Function HasEditPermission(FunctionName As String, Optional UserID As Integer = 0) As Boolean
        Return HasPermission(FunctionName, "Edit", UserID:=UserID)
    End Function

    ''' <summary>
    ''' Builds "FunctionName#PermissionCode", e.g. "Orders" and "Edit" give "Orders#Edit". A
    ''' FunctionName containing '#' is split at its first '#'. Zero becomes GlobalApp.UsUserID here,
    ''' so the administrator shortcut matches through its equality test; negative ids pass through
    ''' and are resolved later.
    ''' </summary>
    Public Shared Function HasPermission(FunctionName As String, PermissionCode As String, Optional UserID As Integer = 0) As Boolean
        If UserID = 0 Then
            UserID = GlobalApp.UsUserID
        End If

        Return GetPermissionUsingTag(String.Format("{0}#{1}", FunctionName, PermissionCode), UserID)

    End Function

    ''' <summary>
    ''' Mode GROUP_LIST with no other parameters; returns the procedure's first table.
    ''' </summary>
    Public Shared Function getGroups() As DataTable
        Dim params(0) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "GROUP_LIST"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function
    Public Shared Function getUsers(Optional filterMode As Integer = 1) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "USER_LIST"

        params(1) = New SqlParameter("@FilterMode", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = filterMode

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    Public Shared Function UserGroup(ID As Long) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "USER_GROUP"


        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function
    Public Shared Function SelectGroupsOfUser(UserID As Long) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "GROUP_OF_USER"


        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    Public Shared Function cloneUser(UserID As Long, currentUserID As Integer) As Integer
        Dim params(2) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "CLONE_USER"


        params(1) = New SqlParameter("@UserId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID

        params(2) = New SqlParameter("@Id", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = currentUserID

        Dim dt As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
        Return CInt(dt.Rows(0)("userId"))

    End Function


    ''' <summary>
    ''' Direct parameterized query on Sec_Group; the table is empty when no group has that id.
    ''' </summary>
    Public Shared Function SelectGroup(ID As Long) As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Sec_Group where id=@id", params).Tables(0)
    End Function

    ''' <summary>
    ''' Direct parameterized query on [User] by UserID; the table is empty when the id is unknown.
    ''' </summary>
    Public Shared Function SelectUser(ID As Long) As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [User] where UserID=@id", params).Tables(0)
    End Function

    Public Shared Sub SaveGroup(ByRef id As Integer, ByVal Name As String, ByVal isEnable As Integer, ByVal UserID As Integer)

        Dim params(3) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.InputOutput
        params(0).Value = id

        params(1) = New SqlParameter("@Name", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name


        params(2) = New SqlParameter("@isEnable", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = isEnable

        params(3) = New SqlParameter("@userID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UserID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Sec_Group", params)
        id = CInt(params(0).Value)
    End Sub

    ''' <summary>
    ''' Runs on the caller's transaction and sets the available permission mask of one
    ''' Sec_FunctionAreas row by id.
    ''' </summary>
    Public Shared Sub Save_AvailablePermissionBits(tran As SqlTransaction, ByVal id As Integer, ByVal AvailablePermissionBits As Integer)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.InputOutput
        params(0).Value = id

        params(1) = New SqlParameter("@AvailablePermissionBits", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AvailablePermissionBits

        SqlHelper.ExecuteNonQuery(tran, CommandType.Text, "update Sec_FunctionAreas set AvailablePermissionBits=@AvailablePermissionBits where id=@id", params)

    End Sub
    ''' <summary>
    ''' Mode DELETE_GROUP_DETAILS on the caller's transaction, so it can be rolled back together
    ''' with the SaveUserGroup and SaveGroupPermission calls made in the same transaction.
    ''' </summary>
    Public Shared Sub DeleteGroupDetails(tran As SqlTransaction, ByVal ID As Long)
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "DELETE_GROUP_DETAILS"

        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ID

        SqlHelper.ExecuteNonQuery(tran, CommandType.StoredProcedure, "NewSecurityProc", params)

    End Sub
    ''' <summary>
    ''' Mode test_exist with both the user name and user id. Returns the isExist column of the first
    ''' row; an empty result raises an exception at Rows(0).
    ''' </summary>
    Public Shared Function isExists(userName As String, userId As Long) As Boolean
        Dim params(2) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "test_exist"

        params(1) = New SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userId

        params(2) = New SqlParameter("@userName", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userName

        Dim Tabl As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)

        Return CBool(Tabl.Rows(0)("isExist"))
    End Function
    ''' <summary>
    ''' Mode DELETE_USER_DETAILS on the caller's transaction.
    ''' </summary>
    Public Shared Sub DeleteUserDetails(tran As SqlTransaction, ByVal ID As Long)
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "DELETE_USER_DETAILS"

        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ID

        SqlHelper.ExecuteNonQuery(tran, CommandType.StoredProcedure, "NewSecurityProc", params)

    End Sub

    ''' <summary>
    ''' Calls Save_Sec_UserGroup on the caller's transaction to link one user to one group.
    ''' </summary>
    Public Shared Sub SaveUserGroup(tran As SqlTransaction, ByVal GroupID As Integer, ByVal UserID As Integer)

        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@GroupID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = GroupID

        params(1) = New SqlParameter("@UserID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID

        SqlHelper.ExecuteNonQuery(tran, CommandType.StoredProcedure, "Save_Sec_UserGroup", params)

    End Sub

    ''' <summary>
    ''' Calls Save_Sec_GroupPermission on the caller's transaction with a group, a function area and
    ''' an integer of combined permission bits.
    ''' </summary>
    Public Shared Sub SaveGroupPermission(tran As SqlTransaction, ByVal GroupID As Integer, ByVal FunctionID As Integer, ByVal PermissionBitWise As Integer)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@GroupID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = GroupID

        params(1) = New SqlParameter("@FunctionID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = FunctionID

        params(2) = New SqlParameter("@PermissionBitWise", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = PermissionBitWise

        SqlHelper.ExecuteNonQuery(tran, CommandType.StoredProcedure, "Save_Sec_GroupPermission", params)

    End Sub
    ''' <summary>
    ''' Reads only the first row of sharepointConfig and returns its ClientId decrypted by
    ''' EncryptUtils.DecryptString128Bit. Returns an empty string when there is no row or the value
    ''' is DBNull or empty.
    ''' </summary>
    Public Shared Function getMSClientId() As String

        Dim tbl As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ClientId from sharepointConfig")
        If tbl.Tables(0).Rows.Count > 0 Then
            Dim dr As DataRow = tbl.Tables(0).Rows(0)

            ' The DBNull test comes first so ToString is never called on a null value; an empty
            ' stored string is not passed to the decrypt call.
            If Not DBNull.Value.Equals(dr("ClientId")) AndAlso dr("ClientId").ToString.Length > 0 Then
                Return EncryptUtils.DecryptString128Bit(dr("ClientId").ToString)
            End If
        End If
        Return String.Empty
    End Function
    ''' <summary>
    ''' Mode get_user_by_email; returns the procedure's first table, which is empty when no user
    ''' matches.
    ''' </summary>
    Public Shared Function getUserByEmail(email As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Email", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = email

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "get_user_by_email"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)

    End Function
    ''' <summary>
    ''' Clears the refreshtoken column for one user with a direct update; userId is a Short, so ids
    ''' above 32767 cannot be passed.
    ''' </summary>
    Public Shared Sub DisonnectSSO(userId As Short)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@UserId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [User] set refreshtoken=null where userId=@UserId", params)

    End Sub
    ''' <summary>
    ''' Mode is_user_has_sso. Returns the hassso column of the first row, or False when the
    ''' procedure returns no rows.
    ''' </summary>
    Public Shared Function isUserHasSSO(userId As Short) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@UserId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userId

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "is_user_has_sso"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return CBool(ds.Tables(0).Rows(0)("hassso"))
        End If

        Return False
    End Function

    Public Shared Sub DeleteGroup(GroupID As Integer)
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@ID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = GroupID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE_GROUP"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params)

    End Sub

    ''' <summary>
    ''' Mode CLONE_GROUP copies the group under NewGroupName and returns no new id; name uniqueness
    ''' is not tested here, and isGroupExists can be called first.
    ''' </summary>
    Public Shared Sub CloneGroup(GroupID As Integer, NewGroupName As String)
        Dim params(2) As SqlParameter


        params(0) = New SqlParameter("@ID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = GroupID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "CLONE_GROUP"

        params(2) = New SqlParameter("@NewGroupName", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = NewGroupName

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params)

    End Sub
    Public Shared Sub RemoveUserGroup(GroupID As Integer, UserID As Integer)
        Dim params(2) As SqlParameter


        params(0) = New SqlParameter("@ID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = GroupID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "REMOVE_USER_GROUP"

        params(2) = New SqlParameter("@UserID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UserID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params)

    End Sub

    Public Shared Function AvailableUsersForGroup(GroupID As Long) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "SELECT_USER_GROUP"


        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = GroupID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    Public Shared Function AvailableGroupsForUser(UserID As Long) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "AVAILABLE_GROUP_USER"


        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    ''' <summary>
    ''' Mode FunctionAreas_List; queried on every call, with no caching.
    ''' </summary>
    Public Shared Function FunctionAreas() As DataTable
        Dim params(0) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "FunctionAreas_List"


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    ''' <summary>
    ''' Mode Permission_List goes through the procedure on every call, unlike the cached
    ''' PermissionList property.
    ''' </summary>
    Public Shared Function Permissions() As DataTable
        Dim params(0) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "Permission_List"


        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    Public Shared Function GroupPermission(GroupID As Long) As DataTable
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "" & "GroupPermission"


        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = GroupID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "NewSecurityProc", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns True only when a different group already has this name, because the group's own id
    ''' is excluded. Example: saving group 3 as "Sales" returns False if only group 3 has that name,
    ''' and True if group 8 has it too.
    ''' </summary>
    Public Shared Function isGroupExists(Name As String, ID As Integer) As Boolean
        Dim sql As String = "select 1 from Sec_Group where name=@name and id<>@id"
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@Name", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Name

        params(1) = New SqlParameter("@id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ID

        Dim Tabl As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, params).Tables(0)

        Return Tabl.Rows.Count > 0

    End Function

    Public Shared Sub InsertUser(tran As SqlTransaction, ByVal UserName As String, ByVal Password As String, ByVal FullName As String, ByVal Email As String, ByVal Mobile As String, ByVal AccountLocked As Boolean, ByVal IsAdministrator As Boolean, ByVal UpdatedBy As Integer, ByRef UserID As Integer, ByVal Position As String, ByVal Extension As String, ByVal Prefix As String, ByVal ssoemail As String)
        Dim params(13) As SqlParameter
        ' Add Parameters to SPROC
        params(0) = New SqlParameter("@UserName", SqlDbType.NVarChar, 100)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = UserName

        params(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 100)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Password

        params(2) = New SqlParameter("@FullName", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = FullName

        params(3) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Email

        params(4) = New SqlParameter("@Mobile", SqlDbType.NVarChar, 15)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Mobile

        params(5) = New SqlParameter("@AccountLocked", SqlDbType.Bit)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = AccountLocked

        params(6) = New SqlParameter("@IsAdministrator", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = IsAdministrator

        params(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = UpdatedBy

        params(8) = New SqlParameter("@UserID", SqlDbType.Int)
        params(8).Direction = ParameterDirection.InputOutput
        params(8).Value = UserID

        ' A size of -1 sends the parameter as nvarchar(max).
        params(9) = New SqlParameter("@SecurityPermissions", SqlDbType.NVarChar, -1)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = ""

        params(10) = New SqlParameter("@Position", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Position

        params(11) = New SqlParameter("@Extension", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Extension

        params(12) = New SqlParameter("@Prefix", SqlDbType.VarChar)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = Prefix

        params(13) = New SqlParameter("@ssoemail", SqlDbType.VarChar)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = ssoemail


        SqlHelper.ExecuteScalar(tran, CommandType.StoredProcedure, "User_Insert", params)
        ' CInt reads the output value the procedure wrote back into @UserID.
        UserID = CInt(params(8).Value)

    End Sub
    ''' <summary>
    ''' Sends the same fields as InsertUser, but UserID is input only and SecurityPermissions comes
    ''' from the caller. Runs on the caller's transaction.
    ''' </summary>
    Public Shared Sub UpdateUser(tran As SqlTransaction, ByVal UserID As Integer, ByVal UserName As String, ByVal Password As String, ByVal FullName As String, ByVal Email As String, ByVal Mobile As String, ByVal AccountLocked As Boolean, ByVal IsAdministrator As Boolean, ByVal UpdatedBy As Integer, ByVal Position As String, ByVal Extension As String, ByVal Prefix As String, ByVal SecurityPermissions As String, ByVal ssoemail As String)
        Dim params(13) As SqlParameter

        ' Add Parameters to SPROC
        params(0) = New SqlParameter("@UserID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = UserID

        params(1) = New SqlParameter("@UserName", SqlDbType.NVarChar, 100)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserName

        params(2) = New SqlParameter("@Password", SqlDbType.NVarChar, 100)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Password

        params(3) = New SqlParameter("@FullName", SqlDbType.NVarChar, 100)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = FullName

        params(4) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Email

        params(5) = New SqlParameter("@Mobile", SqlDbType.NVarChar, 15)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Mobile

        params(6) = New SqlParameter("@AccountLocked", SqlDbType.Bit)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = AccountLocked

        params(7) = New SqlParameter("@IsAdministrator", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = IsAdministrator

        params(8) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = UpdatedBy

        params(9) = New SqlParameter("@SecurityPermissions", SqlDbType.NVarChar, -1)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = SecurityPermissions

        params(10) = New SqlParameter("@Position", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Position

        params(11) = New SqlParameter("@Extension", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Extension

        params(12) = New SqlParameter("@Prefix", SqlDbType.VarChar)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = Prefix

        params(13) = New SqlParameter("@ssoemail", SqlDbType.VarChar)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = ssoemail


        ' The scalar result is discarded; nothing comes back to the caller.
        SqlHelper.ExecuteScalar(tran, CommandType.StoredProcedure, "User_Update", params)


    End Sub

End Class
End Namespace
