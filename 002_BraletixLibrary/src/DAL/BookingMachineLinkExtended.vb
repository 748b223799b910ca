Imports Braletix.Library.Common
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient


Namespace DAL

    Public Class BookingMachineLinkExtended

        Public Shared Function getBookingMachineLinks_ByBookingIds(BookingIDs As String) As DataTable
            ' VB array bounds are upper indexes, so params(1) holds two slots, 0 and 1.
            Dim params(1) As SqlParameter

            ' No Size is set, so ADO.NET infers the parameter length from the assigned string.
            params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingIDs

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "refresh_MachineLinked"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
        End Function


        Public Shared Sub saveBookingAssetLinks(BookingId As Integer, SupplierMachineIDs As String, userId As Integer)

            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineIDs

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "save_booking_LinkedAssets"

            ' The parameter is sent as Int from an Integer here, while the read methods send
            ' @BookingId as BigInt from a Long.
            params(2) = New SqlParameter("@BookingId", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = BookingId


            params(3) = New SqlParameter("@userId", SqlDbType.Int)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = userId


            ' The row count returned by ExecuteNonQuery is discarded, so the caller gets no sign
            ' of how many links were written.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)


        End Sub


        ''' <summary>
        ''' This runs a text query on the scalar function dbo.Booking_getMachineLinked. A SELECT
        ''' without FROM always returns one row, so Rows(0) exists. A NULL result becomes an empty
        ''' string through DBNull.ToString, and any exception is logged and also returns an empty
        ''' string.
        ''' </summary>
        Public Shared Function getBookingMachineLinks(BookingID As Long) As String

            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = BookingID

                ' Unlike the other methods, this one runs a text command. The id still goes
                ' through the @BookingID placeholder rather than being joined into the SQL string.
                Dim machinesLinked As String = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select dbo.Booking_getMachineLinked(@BookingID) as linked", params).Tables(0).Rows(0)("linked").ToString

                Return machinesLinked
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            ' This line is reached only through the Catch, since the Try returns on success. A
            ' caller therefore cannot tell a failure from a booking with no linked machines.
            Return ""

        End Function

        ''' <summary>
        ''' The procedure is the same mode-switched one; only Tables(0) is returned, which may hold
        ''' zero rows.
        ''' </summary>
        Public Shared Function getAllLinkByBookingId(BookingID As Long) As DataTable
            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@BookingId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "AllLinkByBookingId"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
        End Function

        ''' <summary>
        ''' The asset is matched by a VarChar value, not a numeric id.
        ''' </summary>
        Public Shared Function findLinkAssetByAssetID(BookingID As Long, AssetID As String) As DataTable
            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@BookingId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            params(1) = New SqlParameter("@AssetID", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AssetID

            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "findLinkAssetByAssetID"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params).Tables(0)
        End Function

        Public Shared Sub copyLinkedAssets(SourceBookingId As Integer, DestBookingId As Integer, userId As Integer)
            Dim Params(3) As SqlParameter

            ' The mode is placed first here but last elsewhere. For a stored procedure command the
            ' parameters are matched by name, so their order in the array does not matter.
            Params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = "copy_BookingLinkedAssets"

            Params(1) = New SqlParameter("@Id", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SourceBookingId

            Params(2) = New SqlParameter("@bookingId", SqlDbType.Int)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = DestBookingId


            Params(3) = New SqlParameter("@userId", SqlDbType.Int)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = userId

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", Params)

        End Sub
    End Class

End Namespace
