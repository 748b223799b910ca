Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range, the job role and whether other workers' assets show, for the operator worked hours report.
''' </summary>
Public Class ctlOperatorWorkedHours
    Inherits ctlTableReport

    Private ReadOnly spJobRole As SpinEdit
    Private ReadOnly chkShowAsset As CheckEdit

    Public Sub New()
        MyBase.New("OperatorWorkedHours", New rptTableReport("Operator Worked Hours"))
        AddDateRange()
        spJobRole = AddEditor("Job Role", New SpinEdit)
        chkShowAsset = AddEditor("", New CheckEdit)
        chkShowAsset.Text = "Show the asset of other workers"
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.SupplierContactExtended.rptOperatorWorkedHours(FromDate, ToDate, CInt(spJobRole.Value), chkShowAsset.Checked)
    End Function

End Class
