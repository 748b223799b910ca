' Reads the record sets behind a bulk job's rental view, such as SMS log, assets, operators,
' stand-downs, invoices, dockets and pickup or delivery rows, each from its own stored procedure.
' Every function follows one pattern: build input parameters keyed on the bulk job ID, run the
' procedure through SqlHelper.ExecuteDataset on Utils.ConnectionString, and return the first table
' of the result. No state is kept between calls, so the functions can be called in any order.
' Failures are logged through LogError and turn into a Nothing return instead of an exception.
Imports Braletix.Library.DAL.Utils
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Only Shared functions, so callers never create an instance; each call opens its own command
''' through SqlHelper.
''' </summary>
Public Class RentalView2015

    ''' <summary>
    ''' Returns the SMS log rows for one bulk job, or Nothing if the query or the read of its first
    ''' table fails.
    ''' </summary>
    Public Shared Function SelectBulkJobSMS(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        ' The Long argument is declared as SQL int, so the ID must fit in 32 bits; a larger value
        ' fails when the command runs and ends in the catch path below.
        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            ' Only the first result set is used; any further tables the procedure returns are
            ' dropped along with the DataSet.
            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectSMSLog", sqlParams)

                ' If the procedure returns no result set, Tables(0) throws, and the caller gets
                ' Nothing rather than an empty table.
                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                ' ThreadAbortException is not logged; the runtime raises it again at the end of
                ' the catch, so Return Nothing is not reached for it.
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                ' If the type check or the first log write throws, logging is tried once more with
                ' the same text; a second failure escapes to the caller.
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        ' Nothing marks a failure, while a query that matches no rows still returns a table with
        ' zero rows, so callers must tell the two apart.
        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern as SelectBulkJobSMS, reading the assets linked to the bulk job.
    ''' </summary>
    Public Shared Function SelectBulkJobAssets(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectAssets", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern, reading the operators for the bulk job.
    ''' </summary>
    Public Shared Function SelectBulkJobOperators(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectOperators", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern, reading stand-down rows for the bulk job.
    ''' </summary>
    Public Shared Function SelectBulkJobStandDowns(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectStandDown", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern, reading the invoices tied to the bulk job.
    ''' </summary>
    Public Shared Function SelectBulkJobInvoices(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectInvoices", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern, reading the dockets for the bulk job.
    ''' </summary>
    Public Shared Function SelectBulkJobDockets(ByVal BulkJobID As Long) As DataTable
        Dim sqlParams(0) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectDockets", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Unlike the others it takes a second filter, Type, so the one procedure serves pickup and
    ''' delivery lists; the array holds two parameters, indexes 0 and 1.
    ''' </summary>
    Public Shared Function SelectBulkJobPickupAndDelivery(ByVal BulkJobID As Long, ByVal Type As Integer) As DataTable
        Dim sqlParams(1) As System.Data.SqlClient.SqlParameter

        sqlParams(0) = New System.Data.SqlClient.SqlParameter("@BulkJobID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BulkJobID

        ' Type is passed through unchecked; which values the procedure accepts is decided on the
        ' database side.
        sqlParams(1) = New System.Data.SqlClient.SqlParameter("@Type", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Type

        Try

            Using ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_SelectPickupDelivery", sqlParams)

                Return ds.Tables(0)

            End Using

        Catch ex As Exception
            Try
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
                End If
            Catch inner As Exception
                LogError.Write($"{ex.Message}{vbNewLine}{ex.StackTrace}", ex)
            End Try
        End Try

        ' Reached only after a logged failure, as in the other functions.
        Return Nothing

    End Function

End Class
End Namespace
