' Reads and updates job-allocation queue records through stored procedures. MasterQueue creates a
' master queue row, fetches one back by id and marks it done. JobAllocateQueue lists a user's
' pending items and moves a single item to busy or done. Every call except creation goes to
' spJobAllocateQueue, and an @mode string chooses the action, so each mode literal here must be
' one that procedure handles. Neither class keeps state: every method builds its own parameters
' and passes the shared ConnectionString to SqlHelper.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic


Namespace DAL
Public Class MasterQueue

    ''' <summary>
    ''' Inserts through save_MasterQueue and returns the "id" column of the first row of the first
    ''' result table. If the procedure returns no row, Rows(0) throws instead of returning a value.
    ''' userId is a Long but is bound as Int, so values outside the Int32 range fail when the
    ''' command runs.
    ''' </summary>
    Public Shared Function createMasterQueue(userId As Long, JobCount As Integer, QueueType As Integer) As Long

        Dim param(2) As SqlParameter
        param(0) = New SqlParameter("@JobCount", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = JobCount
        param(1) = New SqlParameter("@QueueType", SqlDbType.SmallInt)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = QueueType
        param(2) = New SqlParameter("@userId", SqlDbType.Int)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = userId

        Dim dt As DataTable = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                    "save_MasterQueue", param).Tables(0)

        createMasterQueue = CLng(dt.Rows(0)("id"))
    End Function
    ''' <summary>
    ''' Returns the first row of the GetMasterQueue result, or Nothing when no row matches, so
    ''' callers must test for Nothing before reading columns.
    ''' </summary>
    Public Shared Function getMasterQueue(MasterQueueId As Long) As DataRow

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = MasterQueueId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "GetMasterQueue"

        Dim dt As DataTable = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                 "spJobAllocateQueue", param).Tables(0)
        If dt.Rows.Count > 0 Then
            getMasterQueue = dt.Rows(0)
        Else
            getMasterQueue = Nothing
        End If

    End Function
    ''' <summary>
    ''' Sends mode doneMasterQueue for the given id and reads no result back.
    ''' </summary>
    Public Shared Sub masterQueueDone(MasterQueueId As Long)

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = MasterQueueId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "doneMasterQueue"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobAllocateQueue", param)

    End Sub

End Class

Public Class JobAllocateQueue


    ''' <summary>
    ''' Returns the first result table for mode pending_user, which holds the queue rows the
    ''' procedure selects for this user.
    ''' </summary>
    Public Shared Function getUserQueue(userId As Long) As DataTable

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@userId", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = userId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "pending_user"

        getUserQueue = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                 "spJobAllocateQueue", param).Tables(0)

    End Function
    ''' <summary>
    ''' Marks one queue item busy. The Long id is bound as a 4-byte Int, so ids above Int32.MaxValue
    ''' fail at execution.
    ''' </summary>
    Public Shared Sub BusyMode(taslId As Long)

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "busy"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobAllocateQueue", param)

    End Sub
    ''' <summary>
    ''' Same call shape as BusyMode with mode done, so both must pass ids of the same kind.
    ''' </summary>
    Public Shared Sub DoneMode(taslId As Long)

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "done"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobAllocateQueue", param)

    End Sub
End Class
End Namespace
