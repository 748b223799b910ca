''' <summary>
''' Builds the operator skills matrix report from a supplier filter chosen on this control and
''' displays it through the parent ReportsCenter form. GenerateReport turns the filter into an ID
''' string, wraps the run in the parent's wait form, and passes the string to runReport. runReport
''' fetches a five-table DataSet, renames its tables, hands it to the report object and asks the
''' parent to show it. Initme runs the same path with the literal "0" instead of the filter. The
''' parent is looked up on each call and may be Nothing, in which case the report is still built but
''' not shown.
''' </summary>
Public Class ctlOperatorSkillsMatrixFull
    Implements IReport

    Private mReport As rptOperatorSkillsMatrixFull
    Private mData As DataTable

    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId As String Implements IReport.reportId
        Get
            Return "OperatorSkillsMatrixFull"
        End Get
    End Property

    Public Sub New()
        ' Initialize the form components
        InitializeComponent()
        mReport = New rptOperatorSkillsMatrixFull
    End Sub

    Public Sub Initme()
        ' Skips the filter controls and the wait form entirely.
        runReport("0", getParent)
    End Sub

    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            ' TryCast yields Nothing when the parent form is some other type, so callers treat
            ' that the same as having no parent.
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If
    End Function

    Private Function getSelectedSupplierIDs() As String
        ' Index 0 gives an empty string and ignores any boxes still checked in the combo.
        If rgSuppliers.SelectedIndex = 0 Then
            Return String.Empty
        Else
            Dim mIds As String = ""
            For Each y As Integer In cboSupplier.Properties.GetItems.GetCheckedValues
                ' Comma-joins the checked values, so checked IDs 3 and 7 give "3,7".
                mIds &= IIf(mIds <> "", ",", "") & y
            Next
            Return mIds
        End If
    End Function

    Public Sub RunDefault() Implements IReport.RunDefault
        GenerateReport()
    End Sub

    Private Sub GenerateReport()
        Dim p As ReportsCenter = getParent()
        Try
            Dim mSuppliers As String = getSelectedSupplierIDs()
            If Not p Is Nothing Then
                p.showWF()
            End If
            runReport(mSuppliers, p)
        Catch ex As Exception
            If Not p Is Nothing Then
                p.closeWF()
            End If
            Throw ex
        Finally
            If Not p Is Nothing Then
                p.closeWF()
            End If
        End Try
    End Sub

    Private Sub runReport(ids As String, p As ReportsCenter)
        Dim ds As DataSet = Braletix.Library.DAL.OperatorPortfolioExtended.OperatorMaxtrixFullReport(ids)
        ' Tables are renamed by position, so the data call must return them in exactly this order.
        ds.Tables(0).TableName = "OperatorMatrixFull"
        ds.Tables(1).TableName = "PortfolioType"
        ds.Tables(2).TableName = "Machine"
        ds.Tables(3).TableName = "Portfolio"
        ds.Tables(4).TableName = "AssetOperated"
        mReport.runreport(ds)
        If Not p Is Nothing Then
            p.ShowReport(mReport)
        End If
    End Sub

    Private Sub ctlOperatorSkillsMatrixFull_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(Me.cboSupplier)
        Me.cboSupplier.EditValue = Nothing
        ' Starting on index 0 keeps the combo disabled, in step with the SelectedIndexChanged
        ' handler.
        rgSuppliers.SelectedIndex = 0
        cboSupplier.Enabled = False
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub

    Private Sub rgSuppliers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgSuppliers.SelectedIndexChanged
        If rgSuppliers.SelectedIndex = 0 Then
            cboSupplier.Enabled = False
        Else
            cboSupplier.Enabled = True
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Me.cboSupplier.EditValue = Nothing
        ' Changing the index raises SelectedIndexChanged, which disables the combo again.
        rgSuppliers.SelectedIndex = 0
    End Sub

End Class
