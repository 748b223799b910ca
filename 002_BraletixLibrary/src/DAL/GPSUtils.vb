' Keeps Navman session details in the NavmanConfig table. Navman_SaveLastLogin stores a session ID
' and an owner ID through the Save_NavmanConfig procedure, Navman_getLastLogon returns the first
' stored row or Nothing, and Navman_LogOut deletes every row. None of these methods catch errors,
' so database failures reach the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL

    Public Class GPSUtils

        Public Shared Function Navman_getLastLogon() As DataRow

            Dim sql As String = "select * from NavmanConfig"

            Dim RecordSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql)

            ' If several rows exist, only the first is returned, in whatever order the query
            ' yields.
            If RecordSet.Tables(0).Rows.Count > 0 Then
                Return RecordSet.Tables(0).Rows(0)
            Else
                Return Nothing
            End If

        End Function

        Public Shared Sub Navman_SaveLastLogin(sessionId As String, ownerid As String)

            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@SessionId", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = sessionId

            Params(1) = New SqlParameter("@OwnerId", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = ownerid

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Save_NavmanConfig", Params)

        End Sub

        Public Shared Sub Navman_LogOut()
            ' With every row removed, Navman_getLastLogon returns Nothing until the next save.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from NavmanConfig")
        End Sub

    End Class

End Namespace
