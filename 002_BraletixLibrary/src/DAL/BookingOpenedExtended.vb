' Runs two booking-opening procedures. OpenBooking asks the database to record that a user opened
' a booking, then hands back the procedure's status code and the new row ID through ByRef
' arguments. The second method returns opened bookings with details for a user. Errors are logged
' and reported as -1 or Nothing.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors


Namespace DAL
Public Class BookingOpenedExtended
   
   
   
   Sub New()
   End Sub
   
   ''' <summary>
   ''' With default numbering, Ok = 0, Failed = 1 and AlreadyOpened = 2. OpenBooking returns status
   ''' as a plain Integer to compare against these values.
   ''' </summary>
   Enum BookingOpenedStatus
     Ok
     Failed
     AlreadyOpened
   End Enum
   Public Shared Function OpenBooking(ByVal BookingID As Integer, ByVal OpenedBy As Integer, ByRef status As Integer, ByRef BookingOpenedID As Integer) As Integer
   
    Dim params(3) As SqlParameter
    params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
    params(0).Direction = ParameterDirection.Input
    params(0).Value = BookingID
    
    params(1) = New SqlParameter("@OpenedBy", SqlDbType.Int, 4)
    params(1).Direction = ParameterDirection.Input
    params(1).Value = OpenedBy
    
    ' Both parameters are Output-only, so the values assigned here are not sent. They are read
    ' back after the procedure runs.
    params(2) = New SqlParameter("@Status", SqlDbType.Int, 4)
    params(2).Direction = ParameterDirection.Output
    params(2).Value = status

    params(3) = New SqlParameter("@BookingOpenedID", SqlDbType.Int, 4)
    params(3).Direction = ParameterDirection.Output
    params(3).Value = BookingOpenedID
    Try
      SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOpened_OpenBooking", params)
      ' If the procedure leaves status NULL, this cast throws before either ByRef argument
      ' changes. A NULL ID throws after status has already been updated. Either way the method
      ' logs and returns -1.
      status = CType(params(2).Value, Integer)
      BookingOpenedID = CType(params(3).Value, Integer)
      Return 0
    Catch ex As System.Exception
      LogError.Write(ex)
      Return -1
    End Try

  End Function

  ''' <summary>
  ''' Returns the procedure's DataSet as is, or Nothing after logging any exception.
  ''' </summary>
  Public Shared Function SelectAllBookingOpenedWithDetails(ByVal userId As Int64) As DataSet
    Try
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@userId", SqlDbType.Int, 4)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = userId
   
      
      Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOpened_SelectAllOpenedWithDetails", params)
    Catch ex As System.Exception
      LogError.Write(Ex)
      Return Nothing
    End Try
  End Function
End Class
End Namespace
