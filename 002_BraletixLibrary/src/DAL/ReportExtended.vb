' Report queries beyond the basic Report class: one lists the reports in a group, and the others
' return report data for given suppliers, machines or date ranges. Three methods share the
' rptPlantMovement procedure and choose its query with the @Mode string (machine_by_supplier,
' Asset or report), each sending its own set of parameters. Only SelectAllReportsByReportGroup
' catches exceptions. The report methods let errors propagate, and all but rptPlantMovement index
' Tables(0) directly.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class ReportExtended


    ''' <summary>
    ''' Unlike the list methods in Report.vb, a group with no reports yields Nothing rather than an
    ''' empty result, so callers must check for Nothing before using the DataSet. Exceptions are
    ''' also mapped to Nothing.
    ''' </summary>
    Public Shared Function SelectAllReportsByReportGroup(ByVal ReportGroupID As Integer) As DataSet
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@ReportGroupID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ReportGroupID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Report_SelectAll_By_ReportGroup", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Asks rptPlantMovement for the machine_by_supplier mode with the supplier ID and returns the
    ''' first table. Errors, or a result with no tables, raise exceptions.
    ''' </summary>
    Public Shared Function rptPlantMovement_MachinesBySupplier(ByVal supplierId As Long) As DataTable
        Dim params() As SqlParameter = New SqlParameter(1) {}

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "machine_by_supplier"

        params(1) = New SqlParameter("@SupplierId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = supplierId

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPlantMovement", params).Tables(0)

    End Function

    ''' <summary>
    ''' Asset mode takes both the supplier ID and the machine ID as BigInt parameters. Returns the
    ''' first table, and errors propagate.
    ''' </summary>
    Public Shared Function rptPlantMovement_Asset(ByVal supplierId As Long, machineId As Long) As DataTable
        Dim params() As SqlParameter = New SqlParameter(2) {}

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Asset"

        params(1) = New SqlParameter("@SupplierId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = supplierId


        params(2) = New SqlParameter("@MachineId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = machineId

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPlantMovement", params).Tables(0)
     
    End Function
    ''' <summary>
    ''' The report mode filters by a supplier-machine ID and a month range sent as Date parameters,
    ''' so the time part of each bound is dropped. The whole DataSet is returned, leaving callers to
    ''' pick among its tables.
    ''' </summary>
    Public Shared Function rptPlantMovement(SupplierMachineId As Long, fromMonth As Date, toMonth As Date) As DataSet
        Dim params() As SqlParameter = New SqlParameter(3) {}

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "report"


        params(1) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineId

        params(2) = New SqlParameter("@fromMonth", SqlDbType.Date)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = fromMonth


        params(3) = New SqlParameter("@toMonth", SqlDbType.Date)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = toMonth

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPlantMovement", params)
    End Function

    ''' <summary>
    ''' Passes the range as DateTime, so the time of day is kept, to rptExpiringRental and returns
    ''' the first table. Errors propagate.
    ''' </summary>
    Public Shared Function rptExpiringRental(ByVal fromDate As Date, ByVal toDate As Date) As DataTable
        Dim params() As SqlParameter = New SqlParameter(1) {}

        params(0) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = fromDate

        params(1) = New SqlParameter("@toDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = toDate

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptExpiringRental", params).Tables(0)
    End Function
End Class
End Namespace
