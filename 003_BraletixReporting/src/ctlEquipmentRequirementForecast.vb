' Lets the user pick a customer, a supplier type and a date range, then fetches equipment
' requirement forecast rows and shows them through the hosting ReportsCenter form. Load fills both
' lookups and sets a default range. GenerateReport checks the inputs, shows the parent's wait
' form, queries the data, binds it to the one report instance made in the constructor and passes
' that report to the parent. The fetched table stays in mData so export can reuse it.
Imports DevExpress.XtraEditors
Imports Braletix.Library
Imports Braletix.Library.DAL

Public Class ctlEquipmentRequirementForecast
    Inherits Library.BaseUserControl
    Implements IReport

#Region "Class Level Declarations"

    ' The report to use for the report canvas.
    Private mReport As rptEquipmentRequirementForecast

    ''' <summary>
    ''' Holds the last fetched rows. It stays Nothing until GenerateReport reaches its query.
    ''' </summary>
    Private mData As DataTable

#End Region

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get

            Return mReport

        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get

            Return "EquipmentRequirementForecastReport"

        End Get
    End Property

    Public Sub New()

        InitializeComponent()
        ' The report is built once and reused, so each run only rebinds its DataSource and title.
        mReport = New rptEquipmentRequirementForecast

    End Sub

    Private Sub LoadCustomers()

        ' The returned table's Name and CustomerID columns feed the lookup's display text and
        ' value.
        Dim ds As DataSet = CustomerExtended.SelectAllActiveCustomers_NameAndID(0)

        cboCustomer.Properties.DataSource = ds.Tables(0)
        cboCustomer.Properties.DisplayMember = "Name"
        cboCustomer.Properties.ValueMember = "CustomerID"

    End Sub

    Private Sub LoadSupplierType()
        Try
            Using ds As DataSet = SupplierType.SelectAllSupplierType()

                cboSupplierType.Properties.DataSource = ds.Tables(0)
                cboSupplierType.Properties.ValueMember = "SupplierTypeID"
                cboSupplierType.Properties.DisplayMember = "TypeName"

            End Using

        Catch ex As Exception

            ' Failures are reported through the library error handler instead of escaping the Load
            ' event.
            Errors.LogError.Write("System error loading supplier type.", _
                                "Loading supplier type was interrupted due to a system error.", _
                                "Please check the error below and try again.", _
                                 ex, MessageBoxButtons.OK, MessageBoxIcon.Stop, _
                                 Errors.HandledExceptionManager.UserErrorDefaultButton.Default)

        End Try
    End Sub

    Private Function getParent() As ReportsCenter

        If MyBase.ParentForm IsNot Nothing Then
            ' TryCast gives Nothing when another kind of form hosts the control, so every caller
            ' checks the result before use.
            Return TryCast(MyBase.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If

    End Function

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub

    Private Sub GenerateReport()

        Dim parent As ReportsCenter = getParent()

        Try
            Dim start_date As Date = dateFrom.DateTime.Date
            Dim end_date As Date = dateTo.DateTime.Date

            ' Only the date parts are compared, so a range that starts and ends on the same day
            ' passes.
            If start_date > end_date Then
                XtraMessageBox.Show("The start date parameter must be less than or equal to finish date.", "Invalid Date Range", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If cboCustomer.EditValue Is Nothing Then
                XtraMessageBox.Show("Please select a customer!", "Invalid Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If cboSupplierType.EditValue Is Nothing Then
                XtraMessageBox.Show("Please select a supplier type!", "Invalid Supplier Type", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim customer As Integer = 0
            ' CInt turns the lookup's CustomerID value into the integer query parameter.
            If cboCustomer.EditValue IsNot Nothing Then customer = CInt(cboCustomer.EditValue)

            Dim supplierType As Integer = 0
            If cboSupplierType.EditValue IsNot Nothing Then supplierType = CInt(cboSupplierType.EditValue)

            If parent IsNot Nothing Then
                parent.showWF()
            End If

            mData = CustomerExtended.ReportEquipmentRequirementForecast_ByCustomerIDSupplierTypeAndDate(customer, supplierType, start_date, end_date)

            ' Dates print day first, so the 3rd of April appears as 03/04 followed by the
            ' four-digit year.
            mReport.lblTitle.Text = String.Format("From {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", start_date, end_date)
            mReport.DataSource = mData

            If parent IsNot Nothing Then parent.ShowReport(mReport)


        Catch Exp As Exception

            ' closeWF also runs in Finally, so the wait form closes on success and on failure
            ' before the exception goes back to the button handler.
            If parent IsNot Nothing Then parent.closeWF()
            Throw Exp

        Finally

            If parent IsNot Nothing Then parent.closeWF()

        End Try

    End Sub

#Region "Event Handlers"

    Private Sub ctlEquipmentRequirementForecast_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadCustomers()
        LoadSupplierType()

        ' The default window runs from seven days ago to tomorrow. The time of day is dropped
        ' later when GenerateReport reads the date part.
        dateFrom.EditValue = Now.AddDays(-7)
        dateTo.EditValue = Now.AddDays(1)

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReport.Click

        GenerateReport()

    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click

        ' With both lookups cleared, the next run stops at the validation messages until new
        ' choices are made.
        cboSupplierType.EditValue = Nothing
        cboCustomer.EditValue = Nothing

        dateFrom.EditValue = Now.AddDays(-7)
        dateTo.EditValue = Now.AddDays(1)

    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click

        ' Export reuses the last fetched rows and queries only when nothing has been fetched yet,
        ' so changed filters are not applied here.
        If mData Is Nothing Then
            GenerateReport()
        End If

        ReportUtils.Export(mData)

    End Sub

#End Region

End Class
