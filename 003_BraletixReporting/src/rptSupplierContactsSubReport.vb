''' <summary>
''' The contacts of one supplier, printed under that supplier in rptSupplierReport.
''' </summary>
Public Class rptSupplierContactsSubReport
    Inherits rptTableReport

    Public Sub New(ByVal supplierID As Integer)
        MyBase.New("Contacts", True)
        DataSource = DAL.SupplierExtended.SelectAllSuppliersContactsBySupplier(supplierID)
    End Sub

End Class
