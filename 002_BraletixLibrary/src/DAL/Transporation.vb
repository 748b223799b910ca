' Wraps the procTransportation stored procedure. Each shared method chooses an operation by the
' @mode value it sends and adds only the parameters that operation needs. Results come back as a
' DataTable, a single DataRow or a list of docket ids. None of these methods catches exceptions,
' so database errors reach the caller. A reading method that gets no result set also throws
' IndexOutOfRangeException on Tables(0).
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Transporation
    Public Shared Function getTransportationByMode(ByVal BpudIDs As String, ByVal mode As String) As DataTable
        Dim prams(1) As SqlClient.SqlParameter

        prams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = mode

        prams(1) = New SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = BpudIDs

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procTransportation", prams).Tables(0)
    End Function

    ''' <summary>
    ''' Sends mode get_docket_ids and converts each row's DocketId with CLng. A DBNull DocketId
    ''' throws InvalidCastException, and an empty table gives an empty list.
    ''' </summary>
    Public Shared Function getDocketIds(ByVal BpudIDs As String) As List(Of Long)
        Dim prams(1) As SqlClient.SqlParameter

        prams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = "get_docket_ids"

        prams(1) = New SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = BpudIDs

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procTransportation", prams)

        Dim arr As New List(Of Long)

        For Each dr As DataRow In ds.Tables(0).Rows
            arr.Add(CLng(dr.Item("DocketId")))
        Next

        Return arr
    End Function

    Public Shared Function getStatuses() As DataTable
        Dim prams(0) As SqlClient.SqlParameter

        prams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = "statuses"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procTransportation", prams).Tables(0)
    End Function

    ''' <summary>
    ''' Uses ExecuteNonQuery, so nothing is returned to the caller; linkedId and BpudID are sent as
    ''' Int parameters.
    ''' </summary>
    Public Shared Sub updateLinkedTransportBooking(BpudID As Integer, linkedId As Integer)
        Dim prams(2) As SqlClient.SqlParameter

        prams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = "update_link"

        prams(1) = New SqlClient.SqlParameter("@linkedId", SqlDbType.Int)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = linkedId

        prams(2) = New SqlClient.SqlParameter("@BpudID", SqlDbType.Int)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = BpudID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "procTransportation", prams)
    End Sub

    ''' <summary>
    ''' BpudID is a Long sent as BigInt here, unlike the Int used by updateLinkedTransportBooking.
    ''' The first row of the first table is returned, extra rows are ignored, and an empty table
    ''' gives Nothing.
    ''' </summary>
    Public Shared Function get_data_docket(ByVal BpudID As Long) As DataRow
        Dim prams(1) As SqlClient.SqlParameter

        prams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = "get_data_docket"

        prams(1) = New SqlClient.SqlParameter("@BpudID", SqlDbType.BigInt)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = BpudID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procTransportation", prams)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function
End Class
End Namespace
