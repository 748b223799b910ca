' Loads a booking's portfolio entries by running BookingPortfolio_SelectAllByBookingID and
' building one BookingPortfolio object per row of the first result table.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
Public Class BookingPortfolioExtended

    Sub New()
    End Sub


    ''' <summary>
    ''' An empty result gives an empty list. Any exception, such as a missing table or a row the
    ''' BookingPortfolio constructor cannot build, is logged, and the method returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListBookingPortfolio_ByBookingID(ByVal bookingID As Integer) As List(Of BookingPortfolio)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID


        Dim l As New List(Of BookingPortfolio)
        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingPortfolio_SelectAllByBookingID", params)
                For Each Data As DataRow In ds.Tables(0).Rows
                    l.Add(New BookingPortfolio(Data))
                Next Data
            End Using
            Return l
        Catch ex As System.Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function



End Class
End Namespace
