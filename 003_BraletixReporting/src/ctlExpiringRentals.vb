' Drives an expiring-rentals report screen where the user picks either a month and year or a start
' and end date. GenerateReport turns that choice into a date range, fetches rows through
' ReportExtended.rptExpiringRental and binds them to an rptExpiringRental report, which the
' hosting ReportsCenter form displays. mData keeps the last fetched table, and the export button
' reuses it, generating first when nothing has been fetched. cboReportType index 0 means month
' mode throughout and any other index means period mode; its change handler swaps which layout
' items are visible.
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.Errors
Imports Braletix.Library.Utils
Imports Braletix.Library.DAL
Imports DevExpress.XtraGrid

Public Class ctlExpiringRentals
    Implements IReport


#Region "Properties"

    ''' <summary>
    ''' Last fetched rows, set by each generation that gets past validation and reaches the fetch.
    ''' </summary>
    Private mData As DataTable
    Private mReport As rptExpiringRental

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "ExpiringRental"
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
        ' Starts in month mode, but the period pickers still get defaults (first of this month to
        ' today) for when the user switches modes.
        cboReportType.SelectedIndex = 0
        dtFrom.EditValue = New Date(Date.Now.Date.Year, Date.Now.Date.Month, 1)
        dtTo.EditValue = Date.Now.Date
        mReport = New rptExpiringRental()
        LoadMonths()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Yields Nothing when the control has no parent form or the form is another type; callers then
    ''' skip the wait form and the display step.
    ''' </summary>
    Private Function getParent() As ReportsCenter

        If Me.ParentForm IsNot Nothing Then
            Return TryCast(ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Public Methods"
    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

#End Region

    Private Sub GenerateReport()

        Dim ctlParent As ReportsCenter = getParent()

        Try

            Dim toDate As Date
            Dim fromDate As Date

            errorProvider.ClearErrors()

            ' Month mode: the range runs from midnight on the first of the chosen month to
            ' 23:59:59 on its last day.
            If cboReportType.SelectedIndex = 0 Then
                If IsNumeric(spYear.Text) Then
                    If cboMonth.Text.Length > 0 Then
                        ' The month number comes from the first two characters of the combo text,
                        ' so each item must start with two digits.
                        If IsNumeric(cboMonth.Text.Substring(0, 2)) Then
                            Dim Year As Integer = CInt(spYear.Text)
                            Dim Month As Integer = CInt(cboMonth.Text.Substring(0, 2))
                            toDate = New Date(Year, Month, 1, 0, 0, 0)
                            ' One month forward and then one day back gives the month's last day;
                            ' for example, month 02 of a leap year yields the 29th.
                            fromDate = toDate.AddMonths(1).AddDays(-1)
                            fromDate = New Date(fromDate.Year, fromDate.Month, fromDate.Day, 23, 59, 59)
                        Else
                            errorProvider.SetError(cboMonth, "System error getting month value.")
                            cboMonth.Focus()
                            Exit Sub
                        End If
                    Else
                        errorProvider.SetError(cboMonth, "Invalid Month - Please select a month to report on.")
                        cboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(spYear, "Invalid Year Value - Please enter a valid Year value.")
                    spYear.Focus()
                    Exit Sub
                End If
            Else
                ' Period mode: both ends are cut to midnight, so the end day is covered only up to
                ' 00:00, unlike the month range.
                toDate = dtFrom.DateTime.Date
                fromDate = dtTo.DateTime.Date
            End If

            If ctlParent IsNot Nothing Then
                ctlParent.showWF()
            End If

            mData = ReportExtended.rptExpiringRental(toDate, fromDate)
            ' This name must match the DataMember set below so the report binds to the table.
            mData.TableName = "ExpiringRental"
            If cboReportType.SelectedIndex = 0 Then
                mReport.runreportByMonth(toDate)
            Else
                mReport.runreportByPeriod(toDate, fromDate)
            End If

            mReport.DataSource = mData
            mReport.DataMember = "ExpiringRental"

            If ctlParent IsNot Nothing Then
                ctlParent.ShowReport(mReport)
            End If

        Catch ex As Exception
            ' Closes the wait form before the error is logged and rethrown to the caller.
            If ctlParent IsNot Nothing Then
                ctlParent.closeWF()
            End If
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace)
            Throw ex
        Finally
            If ctlParent IsNot Nothing Then
                ctlParent.closeWF()
            End If
        End Try

    End Sub
    Private Sub LoadMonths()

        ReportUtils.PopulateMonthCombobox(cboMonth)
        ' Month numbers 1 to 12 map to combo indexes 0 to 11.
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spYear.Text = Date.Now.Year.ToString

    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Resets the inputs for both modes to the current month and today without regenerating.
    ''' </summary>
    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spYear.Text = Date.Now.Year.ToString
        dtFrom.EditValue = New Date(Date.Now.Date.Year, Date.Now.Date.Month, 1)
        dtTo.EditValue = Date.Now.Date

    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Generates only when nothing is cached; the second check skips the export if validation
        ' stopped that generation.
        If mData Is Nothing Then
            GenerateReport()
        End If

        If mData IsNot Nothing Then
            ReportUtils.Export(mData)
        End If
    End Sub

    Private Sub cboReportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportType.SelectedIndexChanged
        ' Matches the branch in GenerateReport: index 0 shows month and year and hides start and
        ' end, and any other index does the reverse.
        If cboReportType.SelectedIndex = 0 Then
            loMonth.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            loYear.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            loStart.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            loEnd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            loMonth.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            loYear.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            loStart.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            loEnd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
    End Sub
End Class
