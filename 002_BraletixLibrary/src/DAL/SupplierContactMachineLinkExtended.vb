' Reads and writes the links between supplier contacts and machines. Each shared member builds its
' own SqlParameter array and runs one command through SqlHelper on the library connection string,
' so no state is kept between calls. Two members check whether a contact and machine pair is
' linked: one uses an inline select and the other a stored procedure that reports errors as False.
' The remaining members list a contact's assets, fetch links by machine or by machine and
' supplier, and save a contact's selected machines.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Imports System.Data


Namespace DAL
Public Class SupplierContactMachineLinkExtended
    ''' <summary>
    ''' Both IDs must fit in a 32-bit integer, because the parameters are typed Int even though the
    ''' arguments are Long.
    ''' </summary>
    Public Shared Function isOperated(SupplierContactID As Long, MachineId As Long) As Boolean
        Dim pc(1) As SqlParameter

        pc(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        pc(0).Direction = ParameterDirection.Input
        pc(0).Value = SupplierContactID

        pc(1) = New SqlParameter("@MachineId", SqlDbType.Int)
        pc(1).Direction = ParameterDirection.Input
        pc(1).Value = MachineId

        Dim dsTemp As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, Data.CommandType.Text, "select 1 from SupplierContactMachineLink where SupplierContactID=@SupplierContactID and MachineID=@MachineID", pc)

        ' Each matching link yields one row of the constant 1. Any row count above zero means
        ' linked, so duplicate links still give True and no match gives False.
        Return dsTemp.Tables(0).Rows.Count > 0
    End Function

    Public Shared Function getAssetsOpertated(SupplierContactID As Integer, Optional showAllMachine As Boolean = False) As DataTable
        Dim pc(1) As SqlParameter

        pc(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        pc(0).Direction = ParameterDirection.Input
        pc(0).Value = SupplierContactID

        ' The flag only chooses the @mode text sent to the procedure: "all" when True and
        ' "selected" otherwise, which is the default.
        If showAllMachine Then
            pc(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            pc(1).Direction = ParameterDirection.Input
            pc(1).Value = "all"

        Else

            pc(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            pc(1).Direction = ParameterDirection.Input
            pc(1).Value = "selected"

        End If


        ' Only the first table of the procedure's result set is returned. Any further tables are
        ' dropped.
        getAssetsOpertated = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_SelectBySupplierContactID", pc).Tables(0)
    End Function

    Public Shared Sub SupplierContactMachineLink_save(SupplierContactID As Integer, selectedMachineIds As String)
        Dim sParams() As SqlParameter = New SqlParameter(1) {}

        sParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = SupplierContactID

        sParams(1) = New SqlParameter("@selectedMachineIds", SqlDbType.VarChar)
        sParams(1).Direction = ParameterDirection.Input
        ' All selected machine IDs travel as one VarChar value, so the caller must supply them
        ' already joined in the form the procedure expects.
        sParams(1).Value = selectedMachineIds

        ' The scalar result is ignored. Nothing is caught here, so any database error reaches the
        ' caller.
        SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_save", sParams)

    End Sub

    Public Shared Function CheckBySupplierContactIDAndMachineIDFromList(SupplierContactID As Integer, MachineID As Integer) As Boolean
        Dim Param(1) As SqlParameter
        Param(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        Param(0).Direction = ParameterDirection.Input
        Param(0).Value = SupplierContactID

        Param(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        Param(1).Direction = ParameterDirection.Input
        Param(1).Value = MachineID

        Try
            Dim Output As Object
            Output = SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_CheckBySupplierContactIDAndMachineID", Param)

            ' CInt of Nothing is 0, so a procedure that returns no row yields False. A DBNull
            ' value makes CInt throw, and the Catch below turns that into False as well.
            If CInt(Output) > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' The error is logged and reported as not linked, so callers cannot tell a failure
            ' from a missing link.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when there is no DataSet, no table, or an empty first table. Any exception is
    ''' logged and passed on to the caller. Callers must test for Nothing, not for a row
    ''' count.
    ''' </summary>
    Public Shared Function SelectSupplierContactMachineLink_ByMachineID(MachineID As Integer) As DataSet
        Dim Param(0) As SqlParameter
        Param(0) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        Param(0).Direction = ParameterDirection.Input
        Param(0).Value = MachineID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContactMachineLink_SelectByMachineID", Param)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw
        End Try

        Return Nothing
    End Function

    Public Shared Function SelectSupplierContactMachineLink_ByMachineIDSupplierID(MachineID As Integer, SupplierID As Integer) As DataSet
        Dim Param(1) As SqlParameter
        Param(0) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        Param(0).Direction = ParameterDirection.Input
        Param(0).Value = MachineID

        Param(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        Param(1).Direction = ParameterDirection.Input
        Param(1).Value = SupplierID

        ' Unlike the by-machine lookup, this returns the DataSet unchecked and unlogged. Callers
        ' must test the tables and rows themselves.
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, Data.CommandType.StoredProcedure, "SupplierContactMachineLink_SelectByMachineIDSupplierID", Param)

    End Function

End Class

End Namespace
