' A user control that lets the user pick a month and year, validates them, and runs a supplier
' expenditure report for the first day of that month. One report object is created in the
' constructor and reused for every run, for export and for the IReport property. When the control
' sits on a ReportsCenter form, generation shows that form's wait form, passes it the finished
' report and then closes the wait form.
Imports System.Windows.Forms
Imports Braletix.Library
Imports Braletix


Public Class ctlExpenditure : Inherits BaseUserControl : Implements IReport

    Dim mReport As rptSupplierExpenditure

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mReport = New rptSupplierExpenditure
    End Sub

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return Me.mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "Expenditure"
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or the parent is not a ReportsCenter,
    ''' and GenerateReport then skips every parent call.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()

        Dim parent As ReportsCenter = getParent()

        Try

            errorProvider.ClearErrors()

            Dim yr As Integer
            Dim mo As Integer

            ' Checks run in order: year, then month present, then month prefix numeric. Each
            ' failure flags and focuses its control and returns before the wait form is shown.
            If IsNumeric(Me.spinYear.Text) Then

                If Me.comboMonth.Text.Length > 0 Then

                    'Get the Month
                    If IsNumeric(Me.comboMonth.Text.Substring(0, 2)) Then
                        ' The month number comes from the first two characters of the combo text,
                        ' so an entry starting with "03" gives 3.
                        yr = CType(Me.spinYear.Text, Integer)
                        mo = CType(Me.comboMonth.Text.Substring(0, 2), Integer)
                    Else
                        Me.errorProvider.SetError(Me.comboMonth, "System error getting month value.")
                        Me.comboMonth.Focus()
                        Return
                    End If
                Else
                    Me.errorProvider.SetError(Me.comboMonth, "Invalid Month - Please select a month to report on.")
                    Me.comboMonth.Focus()
                    Return
                End If

            Else
                Me.errorProvider.SetError(Me.spinYear, "Invalid Year Value - Please enter a valid Year value.")
                Me.spinYear.Focus()
                Return
            End If

            ' The report always receives day 1 of the chosen month.
            Dim thedate As Date = DateSerial(yr, mo, 1)
            If Not parent Is Nothing Then
                parent.showWF()
            End If

            mReport.runreport(thedate)
            If Not parent Is Nothing Then
                parent.ShowReport(mReport)
            End If

        Catch ex As Exception
            If Not parent Is Nothing Then
                parent.closeWF()
            End If

            Throw ex

        Finally
            ' A Return inside the Try still passes through here, so the wait form is closed after
            ' validation failures as well as after success.
            If Not parent Is Nothing Then
                parent.closeWF()
            End If

        End Try
    End Sub

    Private Sub ctlExpenditure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Populating the cboMonth
        ReportUtils.PopulateMonthCombobox(Me.comboMonth)

        ' Maps the current month, 1 to 12, to index 0 to 11, which assumes the combo lists the
        ' months in calendar order.
        Me.comboMonth.SelectedIndex = System.DateTime.Now.Month - 1
        Me.spinYear.Text = System.DateTime.Now.Year.ToString()

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub BaseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseButton1.Click
        Me.comboMonth.SelectedIndex = System.DateTime.Now.Month - 1
        Me.spinYear.Text = System.DateTime.Now.Year.ToString()
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Exports the data of the shared report object, so it reflects whatever the most recent
        ' run produced.
        ReportUtils.Export(Me.mReport.Data)
    End Sub
End Class
