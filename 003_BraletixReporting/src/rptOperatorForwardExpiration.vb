''' <summary>
''' Operator portfolio items that expire within the coming days; ctlOperatorForwardExpiration binds the rows.
''' </summary>
Public Class rptOperatorForwardExpiration
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Operator Forward Expiration")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Operator Forward Expiration from {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", fromDate, toDate))
    End Sub

End Class
