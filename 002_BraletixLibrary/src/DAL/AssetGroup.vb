' Reads and writes asset groups, their display order and their links to machines in SQL Server
' through the Data Application Block's SqlHelper, using the shared ConnectionString. The list
' queries return DataTables, and getByID returns a single DataRow or Nothing. Delete removes a
' group's machine links before the group itself. Save passes every field, plus the link list as
' one string, to the Save_AssetGroup stored procedure and reads the resulting ID back into its
' ByRef argument.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Public Class AssetGroup
        Public Shared Function getMachineLinks(ID As Long) As DataTable
            ' Joins each link row to Machine to get the machine name, so the result has one row
            ' per machine linked to group ID, ordered by the machine's own DisplayOrder.
            Dim sql As String = "select v.MachineID, v1.MachineName from AssetGroupLink v Inner join Machine v1 on v.MachineID = v1.MachineID where v.AssetGroupID=" & ID.ToString
            sql = sql & " order by v1.DisplayOrder "
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql)
            Return ds.Tables(0)
        End Function
        Public Shared Function getAssetGroups(Optional ID As Long = 0) As DataTable
            ' Every row gets an extra bit column named changed that is always 0 (false). An ID of
            ' 0 or less returns all groups, and a positive ID returns at most that one group.
            Dim sql As String = "select * , cast(0 as bit) as changed from AssetGroup order by displayOrder"
            If ID > 0 Then sql = "select * , cast(0 as bit) as changed from AssetGroup Where AssetGroupID=" & ID.ToString & " order by displayOrder"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql)
            Return ds.Tables(0)
        End Function

        Public Shared Function getByID(AssetGroupID As Integer) As DataRow
            Dim args(0) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@AssetGroupID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AssetGroupID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from AssetGroup where AssetGroupID=@AssetGroupID", args)
            ' Returns Nothing when no row matches, so callers must check for Nothing before
            ' reading columns.
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Sets displayOrder for one group. The affected-row count is discarded, so an unknown
        ''' AssetGroupID changes nothing and raises no error.
        ''' </summary>
        Public Shared Sub UpdateOrd(displayOrder As Integer, AssetGroupID As Long)
            Dim args(1) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@AssetGroupID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AssetGroupID

            args(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = displayOrder

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update AssetGroup set displayOrder=@displayOrder where AssetGroupID=@AssetGroupID", args)
        End Sub

        Public Shared Function Delete(AssetGroupID As Long) As Boolean

            Dim args(0) As SqlClient.SqlParameter
            args(0) = New SqlClient.SqlParameter("@AssetGroupID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AssetGroupID

            ' Links are removed first so that no AssetGroupLink row is left pointing at a deleted
            ' group. The same parameter array is passed to both statements.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "delete from AssetGroupLink where AssetGroupID=@AssetGroupID", args)
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "delete from AssetGroup where AssetGroupID=@AssetGroupID", args)

            ' True is returned whether or not any rows were deleted, and database errors come back
            ' as exceptions instead.
            Return True
        End Function

        Public Shared Function Save(ByRef AssetGroupID As Long,
                                    GroupName As String,
                                    DisplayOrder As Integer,
                                    LabelColour As Integer,
                                    UpdatedBy As Integer,
                                    linkMachineIDs As String) As Boolean
            Dim args(5) As SqlClient.SqlParameter

            args(0) = New SqlClient.SqlParameter("@AssetGroupID", SqlDbType.BigInt)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = AssetGroupID

            args(1) = New SqlClient.SqlParameter("@GroupName", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = GroupName

            args(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = DisplayOrder

            args(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
            args(3).Direction = ParameterDirection.Input
            args(3).Value = UpdatedBy

            args(4) = New SqlClient.SqlParameter("@LabelColour", SqlDbType.Int)
            args(4).Direction = ParameterDirection.Input
            args(4).Value = LabelColour

            args(5) = New SqlClient.SqlParameter("@linkMachineIDs", SqlDbType.VarChar)
            args(5).Direction = ParameterDirection.Input
            args(5).Value = linkMachineIDs

            ' The procedure receives the caller's AssetGroupID as input, and its first result
            ' table must hold an AssetGroupID column.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_AssetGroup", args)

            ' Overwrites the ByRef argument, so the caller ends up holding the ID of the saved
            ' row. If the procedure returns no rows, reading Rows(0) throws.
            AssetGroupID = ds.Tables(0).Rows(0)("AssetGroupID")

            Return True
        End Function
    End Class

End Namespace
