' Wraps the stored procedures that manage worker types and the per-machine quantities of each
' worker type, calling them through SqlHelper with Utils.ConnectionString. Most methods call
' spWorkerType or spAssetWorkerTypes and choose the action with an @mode string. Saving a worker
' type instead calls Save_WorkerTypes, which takes no @mode. Each method builds its own parameter
' array and keeps no fields, so calls share no state beyond the database.
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class WorkerTypes
    ''' <summary>
    ''' Returns only the first result set from the "list" mode. Indexing Tables(0) throws if the
    ''' procedure returns no result set at all.
    ''' </summary>
    Public Shared Function getWorkerTypes() As DataTable
        Dim param(0) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "list"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkerType", param).Tables(0)
    End Function

    ''' <summary>
    ''' The Integer ID is sent as a BigInt. Only the first matching row is returned.
    ''' </summary>
    Public Shared Function getByID(ID As Integer) As DataRow
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = ID
        param(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "byid"
        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkerType", param)
        ' Checks the row count before indexing, so an unknown ID returns Nothing instead of
        ' throwing, and callers must test for Nothing.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The arguments come in the order displayOrder, then id, which is the reverse of the parameter
    ''' array. Swapping them at a call site still compiles for small values and silently writes the
    ''' wrong row.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim param(2) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = id
        param(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = displayOrder
        param(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = "change_ord"
        ' ExecuteNonQuery's affected-row count is discarded, so callers get no sign of whether any
        ' row changed.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkerType", param)
    End Sub
    ''' <summary>
    ''' Sends only the id and the "delete" mode. Whatever the procedure does to related asset rows
    ''' is decided in the database.
    ''' </summary>
    Public Shared Sub Delete(id As Long)
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = id
        param(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "delete"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spWorkerType", param)
    End Sub

    ''' <summary>
    ''' Returns the "id" column of the first row the procedure sends back. The Object is converted
    ''' to Long on return, so a DBNull id would fail at that conversion.
    ''' </summary>
    Public Shared Function Save(Id As Long, Name As String, DisplayOrder As Integer, color As Integer, UpdatedBy As Integer) As Long
        Dim param(4) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = Id
        param(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = Name
        param(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = DisplayOrder
        param(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        param(3).Direction = ParameterDirection.Input
        param(3).Value = UpdatedBy
        param(4) = New SqlClient.SqlParameter("@color", SqlDbType.Int)
        param(4).Direction = ParameterDirection.Input
        param(4).Value = color
        ' Unlike getByID, there is no row-count check here. If the procedure returns an empty
        ' result set, Rows(0) throws instead of returning an id.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_WorkerTypes", param).Tables(0).Rows(0)("id")
    End Function

    ''' <summary>
    ''' Lists the worker-type rows recorded for one machine, using the "list" mode of the asset
    ''' procedure rather than the one in spWorkerType.
    ''' </summary>
    Public Shared Function getAssetWorkerTypes(MachineID As Long) As DataTable
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = MachineID
        param(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "list"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetWorkerTypes", param).Tables(0)
    End Function
    ''' <summary>
    ''' Sends only MachineID with the "reset" mode, so whatever the procedure resets applies to that
    ''' whole machine rather than to one worker type.
    ''' </summary>
    Public Shared Sub ResetAssetWorkerTypes(MachineID As Long)
        Dim param(1) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = MachineID
        param(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "reset"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetWorkerTypes", param)
    End Sub
    ''' <summary>
    ''' Stores one worker type and its quantity for a machine with the "save" mode. Each call
    ''' handles a single WorkerTypeID, so several types need one call each.
    ''' </summary>
    Public Shared Sub SaveAssetWorkerType(MachineID As Long, WorkerTypeID As Integer, Qty As Integer)
        Dim param(3) As SqlClient.SqlParameter
        param(0) = New SqlClient.SqlParameter("@MachineID", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = MachineID
        param(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "save"
        param(2) = New SqlClient.SqlParameter("@WorkerTypeID", SqlDbType.Int)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = WorkerTypeID
        param(3) = New SqlClient.SqlParameter("@Qty", SqlDbType.Int)
        param(3).Direction = ParameterDirection.Input
        param(3).Value = Qty
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetWorkerTypes", param)
    End Sub
End Class
End Namespace
