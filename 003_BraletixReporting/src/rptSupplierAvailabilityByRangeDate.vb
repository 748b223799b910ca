' Defines a DevExpress report that sizes its header subreport to the subreport control's width
' when built and, while printing, shows a Boolean table cell as YES or NO.
Imports Braletix.Library
Imports DevExpress.XtraReports.UI

Public Class rptSupplierAvailabilityByRangeDate

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CType(XrSubreport1.ReportSource, rptReportsHeader).PageWidth = XrSubreport1.WidthF

        lblReportFooter.Text = GlobalApp.ReportFooterBrandName

    End Sub


    Private Sub XrTableCell3_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles XrTableCell3.BeforePrint

        Try

            Dim isAvailable As Boolean

            ' Text that does not parse as True or False (case-insensitive) stays unchanged, so "1"
            ' prints as "1".
            If XrTableCell3.Text IsNot Nothing AndAlso Boolean.TryParse(XrTableCell3.Text, isAvailable) Then

                If isAvailable Then

                    XrTableCell3.Text = "YES"

                Else

                    XrTableCell3.Text = "NO"

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
