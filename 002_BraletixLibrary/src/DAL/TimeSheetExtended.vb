' Groups shared wrappers over timesheet stored procedures. Most of them route through the single
' TimeSheetFunctions procedure and pick the operation with a @mode string such as SEARCH,
' DELETE_DETAIL or Export_XERO. Each method builds its own SqlParameter array, calls SqlHelper
' with Utils.ConnectionString, and returns the DataSet, its first table, its first row or the
' ExecuteNonQuery result. No state is kept between calls. Only SearchTimeSheet catches exceptions;
' the other methods let database and indexing errors reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Web
Imports System.Data
Imports DevExpress.XtraEditors

Namespace DAL
Public Class TimeSheetExtended

    Public Sub New()

    End Sub

    Public Shared Function getGPS(TimesheetDetailID As Long) As DataTable
        Dim arParams(6) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = TimesheetDetailID
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "gps"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    Shared Function SearchTimeSheet(FromDate As Date, ToDate As Date, Status As Integer, SupplierID As Long, SupplierContactID As Long, Optional timesheetID As Long = 0, Optional SupplierTypeId As Integer = 0) As DataSet
        Try
            Dim arParams(6) As SqlParameter
            arParams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = FromDate
            arParams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = ToDate
            ' IIf evaluates both branches and returns Object, so the parameter holds either the
            ' boxed Long or DBNull.Value.
            arParams(2) = New SqlParameter("@SupplierID", SqlDbType.BigInt) : arParams(2).Direction = ParameterDirection.Input : arParams(2).Value = IIf(SupplierID > 0, SupplierID, DBNull.Value)
            arParams(3) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt) : arParams(3).Direction = ParameterDirection.Input : arParams(3).Value = IIf(SupplierContactID > 0, SupplierContactID, DBNull.Value)
            arParams(4) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(4).Direction = ParameterDirection.Input : arParams(4).Value = "SEARCH"
            arParams(5) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(5).Direction = ParameterDirection.Input : arParams(5).Value = timesheetID
            arParams(6) = New SqlParameter("@SupplierTypeId", SqlDbType.BigInt) : arParams(6).Direction = ParameterDirection.Input : arParams(6).Value = SupplierTypeId
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
        Catch ex As Exception
            ' On failure the method logs the message and stack trace, shows a modal DevExpress
            ' message box, and then returns Nothing. Callers therefore get Nothing rather than an
            ' exception, after the user has already seen the error.
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            XtraMessageBox.Show("System error loading rate types.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Fetches payroll categories through mode payroll_category and returns the first table.
    ''' </summary>
    Shared Function getMYOBPayrollCategory() As DataTable
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "payroll_category"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    ''' <summary>
    ''' Passes both pay-period bounds as DateTime under mode Export_MYOBOnline and returns the first
    ''' table of rows for export.
    ''' </summary>
    Shared Function getData2ExportMYOBOnline(payperiodStart As Date, payperiodEnd As Date) As DataTable
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@payperiodStart", SqlDbType.DateTime) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = payperiodStart
        arParams(1) = New SqlParameter("@payperiodEnd", SqlDbType.DateTime) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = payperiodEnd
        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(2).Direction = ParameterDirection.Input : arParams(2).Value = "Export_MYOBOnline"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    ''' <summary>
    ''' Has the same parameter shape as getData2ExportMYOBOnline; only the mode differs, so the
    ''' procedure alone decides how the two export layouts differ.
    ''' </summary>
    Shared Function getData2ExportXERO(payperiodStart As Date, payperiodEnd As Date) As DataTable
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@payperiodStart", SqlDbType.DateTime) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = payperiodStart
        arParams(1) = New SqlParameter("@payperiodEnd", SqlDbType.DateTime) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = payperiodEnd
        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(2).Direction = ParameterDirection.Input : arParams(2).Value = "Export_XERO"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    ''' <summary>
    ''' Records exportID against the timesheet through mode export_done. The VarChar parameter has
    ''' no declared size, so it takes the string's length. Nothing is returned, and errors
    ''' propagate.
    ''' </summary>
    Shared Sub exportDONE(TimeSheetID As Long, exportID As String)
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = TimeSheetID
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "export_done"
        arParams(2) = New SqlParameter("@ExportID", SqlDbType.VarChar) : arParams(2).Direction = ParameterDirection.Input : arParams(2).Value = exportID
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Sub

    ''' <summary>
    ''' Takes Rows(0) directly, so an empty result throws IndexOutOfRangeException instead of
    ''' returning Nothing.
    ''' </summary>
    Shared Function defaultSearchPeriod() As DataRow
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "default_search_period"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0).Rows(0)
    End Function

    ''' <summary>
    ''' Returns the affected-row count reported by ExecuteNonQuery for mode DELETE.
    ''' </summary>
    Shared Function DeleteTimeSheet(Id As Long) As Integer
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = Id
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "DELETE"
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Shared Function DeleteTimeSheetDetailActivities(Id As Long) As Integer
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = Id
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "DELETE_TimeSheetDetailActivities"
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Shared Function DeleteAllTimeSheetDetails(TimeSheetID As Long) As Integer
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = TimeSheetID
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "DELETE_DETAILS"
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Shared Function DeleteATimeSheetDetail(TimeSheetDetailID As Long) As Integer
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = TimeSheetDetailID
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "DELETE_DETAIL"
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Shared Function getTimeSheetItem(TimeSheetDetailId As Long) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "TIMESHEET_ITEM"
        arParams(1) = New SqlParameter("@DetailId", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimeSheetDetailId
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    Shared Function GetTimeSheetItems(TimesheetID As Long) As DataSet
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "TIMESHEET_ITEM"
        arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimesheetID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Shared Function getTimeSheetDetailActivities(TimeSheetDetailID As Long) As DataSet
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "TimeSheetDetailActivities"
        arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimeSheetDetailID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    ''' <summary>
    ''' Unlike the neighbouring detail lookups, this returns only the first table of allowances.
    ''' </summary>
    Shared Function getTimeSheetDetailAllowances(TimeSheetDetailID As Long) As DataTable
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "TimeSheetDetailAllowances"
        arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimeSheetDetailID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the full DataSet of dockets for one detail under mode TimeSheetDetailDockets.
    ''' </summary>
    Shared Function getTimeSheetDetailDockets(TimeSheetDetailID As Long) As DataSet
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "TimeSheetDetailDockets"
        arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimeSheetDetailID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    ''' <summary>
    ''' Returns the full DataSet for mode Questions, keyed by the detail ID.
    ''' </summary>
    Shared Function getQuestions(TimeSheetDetailID As Long) As DataSet
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = "Questions"
        arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = TimeSheetDetailID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

    Public Shared Function PrintTimeSheets(timesheetIds As String) As DataSet
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Ids", SqlDbType.VarChar) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = timesheetIds
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "PRINT"
        Return (SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams))
    End Function

    ''' <summary>
    ''' Uses spMYOBTimeSheet rather than TimeSheetFunctions and declares the ID as Int, so it
    ''' accepts an Integer while the other methods take Long.
    ''' </summary>
    Shared Function rptTimeSheetMyOB(TimeSheetID As Integer) As DataSet
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@TimeSheetID", SqlDbType.Int) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = TimeSheetID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMYOBTimeSheet", arParams)
    End Function

    ''' <summary>
    ''' Sends the timesheet ID and the user ID under mode runcheck and returns the whole DataSet of
    ''' check results.
    ''' </summary>
    Shared Function runCheck(timesheetId As Long, userId As Integer) As DataSet
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt) : arParams(0).Direction = ParameterDirection.Input : arParams(0).Value = timesheetId
        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar) : arParams(1).Direction = ParameterDirection.Input : arParams(1).Value = "runcheck"
        arParams(2) = New SqlParameter("@userId", SqlDbType.Int) : arParams(2).Direction = ParameterDirection.Input : arParams(2).Value = userId
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", arParams)
    End Function

End Class

End Namespace
