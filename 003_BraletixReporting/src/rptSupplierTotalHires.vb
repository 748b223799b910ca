''' <summary>
''' The total hires of each supplier in a month, read by runreport.
''' </summary>
Public Class rptSupplierTotalHires
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Supplier Total Hires")
    End Sub

    Public Sub runreport(ByVal reportDate As Date)
        setTitle(String.Format("Supplier Total Hires - {0:MM/yyyy}", reportDate))
        DataSource = DAL.SupplierExtended.SupplierTotalHires(reportDate)
    End Sub

End Class
