Public Class rptOnHireReport

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblReportFooter.Text = Library.GlobalApp.ReportFooterBrandName
        ' Placeholder title until runreport supplies the month.
        lblHeader.Text = $"On Hire Report - Month:?"
        ' Header subreport width follows its slot, rounded: 1113.689 becomes 1114.
        DirectCast(Me.XrSubreport1.ReportSource, rptReportsHeaderLandscape).PageWidth = CInt(Me.XrSubreport1.WidthF)

    End Sub
    Sub runreport(ReportDate As Date)

        lblHeader.Text = $"On Hire Report"
        lblHeader.Text = $"On Hire Report - Month: {ReportDate:MM}/{ReportDate:yyyy}"

    End Sub
End Class
