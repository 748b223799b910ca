' Runs two stored procedures keyed by booking ID against Utils.ConnectionString through SqlHelper.
' One deletes a booking's checklist responses, and the other loads them as ChecklistResponse
' objects. Both catch every exception and log it through LogError.Write instead of throwing.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Public Class ChecklistResponseExtended

    Public Shared Function DeleteChecklistResponseByBookingID(BookingID As Integer) As Boolean
        Dim sqlParamsArr(0) As SqlParameter
        sqlParamsArr(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        sqlParamsArr(0).Direction = ParameterDirection.Input
        sqlParamsArr(0).Value = BookingID

        Try
            ' The scalar result is discarded; True means only that the call raised no exception,
            ' not that any row was removed.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Delete_ByBookingID", sqlParamsArr)
            Return True
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return False
    End Function

    Public Shared Function SelectAllAsListChecklistResponseByBookingID(BookingID As Integer) As List(Of ChecklistResponse)
        Dim lst As New List(Of ChecklistResponse)
        Dim ds As DataSet
        Dim sqlParamsArr(0) As SqlParameter
        sqlParamsArr(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        sqlParamsArr(0).Direction = ParameterDirection.Input
        sqlParamsArr(0).Value = BookingID

        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ChecklistResponse_Select_ByBookingID", sqlParamsArr)
            ' Only the first result table is read, and each row becomes one ChecklistResponse.
            For Each drow As DataRow In ds.Tables(0).Rows
                lst.Add(New ChecklistResponse(drow))
            Next
            Return lst
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        ' Reached only after a logged failure, so callers get Nothing on error but an empty list
        ' when the booking has no responses.
        Return Nothing
    End Function

End Class
