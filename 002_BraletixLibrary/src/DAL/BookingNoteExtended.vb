' Reads two kinds of booking-note data by booking ID. One is the cancellation note, taken from the
' shared spBookingScreen procedure in its "CancelledNote" mode. The other is every note of a
' booking, built into BookingNote objects.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class BookingNoteExtended
        ''' <summary>
        ''' Has no Try block; errors, or a result with no rows, reach the caller as exceptions.
        ''' </summary>
        Public Shared Function getCancelledNote(BookingID As Integer) As String
            Dim p(1) As SqlParameter
            p(0) = New SqlParameter("@Id", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingID

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            ' The mode string selects which branch of spBookingScreen runs; it must match the
            ' procedure's expected value exactly.
            p(1).Value = "CancelledNote"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", p)
            Return ds.Tables(0).Rows(0).Item("cancelledNote")
        End Function
        ''' <summary>
        ''' Gives an empty list when the booking has no notes, and Nothing when the call or any row
        ''' conversion fails.
        ''' </summary>
        Public Shared Function SelectAllBookingNotes_ByBookingID(ByVal BookingID As Integer) As List(Of BookingNote)
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID
            Dim result As New List(Of BookingNote)()
            Try
                Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingNote_SelectAll_ByBookingID", parameters)
                    If ds IsNot Nothing Then
                        For Each dr As DataRow In ds.Tables(0).Rows
                            result.Add(New BookingNote(dr))
                        Next
                    End If
                End Using
                Return result
            Catch
            End Try
            Return Nothing
        End Function
    End Class
End Namespace
