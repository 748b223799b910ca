''' <summary>
''' The machines of one supplier, printed under that supplier in rptSupplierReport.
''' </summary>
Public Class rptOperatorMachines
    Inherits rptTableReport

    Public Sub New(ByVal supplierID As Integer)
        MyBase.New("Machines", True)
        DataSource = DAL.SupplierExtended.SelectAllSuppliersMachinesBySupplier(supplierID)
    End Sub

End Class
