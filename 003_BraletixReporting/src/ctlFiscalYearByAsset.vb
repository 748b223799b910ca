' Builds a fiscal-year report for a chosen year and set of suppliers, then passes it to the
' hosting ReportsCenter form for display. On load, the supplier combo is filled and default values
' are applied, taking the year from a current_fiscal_year query. GenerateReport reads the year
' spin and the checked suppliers, fetches a DataTable from the data layer, and sets up and binds
' the report. The table is kept in mData so that export can reuse it. A wait form is shown around
' the fetch only when a ReportsCenter parent exists.
Imports Braletix.Library

Public Class ctlFiscalYearByAsset : Inherits BaseUserControl : Implements IReport

    Private mReport As rptFiscalYearByAsset
    Private mData As DataTable
#Region "IReport"
    Public ReadOnly Property report As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "FiscalYearByAsset"
        End Get
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mReport = New rptFiscalYearByAsset
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is not hosted in a ReportsCenter, and callers then skip the
    ''' wait-form and display steps.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Me.ParentForm IsNot Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        End If
        Return Nothing
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub
    Private Sub GenerateReport()
        Dim frm As ReportsCenter = getParent()
        Try

            ' Clears any earlier error shown on the year spin before a new run.
            errorProvider.SetError(spFiscalYear, String.Empty)
            Dim selSupplierIDs = getSelectedSupplierIDs()
            If frm IsNot Nothing Then
                frm.showWF()
            End If

            mData = DAL.BookingExtended.rptFiscalYearByAsset(Convert.ToInt32(spFiscalYear.Value), selSupplierIDs)
            mReport.setup(Convert.ToInt32(spFiscalYear.Value))
            ' The table name and DataMember must match so the report binds to this table.
            mData.TableName = "FiscalYearByAsset"
            mReport.DataSource = mData
            mReport.DataMember = mData.TableName

            If frm IsNot Nothing Then
                frm.ShowReport(mReport)
            End If

        Catch ex As Exception
            If frm IsNot Nothing Then
                frm.closeWF()
            End If
            Throw ex
        Finally
            If frm IsNot Nothing Then
                frm.closeWF()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Prepare a string with the selected supplier IDs, separated by commas.
    ''' </summary>
    Private Function getSelectedSupplierIDs() As String
        Dim selectedIds = ""
        For Each selectedId As Int32 In cboSupplier.Properties.GetItems().GetCheckedValues()
            ' Adds a comma only between entries, so checked IDs 3 and 7 give "3,7", and no checked
            ' items give an empty string.
            selectedIds &= IIf(selectedIds <> "", ",", "") & selectedId
        Next
        Return selectedIds
    End Function

    Private Sub ctlFiscalYearByAsset_Load(sender As Object, e As EventArgs) Handles Me.Load
        'populate suppliers combo
        ReportUtils.populateSupplierCombox(cboSupplier)
        defaultValues()
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        defaultValues()
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Export reuses the last generated data and only regenerates when nothing has been loaded
        ' yet.
        If mData Is Nothing Then
            GenerateReport()
        End If
        ReportUtils.Export(mData)
    End Sub

    Private Sub defaultValues()
        'set supplier to empty
        cboSupplier.EditValue = Nothing
        'set the fiscal year to the current fiscal year
        Dim dtF As DataTable = Braletix.Library.DAL.BookingExtended.rptTurnOverReport("current_fiscal_year", 0, Nothing, Nothing)
        ' Reads the FiscalYear column of the first row, so the query must return at least one row.
        Dim rFY As DataRow = dtF.Rows(0)
        spFiscalYear.Value = rFY("FiscalYear")
    End Sub
End Class
