Public Class rptJobAllocatedWithExpiredItem

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblHeader.Text = "Jobs Allocated with Expired Items - ?"
        ' Header subreport takes this control's width, 1126.771 rounded to 1127.
        CType(XrSubreport1.ReportSource, rptReportsHeaderLandscape).PageWidth = CInt(XrSubreport1.WidthF)
        lblReportFooter.Text = Library.GlobalApp.ReportFooterBrandName
    End Sub

    ''' <summary>
    ''' Only the month and year of ReportDate reach the header.
    ''' </summary>
    Public Sub runreport(ByVal ReportDate As DateTime)
        lblHeader.Text = String.Format("Jobs Allocated with Expired Items - {0:MM/yyyy}", ReportDate)
    End Sub

End Class
