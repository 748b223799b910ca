' Wraps a booking's off-hire lifecycle in shared calls to stored procedures, and holds no state
' between calls. Most methods call one procedure, spOffHire, and its @mode string picks the
' operation: hasOffHire, validate, offhire, rehire or get_offhire_date. Each method builds its own
' parameter array, runs it through SqlHelper on Utils.ConnectionString, and reads fixed column
' names from the returned rows. validateOffhire and doOffHire send the same booking and date under
' different modes. getOffHire loads a full record from a booking or a civil-project procedure, and
' updateOnly writes job notes through spUpdateJobNotes.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL

Namespace DAL

Public Class BookingOffHireExtended

    ''' <summary>
    ''' Returns the hasOffhire column of the first row of the first table, converted implicitly to
    ''' Boolean. An empty result throws on Rows(0) instead of returning False.
    ''' </summary>
    Public Shared Function isBookingHasOffHire(ByVal BookingID As Long) As Boolean
        Dim sqlParams(1) As SqlParameter

        ' BookingID arrives as a Long but is sent as a 4-byte Int parameter, so it must fit the
        ' Int32 range.
        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        ' @mode is given no size, so the size is inferred from the value. The procedure branches
        ' on this string.
        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "hasOffHire"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHire", sqlParams).Tables(0).Rows(0)("hasOffhire")
    End Function

    ''' <summary>
    ''' Returns the msg column of the first row as text, leaving the caller to decide what the
    ''' message means.
    ''' </summary>
    Public Shared Function validateOffhire(ByVal BookingID As Long, ByVal OffhireDate As Date) As String
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "validate"

        ' Typed as Date here but DateTime in doOffHire, so validation sees only the day while the
        ' off-hire call receives the full timestamp.
        sqlParams(2) = New SqlParameter("@offHireDate", SqlDbType.Date)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = OffhireDate

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHire", sqlParams).Tables(0).Rows(0)("msg").ToString
    End Function

    ''' <summary>
    ''' Sends the off-hire details with mode offhire and returns one result row instead of a mapped
    ''' object.
    ''' </summary>
    Public Shared Function doOffHire(
                                    ByVal BookingID As Integer,
                                    ByVal OffhireDate As Date,
                                    ByVal OffHireNumber As String,
                                    ByVal userId As Integer,
                                    ByVal ExternalOffHireNumber As String,
                                    ByVal OffNote As String,
                                    ByVal WorkCompleted As Boolean
                                ) As DataRow
        ' Eight slots, indexes 0 to 7, and all eight are filled below.
        Dim sqlParams(7) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@OffHireDate", SqlDbType.DateTime)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = OffhireDate

        sqlParams(2) = New SqlParameter("@OffHireNumber", SqlDbType.VarChar, 20)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = OffHireNumber

        sqlParams(3) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = userId

        sqlParams(4) = New SqlParameter("@ExternalOffHireNumber", SqlDbType.VarChar, 20)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = ExternalOffHireNumber

        ' The note is NVarChar(255) while the two numbers are VarChar(20), so longer values are
        ' cut to these sizes by the parameter.
        sqlParams(5) = New SqlParameter("@OffNote", SqlDbType.NVarChar, 255)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = OffNote

        sqlParams(6) = New SqlParameter("@WorkCompleted", SqlDbType.Bit)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = WorkCompleted

        sqlParams(7) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(7).Direction = ParameterDirection.Input
        sqlParams(7).Value = "offhire"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHire", sqlParams)

        ' Takes the last result set, because the procedure may return several. For example, with
        ' two tables Tables(1).Rows(0) is returned, and an empty last table throws.
        Return ds.Tables(ds.Tables.Count - 1).Rows(0)
    End Function

    'type = 0 > booking, else civilproject
    Public Shared Function getOffHire(ByVal Id As Integer, Optional ByVal sourceType As BookingPickUpDelivery.TransportDataTypes = BookingPickUpDelivery.TransportDataTypes.Booking) As BookingOffHire
        ' A sourceType of Booking reads by booking id; any other value treats Id as a
        ' civil-project id.
        If sourceType = BookingPickUpDelivery.TransportDataTypes.Booking Then
            Dim sqlParams(0) As SqlParameter

            sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = Id

            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingOffHire_SelectByBookingID", sqlParams)
                ' Returns Nothing when there is no dataset, no table or no row, so callers must
                ' check for Nothing.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New BookingOffHire(ds.Tables(0).Rows(0))
            End Using
        Else
            ' Same result shape as the booking branch, because both build a BookingOffHire from
            ' the first row.
            Dim sqlParams(1) As SqlParameter

            sqlParams(0) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = Id

            sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = "offhire"

            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjects", sqlParams)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing
                Return New BookingOffHire(ds.Tables(0).Rows(0))
            End Using
        End If


    End Function

    ''' <summary>
    ''' Runs mode rehire and discards any result, so a caller learns of failure only through an
    ''' exception.
    ''' </summary>
    Public Shared Sub reHire(ByVal BookingID As Integer)
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "rehire"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHire", sqlParams)
    End Sub

    ''' <summary>
    ''' Reads the offdate column of the first row. The column must hold a date, because a null
    ''' cannot convert to Date.
    ''' </summary>
    Public Shared Function getOffHireDate(ByVal BookingID As Integer) As Date
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = "get_offhire_date"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spOffHire", sqlParams).Tables(0).Rows(0)("offdate")
    End Function

    ''' <summary>
    ''' Unlike the other methods, the caller supplies the mode string, and the procedure decides
    ''' what to update. SMS, SafetyNotes and Notes are Object so that callers can pass Nothing.
    ''' </summary>
    Public Shared Sub updateOnly(ByVal Id As Integer, ByVal mode As String, ByVal userId As Integer, ByVal SMS As Object, ByVal SafetyNotes As Object, ByVal Notes As Object, ByVal recurringUpdate As Boolean)
        Dim sqlParams(7) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id

        sqlParams(1) = New SqlParameter("@SMS", SqlDbType.NVarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = SMS

        ' A parameter whose Value is Nothing is left out of the call, so Nothing is turned into
        ' DBNull to send an explicit SQL NULL.
        If SMS Is Nothing Then
            sqlParams(1).Value = DBNull.Value
        Else
            sqlParams(1).Value = SMS
        End If

        sqlParams(2) = New SqlParameter("@SafetyNotes", SqlDbType.NVarChar)
        sqlParams(2).Direction = ParameterDirection.Input

        If SafetyNotes Is Nothing Then
            sqlParams(2).Value = DBNull.Value
        Else
            sqlParams(2).Value = SafetyNotes
        End If

        ' Notes is sent as VarChar while SMS and SafetyNotes are NVarChar.
        sqlParams(3) = New SqlParameter("@Notes", SqlDbType.VarChar)
        sqlParams(3).Direction = ParameterDirection.Input

        If Notes Is Nothing Then
            sqlParams(3).Value = DBNull.Value
        Else
            sqlParams(3).Value = Notes
        End If

        ' recurringUpdate goes as a Bit flag, and its meaning rests with spUpdateJobNotes.
        sqlParams(4) = New SqlParameter("@recurringUpdate", SqlDbType.Bit)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = recurringUpdate

        sqlParams(5) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = userId

        sqlParams(6) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = mode

        ' Runs without reading results, so nothing tells the caller whether any row changed.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spUpdateJobNotes", sqlParams)
    End Sub

End Class

End Namespace
