Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the suppliers of the supplier fleet report; none checked reports all.
''' </summary>
Public Class ctlSupplierFleet
    Inherits ctlTableReport

    Private ReadOnly cboSupplier As CheckedComboBoxEdit

    Public Sub New()
        MyBase.New("SupplierFleetReport", New rptTableReport("Supplier Fleet"))
        ' Placed by AddEditor under the Run and Export buttons; this report adds no date range, so
        ' FromDate and ToDate are never set here and must not be read.
        cboSupplier = AddEditor("Suppliers", New CheckedComboBoxEdit)
    End Sub

    Private Sub ctlSupplierFleet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportUtils.populateSupplierCombox(cboSupplier)
    End Sub

    Protected Overrides Function GetData() As DataTable
        ' The checked values are joined with commas, e.g. suppliers 3 and 7 give "3,7". Only the
        ' first table of the returned data set is bound.
        Return DAL.SupplierMachineConfigExtended.rptSupplierFleet(String.Join(",", cboSupplier.Properties.GetItems().GetCheckedValues())).Tables(0)
    End Function

End Class
