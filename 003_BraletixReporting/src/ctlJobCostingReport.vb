' Collects job costing filters (a date range, a checklist of customers, an IJN text and three
' option boxes) and uses them to fetch a DataTable from BookingExtended.JobCostReport. The table
' is bound to a freshly built rptJobCostingReport, which is handed to the parent ReportsCenter for
' preview. The Load event must run first: it seeds the customer grid that GenerateReport and the
' selection buttons read. Customer choice lives in a "chk" column of the grid's own DataTable, and
' the combo text only displays it. mReport and mData carry the last run's report and data between
' generation and export.
Imports Braletix.Library
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Imports DevExpress.XtraReports.UI


Partial Public Class ctlJobCostingReport
    Implements Reporting.IReport

    ''' <summary>
    ''' Replaced on every generation, and the previous instance is disposed first.
    ''' </summary>
    Private mReport As rptJobCostingReport
    ''' <summary>
    ''' Holds the last fetched table; export reuses it rather than querying again.
    ''' </summary>
    Private mData As DataTable


    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "JobCostingReport"
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mReport = New rptJobCostingReport

    End Sub
    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter; every caller checks for
    ''' this, so the report is still built but not shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return (TryCast(Me.ParentForm, ReportsCenter))
        End If

        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub


    Private Sub GenerateReport()
        Dim frm As ReportsCenter = getParent()

        Try
            ' Nullable so that an empty date editor passes no bound instead of a default date.
            Dim dtdtFrom, dtdtTo As Nullable(Of Date)

            If dtFrom.EditValue IsNot Nothing Then dtdtFrom = dtFrom.DateTime
            If dtTo.EditValue IsNot Nothing Then dtdtTo = dtTo.DateTime

            Dim cids As String = getSelectedCustomerIDs()

            ' Builds the header text passed to Init, e.g. both editors empty gives "From: N/A To:
            ' N/A".
            Dim sdt As String = ""
            If dtdtFrom.HasValue Then
                sdt = String.Format("From: {0:dd/MM/yyyy}", dtdtFrom.Value)
            Else
                sdt = "From: N/A"
            End If

            If dtdtTo.HasValue Then
                sdt = sdt & " " & String.Format("To: {0:dd/MM/yyyy}", dtdtTo.Value)
            Else
                sdt = sdt & " To: N/A"
            End If

            If frm IsNot Nothing Then frm.showWF()

            ' The preview is cleared before the old report is disposed, so it is not left showing
            ' a disposed instance.
            If frm IsNot Nothing Then frm.ctrPreview1.clearReport()
            If mReport IsNot Nothing Then mReport.Dispose()
            mReport = Nothing
            mReport = New rptJobCostingReport

            mData = Library.DAL.BookingExtended.JobCostReport(dtdtFrom, dtdtTo, cids, txtIJN.Text)
            ' Must match the DataMember set below, or the report binds to nothing.
            mData.TableName = "JobCostReport"
            mReport.Init(sdt, chkDocket.Checked, chkSupplier.Checked, chkAsset.Checked)

            mReport.DataSource = mData
            mReport.DataMember = "JobCostReport"


            If frm IsNot Nothing Then frm.ShowReport(mReport)

        Catch ex As Exception
            If frm IsNot Nothing Then frm.closeWF()
            Throw ex
        Finally
            ' Runs on success and on failure, so the wait form is closed either way.
            If frm IsNot Nothing Then frm.closeWF()
        End Try
    End Sub

    Private Sub BindCustomer()

        ' Every customer starts checked, which getSelectedCustomerIDs treats as no customer
        ' filter.
        Dim tblCustomer As DataTable = Customer.SelectAllCustomer().Tables(0)

        ' Add a new bool column
        If (Not tblCustomer.Columns.Contains("chk")) Then
            tblCustomer.Columns.Add("chk", GetType(Boolean))
        End If

        For Each row As DataRow In tblCustomer.Rows
            row("chk") = True
        Next

        'add data for cboCustomer
        tblCustomer.AcceptChanges()
        griCustomer.DataSource = tblCustomer

        ' Empty combo text stands for all customers.
        cboCustomer.EditValue = Nothing

    End Sub
    ''' <summary>
    ''' Returns a comma-joined list of checked CustomerIDs, e.g. IDs 4 and 9 checked out of ten
    ''' gives "4,9". All checked gives "", and none checked also gives "" because the loop adds
    ''' nothing.
    ''' </summary>
    Private Function getSelectedCustomerIDs() As String
        Dim s As String = ""
        Dim dtSource As DataTable = griCustomer.DataSource
        Dim rows() As DataRow = dtSource.Select("chk=1")

        'if all are selected, then we dont filter on customers
        If rows.Length = dtSource.Rows.Count Then Return ""

        For Each row As DataRow In rows
            If s.Length = 0 Then
                s = row.Item("CustomerID").ToString()
            Else
                s = s & "," & row.Item("CustomerID").ToString()
            End If
        Next
        Return s
    End Function
    Private Sub ctlJobCostingReport_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        BindCustomer()
        defaultValues()
    End Sub

    Private Sub btnLoadReport_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    ''' <summary>
    ''' Closes the popup without refreshing the combo text.
    ''' </summary>
    Private Sub BaseButton2_Click(sender As System.Object, e As System.EventArgs) Handles BaseButton2.Click
        cboCustomer.ClosePopup()
    End Sub

    ''' <summary>
    ''' Checks every customer, restoring the unfiltered state.
    ''' </summary>
    Private Sub BaseButton5_Click(sender As System.Object, e As System.EventArgs) Handles BaseButton5.Click
        Dim dtSource As DataTable = griCustomer.DataSource
        griCustomer.BeginUpdate()

        'update all to chk
        For Each row As DataRow In dtSource.Rows
            row("chk") = True
        Next

        dtSource.AcceptChanges()
        griCustomer.EndUpdate()
    End Sub
    ''' <summary>
    ''' Unchecks every customer.
    ''' </summary>
    Private Sub BaseButton6_Click(sender As System.Object, e As System.EventArgs) Handles BaseButton6.Click
        Dim dtSource As DataTable = griCustomer.DataSource
        griCustomer.BeginUpdate()

        For Each row As DataRow In dtSource.Rows
            row("chk") = False
        Next
        dtSource.AcceptChanges()
        griCustomer.EndUpdate()
    End Sub
    ''' <summary>
    ''' Only updates the displayed text; the report reads the grid's chk values directly. All or
    ''' none checked leaves the text empty.
    ''' </summary>
    Private Sub BaseButton1_Click(sender As System.Object, e As System.EventArgs) Handles BaseButton1.Click
        Dim dtSource As DataTable = griCustomer.DataSource
        'update cbo
        Dim s As String = ""

        Dim rows() As DataRow = dtSource.Select("chk=1")

        For Each row As DataRow In rows
            If s.Length = 0 Then
                s = row.Item("Name").ToString()
            Else
                s = s & "," & row.Item("Name").ToString()
            End If
        Next

        If s.Length = 0 OrElse rows.Length = dtSource.Rows.Count Then
            cboCustomer.EditValue = Nothing
        Else
            cboCustomer.EditValue = s
        End If

        cboCustomer.ClosePopup()
    End Sub
    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        defaultValues()
    End Sub
    ''' <summary>
    ''' Dates default to the first of the current month through today; the grid's customer checks
    ''' are not reset here.
    ''' </summary>
    Private Sub defaultValues()
        cboCustomer.EditValue = Nothing
        txtIJN.Text = ""
        dtFrom.EditValue = New Date(Now.Date.Year, Now.Date.Month, 1)
        dtTo.EditValue = Now.Date

    End Sub

    Private Sub SimpleButton2_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton2.Click
        ' Generates only when nothing has been fetched yet, so filter changes made after the last
        ' run are not reflected in the export.
        If mData Is Nothing Then GenerateReport()
        ReportUtils.Export(mData)
    End Sub
End Class
