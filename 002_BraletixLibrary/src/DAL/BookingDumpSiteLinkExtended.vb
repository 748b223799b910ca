' Reads the links between bookings and dump sites through stored procedures that SqlHelper runs on
' Utils.ConnectionString. The two select methods turn result rows into BookingDumpSiteLink objects
' and swallow any exception, returning Nothing instead. BookingMaterial_ShowExistingDumpsite
' returns the raw DataSet and lets errors reach the caller.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class BookingDumpSiteLinkExtended

        Public Shared Function SelectBookingDumpSiteLink_ByBookingIDDumpSiteID(ByVal BookingID As Integer, ByVal DumpSiteID As Integer) As BookingDumpSiteLink
            Dim params(1) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlClient.SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DumpSiteID

            ' Nothing comes back for no dataset, no table, no row or any thrown exception, so a
            ' caller cannot tell a missing link from a failed query. If the procedure returns
            ' several rows, only the first is mapped.
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Select_By_BookingIDDumpSiteID", params)
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing

                Return New BookingDumpSiteLink(ds.Tables(0).Rows(0))
            Catch ex As Exception
            End Try

            Return Nothing

        End Function
        Public Shared Function SelectBookingDumpSiteLink_ByBookingID(ByVal BookingID As Integer) As System.Collections.Generic.List(Of BookingDumpSiteLink)
            Dim params(0) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Dim results As New System.Collections.Generic.List(Of BookingDumpSiteLink)

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingDumpSiteLink_Select_By_BookingID", params)
                ' There is no table-count check here. With no table, Tables(0) throws, the catch
                ' swallows it and Nothing is returned. An empty table yields an empty list, not
                ' Nothing.
                If ds Is Nothing Then Return Nothing

                For Each dr As DataRow In ds.Tables(0).Rows
                    results.Add(New BookingDumpSiteLink(dr))
                Next

                Return results
            Catch ex As Exception
            End Try

            Return Nothing
        End Function

        Public Shared Function BookingMaterial_ShowExistingDumpsite(ByVal ListOfBookingIDs As String) As DataSet

            Dim params(0) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@ListOfBookingIDs", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ListOfBookingIDs

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_ShowExistingDumpsite", params)

        End Function
    End Class
End Namespace
