' A user control that lets the user pick a year and month, then builds the tip reconciliation
' report for that month and hands it to the hosting ReportsCenter form. GenerateReport is the
' single path: it checks the year and month inputs, fetches a DataTable for the first day of the
' chosen month, binds it to the report and shows it. The fetched table is kept in mData so the
' export button can reuse it. On load, both selectors default to the current month and year.
Imports Braletix.Library.DAL
Imports DevExpress.XtraReports.UI

Public Class ctlTipReconciliationByMonth
    Implements IReport

    Private mReport As rptTipReconciliationByMonth
    Private mData As DataTable

    Public ReadOnly Property report As XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "TipReconciliationByMonthReport"
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        mReport = New rptTipReconciliationByMonth
    End Sub


    ''' <summary>
    ''' Returns Nothing when the control is not on a form or the form is not a ReportsCenter, so
    ''' callers check before using it.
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

            Dim myMonth As Date
            ' The checks run in order: year, then whether a month is chosen, then the month's
            ' format. The first failure marks that control with an error, focuses it and leaves
            ' without fetching data.
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number comes from the first two characters of the combo text, so
                    ' an item starting with "03" gives month 3.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then

                        Dim iYear As Integer = CInt(spinYear.Text)
                        Dim iMonth As Integer = CInt(comboMonth.Text.Substring(0, 2))
                        ' The day is fixed at 1, so the query receives the first day of the
                        ' selected month.
                        myMonth = New Date(iYear, iMonth, 1)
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

            ' The host's wait form is shown only after validation passes, and the Finally block
            ' closes it however the Try block ends.
            If parent IsNot Nothing Then
                parent.showWF()
            End If

            mData = DumpSiteExtended.SelectAll_ByMonth_ForTipReconciliation(myMonth)

            mReport.DataSource = mData
            If parent IsNot Nothing Then parent.ShowReport(mReport)

        Catch ex As Exception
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

    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(comboMonth)

        ' The index is the current month minus one, so in month 3 the item at index 2 is selected.
        ' This relies on the combo items being in calendar order from index 0.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub ctlTipReconciliationByMonth_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call LoadMonths()
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        Call GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Export reuses the last fetched table. A report is generated first only when nothing has
        ' been fetched yet.
        If mData Is Nothing Then
            Call GenerateReport()
        End If

        ReportUtils.Export(mData)

    End Sub
End Class
