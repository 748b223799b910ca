' Wraps the booking-material stored procedures in shared methods. They read a job's cartage rate
' through an output parameter, copy one booking's materials to another, list a booking's materials
' as a DataSet or as loaded objects, and clear them. Each call runs on its own through SqlHelper
' with Utils.ConnectionString, and no state is kept between calls. Most methods log exceptions
' through LogError.Write and return a default instead of throwing.
' SelectBookingMaterialByBookingID is the exception: it lets errors reach its caller, and
' SelectBookingMaterialsAsList catches them there.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
    Public Class BookingMaterialExtended

        ''' <summary>
        ''' Returns 0 both when the rate is zero and when the call fails, so callers cannot tell the
        ''' two apart.
        ''' </summary>
        Shared Function GetJobCartageRate(ByVal BookingID As Int64, ByVal DumpSiteMaterialID As Int64) As Decimal
            Dim result As Decimal = 0

            ' A VB array bound of 2 gives three slots, indexes 0 to 2, one for each parameter.
            Dim parameters(2) As SqlParameter

            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            parameters(1) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 0)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = DumpSiteMaterialID

            ' Cartage is kept as money (four decimal places); without a scale set, the output takes the
            ' scale of the value 0 and the fraction is lost.
            parameters(2) = New SqlParameter("@Cartage", SqlDbType.Decimal, 0)
            parameters(2).Direction = ParameterDirection.Output
            parameters(2).Precision = 19
            parameters(2).Scale = 4
            ' Seeds the output with 0, so the result stays 0 unless the procedure assigns
            ' @Cartage.
            parameters(2).Value = result

            Try
                ' The scalar result is discarded; the rate is read only from the output parameter
                ' once the call returns.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_GetJobCartageRate", parameters)
                ' If the procedure leaves @Cartage NULL, converting DBNull to Decimal throws. The
                ' catch then logs it and 0 is returned.
                result = parameters(2).Value
            Catch ex As Exception

                ' Log the exception
                LogError.Write(ex.Message + ControlChars.NewLine + ex.StackTrace, ex)

            End Try
            Return result
        End Function

        ''' <summary>
        ''' Failures are logged and swallowed, so the caller gets no sign that the copy did not
        ''' happen.
        ''' </summary>
        Public Shared Sub DuplicateBookingMaterial(ByVal OldBookingID As Long, ByVal NewBookingID As Long, ByVal userid As Integer)
            Try
                Dim parameters(2) As SqlParameter
                parameters(0) = New SqlParameter("@OldBookingID", SqlDbType.Int)
                parameters(0).Direction = ParameterDirection.Input
                parameters(0).Value = OldBookingID

                parameters(1) = New SqlParameter("@NewBookingID", SqlDbType.Int)
                parameters(1).Direction = ParameterDirection.Input
                parameters(1).Value = NewBookingID

                parameters(2) = New SqlParameter("@User", SqlDbType.Int)
                parameters(2).Direction = ParameterDirection.Input
                parameters(2).Value = userid

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "DuplicateBookingMaterial", parameters)
            Catch ex As Exception
                ' Log the exception
                LogError.Write(ex.Message + ControlChars.NewLine + ex.StackTrace, ex)

            End Try
        End Sub

        ''' <summary>
        ''' Has no Try block, so connection or procedure errors go straight to the caller.
        ''' </summary>
        Shared Function SelectBookingMaterialByBookingID(ByVal BookingID As Integer) As DataSet
            Dim parameters(0) As SqlParameter

            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_SelectAll_By_BookingID", parameters)

        End Function

        ''' <summary>
        ''' Reloads each material by its ID from the listing rows and skips any that come back
        ''' Nothing. Any exception is logged and returns Nothing instead of a list.
        ''' </summary>
        Public Shared Function SelectBookingMaterialsAsList(bookingID As Integer) As List(Of Braletix.Library.DAL.BookingMaterial)
            Try
                Dim result As New List(Of BookingMaterial)
                ' The Using block disposes the DataSet once every row has been turned into an
                ' object.
                Using ds = SelectBookingMaterialByBookingID(bookingID)
                    If ds IsNot Nothing Then
                        Dim bm As BookingMaterial
                        ' Assumes the procedure returns at least one table; if none comes back,
                        ' the exception is caught below and the method returns Nothing.
                        For Each row As DataRow In ds.Tables(0).Rows
                            ' Each row costs one more database call, so a booking with 5 materials
                            ' makes 6 round trips in all.
                            bm = BookingMaterial.SelectBookingMaterial(CInt(row("BookingMaterialID")))
                            If bm IsNot Nothing Then
                                result.Add(bm)
                            End If

                        Next
                    End If
                End Using
                Return result
            Catch ex As Exception

                ' Log the exception
                LogError.Write(ex.Message + ControlChars.NewLine + ex.StackTrace, ex)

            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns True whenever no exception occurs, including when the booking had no materials
        ''' to clear.
        ''' </summary>
        Shared Function DeleteBookingMaterials(ByVal BookingID As Integer) As Boolean

            Dim parameters(0) As SqlParameter

            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            Try
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_ClearAll_By_BookingID", parameters)
                Return True

            Catch ex As Exception

                ' Log the exception
                LogError.Write(ex.Message + ControlChars.NewLine + ex.StackTrace, ex)
                Return False

            End Try

        End Function

    End Class
End Namespace
