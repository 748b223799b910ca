''' <summary>
''' A report's parameter control as the viewer hosts it: the report it fills, the id it answers
''' to (the reportid of the report list) and the run with its default values.
''' </summary>
Public Interface IReport
    ReadOnly Property report() As DevExpress.XtraReports.UI.XtraReport
    ReadOnly Property reportId() As String
    Sub RunDefault()
End Interface
