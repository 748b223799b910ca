''' <summary>
''' The month's values of a supplier outside the fleet; ctlMonthlySummary binds the rows. It prints
''' as the fleet's rptMonthlySummary1 does.
''' </summary>
Public Class rptMonthlySummaryNonFleet
    Inherits rptMonthlySummary1

End Class
