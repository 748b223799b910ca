' Fetches scheduling data from three stored procedures, spScheduleMonthly, spAssetUtilisation and
' spSchedule2020, each told what to return by an @mode string. The reload methods ask for one
' booking by id and return the first table, while getMonthData and getData return the whole
' DataSet for a date range and leave the choice of tables to the caller. Only those two log a
' failure through LogError.Write and then rethrow; the others let database errors reach the caller
' unlogged. Every method is Shared and keeps no state between calls.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors


Namespace DAL
Public Class Scheduling


    ''' <summary>
    ''' Fetches one booking from spScheduleMonthly with mode appointments and returns the first
    ''' table, which may be empty.
    ''' </summary>
    Public Shared Function reloadBookingInMonthlyView(ByVal BookingID As Long) As DataTable

        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "appointments"

        parameterList(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = BookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spScheduleMonthly", parameterList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Same shape as reloadBookingInMonthlyView, but against spAssetUtilisation with mode
    ''' refreshBooking.
    ''' </summary>
    Public Shared Function reloadBookingInAssetUtilisation(ByVal BookingID As Long) As DataTable

        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "refreshBooking"

        parameterList(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = BookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)

        Return ds.Tables(0)
    End Function

    Public Shared Function getMonthData(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal Status As String, ByVal Groups As String) As DataSet
        Dim ds As DataSet

        Try
            Dim parameterList(4) As SqlParameter
            parameterList(0) = New SqlParameter("@FromDate", SqlDbType.DateTime, 0)
            parameterList(0).Direction = ParameterDirection.Input
            parameterList(0).Value = FromDate

            parameterList(1) = New SqlParameter("@ToDate", SqlDbType.DateTime, 0)
            parameterList(1).Direction = ParameterDirection.Input
            parameterList(1).Value = Todate

            parameterList(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameterList(2).Direction = ParameterDirection.Input
            parameterList(2).Value = Mode

            parameterList(3) = New SqlParameter("@status", SqlDbType.VarChar)
            parameterList(3).Direction = ParameterDirection.Input
            parameterList(3).Value = Status

            parameterList(4) = New SqlParameter("@groups", SqlDbType.VarChar)
            parameterList(4).Direction = ParameterDirection.Input
            parameterList(4).Value = Groups

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spScheduleMonthly", parameterList)

        Catch ex As Exception
            ' The message and stack trace are joined into the log text and the exception object is
            ' handed over too; rethrowing keeps the failure visible, so ds is only returned after
            ' a successful call.
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Throw ex
        End Try

        Return ds
    End Function
    ''' <summary>
    ''' Empty ID lists and filter ids of zero or less are sent as DBNull, so SupplierIDs "" and
    ''' FilterBySupplierMachineID 0 both go as null, while a non-empty MachineIDs string is sent
    ''' unchanged as Text. A Nothing list makes .Length throw before the Try below, so that failure
    ''' is not logged.
    ''' </summary>
    Public Shared Function getData(ByVal SupplierIDs As String, MachineIDs As String, ByVal FromDate As Date, ByVal Todate As Date, ByVal showType As Integer, ByVal showAccumlatedHours As Boolean, ByVal FilterBySupplierMachineID As Integer, ByVal FilterBySupplierContactID As Integer, mode As String) As DataSet

        Dim parameterList(10) As SqlParameter
        parameterList(0) = New SqlParameter("@SupplierIDs", SqlDbType.Text)
        parameterList(0).Direction = ParameterDirection.Input
        If SupplierIDs.Length = 0 Then
            parameterList(0).Value = DBNull.Value
        Else
            parameterList(0).Value = SupplierIDs
        End If
        parameterList(1) = New SqlParameter("@FromDate", SqlDbType.DateTime, 0)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = FromDate

        parameterList(2) = New SqlParameter("@ToDate", SqlDbType.DateTime, 0)
        parameterList(2).Direction = ParameterDirection.Input
        parameterList(2).Value = Todate

        parameterList(3) = New SqlParameter("@showType", SqlDbType.Int, 0)
        parameterList(3).Direction = ParameterDirection.Input
        parameterList(3).Value = showType

        ' The Boolean maps to the Bit parameter, so True is sent as 1 and False as 0.
        parameterList(4) = New SqlParameter("@showAccumulatedHours", SqlDbType.Bit, 0)
        parameterList(4).Direction = ParameterDirection.Input
        parameterList(4).Value = showAccumlatedHours

        parameterList(5) = New SqlParameter("@FilterBySupplierMachineID", SqlDbType.Int)
        parameterList(5).Direction = ParameterDirection.Input
        If FilterBySupplierMachineID > 0 Then
            parameterList(5).Value = FilterBySupplierMachineID
        Else
            parameterList(5).Value = DBNull.Value
        End If

        parameterList(6) = New SqlParameter("@FilterBySupplierContactID", SqlDbType.Int)
        parameterList(6).Direction = ParameterDirection.Input
        If FilterBySupplierContactID > 0 Then
            parameterList(6).Value = FilterBySupplierContactID
        Else
            parameterList(6).Value = DBNull.Value
        End If

        parameterList(7) = New SqlParameter("@MachineIDs", SqlDbType.Text)
        parameterList(7).Direction = ParameterDirection.Input
        If MachineIDs.Length = 0 Then
            parameterList(7).Value = DBNull.Value
        Else
            parameterList(7).Value = MachineIDs
        End If

        parameterList(8) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(8).Direction = ParameterDirection.Input
        parameterList(8).Value = mode
        Dim ds As DataSet

        ' Only the database call sits inside the Try, so only its failures are logged before being
        ' rethrown.
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2020", parameterList)
        Catch ex As Exception
            LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Fetches one booking with mode refresh_booking_byid and returns the first table, even when it
    ''' has no rows.
    ''' </summary>
    Public Shared Function reloadBooking(ByVal BookingID As Long) As DataTable

        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "refresh_booking_byid"

        parameterList(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = BookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2020", parameterList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns only the first row of mode setting; an empty result throws on Rows(0), so the
    ''' procedure must return at least one row.
    ''' </summary>
    Public Shared Function getSetting() As DataRow
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "setting"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2020", parameterList)
        Return ds.Tables(0).Rows(0)
    End Function


    ''' <summary>
    ''' Returns the whole first table of mode status, with no parameter besides the mode.
    ''' </summary>
    Public Shared Function getStatus() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "status"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2020", parameterList)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' BookingId is an Integer here but is bound to a BigInt parameter like the Long ids of the
    ''' reload methods; the first row is returned, and an empty result throws on Rows(0).
    ''' </summary>
    Public Shared Function getToolTip(ByVal BookingId As Integer) As DataRow
        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "tooltip"

        parameterList(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = BookingId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSchedule2020", parameterList)
        Return ds.Tables(0).Rows(0)
    End Function

End Class
End Namespace
