' Booking moves and end-date changes are run through two stored procedures, spMoveBooking and
' spChangeBookingEndDate, each of which picks its action from the @mode string. Every method fills
' an array of input SqlParameters and runs it through SqlHelper with Utils.ConnectionString. The
' check methods return the first row of the first result table, and the action methods run the
' change itself. The code does not force any call order, so a caller that wants a check must run
' it before the action. BookingWithNumber only holds values and does no database work.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class MoveBooking


    Public Shared Sub bo(ByVal BookingID As Integer, ByVal Move2Date As DateTime, ByVal UserID As Integer, ByVal removeOperator As Boolean)

        ' VB array bounds are inclusive, so params(4) gives five slots (0 to 4), and each one is
        ' filled below.
        Dim params(4) As SqlParameter

        'Booking Id
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        'Move to date
        params(1) = New SqlParameter("@Move2Date", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Move2Date

        'UserId
        params(2) = New SqlParameter("@UserId", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UserID

        'Remove operator
        params(3) = New SqlParameter("@removeOperator", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = removeOperator

        'mode
        params(4) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = "move"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spMoveBooking", params)

    End Sub

    ''' <summary>
    ''' Returns the procedure's first row as it is, and the caller reads its columns. An empty
    ''' result makes Rows(0) throw instead of returning Nothing.
    ''' </summary>
    Public Shared Function CanMove(ByVal BookingID As Integer, ByVal Move2Date As DateTime) As DataRow
        Dim params(2) As SqlParameter

        'Booking Id
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        'Move to date
        params(1) = New SqlParameter("@Move2Date", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Move2Date

        'mode
        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "can_move"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMoveBooking", params).Tables(0).Rows(0)

    End Function

    ''' <summary>
    ''' Same call shape as CanMove, but in "test_operator_available" mode. It sends neither a user
    ''' nor the removeOperator flag.
    ''' </summary>
    Public Shared Function CheckOperatorAvailable(ByVal BookingID As Integer, ByVal Move2Date As DateTime) As DataRow
        Dim params(2) As SqlParameter

        'Booking Id
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        'Move to date
        params(1) = New SqlParameter("@Move2Date", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Move2Date

        'mode
        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "test_operator_available"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMoveBooking", params).Tables(0).Rows(0)

    End Function

    Public Shared Function CheckNoNWorkingDay(ByVal BookingID As Integer, ByVal Move2Date As DateTime) As Boolean
        Dim params(2) As SqlParameter

        'Booking Id
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        'Move to date
        params(1) = New SqlParameter("@Move2Date", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Move2Date

        'mode
        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "test_non_working_day"

        ' Reads only the isNonWorkingDay column. A DBNull there makes CBool throw an
        ' InvalidCastException instead of returning False.
        Return CBool(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMoveBooking", params).Tables(0).Rows(0)("isNonWorkingDay"))

    End Function

End Class


Public Class ChangeEndDate

    Public Shared Function CanMove(ByVal BookingID As Integer, ByVal EndDate As DateTime) As DataRow
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@EndDate", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = EndDate

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "can_change"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spChangeBookingEndDate", params).Tables(0).Rows(0)
    End Function

    Public Shared Function Change(ByVal BookingID As Integer, ByVal EndDate As Date, ByVal UserID As Integer) As Integer
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        params(1) = New SqlParameter("@EndDate", SqlDbType.DateTime, 0)
        params(1).Direction = ParameterDirection.Input
        ' .Date removes the time, so an end date of 14:30 is stored as midnight of the same day.
        ' The time that CanMove checked can therefore differ from the value saved here.
        params(1).Value = EndDate.Date

        params(2) = New SqlParameter("@UserId", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UserID
        params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "change"

        ' The result is the "affected" column of the first returned row, converted with CInt. A
        ' missing row or a DBNull value throws.
        Return CInt(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spChangeBookingEndDate", params).Tables(0).Rows(0)("affected"))
    End Function

End Class


''' <summary>
''' A plain holder for a booking id, a supplier contact id and a number string. It has no database
''' access.
''' </summary>
Public Class BookingWithNumber
    ''' <summary>
    ''' Both integers start at 0 and _number starts as Nothing until a setter runs.
    ''' </summary>
    Private _bookingId, _contactId As Integer
    Private _number As String

    Public Property BookingId As Integer
        Get
            Return _bookingId
        End Get
        Set(value As Integer)
            _bookingId = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _contactId, so the property name and the field name differ.
    ''' </summary>
    Public Property SupplierContactID As Integer
        Get
            Return _contactId
        End Get
        Set(value As Integer)
            _contactId = value
        End Set
    End Property

    Public Property Number As String
        Get
            Return _number
        End Get
        Set(value As String)
            _number = value
        End Set
    End Property

End Class

End Namespace
