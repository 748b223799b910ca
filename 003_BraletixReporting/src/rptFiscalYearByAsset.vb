''' <summary>
''' Each asset's turnover over a fiscal year; ctlFiscalYearByAsset binds the rows.
''' </summary>
Public Class rptFiscalYearByAsset
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Fiscal Year by Asset")
    End Sub

    Public Sub setup(ByVal fiscalYear As Integer)
        setTitle(String.Format("Fiscal Year {0} by Asset", fiscalYear))
    End Sub

End Class
