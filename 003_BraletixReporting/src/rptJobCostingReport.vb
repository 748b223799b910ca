' Builds a job costing report: the constructor fits the header subreport and footer brand, Init
' sets the period and collapses unwanted docket, supplier or asset columns, and print-time
' handlers derive net profit from charge and pay summaries.
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

Public Class rptJobCostingReport

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DirectCast(XrSubreport1.ReportSource, rptReportsHeaderLandscape).PageWidth = XrSubreport1.WidthF
        lblReportFooterBrand.Text = Library.GlobalApp.ReportFooterBrandName

    End Sub

    Public Sub Init(period As String, showDocket As Boolean, showSupplier As Boolean, showAssetId As Boolean)

        lblDateRange.Text = period
        If Not showDocket Then
            cellDocketHD.Text = ""
            cellDocketHD.WidthF = 0
            ' Clearing bindings keeps data from filling the zero-width cell.
            cellDocketValue.DataBindings.Clear()
            cellDocketValue.WidthF = 0
            cellDocketValue.Text = ""
        End If

        If Not showSupplier Then
            cellSupplierHD.Text = ""
            cellSupplierHD.WidthF = 0
            cellSupplierValue.DataBindings.Clear()
            cellSupplierValue.WidthF = 0
            cellSupplierValue.Text = ""
        End If

        If Not showAssetId Then
            cellAssetIdHD.Text = ""
            cellAssetIdHD.WidthF = 0
            cellAssetIDValue.DataBindings.Clear()
            cellAssetIDValue.WidthF = 0
            cellAssetIDValue.Text = ""
        End If

    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As CancelEventArgs) Handles GroupFooter1.BeforePrint
        ' Profit is charge minus pay per group, e.g. 1500 charged and 1200 paid gives 300, shown
        ' as two-decimal currency.
        Dim paytotal As Double = lblSumPaytotal_group.Summary.GetResult
        Dim chargetotal As Double = lblSuChargeTotal_group.Summary.GetResult
        lblNextProfit.Text = $"{chargetotal - paytotal:c2}"
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As CancelEventArgs) Handles ReportFooter.BeforePrint
        ' Same calculation using the report-wide summaries.
        Dim paytotal As Double = lblSumPaytotal_total.Summary.GetResult
        Dim chargetotal As Double = lblSuChargeTotal_total.Summary.GetResult
        lblTotalNextProfit.Text = $"Net Profit: {chargetotal - paytotal:c2}"
    End Sub
End Class
