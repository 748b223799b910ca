' Report that fits its header subreport to its own width and sets the footer brand.
Imports Braletix.Library

Public Class rptTipRunSchedule
  Inherits DevExpress.XtraReports.UI.XtraReport

  Public Sub New()
    InitializeComponent()
    ' Width is rounded to an integer, and the cast throws unless the source is rptReportsHeader.
    DirectCast(Me.XrSubreport1.ReportSource, rptReportsHeader).PageWidth = CInt(Me.XrSubreport1.WidthF)
    Me.lblReportFooter.Text = GlobalApp.ReportFooterBrandName
  End Sub
End Class
