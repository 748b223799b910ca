Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
    ''' <summary>
    ''' Shared queries around users that do not return whole User records, plus the PermissionItem
    ''' value type and login helpers; every query runs on Utils.ConnectionString.
    ''' </summary>
    Public Class UserExtended
        ''' <summary>
        ''' Pairs a permission id with its display name; ToString returns the name, so text display
        ''' shows it, while equality and hashing use the id alone.
        ''' </summary>
        Public Class PermissionItem
            Implements IEquatable(Of PermissionItem)


            Private _permissionID As String
            Private _permissionName As String
            Public Sub New(ByVal id As String, ByVal permissionName As String)
                _permissionID = id
                _permissionName = permissionName
            End Sub

            Public Overrides Function ToString() As String
                Return _permissionName
            End Function

            Public ReadOnly Property PermissionID() As String
                Get
                    Return _permissionID
                End Get
            End Property
            Public ReadOnly Property PermissionName() As String
                Get
                    Return _permissionName
                End Get
            End Property

            ''' <summary>
            ''' Hashing only the id keeps hash codes consistent with Equals between items, so items
            ''' can serve as dictionary or set keys.
            ''' </summary>
            Public Overrides Function GetHashCode() As Integer
                Return _permissionID.GetHashCode()
            End Function
            ''' <summary>
            ''' Besides another PermissionItem, a plain String is accepted and compared with the id,
            ''' so an item with id "12" equals "12". Anything else, including Nothing, yields False
            ''' via Equals1.
            ''' </summary>
            Public Overrides Function Equals(ByVal obj As Object) As Boolean
                Dim msg As String = TryCast(obj, String)
                If msg IsNot Nothing Then
                    Return Me.PermissionID = msg
                End If
                Return Equals1(TryCast(obj, PermissionItem))
            End Function
            ''' <summary>
            ''' Typed equality used by generic collections such as List.Contains; like GetHashCode
            ''' it compares ids only.
            ''' </summary>
            Public Function Equals1(ByVal obj As PermissionItem) As Boolean Implements IEquatable(Of PermissionItem).Equals
                Return obj IsNot Nothing AndAlso obj.PermissionID = Me.PermissionID
            End Function
        End Class
        ''' <summary>
        ''' Reports whether Bookings_SelectAll_ByUserID returns any row for the user. The string id
        ''' is bound to a BigInt parameter, so it must hold a number convertible at execution. No
        ''' DataSet, no table or no rows give False; any exception is logged and answered with True.
        ''' </summary>
        Public Shared Function IsBookingsOwner(ByVal userId As String) As Boolean
            Dim result As Boolean = False
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@UserId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userId
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Bookings_SelectAll_ByUserID", params)
                If ds Is Nothing Then Return False
                If ds.Tables.Count < 1 Then Return False
                If ds.Tables(0).Rows.Count < 1 Then
                    result = False
                Else
                    result = True
                End If
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return True
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Runs spExplainAudit for one row of the named table and returns its first result table
        ''' typed as Object, or Nothing when the procedure yields no table; callers must cast.
        ''' </summary>
        Public Shared Function getAudit(ByVal tableName As String, RowId As Long) As Object
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@RowId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = RowId
            params(1) = New SqlParameter("@TableName", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = tableName
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spExplainAudit", params)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Executes User_CanDelete and returns no value, so a caller sees only whether an exception
        ''' escapes; any exception from the call is rethrown.
        ''' </summary>
        Public Overloads Shared Sub CheckCanDeleteTheUser(ByVal userId As String)
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@UserId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userId
            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "User_CanDelete", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Returns the user's Mobile trimmed, or an empty string when no row matches or the value
        ''' is null.
        ''' </summary>
        Public Overloads Shared Function getPhone(ByVal userId As Long) As String
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@UserID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userId
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select Mobile from [User] where UserID=@UserID", params)
            If ds.Tables(0).Rows.Count > 0 AndAlso (Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("Mobile"))) Then
                Return ds.Tables(0).Rows(0)("Mobile").ToString().Trim()
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' Same pattern for FullName: trimmed text, or empty when the row is missing or the value
        ''' null.
        ''' </summary>
        Public Overloads Shared Function getFullName(ByVal userId As Long) As String
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@UserID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userId
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select Fullname from [User] where UserID=@UserID", params)
            If ds.Tables(0).Rows.Count > 0 AndAlso (Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("Fullname"))) Then
                Return ds.Tables(0).Rows(0)("Fullname").ToString().Trim()
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' Checks credentials with User_Select_By_UsernameAndPassword and builds a User from the
        ''' first row, or Nothing when none match; unlike UserLoginWeb it does not catch exceptions.
        ''' </summary>
        Public Shared Function Login(ByVal UserName As String, ByVal Password As String) As User
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@UserName", SqlDbType.VarChar, 100)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserName
            _params(1) = New SqlParameter("@Password", SqlDbType.VarChar, 100)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = Password
            Dim _ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "User_Select_By_UsernameAndPassword", _params)
            If _ds.Tables(0).Rows.Count > 0 Then
                Return (New User(_ds.Tables(0).Rows(0)))
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Instance method, unlike the others, so it needs a UserExtended object. It runs the same
        ''' procedure as Login but returns the whole DataSet when at least one row exists; an empty
        ''' result or any exception, which is logged, gives Nothing.
        ''' </summary>
        Public Function UserLoginWeb(ByVal UserName As String, ByVal Password As String) As DataSet
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@UserName", SqlDbType.VarChar, 100)
            _params(0).Direction = ParameterDirection.Input
            _params(0).Value = UserName
            _params(1) = New SqlParameter("@Password", SqlDbType.VarChar, 100)
            _params(1).Direction = ParameterDirection.Input
            _params(1).Value = Password
            Try
                Dim _ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "User_Select_By_UsernameAndPassword", _params)
                If _ds Is Nothing Then Return Nothing
                If _ds.Tables.Count < 1 Then Return Nothing
                If _ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return _ds
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
