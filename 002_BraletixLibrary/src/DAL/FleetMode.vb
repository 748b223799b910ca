' Runs the spFleetMode stored procedure with @mode set to "operators" and returns its first result
' table. The single shared function packs supplier, machine, customer, booking and an optional
' booking time window into input parameters. Unset dates are turned into SQL NULL. The call then
' goes through SqlHelper.ExecuteDataset.
Imports System.Data.SqlClient
Imports Braletix.Library.Utils
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class FleetMode
    
    ''' <param name="SupplierId">Оператор</param>
    ''' <param name="MachineID">Машина</param>
    ''' <param name="CustomerID">Ид магазина</param>
    ''' <param name="BookingID">Текущий ид бронирования</param>
    ''' <param name="bookingTime">Дата начала бронирования</param>
    ''' <param name="endBookingTime">Дата окончания бронирования</param>
    Public Shared Function getOperators(ByVal SupplierId As Integer, ByVal MachineID As Integer, _
                                  ByVal CustomerID As Integer, ByVal BookingID As Integer, ByVal bookingTime As DateTime, _
                                   ByVal endBookingTime As DateTime) As DataTable
        ' VB array bounds are inclusive, so params(6) holds seven slots, indexes 0 through 6, one
        ' for each procedure parameter.
        Dim params(6) As SqlParameter

        params(0) = New SqlParameter("@SupplierId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierId

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        params(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerID

        params(3) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = BookingID

        params(4) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = bookingTime
        ' A year of 1900 or earlier, such as DateTime.MinValue with year 1, is sent as NULL, while
        ' 1901-01-01 passes through unchanged.
        If bookingTime.Year > 1900 Then
            params(4).Value = bookingTime
        Else
            params(4).Value = DBNull.Value
        End If


        params(5) = New SqlParameter("@EndBookingTime", SqlDbType.DateTime, 8)
        params(5).Direction = ParameterDirection.Input
        ' The end time follows the same year rule, independently of the start time.
        If endBookingTime.Year > 1900 Then
            params(5).Value = endBookingTime
        Else
            params(5).Value = DBNull.Value
        End If

        ' Every call passes the fixed literal "operators", so callers cannot choose another mode
        ' here.
        params(6) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = "operators"

        ' Only the first result set is returned, and any further tables the procedure yields are
        ' dropped.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, _
        "spFleetMode", params).Tables(0)
    End Function

End Class
End Namespace
