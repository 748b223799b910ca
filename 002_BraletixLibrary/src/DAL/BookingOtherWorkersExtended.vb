' Queries worker data for a single booking. It can return rows as DataTables or as
' BookingOtherWorkers objects, build display strings for assigned operators from inline SQL,
' answer a yes/no check through a mode-driven procedure, delete a booking's rows, and list phones.
' Every method passes the booking ID as a parameter rather than splicing it into SQL text. Error
' handling varies: some methods return Nothing, -1 or False on failure, while others let
' exceptions through to the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors


Namespace DAL

Public Class BookingOtherWorkersExtended

    Sub New()
    End Sub
    ''' <summary>
    ''' There is no handler, and Tables(0) is read directly, so a database error or a missing result
    ''' set is raised to the caller.
    ''' </summary>
    Public Shared Function SelectByBookingID(ByVal bookingID As Integer) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@bookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID


        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_SelectByBookingID", params).Tables(0)

    End Function

    ''' <summary>
    ''' Filters by booking but otherwise behaves like SelectAllAsListBookingOtherWorkers: a booking
    ''' with no rows gives an empty list, and any exception gives Nothing without logging.
    ''' </summary>
    Public Shared Function SelectAllByBookingID(ByVal bookingID As Integer) As List(Of BookingOtherWorkers)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@bookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        Dim l As New List(Of BookingOtherWorkers)


        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_SelectAllByBookingID", params)
                For Each Data As DataRow In ds.Tables(0).Rows
                    l.Add(New BookingOtherWorkers(Data))
                Next Data
            End Using
            Return l
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns one name column per worker-type row of the booking in the form contact - type -
    ''' number. The number part is dropped when it is NULL or empty, so contact "A" with type "T"
    ''' and no number gives "A - T". Inner joins leave out rows whose AssignedOperatorId has no
    ''' matching SupplierContact.
    ''' </summary>
    Public Shared Function selectOperatorsCraneJob(ByVal bookingID As Integer, Optional includePhone As Boolean = True) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@bookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID
        Dim sql As String = "select v1.ContactName+ ' - ' + v2.Name 	+ case when ISNULL(v1.ContactNumber,'')<>'' then ' - ' + v1.ContactNumber else '' end as name	"
        sql += " FROM BookingWorkerTypes v inner Join SupplierContact v1 on v.AssignedOperatorId= v1.SupplierContactID "
        sql += " inner join WorkerTypes v2 on v2.Id= v.WorkerTypeId "
        sql += " WHERE v.BookingId=@bookingID"
        ' This branch replaces the whole query instead of trimming it, so any change to the joins
        ' or filters must be made in both versions.
        If Not includePhone Then
            sql = "select v1.ContactName+ ' - ' + v2.Name as name	"
            sql += " FROM BookingWorkerTypes v inner Join SupplierContact v1 on v.AssignedOperatorId= v1.SupplierContactID "
            sql += " inner join WorkerTypes v2 on v2.Id= v.WorkerTypeId "
            sql += " WHERE v.BookingId=@bookingID"
        End If

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, params).Tables(0)
    End Function
    ''' <summary>
    ''' The left join keeps worker-type rows that have no assigned operator, and those rows show
    ''' only the worker type name. Rows with an operator use the same contact - type - number form
    ''' as selectOperatorsCraneJob.
    ''' </summary>
    Public Shared Function OperatorsCraneJob_Tooltip(ByVal bookingID As Integer) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@bookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID
        Dim sql As String = "select case when not v1.SupplierContactID is null then v1.ContactName+ ' - ' + v2.Name 	+ case when ISNULL(v1.ContactNumber,'')<>'' then ' - ' + v1.ContactNumber else '' end else v2.name end as name	"
        sql += " FROM BookingWorkerTypes v left Join SupplierContact v1 on v.AssignedOperatorId= v1.SupplierContactID "
        sql += " inner join WorkerTypes v2 on v2.Id= v.WorkerTypeId "
        sql += " WHERE v.BookingId=@bookingID"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, params).Tables(0)
    End Function
    ''' <summary>
    ''' Calls spBookingScreen in mode "has_otherworker" and reads the hasOtherWorker column of the
    ''' first row. Any failure, including no rows or a NULL value that CType cannot convert, is
    ''' swallowed and read as False.
    ''' </summary>
    Public Shared Function BookingHasOtherWorkers(ByVal bookingID As Integer) As Boolean
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@bookingID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "has_otherworker"

            Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", params)
                Return CType(ds.Tables(0).Rows(0)("hasOtherWorker"), Boolean)
            End Using
        Catch ex As System.Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns 0 on success and -1 on any exception, which is not logged.
    ''' </summary>
    Public Shared Function DeleteBookingOtherWorkers_ByBookingID(ByVal BookingID As Integer) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_DeleteByBookingID", params)
            Return 0
        Catch ex As System.Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Sends bookingID as BigInt and returns the first table. Exceptions reach the caller.
    ''' </summary>
    Public Shared Function BookingOtherWorkers_Phones(ByVal bookingID As Long) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@bookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingOtherWorkers_Phones", params).Tables(0)
    End Function
End Class

End Namespace
