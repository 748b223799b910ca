''' <summary>
''' How much each asset worked in a month; ctlMonthlyAssetUtilisation binds the rows.
''' </summary>
Public Class rptMonthlyAssetUtilisation
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Monthly Asset Utilisation")
    End Sub

    Public Sub runreport(ByVal month As Date)
        setTitle(String.Format("Monthly Asset Utilisation - {0:MM/yyyy}", month))
    End Sub

End Class
