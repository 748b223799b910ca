''' <summary>
''' Lets the user pick a month and year, then runs the supplier total-hires report from the first
''' day of that month and passes it to the hosting ReportsCenter for display. GenerateReport does
''' the validation and the run, and is reached both from the load button and from RunDefault in the
''' IReport contract. On Load, the month list is filled and both inputs default to the current
''' month, which a reset button also does. The export button works on the same report instance the
''' control keeps for its lifetime.
''' </summary>
Public Class ctlTotalHires
    Inherits Braletix.Library.BaseUserControl
    Implements IReport

    Private mReport As New rptSupplierTotalHires

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property
    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "TotalHires"
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the control has no form or its form is not a ReportsCenter, so callers
    ''' skip the wait-form and display steps.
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
            Dim iYear As Integer = 0
            Dim iMonth As Integer = 0

            ' The year is checked first, then the month; each failure flags the input at fault,
            ' focuses it and returns before any report runs.
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number comes from the first two characters of the combo text, e.g.
                    ' text starting "07" gives 7.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        iYear = CInt(spinYear.Text)
                        iMonth = CInt(comboMonth.Text.Substring(0, 2))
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

            ' The report always starts on day 1, e.g. month 3 gives the first of March of the
            ' chosen year.
            Dim startDate As DateTime = DateSerial(iYear, iMonth, 1)

            ' The wait form is shown only around the run, and Finally closes it whether the run
            ' succeeds or fails.
            If parent IsNot Nothing Then parent.showWF()
            mReport.runreport(startDate)
            If parent IsNot Nothing Then parent.ShowReport(mReport)
        Catch ex As Exception
            If parent IsNot Nothing Then parent.closeWF()
            Throw ex
        Finally
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub

    Private Sub ctlTotalHires_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ReportUtils.PopulateMonthCombobox(comboMonth)
        ' SelectedIndex is zero-based, so July (month 7) maps to index 6.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub btnLoadReport_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub BaseButton1_Click(sender As System.Object, e As System.EventArgs) Handles BaseButton1.Click
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub SimpleButton2_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton2.Click
        ReportUtils.Export(mReport.Data)
    End Sub
End Class
