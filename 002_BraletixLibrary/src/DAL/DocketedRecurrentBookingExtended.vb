' Adds a query that lists the docketed recurrent bookings under one parent booking, building each
' one through DocketedRecurrentBooking's DataRow constructor, so the same null-to-0 rules apply.
' It returns an empty list when nothing matches and Nothing after logging any exception.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class DocketedRecurrentBookingExtended


    ''' <summary>
    ''' Constructs a new instance of the extended Docketed Recurrent Booking class.
    ''' </summary>
    Public Sub New()

    End Sub

    Shared Function SelectAllAsListDocketedRecurrentBookingByParentBookingID(ByVal ParentBookingID As Integer) As List(Of DocketedRecurrentBooking)
        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) { _
         New SqlClient.SqlParameter("@ParentBookingID", SqlDbType.Int, 4) _
     }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ParentBookingID
        Dim olist As New List(Of DocketedRecurrentBooking)
        Try
            ' Using disposes the DataSet after its rows have been copied into objects, even when
            ' the Return inside the block exits early.
            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DocketedRecurrentBooking_SelectAll_ByParentBookingID", params)
                For Each row As DataRow In ds.Tables(0).Rows
                    olist.Add(New DocketedRecurrentBooking(row))
                Next
                Return olist
            End Using
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function


End Class
End Namespace
