' Looks up and removes stand-down records keyed by booking or by reason, using SqlHelper with both
' stored procedures and inline SQL. Rows become StandDown objects through that type's DataRow
' constructor. Error handling differs by kind: the stored-procedure methods catch, log through
' Errors.LogError.Write and return Nothing, while the inline-SQL methods let exceptions reach the
' caller.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Holds only shared methods and keeps no state between calls.
''' </summary>
Public Class StandDownExtended

    ''' <summary>
    ''' Returns a StandDown built from the first row only, or Nothing when the result is null, has
    ''' no tables or has no rows; a thrown exception is logged and also yields Nothing.
    ''' </summary>
    Public Shared Function SelectBookingStandDown_ByBookingID(ByVal BookingID As Integer) As StandDown

        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "StandDown_SelectByBookingID", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return New StandDown(ds.Tables(0).Rows(0))
                End If
            End Using
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    Public Shared Function isBookingHasStandDown(ByVal BookingID As Integer) As Boolean

        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        ' True when at least one stand-down row exists for the booking; the booking id travels as
        ' a parameter of the text query, and exceptions are not caught here.
        Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select 1 from StandDown where BookingID=@BookingID", params)
            Return ds.Tables(0).Rows.Count > 0
        End Using

    End Function

    Public Shared Function getBookingStoodDownReason(ByVal BookingID As Integer) As String

        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        ' When a booking has several stand-downs, the description of the one with the latest
        ' StandDownDate is chosen; an empty string is returned when there is none.
        Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 v1.Description from StandDown v inner join StandDownReason v1 on v.StandDownReasonID=v1.StandDownReasonID where v.BookingID=@BookingID order by StandDownDate desc", params)
            If ds.Tables(0).Rows.Count > 0 Then
                ' Concatenating with an empty string converts the object value into the String the
                ' function returns.
                Return ds.Tables(0).Rows(0).Item("Description") & ""
            Else
                Return String.Empty
            End If
        End Using

    End Function

    ''' <summary>
    ''' Takes a comma-separated list of booking ids and deletes every stand-down row for them in one
    ''' statement, without a Try block.
    ''' </summary>
    Public Shared Sub bulkRemoveStandDownFromBookings(ByVal BookingIDs As String)
        Dim ids As New List(Of String)
        If BookingIDs IsNot Nothing Then
            ' Each piece is trimmed and must parse as an Integer; pieces that do not are skipped,
            ' and the rest are written back from the parsed value. Example: "12, x, 7" yields 12
            ' and 7, giving Delete from StandDown where BookingID in (12,7).
            For Each part As String In BookingIDs.Split(","c)
                Dim id As Integer
                If Integer.TryParse(part.Trim(), id) Then ids.Add(id.ToString())
            Next
        End If
        ' A null input or one with no valid ids returns without touching the database, which also
        ' keeps the IN list from being empty.
        If ids.Count = 0 Then Return
        Dim sql As String = "Delete from StandDown where BookingID in (" & String.Join(",", ids) & ")"
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql, Nothing)
    End Sub

    Public Shared Function SelectAllBookingStandDown_ByStandDownReasonID(standDownReasonID As Integer) As List(Of StandDown)
        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = standDownReasonID
        Dim l As New List(Of StandDown)
        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "StandDown_SelectAll_ByStandDownReasonID", params)
                ' No matching rows give Nothing rather than an empty list, the same as a logged
                ' error, so callers cannot tell the two apart by the result alone.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    For Each d As DataRow In ds.Tables(0).Rows
                        l.Add(New StandDown(d))
                    Next
                    Return l
                End If
            End Using
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the DataSet produced by the procedure, or Nothing after logging when the call
    ''' throws.
    ''' </summary>
    Public Shared Function StandDown_SelectAll_ByBookingID(ByVal BookingID As Integer) As DataSet

        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "StandDown_SelectAll_ByBookingID", params)
                Return ds
            End Using

        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return Nothing

    End Function


End Class

End Namespace
