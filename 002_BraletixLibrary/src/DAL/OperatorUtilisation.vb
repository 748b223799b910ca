' Supplies the operator-utilisation data through a single stored procedure, spOperatorUtilisation,
' where the @mode value chooses the query. Three lookup calls return the status, tag and
' supplier-type lists used as filters. getData sends a date range, those filters and a
' caller-chosen mode, and returns every result table. reloadBooking fetches fresh rows for one
' booking. Unlike the other data classes, every call here names Utils.ConnectionString explicitly.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic

Namespace DAL
Public Class OperatorUtilisation
    ''' <summary>
    ''' Runs mode refreshBooking for one booking and returns only the first result table.
    ''' </summary>
    Public Shared Function reloadBooking(BookingID As Long) As DataTable

        Dim param(1) As SqlParameter

        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "refreshBooking"

        param(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = BookingID

        reloadBooking = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                         "spOperatorUtilisation", param).Tables(0)

    End Function
    ''' <summary>
    ''' Unlike the other methods, the mode comes from the caller, so the caller chooses which query
    ''' runs. The Selected* and depotIds strings are passed through unchanged as VarChar, and the
    ''' procedure alone interprets their format. The whole DataSet is returned so callers can read
    ''' every table the procedure produces.
    ''' </summary>
    Public Shared Function getData(FromDate As Date, Todate As Date, Mode As String, SelectedSupplierTypeIDs As String, SelectedStatusIDs As String, SelectedTags As String, depotIds As String, Optional RefreshSupplierContactID As Integer = 0) As DataSet

        Dim param(9) As SqlParameter
        param(0) = New SqlParameter("@FromDate", SqlDbType.DateTime, 0)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = FromDate

        param(1) = New SqlParameter("@ToDate", SqlDbType.DateTime, 0)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = Todate

        param(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = Mode

        param(3) = New SqlParameter("@SelectedSupplierTypeIDs", SqlDbType.VarChar)
        param(3).Direction = ParameterDirection.Input
        param(3).Value = SelectedSupplierTypeIDs

        param(4) = New SqlParameter("@SelectedStatusIDs", SqlDbType.VarChar)
        param(4).Direction = ParameterDirection.Input
        param(4).Value = SelectedStatusIDs

        ' RefreshSupplierContactID defaults to 0 when the caller omits it, so the procedure always
        ' receives a value.
        param(5) = New SqlParameter("@RefreshSupplierContactID", SqlDbType.Int)
        param(5).Direction = ParameterDirection.Input
        param(5).Value = RefreshSupplierContactID

        param(6) = New SqlParameter("@SelectedTags", SqlDbType.VarChar)
        param(6).Direction = ParameterDirection.Input
        param(6).Value = SelectedTags
        param(7) = New SqlParameter("@DepotIds", SqlDbType.VarChar)
        param(7).Direction = ParameterDirection.Input
        param(7).Value = depotIds

        getData = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                           "spOperatorUtilisation", param)

    End Function
    ''' <summary>
    ''' Lookup list for mode status, returned as the first table.
    ''' </summary>
    Public Shared Function getStatus() As DataTable

        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "status"

        getStatus = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                         "spOperatorUtilisation", param).Tables(0)


    End Function
    ''' <summary>
    ''' Lookup list for mode tags, returned as the first table.
    ''' </summary>
    Public Shared Function getTags() As DataTable

        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "tags"

        getTags = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                         "spOperatorUtilisation", param).Tables(0)


    End Function
    ''' <summary>
    ''' Lookup list for mode supplierTypes, returned as the first table.
    ''' </summary>
    Public Shared Function getSupplierTypes() As DataTable

        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = "supplierTypes"

        getSupplierTypes = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                         "spOperatorUtilisation", param).Tables(0)


    End Function

End Class
End Namespace
