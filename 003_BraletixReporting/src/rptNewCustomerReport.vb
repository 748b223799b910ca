Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' The customers added lately. It has no parameter control, so it reads its rows when it is made.
''' </summary>
Public Class rptNewCustomerReport
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("New Customers")
        DataSource = SqlHelper.ExecuteDataset(Library.Utils.ConnectionString, CommandType.StoredProcedure, "rptNewCustomerReport")
    End Sub

End Class
