''' <summary>
''' The expenditure on suppliers in a month, read by runreport.
''' </summary>
Public Class rptSupplierExpenditure
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Supplier Expenditure")
    End Sub

    Public Sub runreport(ByVal reportDate As Date)
        setTitle(String.Format("Supplier Expenditure - {0:MM/yyyy}", reportDate))
        DataSource = DAL.SupplierExtended.SupplierExpenditureReport(reportDate)
    End Sub

End Class
