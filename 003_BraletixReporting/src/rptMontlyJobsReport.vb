' Builds the monthly jobs report by running one stored procedure and giving each of its four
' result tables to a subreport. The year, month, summary selection and top count are stored in
' fields first, because InitializeComponent and then InitializeSubReports run inside the
' constructor. InitializeSubReports calls getData, which reads those fields as query parameters
' and names the tables that the subreports bind to.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library

Public Class rptMontlyJobsReport
    Private m_year As Integer
    Private m_month As Integer
    Private m_selectedSummaries As String = ""
    Private m_Top As Integer

    ''' <summary>
    ''' Here the fields keep their defaults, so the query runs with month, year and top at zero and
    ''' an empty summary list, and the title label is not set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' set report header
        CType(subHeader.ReportSource, rptReportsHeader).PageWidth = CInt(subHeader.WidthF)
        InitializeSubReports()
        lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName
    End Sub
    Public Sub New(ByVal year As Short, ByVal month As Short, ByVal selectedSummaries As String, ByVal top As Integer)
        MyBase.New()
        ' Assigned before InitializeSubReports, because getData builds its parameters from these
        ' fields.
        m_year = year
        m_month = month
        m_selectedSummaries = selectedSummaries
        m_Top = top

        'This call is required by the Component Designer.
        InitializeComponent()

        ' set report header
        CType(subHeader.ReportSource, rptReportsHeader).PageWidth = CInt(subHeader.WidthF)
        InitializeSubReports()
        lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName
        ' Pads the month to two digits and the year to four, so month 3 shows as "03".
        lblReportTitle.Text = String.Format("Monthly Jobs Report - {0:00}/{1:0000}", m_month, m_year)
    End Sub

    ''' <summary>
    ''' Each subreport's DataMember matches a table name set in getData, and the top count goes to
    ''' the three ranking subreports.
    ''' </summary>
    Private Sub InitializeSubReports()
        Dim objData As DataSet = getData()

        ' Summary
        Dim SummaryGrid As New rptMonthlyJobSummary
        SummaryGrid.DataSource = objData.Tables("Summary")
        SummaryGrid.DataMember = "Summary"
        subSummary.ReportSource = SummaryGrid

        ' Top Machine Usage
        Dim machineUsageGrid As New rptMachineUsageReport(m_Top)
        machineUsageGrid.DataSource = objData.Tables("Top5Machine")
        machineUsageGrid.DataMember = "Top5Machine"
        subMachineUsage.ReportSource = machineUsageGrid

        ' Top Suppliers by Date Range
        Dim supplierRpt As New rptTopXSuppliersByDateRangeReport(m_Top)
        supplierRpt.DataSource = objData.Tables("Top5Supplier")
        supplierRpt.DataMember = "Top5Supplier"
        subTopSupplier.ReportSource = supplierRpt

        ' Top Customers by Date Range
        Dim customerRpt As New rptTopXCustomersByDateRangeReport(m_Top)
        customerRpt.DataSource = objData.Tables("Top5Customer")
        customerRpt.DataMember = "Top5Customer"
        subTopCustomer.ReportSource = customerRpt
    End Sub

    Private Function getData() As DataSet

        ' Get data from stored procedure
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "data"

        params(1) = New SqlParameter("@month", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Me.m_month

        params(2) = New SqlParameter("@Year", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Me.m_year

        params(3) = New SqlParameter("@selectedSummaries", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Me.m_selectedSummaries

        params(4) = New SqlParameter("@top", SqlDbType.SmallInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Me.m_Top

        Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptMonthlyJobReport", params)

        ' The names depend on the procedure returning its result sets in this order; with fewer
        ' than four tables, indexing throws.
        result.Tables(0).TableName = "Summary"
        result.Tables(1).TableName = "Top5Machine"
        result.Tables(2).TableName = "Top5Supplier"
        result.Tables(3).TableName = "Top5Customer"

        Return result
    End Function

    Public Function ReportData() As DataTable
        Return Nothing
    End Function

End Class
