' A user control that collects a customer, one or more checked site addresses, and a month and
' year, then builds an on-hire report for that period and passes it to the hosting ReportsCenter
' form. On load it fills the month and year with today's values and binds the customer list.
' Changing the customer rebinds the site address list and preselects that customer's default site.
' GenerateReport checks each input in turn and stops at the first failure, marking that field and
' focusing it before any data is fetched. Every call to the host form is skipped when the control
' is not parented by a ReportsCenter.
Imports DevExpress.XtraEditors.Repository
Imports Braletix.Library.DAL

Public Class ctlOnHireReport
    Implements IReport

#Region "Report Variables"
    ''' <summary>
    ''' A single report instance is reused for every run, and each GenerateReport call replaces its
    ''' data source.
    ''' </summary>
    Private mReport As New rptOnHireReport
    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property
    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "OnHireReport"
        End Get
    End Property
#End Region

#Region "Private subs \ functions"
    ''' <summary>
    ''' Returns Nothing both when there is no parent form and when the parent form is some other
    ''' type, because TryCast yields Nothing on a type mismatch.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not (Me.ParentForm Is Nothing) Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub
    Private Sub GenerateReport()
        Dim owner As ReportsCenter = Me.getParent

        Try
            ' Errors are cleared first so that markers left by an earlier failed attempt do not
            ' linger on fields that are now valid.
            Me.errorProvider.ClearErrors()
            If cboCustomer.EditValue Is Nothing Then
                Me.errorProvider.SetError(cboCustomer, "Please select a customer")
                cboCustomer.Focus()
                Exit Sub
            End If
            ' An empty string means no site address is checked.
            Dim siteAddressIds As String = Me.getSelectedSiteAddressIds
            If siteAddressIds.Length = 0 Then
                Me.errorProvider.SetError(cboSiteAddress, "Please select a site address")
                Me.cboSiteAddress.Focus()
                Exit Sub
            End If
            Dim iDate As Date
            If IsNumeric(spYear.Text) Then
                If cboMonth.Text.Length > 0 Then
                    ' The first two characters of the month text are read as the month number, so
                    ' text starting "03" gives iDate as the first day of the third month of the
                    ' entered year.
                    If (IsNumeric(cboMonth.Text.Substring(0, 2))) Then
                        Dim year As Integer = CInt(spYear.Text)
                        Dim month As Integer = CInt(cboMonth.Text.Substring(0, 2))
                        iDate = New Date(year, month, 1)
                    Else
                        Me.errorProvider.SetError(cboMonth, "System error getting month value.")
                        cboMonth.Focus()
                        Exit Sub
                    End If
                Else
                    Me.errorProvider.SetError(cboMonth, "Invalid Month - Please select a month to report on.")
                    cboMonth.Focus()
                    Exit Sub
                End If
            Else
                Me.errorProvider.SetError(spYear, "Invalid Year Value - Please enter a valid Year value.")
                spYear.Focus()
                Exit Sub
            End If

            ' The wait form is shown only after all validation has passed, and the Finally block
            ' closes it on every exit path.
            If Not owner Is Nothing Then
                owner.showWF()
            End If
            Dim ds As DataSet = SiteAddressExtended.rptOnHireReport(CLng(cboCustomer.EditValue), siteAddressIds, iDate)
            ' The table is renamed so that it matches the DataMember set below.
            ds.Tables(0).TableName = "OnHire"
            mReport.DataSource = ds.Tables(0)
            mReport.DataMember = "OnHire"
            mReport.runreport(iDate)
            If Not owner Is Nothing Then owner.ShowReport(mReport)
        Catch ex As Exception
            If Not owner Is Nothing Then owner.closeWF()
            Throw ex
        Finally
            If Not owner Is Nothing Then owner.closeWF()
        End Try
    End Sub
    ''' <summary>
    ''' Selecting index Month - 1 assumes the combo lists the months in calendar order from index 0.
    ''' </summary>
    Private Sub LoadMonths()
        ReportUtils.PopulateMonthCombobox(Me.cboMonth)
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spYear.Text = Date.Now.Year.ToString()
    End Sub

#End Region

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click
        Me.GenerateReport()
    End Sub
    ''' <summary>
    ''' Errors are logged and shown rather than rethrown, so the control still finishes loading when
    ''' the customer list fails.
    ''' </summary>
    Private Sub LoadCustomer()
        Try
            Dim dt As DataTable = Braletix.Library.DAL.TruckQuote.GetCustomerList(0)
            cboCustomer.Properties.DataSource = dt
            cboCustomer.Properties.Columns("Name").Caption = "Customer"
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The site list is rebound first, and then the customer's default site is preselected. A
    ''' default id of zero or less clears the selection.
    ''' </summary>
    Private Sub cboCustomer_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomer.EditValueChanged
        Try
            LoadSiteAddress()
            errorProvider.SetError(cboCustomer, "", DevExpress.XtraEditors.DXErrorProvider.ErrorType.None)
            If cboCustomer.EditValue IsNot Nothing Then
                Dim id As Integer = CustomerExtended.getDefaultSiteAddress(CLng(cboCustomer.EditValue))
                If id > 0 Then
                    Me.cboSiteAddress.EditValue = id.ToString()
                Else
                    Me.cboSiteAddress.EditValue = Nothing
                End If
            Else
                Me.cboSiteAddress.EditValue = Nothing
            End If
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ctlOnHireReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadMonths()
        Me.LoadCustomer()

    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the checked values; for example, checked ids 4 and 9 give
    ''' "4,9".
    ''' </summary>
    Private Function getSelectedSiteAddressIds() As String
        Dim ids As String = ""
        For Each id As Integer In cboSiteAddress.Properties.GetItems.GetCheckedValues
            ids &= IIf(ids <> "", ",", "") & id
        Next
        Return ids
    End Function
    Private Sub LoadSiteAddress()
        Try
            ' The checked ids are captured before the list is rebound so they can be restored
            ' afterwards.
            Dim siteIds As String = getSelectedSiteAddressIds()
            Dim custId As Integer = 0
            If cboCustomer.EditValue IsNot Nothing Then
                ' The customer id stays 0 when no customer is selected or when the value does not
                ' parse.
                Integer.TryParse(cboCustomer.EditValue.ToString(), custId)
            End If
            cboSiteAddress.EditValue = Nothing
            Dim dt As DataTable = TruckBooking.GetCustomerSiteAddress(custId)
            cboSiteAddress.Properties.DataSource = dt
            cboSiteAddress.Properties.DisplayMember = "Name"
            cboSiteAddress.Properties.ValueMember = "SiteAddressID"
            If siteIds.Length > 0 Then
                cboSiteAddress.EditValue = siteIds
            End If

        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the inputs to the same defaults that load sets, without rebinding any data sources.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        cboMonth.SelectedIndex = Date.Now.Month - 1
        spYear.Text = Date.Now.Year.ToString()
        cboCustomer.EditValue = Nothing
        cboSiteAddress.EditValue = Nothing
    End Sub

End Class
