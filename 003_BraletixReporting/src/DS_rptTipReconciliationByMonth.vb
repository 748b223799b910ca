''' <summary>
''' Typed data set of the dump sites that rptTipRunSchedule holds at design time.
''' </summary>
Public Class DS_rptTipReconciliationByMonth
    Inherits DataSet

    Public ReadOnly Property DT_DumpSites As DataTable = Tables.Add("DT_DumpSites")

End Class
