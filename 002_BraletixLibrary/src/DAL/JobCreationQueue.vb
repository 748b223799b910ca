Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic

Namespace DAL
Public Class JobCreationQueue

    ''' <summary>
    ''' Update progress for JobCreationQueue
    ''' </summary>
    Public Shared Sub UpdateProgress(TaskId As Long, ExtendFromDate As Date)

        ' param(2) gives three slots, indexes 0 to 2, one for each parameter filled below.
        Dim param(2) As SqlParameter
        param(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = TaskId
        param(1) = New SqlParameter("@ExtendFromDate", SqlDbType.DateTime)
        param(1).Direction = ParameterDirection.Input
        ' .Date drops the time of day, so 14:30 on a given day is stored as 00:00 that same day.
        param(1).Value = ExtendFromDate.Date
        ' @mode picks the action; this one updates the extend-from date of the entry whose Id is
        ' given.
        param(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = "update_ExtendFromDate"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure,
                                  "spJobCreationQueue", param)

    End Sub
    ''' <summary>
    ''' Returns this user's queue entries for mode "pending_user".
    ''' </summary>
    Public Shared Function getUserQueue(userId As Long) As DataTable

        Dim param(1) As SqlParameter
        ' userId is a Long but goes out as a 4-byte Int, so it must fit the 32-bit integer range.
        param(0) = New SqlParameter("@userId", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = userId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "pending_user"

        ' Only the first result set the procedure returns is kept.
        getUserQueue = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                 "spJobCreationQueue", param).Tables(0)

    End Function
    ''' <summary>
    ''' Marks the given queue entry as busy. DoneMode makes the same call with mode "done".
    ''' </summary>
    Public Shared Sub BusyMode(taslId As Long)

        Dim param(1) As SqlParameter
        ' The Id goes out as a 4-byte Int here, while UpdateProgress sends it as BigInt.
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "busy"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobCreationQueue", param)

    End Sub
    Public Shared Sub DoneMode(taslId As Long)

        Dim param(1) As SqlParameter
        ' The same 32-bit range rule as in BusyMode applies to the Id here.
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "done"

        ' The rows-affected count that ExecuteNonQuery returns is discarded.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobCreationQueue", param)

    End Sub
End Class
End Namespace
