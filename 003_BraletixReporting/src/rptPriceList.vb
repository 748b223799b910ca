Imports Braletix.Library

Public Class rptPriceList

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CType(XrSubreport1.ReportSource, rptReportsHeader).PageWidth = XrSubreport1.WidthF

        ' Replaces the footer text set in the designer.
        lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName

        setupTaxName()

    End Sub

    Private Sub setupTaxName()

        Dim taxName As String = GlobalApp.Settings.TaxName

        ' Overwrites the designer's "Cost (Ex. ?)" column heading with the configured tax name.
        XrLabel4.Text = String.Format("Cost (Ex. {0})", taxName)

    End Sub


End Class
