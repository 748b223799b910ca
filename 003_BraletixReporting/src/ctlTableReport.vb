Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports DevExpress.XtraEditors
Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' The parameter panel of the reports that have no designed panel of their own: Run and Export to
''' Excel, then the editors for what the report's data call takes, one under the other. A run reads
''' the rows through GetData, binds them to the report and hands it to the ReportsCenter.
''' </summary>
Public MustInherit Class ctlTableReport
    Inherits Braletix.Library.BaseUserControl
    Implements IReport

    Private ReadOnly mReportId As String
    Private ReadOnly mReport As DevExpress.XtraReports.UI.XtraReport
    Private mData As DataTable
    Private dtFrom As DateEdit
    Private dtTo As DateEdit
    Private WithEvents btnLoadReport As New SimpleButton
    Private WithEvents btnExport As New SimpleButton
    Private mTop As Integer = 40

    Protected Sub New(ByVal reportId As String, ByVal report As DevExpress.XtraReports.UI.XtraReport)
        mReportId = reportId
        mReport = report
        Size = New Size(260, 300)
        btnLoadReport.Text = "Run"
        btnLoadReport.Location = New Point(8, 8)
        btnExport.Text = "Export to Excel"
        btnExport.Location = New Point(92, 8)
        btnExport.Width = 156
        Controls.AddRange(New Control() {btnLoadReport, btnExport})
    End Sub

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return mReportId
        End Get
    End Property

    ''' <summary>
    ''' Reads the report's rows with the values in the editors.
    ''' </summary>
    Protected MustOverride Function GetData() As DataTable

    ''' <summary>
    ''' Puts a caption and its editor under the ones added before.
    ''' </summary>
    Protected Function AddEditor(Of T As Control)(ByVal caption As String, ByVal editor As T) As T
        Dim lbl As New LabelControl
        lbl.Text = caption
        lbl.Location = New Point(8, mTop)
        editor.Location = New Point(8, mTop + 18)
        editor.Width = 240
        Controls.AddRange(New Control() {lbl, editor})
        mTop += 46
        Return editor
    End Function

    Protected Function AddDate(ByVal caption As String, ByVal value As Date) As DateEdit
        Dim dt As DateEdit = AddEditor(caption, New DateEdit)
        dt.DateTime = value
        Return dt
    End Function

    ''' <summary>
    ''' Puts the From and To editors of a date range under the ones added before: from the first
    ''' of this month to today.
    ''' </summary>
    Protected Sub AddDateRange()
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected ReadOnly Property FromDate() As Date
        Get
            Return dtFrom.DateTime.Date
        End Get
    End Property

    Protected ReadOnly Property ToDate() As Date
        Get
            Return dtTo.DateTime.Date
        End Get
    End Property

    ''' <summary>
    ''' Runs a report procedure that takes the date range, for the reports that the DAL has no call
    ''' for.
    ''' </summary>
    Protected Function SelectByDateRange(ByVal procedure As String) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        params(0).Value = FromDate
        params(1) = New SqlParameter("@toDate", SqlDbType.DateTime)
        params(1).Value = ToDate
        Return SqlHelper.ExecuteDataset(Library.Utils.ConnectionString, CommandType.StoredProcedure, procedure, params).Tables(0)
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim parent As ReportsCenter = TryCast(ParentForm, ReportsCenter)
        Try
            If parent IsNot Nothing Then parent.showWF()
            mData = GetData()
            mReport.DataSource = mData
            If parent IsNot Nothing Then parent.ShowReport(mReport)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Throw
        Finally
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If mData Is Nothing Then GenerateReport()
        ReportUtils.Export(mData)
    End Sub

End Class
