''' <summary>
''' Lets the user pick suppliers, a month and a year, then runs a monthly cartage report and hands
''' it to the hosting ReportsCenter form. On load, the supplier and month lists are filled and the
''' current month and year are preselected. The load button checks the inputs and builds the first
''' day of the chosen month. It passes that date and a comma-joined supplier ID string to the
''' report's runreport. One report instance, created in the constructor, is exposed through IReport
''' and used by the export button. If the control is not hosted in a ReportsCenter, the report still
''' runs but is not shown.
''' </summary>
Public Class ctlMonthlyCartage : Inherits Library.BaseUserControl

    Implements IReport

    Dim mReport As rptMonthlyCartage


    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "MonthlyCartageReport"
        End Get
    End Property

    ''' <summary>
    ''' Joins the checked supplier values into text such as "3,7,12", converting each one to
    ''' Integer. It returns empty text when nothing is checked, which GenerateReport rejects.
    ''' </summary>
    Private Function getSelectedSupplierIDs() As String

        getSelectedSupplierIDs = ""
        Dim supplierIds As Generic.List(Of Object) = cboSupplier.Properties.GetItems.GetCheckedValues

        For Each supplierId As Integer In supplierIds
            getSelectedSupplierIDs &= IIf(getSelectedSupplierIDs <> "", ",", "") & supplierId
        Next

    End Function

    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            ' TryCast returns Nothing when the parent form is of another type.
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If
        Return Nothing

    End Function

    Public Sub New()
        InitializeComponent()
        mReport = New rptMonthlyCartage
    End Sub

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub

#Region " Private Support Methods "

    Private Sub GenerateReport()

        Dim frmParent As ReportsCenter = getParent()
        Try
            ' Clears errors from an earlier attempt so only this run's problems are marked.
            errorProvider.ClearErrors()

            Dim supplierIDs As String = getSelectedSupplierIDs()

            If supplierIDs.Length = 0 Then
                errorProvider.SetError(cboSupplier, "Please select supplier to view data")
                Exit Sub
            End If

            Dim yr As Integer
            Dim mnth As Integer

            If IsNumeric(spinYear.Text) Then
                If comboMonth.Text.Length > 0 Then
                    ' The month number comes from the first two characters of the selected text,
                    ' so text starting "03" gives 3.
                    If IsNumeric(comboMonth.Text.Substring(0, 2)) Then
                        yr = spinYear.Text
                        mnth = comboMonth.Text.Substring(0, 2)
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

            ' The report always starts at day one of the month, e.g. year 2024 and month 3 give 1
            ' March 2024.
            Dim genDate As DateTime = DateSerial(yr, mnth, 1)
            If frmParent IsNot Nothing Then
                ' The Finally block closes this again, whether runreport succeeds or throws.
                frmParent.showWF()
            End If
            mReport.runreport(genDate, supplierIDs)
            If frmParent IsNot Nothing Then frmParent.ShowReport(mReport)
        Catch ex As Exception
            If frmParent IsNot Nothing Then
                frmParent.closeWF()
            End If
            Throw ex
        Finally
            If frmParent IsNot Nothing Then
                frmParent.closeWF()
            End If
        End Try

    End Sub

    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(comboMonth)

        ' The index is month minus one, so March selects index 2. This lines up only if the list
        ' runs January to December.
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString

    End Sub

#End Region


    Private Sub ctlMonthlyCartage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(cboSupplier)
        LoadMonths()

    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        comboMonth.SelectedIndex = Date.Now.Month - 1
        spinYear.Text = Date.Now.Year.ToString

        ' With no supplier selected, the next load fails validation until a supplier is chosen
        ' again.
        cboSupplier.EditValue = Nothing

    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Exports the report's Data, which reflects the most recent run.
        ReportUtils.Export(mReport.Data)
    End Sub
End Class
