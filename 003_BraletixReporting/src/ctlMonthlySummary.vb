' Lets the user pick a month, year and optional supplier, loads a monthly summary for them from
' the data layer, and passes the bound report to the hosting ReportsCenter for display. The
' constructor creates only one of two report objects, chosen by the fleet setting, and both the
' report property and GenerateReport tell the mode apart by which field is non-null.
' GenerateReport checks the inputs, calls showWF on the parent before loading, and calls closeWF
' in a Finally block. The loaded table is kept in mData so the export button can reuse it.
Option Strict On
Option Explicit On
Imports Braletix.Library
Public Class ctlMonthlySummary
    Inherits BaseUserControl
    Implements IReport
    Private mReportNonFleet As rptMonthlySummaryNonFleet
    Private mReportFleet As rptMonthlySummary1
    Private mData As DataTable

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The other report field stays Nothing, and that null is the only record of which mode is
        ' active.
        If GlobalApp.Settings.IsFleet Then
            mReportFleet = New rptMonthlySummary1
        Else
            mReportNonFleet = New rptMonthlySummaryNonFleet
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            If mReportFleet IsNot Nothing Then
                Return mReportFleet
            Else
              
                Return mReportNonFleet
            End If

        End Get
    End Property
    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "MonthlySummaryReport"
        End Get
    End Property
    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(Me.comboMonth)
        ' For March, Month is 3, so index 2 is selected, which lines up only if the combo lists
        ' months from January at index 0.
        Me.comboMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spinYear.Text = DateTime.Now.Year.ToString()
    End Sub

    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            ' TryCast yields Nothing when the host form is not a ReportsCenter, so every use of
            ' the parent is guarded by a null check.
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If

    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub
    Private Sub GenerateReport()
        Dim rc As ReportsCenter = getParent()

        ' The validation exits below sit inside the Try, so the Finally still runs closeWF when an
        ' input is rejected.
        Try
            errorProvider.ClearErrors()
            Dim year, month As Integer
            If IsNumeric(Me.spinYear.Text) Then
                If Me.comboMonth.Text.Length > 0 Then
                    ' The month number is read from the first two characters of the combo text, so
                    ' text starting "03" gives month 3.
                    If IsNumeric(Me.comboMonth.Text.Substring(0, 2)) Then
                        year = CInt(Me.spinYear.Text)
                        month = CInt(Me.comboMonth.Text.Substring(0, 2))
                    Else
                        errorProvider.SetError(Me.comboMonth, "System error getting month value.")
                        Me.comboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(Me.comboMonth, "Invalid Month - Please select a month to report on.")
                    Me.comboMonth.Focus()
                    Exit Sub
                End If
            Else
                errorProvider.SetError(Me.spinYear, "Invalid Year Value - Please enter a valid Year value.")
                Me.spinYear.Focus()
                Exit Sub
            End If
            ' The value stays 0 when no supplier is chosen, and TryParse also leaves 0 when
            ' EditValue is not an integer.
            Dim supplierId As Integer = 0
            If Me.cboSupplier.EditValue IsNot Nothing Then
                Integer.TryParse(Me.cboSupplier.EditValue.ToString(), supplierId)
            End If
            If rc IsNot Nothing Then rc.showWF()
            If mReportFleet IsNot Nothing Then

                Dim ds As DataSet = DAL.SupplierExtended.SelectMonthlySummary_BySupplierIDYearAndMonth(supplierId, year, month, True)
                mData = ds.Tables(0)
                ' The table is renamed so that its name matches the DataMember set on the report,
                ' because the report binds to the table by that name.
                mData.TableName = "DT_MonthlyValues"
                mReportFleet.DataSource = mData
                mReportFleet.DataMember = "DT_MonthlyValues"
                mReportFleet.setdate(year, month)
                If rc IsNot Nothing Then rc.ShowReport(mReportFleet)
            Else

                Dim ds As DataSet = DAL.SupplierExtended.SelectMonthlySummary_BySupplierIDYearAndMonth(supplierId, year, month, False)
                mData = ds.Tables(0)
                mData.TableName = "rptSupplierSummaryNonFleet"
                ' The non-fleet report gets its date before its data source, while the fleet
                ' branch sets the date after binding.
                mReportNonFleet.setDate(year, month)
                mReportNonFleet.DataSource = mData
                mReportNonFleet.DataMember = "rptSupplierSummaryNonFleet"
                If rc IsNot Nothing Then rc.ShowReport(mReportNonFleet)
            End If
        Finally
            If rc IsNot Nothing Then rc.closeWF()
        End Try
    End Sub
    Private Sub ctlMonthlySummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(Me.cboSupplier)
        LoadMonths()
    End Sub

    Private Sub btnRunReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Resets the inputs to the current month and year and clears the supplier, which the next run
    ''' reads as supplier 0.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.comboMonth.SelectedIndex = DateTime.Now.Month - 1
        Me.spinYear.Text = DateTime.Now.Year.ToString()

        Me.cboSupplier.EditValue = Nothing


    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Export reuses the data from the last run and only loads new data when nothing has been
        ' loaded yet.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub
End Class
