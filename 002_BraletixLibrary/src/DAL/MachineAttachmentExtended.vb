' Adds MachineAttachment queries keyed by a single machine or attachment ID, plus bulk deletes and
' a check on removing a link. Each method builds its parameters and runs one stored procedure
' through SqlHelper on the shared connection string. It then returns a DataSet, a list of
' MachineAttachment objects, a Boolean or a DataLayerResult. Failures are logged and turned into
' Nothing or StoredProcFailure, except in MachineAttachment_CanRemoveLink, which rethrows.
Option Strict On
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class MachineAttachmentExtended

    ''' <summary>
    ''' Removes every link for one attachment in a single call. The result is Success whenever no
    ''' exception occurs, however many rows the procedure removed.
    ''' </summary>
    Public Shared Function DeleteAllMachineAttachment(AttachmentID As Int32) As DataLayerResult

        Dim paramArr(0) As SqlParameter
        paramArr(0) = New SqlParameter("@AttachmentID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = AttachmentID

        Try

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_DeleteAll", paramArr)

            Return DataLayerResult.Success

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

            Return DataLayerResult.StoredProcFailure

        End Try

    End Function
    ''' <summary>
    ''' Takes Long IDs and sends them as BigInt, unlike the Int32 IDs used elsewhere. It reads the
    ''' allow column from the first row of the first table. An empty result throws when Rows(0) is
    ''' indexed, and a null allow makes CBool throw. Both errors reach the caller because the catch
    ''' rethrows instead of logging.
    ''' </summary>
    Public Shared Function MachineAttachment_CanRemoveLink(ByVal AttachmentID As Long, ByVal MachineID As Long) As Boolean
      Dim dr As DataRow

      Dim catValues(1) As SqlParameter
      catValues(0) = New SqlParameter("@machineid", SqlDbType.BigInt)
      catValues(0).Direction = ParameterDirection.Input
      catValues(0).Value = MachineID
      catValues(1) = New SqlParameter("@attachmentid", SqlDbType.BigInt)
      catValues(1).Direction = ParameterDirection.Input
      catValues(1).Value = AttachmentID
      Try
        dr = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_CanRemoveLink", catValues).Tables(0).Rows(0)
        Return CBool(dr("allow"))

      Catch ex As Exception
        Throw ex
      End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as DeleteAllMachineAttachment but is keyed by machine, so it
    ''' removes every attachment link of that machine.
    ''' </summary>
    Public Shared Function DeleteAllMachineAttachmentByMachineID(MachineID As Int32) As DataLayerResult

      Dim paramArr(0) As SqlParameter
      paramArr(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineID

        Try

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_DeleteAll_ByMachineID", paramArr)

            Return DataLayerResult.Success

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

            Return DataLayerResult.StoredProcFailure

        End Try

    End Function

    ''' <summary>
    ''' Returns the raw DataSet of links for one attachment, or Nothing after a logged failure.
    ''' </summary>
    Public Shared Function SelectAllMachineByAttachmentID(AttachmentID As Int32) As DataSet

        Dim paramArr(0) As SqlParameter
        paramArr(0) = New SqlParameter("@AttachmentID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = AttachmentID

        Try

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll_ByAttachmentID", paramArr)

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function


    Public Shared Function SelectAllAttachmentsByMachineID(MachineID As Int32) As DataSet
        Dim paramArr(0) As SqlParameter

        paramArr(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineID
        Try

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll_ByMachineID", paramArr)

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Converts the by-machine DataSet into objects. It returns Nothing both when the query failed
    ''' and when it found no rows, never an empty list, unlike SelectAllAsListMachineAttachment. A
    ''' row the DataRow constructor cannot convert throws out of this method, which has no catch.
    ''' </summary>
    Public Shared Function SelectAllAttachmentsByMachineIDAsList(machineID As Int32) As List(Of MachineAttachment)
        Dim ds = MachineAttachmentExtended.SelectAllAttachmentsByMachineID(machineID)
        Dim returnValue As New List(Of MachineAttachment)
        If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim ma = New MachineAttachment(dr)
                returnValue.Add(ma)
            Next
            Return returnValue
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Uses a different procedure from SelectAllAttachmentsByMachineID, and hands its result set
    ''' back as returned, or Nothing after a logged failure.
    ''' </summary>
    Public Shared Function SelectAllMachineByMachineIDWithName(MachineID As Int32) As DataSet

        Dim paramArr(0) As SqlParameter
        paramArr(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineID

        Try

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll_ByMachineIDWithName", paramArr)

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends both IDs as Int inputs and returns the resulting DataSet, or Nothing after a logged
    ''' failure.
    ''' </summary>
    Public Shared Function SelectAllMachineByMachineIDWithNameAndCost(MachineID As Int32, CustomerID As Int32) As DataSet
        Dim paramArr(1) As SqlParameter
        paramArr(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineID

        paramArr(1) = New SqlParameter("@CustomerID", SqlDbType.Int)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = CustomerID

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll_ByMachineIDWithNameAndCost", paramArr)
        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
End Class
End Namespace
