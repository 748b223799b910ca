Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class ModelExtended
    ''' <summary>
    ''' The table is assigned to the function name, which VB returns when the function ends. Only
    ''' the first result set of "makelist" mode is kept.
    ''' </summary>
    Public Shared Function getMakeList(makeid As Integer) As DataTable
        ' pc(1) declares two elements, at indexes 0 and 1, for @mode and @id.
        Dim pc(1) As SqlParameter

        pc(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        pc(0).Direction = ParameterDirection.Input
        pc(0).Value = "makelist"

        pc(1) = New SqlParameter("@id", SqlDbType.Int)
        pc(1).Direction = ParameterDirection.Input
        pc(1).Value = makeid

        getMakeList = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "spMakeModel", pc).Tables(0)
    End Function

    ''' <summary>
    ''' Uses the same spMakeModel procedure in "delete_make" mode. Any SQL error propagates to the
    ''' caller.
    ''' </summary>
    Public Shared Sub delete_make(makeid As Integer)
        Dim pc(1) As SqlParameter

        pc(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        pc(0).Direction = ParameterDirection.Input
        pc(0).Value = "delete_make"

        pc(1) = New SqlParameter("@id", SqlDbType.Int)
        pc(1).Direction = ParameterDirection.Input
        pc(1).Value = makeid
        ' The affected-row count from ExecuteNonQuery is discarded, so the caller cannot tell
        ' whether any make was deleted.
        SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "spMakeModel", pc)

    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty result. Any SQL error propagates to the caller.
    ''' </summary>
    Public Shared Function SelectAllModel_By_MakeID(ByVal MakeID As Integer) As DataSet

        Dim sParams(0) As SqlParameter

        ' Size 4 is the byte width of a SQL int.
        sParams(0) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = MakeID


        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "Model_SelectAll_By_MakeID", sParams)

        ' The checks run in order, so Tables(0) is indexed only after a table is known to exist.
        ' Without the count test, a result with no tables would throw.
        If ds Is Nothing Then
            Return Nothing
        End If

        If ds.Tables.Count < 1 Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count < 1 Then
            Return Nothing
        End If

        ' Once the first table has rows, the full DataSet is returned, including any further
        ' tables.
        Return ds
    End Function

    ''' <summary>
    ''' Runs through ExecuteScalar, but the returned value is ignored.
    ''' </summary>
    Public Shared Sub DeleteAllModels_By_MakeID(ByVal MakeID As Integer)

        Dim sParams(0) As SqlParameter

        sParams(0) = New SqlParameter("@MakeID", SqlDbType.Int, 4)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = MakeID

        ' The delete is done by the procedure itself. ExecuteScalar still runs the whole command,
        ' even though only a first value would be read.
        SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "Model_Delete_By_MakeID", sParams)
    End Sub

End Class

End Namespace
