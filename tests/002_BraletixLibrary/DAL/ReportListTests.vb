Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class ReportListTests
    <Fact>
    Public Sub TheReportListComesFromTheReportProcedure()
        Dim db As New StandInDatabase()
        db.Answer("spReport2020.reportlist", "ReportID,ReportName,GroupName", {3, "Hire Register", "Hire"}, {9, "Fleet Utilisation", "Fleet"})

        Dim reports = ReportGroup.getReports()

        Assert.Equal({"Hire Register", "Fleet Utilisation"}, reports.Rows.Cast(Of DataRow)().Select(Function(r) r("ReportName")))
        Assert.Equal(9, reports.Rows(1)("ReportID"))
    End Sub
End Class
