' Collects a supplier, asset type, asset and date range, then fills the plant movement report and
' hands it to the hosting reports window. Choosing a supplier reloads the asset-type list, and a
' new asset type reloads the asset list. Each reload keeps the earlier choice only if the new list
' still holds it. Generating checks the fields in order and shows the parent's wait indicator
' while data loads. The indicator is closed again in a Finally block.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Braletix.Library

Public Class ctlPlantMovement
    Inherits Library.BaseUserControl
    Implements IReport


    ''' <summary>
    ''' Created once in the constructor and reused for every run and export, so the report property
    ''' always returns this same instance.
    ''' </summary>
    Private mReport As rptPlantMovement

#Region "IReport"


    Public ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport Implements IReport.report
        Get
            Return mReport
        End Get
    End Property

    Public ReadOnly Property reportId() As String Implements IReport.reportId
        Get
            Return "PlantMovement"
        End Get
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
        mReport = New rptPlantMovement
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control has no parent form or that form is not a ReportsCenter, so
    ''' every caller checks for Nothing before using it.
    ''' </summary>
    Private Function getParent() As ReportsCenter
        If Not Me.ParentForm Is Nothing Then
            Return TryCast(Me.ParentForm, ReportsCenter)
        Else
            Return Nothing
        End If

    End Function

    Public Sub RunDefault() Implements IReport.RunDefault

    End Sub

    ''' <summary>
    ''' Stops at the first empty selector or bad period and focuses that field, so at most one error
    ''' shows per click.
    ''' </summary>
    Private Sub GenerateReport()
        Dim parent As ReportsCenter = getParent()

        Try
            ' Errors from an earlier click are cleared first, so a field that is now filled no
            ' longer shows a stale error.
            errorProvider.ClearErrors()
            If cboSupplier.EditValue Is Nothing Then
                errorProvider.SetError(cboSupplier, "Please select a supplier")
                cboSupplier.Focus()
                Exit Sub
            End If

            If cboMachine.EditValue Is Nothing Then
                errorProvider.SetError(cboMachine, "Please select an Asset Type")
                cboMachine.Focus()
                Exit Sub
            End If

            If cboAsset.EditValue Is Nothing Then
                errorProvider.SetError(cboAsset, "Please select an Asset")
                cboAsset.Focus()
                Exit Sub
            End If

            ' Only the date parts are compared, so the same day for both ends is allowed.
            If dateFrom.DateTime.Date > dateTo.DateTime.Date Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Invalid period", "Invalid", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dateFrom.Focus()
                Exit Sub

            End If

            If Not parent Is Nothing Then
                parent.showWF()
            End If

            ' Only the asset id reaches the query. Supplier and asset type serve only to narrow
            ' the asset list.
            Dim ds As DataSet = Library.DAL.ReportExtended.rptPlantMovement(CType(cboAsset.EditValue, Long), dateFrom.DateTime.Date, dateTo.DateTime.Date)

            mReport.runreport(dateFrom.DateTime.Date, dateTo.DateTime.Date, ds, cboAsset.Text)

            If Not parent Is Nothing Then parent.ShowReport(mReport)

        Catch ex As Exception
            ' The wait indicator is closed before the exception is rethrown to the click handler.
            If Not parent Is Nothing Then
                parent.closeWF()
            End If

            Throw ex
        Finally
            ' This also runs after the validation exits above, since those Exit Sub statements sit
            ' inside the Try.
            If Not parent Is Nothing Then
                parent.closeWF()
            End If

        End Try
    End Sub

    Private Sub LoadMonths()

        ' Sets a default period from seven days ago to tomorrow. For example, a run on the 10th
        ' gives the 3rd to the 11th.
        dateFrom.DateTime = Now.AddDays(-7)
        dateTo.DateTime = Now.AddDays(1)

    End Sub

    Private Sub btnLoadReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoadReport.Click
        GenerateReport()
    End Sub


    Private Sub ctlPlantMovement_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadMonths()
        ' Runs after the dates are set and leaves no supplier selected, so the user must pick one
        ' before generating.
        BindSupplier()
    End Sub

    Sub BindSupplier()
        Try
            ReportUtils.populateSupplierCombox(cboSupplier)
            cboSupplier.EditValue = Nothing
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cboSupplier_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSupplier.EditValueChanged
        loadMachine()
    End Sub

    ''' <summary>
    ''' The supplier id stays 0 when nothing is selected or the value's text is empty, and that 0 is
    ''' passed to the machine query.
    ''' </summary>
    Private Sub loadMachine()
        Dim pSupplierId As Integer = 0
        Dim pMachineId As Integer
        If Not cboSupplier.EditValue Is Nothing Then
            If cboSupplier.EditValue.ToString.Length > 0 Then
                pSupplierId = CInt(cboSupplier.EditValue)
            End If
        End If

        If Not cboMachine.EditValue Is Nothing Then
            pMachineId = CInt(cboMachine.EditValue)
        End If

        Dim dt As DataTable = DAL.ReportExtended.rptPlantMovement_MachinesBySupplier(pSupplierId)
        cboMachine.Properties.DataSource = dt

        If pMachineId > 0 Then
            ' Keeps the chosen asset type only if the new supplier's list still has it. The kept
            ' value does not change, so no change event fires: the asset list is reloaded here.
            If (dt.Select("MachineId=" & pMachineId.ToString())).Length > 0 Then
                cboMachine.EditValue = pMachineId
                loadAsset()
            Else
                ' Clearing a type that was set changes its value, so its change handler reloads
                ' the asset list for the new supplier.
                cboMachine.EditValue = Nothing
            End If
        Else
            cboMachine.EditValue = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Follows the same keep-or-clear pattern as loadMachine, matching the earlier asset against
    ''' the supplierMachineId column of the new list.
    ''' </summary>
    Private Sub loadAsset()
        Dim pSupplierId As Integer = 0
        Dim pMachineId As Integer
        Dim pAssetId As Integer = 0
        If Not cboSupplier.EditValue Is Nothing Then
            If cboSupplier.EditValue.ToString.Length > 0 Then
                pSupplierId = CInt(cboSupplier.EditValue)
            End If
        End If

        If Not cboMachine.EditValue Is Nothing Then
            pMachineId = CInt(cboMachine.EditValue)
        End If

        If Not cboAsset.EditValue Is Nothing Then
            pAssetId = CInt(cboAsset.EditValue)
        End If

        Dim dt As DataTable = DAL.ReportExtended.rptPlantMovement_Asset(pSupplierId, pMachineId)
        cboAsset.Properties.DataSource = dt

        If pAssetId > 0 Then
            If (dt.Select("supplierMachineId=" & pAssetId.ToString())).Length > 0 Then
                cboAsset.EditValue = pAssetId
            Else
                cboAsset.EditValue = Nothing
            End If
        Else
            cboAsset.EditValue = Nothing
        End If


    End Sub

    Private Sub cboMachine_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMachine.EditValueChanged
        loadAsset()
    End Sub

    ''' <summary>
    ''' Restores the default period and clears all three selectors. The change handlers reload the
    ''' dependent lists when these values change.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        dateFrom.DateTime = Now.AddDays(-7)
        dateTo.DateTime = Now.AddDays(1)
        cboSupplier.EditValue = Nothing
        cboAsset.EditValue = Nothing
        cboMachine.EditValue = Nothing
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' Exports the shared report instance as last filled by GenerateReport.
        ReportUtils.Export(mReport)
    End Sub
End Class
