' Builds a supplier-rates report for one chosen supplier or for all suppliers, and hands it to a
' hosting ReportsCenter form for display. A run, from the button or RunDefault, reads the combo
' selection, calls the parent's showWF, loads the rates, binds them to the report and then calls
' closeWF. Exporting reuses the last loaded rows, running the report once first if nothing has
' been loaded yet.
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports DevExpress.XtraReports.UI
Imports System.Windows.Forms

Public Class ctlSupplierRates
    Inherits BaseUserControl
    Implements IReport

    Private mReport As rptSupplierRates
    ''' <summary>
    ''' Holds the rows from the latest run so the export button can send the same data without
    ''' querying again.
    ''' </summary>
    Private mData As DataTable

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' One report instance is created here and reused for every run; each run only replaces its
        ' supplier label and DataSource.
        mReport = New rptSupplierRates

    End Sub

    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "SupplierRatesReport"
        End Get
    End Property

    ''' <summary>
    ''' Gives Nothing when the control is not inside a ReportsCenter form; every caller checks for
    ''' this, so data still loads but nothing is shown.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        Me.GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim rep As ReportsCenter = Me.getParent
        Try
            Dim supplierID As Integer = 0
            If cboSupplier.EditValue IsNot Nothing Then
                ' TryParse leaves supplierID at 0 when the value is blank or not a number, so an empty
                ' or reset selection reports all suppliers.
                Integer.TryParse(cboSupplier.EditValue.ToString, supplierID)
            End If


            If rep IsNot Nothing Then rep.showWF()

            ' A selection of "12" filters to supplier 12, while a blank, non-numeric or
            ' non-positive value falls to the all-suppliers branch.
            If supplierID > 0 Then
                mReport.setSupplierName(String.Format("Supplier: {0}", cboSupplier.Text))
                mData = DAL.SupplierExtended.SelectRates_BySupplierID(supplierID)
                mReport.DataSource = mData
                If rep IsNot Nothing Then rep.ShowReport(mReport)
            Else
                mReport.setSupplierName(String.Format("Supplier: {0}", "[All]"))
                Using ds As DataSet = DAL.SupplierExtended.SelectRates()
                    ' mData keeps the first table so a later export reuses these rows; with no rates
                    ' SelectRates gives Nothing, and the report runs on no rows.
                    mData = If(ds Is Nothing, New DataTable, ds.Tables(0))
                    mReport.DataSource = mData
                    If rep IsNot Nothing Then rep.ShowReport(mReport)
                End Using
            End If

        Catch ex As Exception
            If rep IsNot Nothing Then rep.closeWF()
            Throw ex
        Finally
            If rep IsNot Nothing Then rep.closeWF()
        End Try
    End Sub

    Private Sub ctlSupplierRates_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(Me.cboSupplier)
    End Sub

    Private Sub btnRunReport_Click(sender As Object, e As EventArgs) Handles btnRunReport.Click
        Me.GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Clearing the selection makes the next run report all suppliers.
        cboSupplier.EditValue = Nothing
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        If Me.mData Is Nothing Then
            Me.GenerateReport()
        End If
        ' If GenerateReport threw above, the exception leaves this handler before the export is
        ' reached.
        ReportUtils.Export(Me.mData)
    End Sub
End Class
