' Wraps the booking-screen stored procedure for attachment work on a booking: copying attachments
' between bookings, saving or adding lists of attachment and attachment-size IDs, and reading them
' back. Every write sends one @mode string to spBookingScreen to pick the action, together with
' the booking and the acting user's ID. The readers use the attachment and size selectors brought
' in from BookingExtended. They then either join IDs into a comma-separated string, build a
' display label through Attachment.SelectAttachment, or return Attachment objects. Only the two
' display readers catch and log exceptions; the writers and the ID joiners let them reach the
' caller.
Imports System.Security.AccessControl
Imports Braletix.Library.DAL.BookingExtended
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class BookingAttachmentExtended


    Public Shared Sub copyAttachments(ByVal SourceBookingId As Integer, ByVal DestBookingId As Integer, ByVal userId As Integer)

        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "copy_attachments"

        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SourceBookingId

        params(2) = New SqlParameter("@bookingId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DestBookingId

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)

    End Sub

    ''' <summary>
    ''' AttachmentSizeIDs is sent unchanged as one VarChar value; nothing here splits, trims or
    ''' validates it. Only the mode string tells the procedure that this call concerns sizes rather
    ''' than attachments.
    ''' </summary>
    Public Shared Sub save_Booking_AttachmentSize(ByVal BookingId As Integer, ByVal AttachmentSizeIDs As String, ByVal userId As Integer)

        Dim params(3) As SqlParameter

        'spBookingScreen
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AttachmentSizeIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "save_Booking_AttachmentSize"

        params(2) = New SqlParameter("@BookingId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)

    End Sub

    ''' <summary>
    ''' Takes the same parameters as add_Booking_Attachments; only the mode text differs, so any
    ''' difference in effect lies in the procedure. The mode text omits the trailing s of the method
    ''' name.
    ''' </summary>
    Public Shared Sub save_Booking_Attachments(ByVal BookingId As Integer, ByVal AttachmentIDs As String, ByVal userId As Integer)

        Dim params(3) As SqlParameter

        'spBookingScreen
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AttachmentIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "save_Booking_Attachment"

        params(2) = New SqlParameter("@BookingId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)
    End Sub

    Public Shared Sub add_Booking_Attachments(ByVal BookingId As Integer, ByVal AttachmentIDs As String, ByVal userId As Integer)

        Dim params(3) As SqlParameter

        'spBookingScreen
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AttachmentIDs

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "add_Booking_Attachment"

        params(2) = New SqlParameter("@BookingId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BookingId

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)
    End Sub
    ''' <summary>
    ''' Joins the AttachmentID of each row in the first table with commas and no spaces: rows 5, 9
    ''' and 12 give "5,9,12". A Nothing dataset or an empty table gives String.Empty. A dataset with
    ''' no tables makes Tables(0) throw.
    ''' </summary>
    Public Shared Function getBookingAttachmentIds(ByVal BookingId As Int64) As String

        Dim oDS As DataSet = SelectAllBookingAttachmentsByBookingID(BookingId, False)

        If Not oDS Is Nothing AndAlso oDS.Tables(0).Rows.Count > 0 Then
            Dim Ids As String = ""

            For Each r As DataRow In oDS.Tables(0).Rows
                ' A comma is added only once Ids already holds text, so the first ID gets no
                ' leading separator. IIf evaluates both branches and returns Object, which the &
                ' operator turns back into text.
                Ids &= IIf(Ids.Length > 0, ",", "") & r("AttachmentID").ToString
            Next

            Return Ids
        Else

            Return String.Empty

        End If

    End Function

    ''' <summary>
    ''' Uses the same joining as getBookingAttachmentIds, but over the one-argument size selector,
    ''' which returns a DataTable directly, and over the AttachmentSizeID column.
    ''' </summary>
    Public Shared Function getBookingAttachmentSizeIds(ByVal BookingId As Int64) As String

        Dim oDT As DataTable = SelectAllBookingAttachmentSizesForBooking(BookingId)

        If Not oDT Is Nothing AndAlso oDT.Rows.Count > 0 Then
            Dim Ids As String = ""

            For Each r As DataRow In oDT.Rows
                Ids &= IIf(Ids.Length > 0, ",", "") & r("AttachmentSizeID").ToString
            Next

            Return Ids
        Else

            Return String.Empty

        End If

    End Function

    ''' <summary>
    ''' Builds a display label from each found attachment's abbreviation, joined by ", ", with its
    ''' sizes in parentheses and a space before each size. Attachment "AB" with sizes 10 and 20,
    ''' followed by "CD" with no sizes, gives "AB( 10 20), CD". Attachments for which
    ''' SelectAttachment returns Nothing are skipped. Any exception is logged, and the literal
    ''' "ERROR" is returned instead of a partial label.
    ''' </summary>
    Public Shared Function GetBookingAttachments(ByVal BookingID As Integer) As String
        Try
            Dim sb As New System.Text.StringBuilder

            Using ds As DataSet = SelectAllBookingAttachmentsByBookingID(BookingID, False)
                If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                    Dim att As Attachment
                    For Each dr2 As DataRow In ds.Tables(0).Rows
                        att = Attachment.SelectAttachment(dr2("AttachmentID"))

                        If Not att Is Nothing Then
                            ' Use Abbreviation
                            If String.IsNullOrEmpty(sb.ToString) Then
                                sb.Append(att.Abbreviation)
                            Else
                                sb.Append(", " & att.Abbreviation)
                            End If

                            ' The two-argument overload is called with this booking and the
                            ' current AttachmentID, and returns a DataSet that Using disposes
                            ' after each attachment.
                            Using ds2 As DataSet = SelectAllBookingAttachmentSizesForBooking(BookingID, dr2("AttachmentID"))
                                If Not ds2 Is Nothing AndAlso ds2.Tables(0).Rows.Count > 0 Then
                                    sb.Append("(")
                                    For Each dr3 As DataRow In ds2.Tables(0).Rows
                                        sb.Append(" " & dr3("AttachmentSize"))
                                    Next
                                    sb.Append(")")
                                End If
                            End Using

                        End If

                    Next
                End If
            End Using

            Return sb.ToString
        Catch ex As Exception
            LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)

            Return "ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, both when there are no rows and when anything throws.
    ''' As in GetBookingAttachments, any exception is logged. If every lookup returns Nothing, the
    ''' result is an empty list.
    ''' </summary>
    Public Shared Function SelectBookingAttachmentsAsList(ByVal bookingID As Integer) As List(Of Attachment)
        Dim ds As DataSet
        Dim items As New List(Of Attachment)
        Dim att As Attachment

        Try
            ds = SelectAllBookingAttachmentsByBookingID(bookingID, False)
            If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' CType turns the column value into an Integer. A DBNull AttachmentID throws
                    ' InvalidCastException, which the Catch turns into Nothing for the whole list.
                    att = Attachment.SelectAttachment(CType(dr("AttachmentID"), Integer))
                    If Not att Is Nothing Then
                        items.Add(att)
                    End If
                Next

                Return items
            Else
                Return Nothing
            End If
        Catch ex As Exception
            LogError.Write(ex.Message & ControlChars.CrLf & ex.StackTrace, ex)

            Return Nothing
        End Try
    End Function

End Class
End Namespace
