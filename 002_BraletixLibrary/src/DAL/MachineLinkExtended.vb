' Wraps two stored procedures keyed by a machine ID: one reads every link row for that machine
' into a DataSet, and the other deletes them all. Neither method lets an exception escape.
' Failures go to the error log, so callers must check for Nothing or for a StoredProcFailure
' result.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class MachineLinkExtended
    Public Shared Function SelectAllMachineLinksByMachineID(ByVal MachineID As Integer) As DataSet
        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = MachineID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_SelectAll_ByMachineID", parameters)

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        ' This line is reached only after a logged failure, so Nothing means the query threw.
        Return Nothing
    End Function
    Public Shared Function DeleteAllMachineLink(ByVal MachineID As Integer) As DataLayerResult

        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = MachineID

        Try
            ' ExecuteScalar is used only to run the procedure, and its return value is ignored.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineLink_DeleteAll", parameters)


            Return DataLayerResult.Success
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)

            Return DataLayerResult.StoredProcFailure
        End Try

    End Function
End Class
End Namespace
