''' <summary>
''' The reconciliation of the chosen suppliers in a month, read by runreport.
''' </summary>
Public Class rptSupplierReconciliation
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Supplier Reconciliation")
    End Sub

    Public Sub runreport(ByVal reportDate As Date, ByVal supplierIDs As String)
        setTitle(String.Format("Supplier Reconciliation - {0:MM/yyyy}", reportDate))
        DataSource = DAL.SupplierExtended.SupplierReconciliationReport(reportDate, supplierIDs)
    End Sub

End Class
