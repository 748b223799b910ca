''' <summary>
''' The cartage of the chosen suppliers in a month, read by runreport.
''' </summary>
Public Class rptMonthlyCartage
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Monthly Cartage")
    End Sub

    Public Sub runreport(ByVal reportDate As Date, ByVal supplierIDs As String)
        setTitle(String.Format("Monthly Cartage - {0:MM/yyyy}", reportDate))
        DataSource = DAL.SupplierExtended.FunctionMonthlyCartageReport(reportDate, supplierIDs)
    End Sub

End Class
