' A user control that lets the user pick a month and year, then builds the
' job-allocated-with-expired-item report for that month. GenerateReport checks the inputs, fetches
' a DataTable through OperatorPortfolioExtended and binds it to the single report object made in
' the constructor. When the control sits on a ReportsCenter form, it shows a wait form and then
' hands the report over. The fetched table is kept in mData so the export button can reuse it.
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.BaseModule
imports Braletix.Library.DAL.OperatorPortfolioExtended
imports Braletix.Library.DAL
imports Microsoft.ApplicationBlocks.Data

Public Class ctlJobAllocatedWithExpiredItem : Inherits Braletix.Library.BaseUserControl : Implements IReport

    ''' <summary>
    ''' Last fetched table; it stays Nothing until a run gets as far as the fetch, and export reads
    ''' it.
    ''' </summary>
    Private mData As DataTable
    Private mReport As rptJobAllocatedWithExpiredItem

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "JobAllocatedWithExpiredItem"
        End Get
    End Property

    Public Sub New()
        InitializeComponent()

        ' Created once and reused by every run; the report property returns this same instance.
        mReport = New rptJobAllocatedWithExpiredItem
    End Sub


    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(comboMonth)
        comboMonth.SelectedIndex = Date.Now.Month - 1  ' NOTE: Numbering string position vs. Month starts with 0, BUT Month number starts with 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no parent form or it is not a ReportsCenter, and callers then
    ''' skip the wait form and the display step.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim parent As ReportsCenter = getParent()

        Try
            errorProvider.ClearErrors()
            Dim year As Integer
            Dim month As Integer
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month comes from the first two characters of the combo text, so an entry
                    ' beginning "03" gives month 3.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        ' Both assignments rely on implicit string-to-Integer conversion.
                        year = spinYear.Text
                        month = comboMonth.Text.Substring(0, 2)
                    Else
                        errorProvider.SetError(comboMonth, "System error getting month value.")
                        comboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(comboMonth, "Invalid Month - Please select a month to report on.")
                    comboMonth.Focus()
                    Exit Sub
                End If
            Else
                errorProvider.SetError(spinYear, "Invalid Year Value - Please enter a valid Year value.")
                spinYear.Focus()
                Exit Sub
            End If

            ' The day is fixed at 1, so the period always marks the start of the chosen month.
            Dim period As Date = New Date(year, month, 1)

            If parent IsNot Nothing Then
                parent.showWF()
            End If
            mData = OperatorPortfolioExtended.JobAllocatedWithExpiredItem(period)
            mData.TableName = "JobAllocatedWithExpiredItem"
            ' The report receives the period before its data source is bound.
            mReport.runreport(period)
            mReport.DataSource = mData
            mReport.DataMember = "JobAllocatedWithExpiredItem"
            If parent IsNot Nothing Then
                parent.ShowReport(mReport)
            End If


        Catch ex As Exception
            ' The wait form is closed before the exception is rethrown, and Finally closes it
            ' again.
            If parent IsNot Nothing Then
                parent.closeWF()
            End If
            Throw ex

        Finally
            If parent IsNot Nothing Then
                parent.closeWF()
            End If
        End Try

    End Sub

    Private Sub ctlJobAllocatedWithExpiredItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMonths()
    End Sub

    Private Sub btnRunReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRunReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' Resets the inputs to the current month and year without running the report.
        comboMonth.SelectedIndex = Date.Now.Month - 1  ' NOTE: Numbering string position vs. Month starts with 0, BUT Month number starts with 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' A report runs only when nothing has been fetched yet; otherwise the earlier table is
        ' exported even if the inputs have changed since.
        If mData Is Nothing Then
            GenerateReport()
        End If

        If mData IsNot Nothing Then
            ReportUtils.Export(mData)
        End If

    End Sub

End Class
