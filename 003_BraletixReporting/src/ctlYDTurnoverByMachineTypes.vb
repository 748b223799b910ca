' Builds turnover reports grouped by asset type or by asset ID, choosing the grouping from the
' report code given to the constructor. The user picks either a fiscal-year mode or a date-range
' mode. GenerateReport checks the range dates, then calls the parent ReportsCenter's showWF and
' closeWF around the work. It fetches a DataTable from DAL.BookingExtended.rptTurnOverReport using
' a mode string, binds the table to the report, sets the title and passes the report to the
' parent. Defaults come from the DAL's current fiscal year row, and the last fetched table is kept
' in mData for export.
Imports Braletix.Library
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraLayout.Utils
Public Class ctlYDTurnoverByMachineTypes
    Inherits BaseUserControl
    Implements IReport

    Private mReport As XtraReport
    Private mData As DataTable
    Private mReportCode As String

    Public ReadOnly Property report As XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property
    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return mReportCode
        End Get
    End Property
    Public Sub New(ByVal reportCode As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mReportCode = reportCode
        ' Any other code leaves mReport as Nothing, and GenerateReport's dispatch then runs
        ' neither builder.
        If reportCode = "TurnoverByMachineTypes" Then mReport = New rptYDTurnoverByMachineTypes Else If reportCode = "TurnoverByAssetId" Then mReport = New rptYDTurnoverByAssetId

    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter; the report is then built
    ''' but never shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If ParentForm IsNot Nothing Then
            Return TryCast(ParentForm, ReportsCenter)
        End If
        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        Me.GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim parent As ReportsCenter = Me.getParent()
        Try
            Me.errorProvider.ClearErrors()
            ' Index 1 is the date-range mode; fiscal-year mode (index 0) needs no date checks.
            If cboReportType.SelectedIndex = 1 Then
                If dtFrom.EditValue Is Nothing Then
                    Me.errorProvider.SetError(dtFrom, "Please select start date", ErrorType.Critical)
                    Me.dtFrom.Focus()
                    Exit Sub
                End If
                If dtTo.EditValue Is Nothing Then
                    Me.errorProvider.SetError(dtTo, "Please select end date", ErrorType.Critical)
                    Me.dtTo.Focus()
                    Exit Sub
                End If
            End If

            If parent IsNot Nothing Then parent.showWF()

            ' Both this dispatch and the constructor branch on mReportCode, so each builder's
            ' DirectCast matches the report class created earlier.
            If mReportCode = "TurnoverByMachineTypes" Then Me.turnOverByAssetType(parent) Else If mReportCode = "TurnoverByAssetId" Then Me.turnOverByAssetID(parent)
        Catch ex As Exception
            If parent IsNot Nothing Then parent.closeWF()
            Throw ex
        Finally
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub

    Private Sub turnOverByAssetType(ByVal p As ReportsCenter)
        Dim strTitle As String = ""
        If cboReportType.SelectedIndex = 0 Then
            strTitle = spFiscalYear.EditValue.ToString + " Turnover by Asset Type"
            ' Year-to-date mode sends the fiscal year with no dates, while range mode sends 0 and
            ' both dates truncated to midnight.
            mData = DAL.BookingExtended.rptTurnOverReport("asset_type_YTD", CInt(spFiscalYear.EditValue), Nothing, Nothing)
        Else
            mData = DAL.BookingExtended.rptTurnOverReport("asset_type_date_range", 0, dtFrom.DateTime.Date, dtTo.DateTime.Date)
            strTitle = String.Format("Turnover from {0:dd/MM/yyyy} to {1:dd/MM/yyyy} by Asset Type", dtFrom.DateTime.Date, dtTo.DateTime.Date)
        End If

        ' The fetched table is stored in mData before binding, so export can reuse it without
        ' another query.
        mReport.DataSource = mData
        DirectCast(mReport, rptYDTurnoverByMachineTypes).setTitle(strTitle)
        If p IsNot Nothing Then p.ShowReport(mReport)
    End Sub

    Private Sub turnOverByAssetID(ByVal p As ReportsCenter)
        Dim strTitle As String = ""
        If cboReportType.SelectedIndex = 0 Then
            strTitle = spFiscalYear.EditValue.ToString + " Turnover by Asset ID"
            ' Same mode split as the asset-type builder, only with the asset_id mode strings.
            mData = DAL.BookingExtended.rptTurnOverReport("asset_id_YTD", CInt(spFiscalYear.EditValue), Nothing, Nothing)
        Else
            mData = DAL.BookingExtended.rptTurnOverReport("asset_id_date_range", 0, dtFrom.DateTime.Date, dtTo.DateTime.Date)
            strTitle = String.Format("Turnover from {0:dd/MM/yyyy} to {1:dd/MM/yyyy} by Asset ID", dtFrom.DateTime.Date, dtTo.DateTime.Date)
        End If

        mReport.DataSource = mData
        DirectCast(mReport, rptYDTurnoverByAssetId).setTitle(strTitle)
        If p IsNot Nothing Then p.ShowReport(mReport)
    End Sub

    Private Sub ctlYDTurnoverByMachineTypes_Load(sender As Object, e As EventArgs) Handles Me.Load
        defaultValues()
    End Sub
    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        defaultValues()
    End Sub
    Private Sub defaultValues()
        ' Expects at least one row with FiscalYear, StartDate and EndDate columns; Rows(0) throws
        ' on an empty table.
        Dim dt As DataTable = DAL.BookingExtended.rptTurnOverReport("current_fiscal_year", 0, Nothing, Nothing)
        Dim dr As DataRow = dt.Rows(0)
        spFiscalYear.Value = CDec(dr("FiscalYear"))
        dtFrom.EditValue = dr("StartDate")
        dtTo.EditValue = dr("EndDate")
        cboReportType.SelectedIndex = 0
        ' Called directly because setting SelectedIndex to 0 raises no change event if it was
        ' already 0, and the layout must still match.
        cboReportType_EditValueChanged(cboReportType, Nothing)
    End Sub
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Builds only when nothing was fetched yet; otherwise the export uses the last generated
        ' data, even if the inputs have changed since.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub

    ''' <summary>
    ''' Shows the year editor for fiscal-year mode and the start and end editors for range mode,
    ''' never both groups.
    ''' </summary>
    Private Sub cboReportType_EditValueChanged(sender As Object, e As EventArgs) Handles cboReportType.EditValueChanged
        If cboReportType.SelectedIndex = 0 Then
            loYear.Visibility = LayoutVisibility.Always
            loStart.Visibility = LayoutVisibility.Never
            loEnd.Visibility = LayoutVisibility.Never
        Else
            loYear.Visibility = LayoutVisibility.Never
            loStart.Visibility = LayoutVisibility.Always
            loEnd.Visibility = LayoutVisibility.Always
        End If
    End Sub
End Class
