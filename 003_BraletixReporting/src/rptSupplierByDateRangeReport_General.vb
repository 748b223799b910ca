''' <summary>
''' The suppliers available between two dates, for a system without a fleet; read by runreport.
''' </summary>
Public Class rptSupplierByDateRangeReport_General
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Available Suppliers")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Available Suppliers from {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", fromDate, toDate))
        DataSource = DAL.SupplierExtended.SelectAllSuppliersAvailableByDatesAndSupplierTypeID(fromDate, toDate, String.Empty, True, 0)
    End Sub

End Class
