''' <summary>
''' Collects a reporting month and a set of checked suppliers, checks them, and runs a supplier
''' reconciliation report that is handed to the hosting ReportsCenter form for display. The
''' constructor creates one report instance, which every run and the export button reuse.
''' GenerateReport turns the checked suppliers into a comma-separated ID string and the month into
''' its first day. It calls the host's showWF, runs the report and shows it, then calls closeWF
''' afterwards.
''' </summary>
Public Class ctlSupplierReconciliation
    Inherits Library.BaseUserControl
    Implements IReport
    Private mReport As rptSupplierReconciliation


    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mReport = New rptSupplierReconciliation
    End Sub


    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "SupplierReconciliationReport"
        End Get
    End Property

    ''' <summary>
    ''' Joins the checked supplier IDs with commas, so checking 3, 7 and 12 gives "3,7,12". With
    ''' nothing checked the result is empty, which GenerateReport rejects.
    ''' </summary>
    Private Function getSelectedSupplierIDs() As String
        Dim selectedSuppliers As String = ""
        For Each selected As Integer In cboSupplier.Properties.GetItems.GetCheckedValues
            selectedSuppliers &= IIf(selectedSuppliers <> "", ",", "") & selected
        Next
        Return selectedSuppliers
    End Function

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or that form is not a ReportsCenter, so
    ''' every host call below is guarded.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements Braletix.Reporting.IReport.RunDefault

    End Sub

    Private Sub GenerateReport()
        Dim parent As ReportsCenter = getParent()

        Try
            errorProvider.ClearErrors()
            Dim selectedSuppliers As String = getSelectedSupplierIDs()

            If selectedSuppliers.Length = 0 Then
                errorProvider.SetError(cboSupplier, "Please select supplier to view data")
                Exit Sub
            End If

            Dim year As Integer
            Dim month As Integer
            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number is read from the first two characters of the combo text, so
                    ' a "03" prefix gives 3.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        year = CInt(spinYear.Text)
                        month = CInt(comboMonth.Text.Substring(0, 2))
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

            ' The day is always 1, so the report receives the first day of the chosen month.
            Dim reportMonthDate As Date = DateSerial(year, month, 1)

            If parent IsNot Nothing Then parent.showWF()

            mReport.runreport(reportMonthDate, selectedSuppliers)
            If parent IsNot Nothing Then parent.ShowReport(mReport)

        Catch ex As Exception
            If parent IsNot Nothing Then parent.closeWF()
            Throw ex
        Finally
            ' This also runs after each validation Exit Sub, so closeWF is called even when showWF
            ' never was.
            If parent IsNot Nothing Then parent.closeWF()
        End Try
    End Sub

    Private Sub ctlSupplierReconciliation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.PopulateMonthCombobox(comboMonth)
        ReportUtils.populateSupplierCombox(cboSupplier)
        ' Index 0 must hold January for this to select the current month.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
    End Sub


    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString
        cboSupplier.EditValue = Nothing
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Exports the data held by the shared report instance from its most recent run.
        ReportUtils.Export(mReport.Data)
    End Sub
End Class
