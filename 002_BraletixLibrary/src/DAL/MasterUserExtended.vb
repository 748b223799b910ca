Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class MasterUserExtended
        ''' <summary>
        ''' Looks up a row in the [users] table through the connection passed in, matching user name
        ''' and password exactly, and builds a User from it; returns Nothing when no row matches.
        ''' </summary>
        Public Overloads Shared Function Login(ByVal UserName As String, ByVal Password As String, MasterDBCnn As BraletixConnection) As User
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@userName", SqlDbType.VarChar, 100)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = UserName
            params(1) = New SqlParameter("@password", SqlDbType.VarChar, 100)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Password
            ' User(DataRow) reads UserID or else Id, and FullName or else Name, so rows from this
            ' table may use either naming.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(MasterDBCnn.ConnectionString, CommandType.Text, "select * from [users] Where Username=@Username AND Password=@Password ", params)
            ' Only the first row is used if several match.
            If ds.Tables(0).Rows.Count > 0 Then
                Return New User(ds.Tables(0).Rows(0))
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Runs procUsers in its "BrowseConnection" mode for the given user against the passed
        ''' connection and returns the procedure's first result table unchanged.
        ''' </summary>
        Public Overloads Shared Function getClientIds(ByVal userId As Integer, MasterDBCnn As BraletixConnection) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userId
            params(1) = New SqlParameter("@mode", SqlDbType.VarChar, 100)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "BrowseConnection"
            Return SqlHelper.ExecuteDataset(MasterDBCnn.ConnectionString, CommandType.StoredProcedure, "procUsers", params).Tables(0)
        End Function
    End Class
End Namespace
