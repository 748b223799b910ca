''' <summary>
''' A user control that implements IReport and runs an expiring operator portfolio report over a
''' month range the user picks. GenerateReport is the single path that the load button, RunDefault
''' and (when nothing is loaded yet) export all go through. It validates the from and to year and
''' month controls and turns each into the first day of its month. It then passes the range to the
''' report and binds the report to a DataTable fetched for the same range. The table is kept in
''' mData for export, and the controls are set to the current month and year on load.
''' </summary>
Public Class ctlOperatorPortfolioExpiring
    Implements IReport

    Private mReport As rptOperatorPortfolioExpiring
    Private mData As DataTable

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "OperatorPortfolioExpiringReport"
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        mReport = New rptOperatorPortfolioExpiring
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is not hosted on a ReportsCenter form, which is why every
    ''' use of the parent is guarded.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If
        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        Call GenerateReport()
    End Sub

    Private Sub GenerateReport()

        Dim spnRepYear As Integer
        Dim spnRepMonth As Integer
        Dim spnRepToYear As Integer
        Dim spnRepToMonth As Integer

        Dim repFromDate As Date
        Dim repToDate As Date

        Dim parent As ReportsCenter = getParent()

        Try

            ' Clears markers from an earlier run, so only the first failing control is flagged;
            ' each failure exits before any report work starts.
            errorProvider.ClearErrors()

            'validate year from spin control
            If IsNumeric(spinYear.Text) Then
                'validate month from combo
                If comboMonth.Text.Length > 0 Then
                    ' Only the first two characters of the month entry are parsed, e.g. an entry
                    ' starting "03" gives month 3; an entry shorter than two characters makes
                    ' Substring throw into the Catch.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        spnRepYear = CInt(spinYear.Text)
                        spnRepMonth = CInt(comboMonth.Text.Substring(0, 2))

                        ' The range start is day 1 of the chosen month, e.g. month 3 of the
                        ' entered year gives the 1st of March.
                        repFromDate = New Date(spnRepYear, spnRepMonth, 1)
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

            'validate year from spin control
            If IsNumeric(spToYear.Text) Then
                'validate month from combo
                If cboToMonth.Text.Length > 0 Then
                    If IsNumeric(cboToMonth.Text.Substring(0, 2)) Then
                        spnRepToYear = CInt(spToYear.Text)
                        spnRepToMonth = CInt(cboToMonth.Text.Substring(0, 2))

                        ' The range end is also day 1 of its month, so both dates handed on carry
                        ' day 1.
                        repToDate = New Date(spnRepToYear, spnRepToMonth, 1)
                    Else
                        errorProvider.SetError(cboToMonth, "System error getting month value.")

                        cboToMonth.Focus()

                        Exit Sub
                    End If
                Else
                    errorProvider.SetError(cboToMonth, "Invalid Month - Please select a month to report on.")

                    cboToMonth.Focus()

                    Exit Sub
                End If


            Else
                errorProvider.SetError(spToYear, "Invalid Year Value - Please enter a valid Year value.")

                spToYear.Focus()

                Exit Sub
            End If

            ' Reached only after both dates pass validation; Finally always pairs it with closeWF.
            If parent IsNot Nothing Then parent.showWF()

            mReport.runreport(repFromDate, repToDate)

            ' The fetch uses the same range given to runreport; the table name is set so
            ' DataMember can refer to it.
            mData = Braletix.Library.DAL.OperatorPortfolioExtended.rpt_OperatorsPortfolioExpiring(repFromDate, repToDate)
            mData.TableName = "SupplierPortfolioExpiring"

            mReport.DataSource = mData
            mReport.DataMember = mData.TableName

            If parent IsNot Nothing Then parent.ShowReport(mReport)

        Catch ex As Exception
            ' On failure closeWF runs here and again in Finally, and the exception goes on to the
            ' caller.
            If parent IsNot Nothing Then parent.closeWF()
            Throw (ex)
        Finally
            If parent IsNot Nothing Then parent.closeWF()
        End Try

    End Sub

    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(comboMonth)
        ReportUtils.PopulateMonthCombobox(cboToMonth)

        ' SelectedIndex is zero-based, so January maps to index 0, relying on the combo holding
        ' months in calendar order.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
        cboToMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString

    End Sub

    Private Sub ctlOperatorPortfolioExpiring_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call LoadMonths()
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        Call GenerateReport()
    End Sub

    ''' <summary>
    ''' Resets both ends of the range to the current month without refilling the combos.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString

        cboToMonth.SelectedIndex = Date.Now.Month - 1
        spToYear.Text = Date.Now.Year.ToString
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Export reuses the last fetched table and only generates when none exists; if that run
        ' exits on validation, mData is still Nothing when passed to Export.
        If mData Is Nothing Then Call GenerateReport()

        ReportUtils.Export(mData)
    End Sub
End Class
