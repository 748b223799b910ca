' Looks up second-customer data by booking rather than by the second customer's own ID, and runs
' two booking-wide writes. Most functions build a single BookingID parameter and call one stored
' procedure through SqlHelper. getBookingSecondCustomer goes further and passes the ID it finds to
' SecondCustomer.SelectSecondCustomer, so it makes two database calls. Results come back as an ID,
' a SecondCustomer object, a raw DataRow or a DataTable. Error handling differs: some functions
' log and return Nothing or -1, some return Nothing or False without logging, and
' getBookingSecondCustomerID lets errors through.
Imports Braletix.Library.Errors
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class SecondCustomerExtended

    ''' <summary>
    ''' Returns the SecondCustomerID of the first row for the booking, or 0 when there is none.
    ''' There is no Try here, so database errors reach the caller.
    ''' </summary>
    Public Shared Function getBookingSecondCustomerID(ByVal BookingID As Long) As Integer

        Dim param(0) As SqlParameter
        ' BookingID arrives as a Long but the parameter is SQL int, so the value must fit in Int32
        ' for the call to succeed.
        param(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = BookingID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomer_ByBookingID", param)
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("SecondCustomerID")
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Finds the ID with SecondCustomer_ByBookingID, then loads the full row through
    ''' SecondCustomer.SelectSecondCustomer; the first procedure's other columns are ignored.
    ''' </summary>
    Public Shared Function getBookingSecondCustomer(ByVal BookingID As Long) As SecondCustomer

        Try
            Dim param(0) As SqlParameter
            param(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            param(0).Direction = ParameterDirection.Input
            param(0).Value = BookingID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomer_ByBookingID", param)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return SecondCustomer.SelectSecondCustomer(ds.Tables(0).Rows(0)("SecondCustomerID"))
            End If
        Catch ex As Exception
            ' Nothing stands both for "no second customer" and for a failed call; the error is
            ' logged.
            LogError.Write(ex)
            Return Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first row of the procedure's result unchanged, so callers read its columns by
    ''' name and handle DBNull themselves. Nothing means either no row or a logged error.
    ''' </summary>
    Public Shared Function SecondCustomer_FromDumpsiteSupplierLink_ByBookingID(ByVal BookingID As Long) As DataRow
        Try
            Dim param(0) As SqlParameter
            param(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            param(0).Direction = ParameterDirection.Input
            param(0).Value = BookingID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomer_FromDumpsiteSupplierLink_ByBookingID", param)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            End If
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first table of SecondCustomerMaterial_ByBookingID, which may have no rows.
    ''' Nothing means the call threw, and that error is not logged.
    ''' </summary>
    Public Shared Function getBookingSecondCustomerMaterial(ByVal BookingID As Long) As DataTable

        Try
            Dim param(0) As SqlParameter
            param(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            param(0).Direction = ParameterDirection.Input
            param(0).Value = BookingID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_ByBookingID", param).Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Update Second Customer When Issue Docket
    ''' </summary>
    ''' <param name="BookingID">Booking ID</param>
    ''' <param name="CustOrderNum">Customer Order Number</param>
    ''' <param name="DocketNum">Docket Number</param>
    Public Shared Function SecondCustomer_UpdateWhenIssueDocket(ByVal BookingID As Integer,
                                                  ByVal CustOrderNum As String,
                                                  ByVal DocketNum As String) _
                                                  As Integer
        ' Create Instance of Connection and Command Object
        Dim Params(2) As SqlClient.SqlParameter
        ' BookingID
        Params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = BookingID

        ' CustOrderNum
        Params(1) = New SqlClient.SqlParameter("@CustOrderNum", SqlDbType.VarChar)
        Params(1).Direction = ParameterDirection.Input
        ' VarChar with no size lets the size follow the value, so no length cap is applied here,
        ' unlike the sized NVarChar parameters in SecondCustomer.
        Params(1).Value = CustOrderNum

        ' DocketNum
        Params(2) = New SqlClient.SqlParameter("@DocketNumber", SqlDbType.VarChar)
        Params(2).Direction = ParameterDirection.Input
        ' The procedure's parameter is named @DocketNumber, not @DocketNum as in SecondCustomer.
        Params(2).Value = DocketNum

        Try
            ' Execute the command
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,
                   "SecondCustomer_UpdateWhenIssueDocket", Params)

            ' 0 means the procedure ran and -1 means it threw. The error is logged before -1 is
            ' returned.
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Deletes every material row for the booking in one call. True means the procedure ran and
    ''' False that it threw; the error is not logged, and nothing checks whether any rows existed.
    ''' </summary>
    Public Shared Function SecondCustomerMaterial_DeleteAllByBookingID(ByVal BookingID As Long) As Boolean
        Try

            Dim param(0) As SqlParameter
            param(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            param(0).Direction = ParameterDirection.Input
            param(0).Value = BookingID
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SecondCustomerMaterial_DeleteAllByBookingID", param)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
End Namespace
