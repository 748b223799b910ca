' Reads, saves and deletes operator invite file records through stored procedures, using SqlHelper
' with the shared Utils connection string for every call. Listing, lookup by id and deletion go
' through spOperatorInviteFile, with an @mode value choosing the action. Saving uses the separate
' Save_OperatorInviteFile procedure and hands the stored id back through a ByRef argument. The
' class holds no fields, so its methods can be called in any order.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL

Namespace DAL

Public Class OperatorInviteFile

#Region " Methods "

    Public Shared Function getFiles() As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "list"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOperatorInviteFile", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first row of the first result table, or Nothing when no row matches, so callers
    ''' must test for Nothing before reading columns. The Integer ID widens into the BigInt
    ''' parameter.
    ''' </summary>
    Public Shared Function getByID(ByVal ID As Integer) As DataRow
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "by_id"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOperatorInviteFile", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Id is ByRef: on return it holds the id column of the first row the save procedure returns,
    ''' replacing the caller's value. The result is True on every path that finishes, and an empty
    ''' result fails at Rows(0) as an exception rather than returning False.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, ByVal Name As String, ByVal TemplateContent As Byte(), ByVal Template As String) As Boolean

        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@Name", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name

        params(2) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
        params(2).Direction = ParameterDirection.Input
        ' SqlClient treats a parameter whose Value is Nothing as not supplied, so a missing array
        ' is sent explicitly as DBNull to reach the procedure as NULL.
        If TemplateContent Is Nothing Then
            params(2).Value = DBNull.Value
        Else
            params(2).Value = TemplateContent
        End If

        params(3) = New SqlParameter("@Template", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Template

        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_OperatorInviteFile", params)
        Id = CType(ds.Tables(0).Rows(0).Item("id"), Long)

        Return True

    End Function

    ''' <summary>
    ''' Returns True whenever the procedure call completes, and database errors propagate as
    ''' exceptions instead of a False result.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spOperatorInviteFile", params)

        Return True

    End Function

#End Region

End Class

End Namespace
