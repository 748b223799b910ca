' Lets the user pick either a fiscal-year or a date-range customer turnover report, fetches the
' matching table through the data layer and binds it to a report shown by the hosting form. On
' load and on reset, the control fills its defaults from the current fiscal year row and shows
' only the inputs for the chosen report type. The load button and the host's RunDefault both run
' GenerateReport, which keeps the fetched table in mData for later export. Every call to the host
' is skipped when the control is not placed on that form.
Imports DevExpress.XtraEditors.Controls
Imports Braletix.Library

Partial Public Class ctlYDTurnoverByCustomers
    Implements IReport

#Region "Private members"
    'Our report
    Private mReport As rptYDTurnoverByCustomers
    ''' <summary>
    ''' Last table fetched by GenerateReport; the export button reuses it and only fetches a new one
    ''' while it is still Nothing.
    ''' </summary>
    Private mData As System.Data.DataTable
#End Region

    ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "YDTurnoverByCustomersReport"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mReport = New rptYDTurnoverByCustomers()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or the form is of another type, so
    ''' callers must guard every host call.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm Is Nothing Then
            Return Nothing
        End If
        Return TryCast(Me.ParentForm, ReportsCenter)
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        Me.GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim parentReportWF As ReportsCenter
        parentReportWF = Me.getParent()
        Try
            ' Date checks apply only to index 1; index 0 relies on the fiscal-year spinner, which
            ' is not checked here.
            If Me.cboReportType.SelectedIndex = 1 Then
                If Me.dtFrom.EditValue Is Nothing Then
                    Me.errorProvider.SetError(Me.dtFrom, "Please select start date", DevExpress.XtraEditors.DXErrorProvider.ErrorType.Critical)
                    Me.dtFrom.Focus()
                    Return
                End If

                If Me.dtTo.EditValue Is Nothing Then
                    Me.errorProvider.SetError(Me.dtTo, "Please select end date", DevExpress.XtraEditors.DXErrorProvider.ErrorType.Critical)
                    Me.dtTo.Focus()
                    Return
                End If

            End If

            ' Reached only once the inputs pass, so earlier date errors are removed before the
            ' wait form appears.
            Me.errorProvider.ClearErrors()

            If Not parentReportWF Is Nothing Then
                parentReportWF.showWF()
            End If

            Dim header As String = ""

            If Me.cboReportType.SelectedIndex = 0 Then
                header = Me.spFiscalYear.EditValue.ToString() & " Turnover by Customer"
                ' The year mode passes Nothing for both dates, while the range mode passes 0 as
                ' the year and drops the time parts with .Date.
                mData = DAL.BookingExtended.rptTurnOverReport("customer_YTD", CType(spFiscalYear.EditValue, Integer), Nothing, Nothing)
            Else
                mData = DAL.BookingExtended.rptTurnOverReport("customer_date_range", 0, Me.dtFrom.DateTime.Date, Me.dtTo.DateTime.Date)
                header = String.Format("Turnover from {0:dd/MM/yyyy} to {1:dd/MM/yyyy} by Customer", Me.dtFrom.DateTime.Date, Me.dtTo.DateTime.Date)

            End If
            mReport.DataSource = mData
            Me.mReport.setTitle(header)
            If Not parentReportWF Is Nothing Then
                parentReportWF.ShowReport(mReport)
            End If


        Catch ex As Exception

            If Not parentReportWF Is Nothing Then
                parentReportWF.closeWF()
            End If

            Throw ex
        Finally
            ' Runs on both success and failure, so the wait form opened above is closed once the
            ' report is shown or the error is rethrown.
            If Not parentReportWF Is Nothing Then
                parentReportWF.closeWF()
            End If

        End Try


    End Sub

    Private Sub ctlYDTurnoverByCustomers_d_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.defaultValues()

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        Me.GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.defaultValues()
    End Sub


    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Exports the last fetched table as is, so input changes made since then are not reflected
        ' until the load button runs again.
        If mData Is Nothing Then
            Me.GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub
    Private Sub defaultValues()

        Dim t As DataTable = DAL.BookingExtended.rptTurnOverReport("current_fiscal_year", 0, Nothing, Nothing)
        ' Expects the query to return at least one row holding FiscalYear, StartDate and EndDate.
        Dim r As DataRow = t.Rows.Item(0)

        spFiscalYear.Value = r.Item("FiscalYear")
        dtFrom.EditValue = r.Item("StartDate")
        dtTo.EditValue = r.Item("EndDate")
        cboReportType.SelectedIndex = 0
        ' Called directly because assigning index 0 raises no change event when the index is
        ' already 0, which would leave the layout unset.
        cboReportType_EditValueChanged(cboReportType, Nothing)
    End Sub

    Private Sub cboReportType_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportType.EditValueChanged
        If Me.cboReportType.SelectedIndex = 0 Then
            Me.loYear.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.loStart.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.loEnd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            Me.loYear.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.loStart.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.loEnd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If

    End Sub
End Class
