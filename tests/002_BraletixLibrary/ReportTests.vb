Imports Braletix.Library
Imports DevExpress.XtraReports.UI

<Collection("SQL stand-in")>
Public Class ReportTests
    ''' <summary>
    ''' Exports to a temporary file and joins every word of every page with spaces, so multi-word
    ''' values come back split; the tests therefore look for single words such as "North" or
    ''' "checked?".
    ''' </summary>
    Private Shared Function PdfText(ByVal report As XtraReport) As String
        Dim file = Path.GetTempFileName()
        report.ExportToPdf(file)
        Using pdf = UglyToad.PdfPig.PdfDocument.Open(file)
            Return String.Join(" ", pdf.GetPages().SelectMany(Function(p) p.GetWords()).Select(Function(w) w.Text))
        End Using
    End Function

    ''' <summary>
    ''' The table name is set so that a report's DataMember, or a lookup of the data set by table
    ''' name, finds it.
    ''' </summary>
    Private Shared Function Table(ByVal name As String, ByVal columns As String, ParamArray rows As Object()()) As DataTable
        Dim t = StandInDatabase.Table(columns, rows)
        t.TableName = name
        Return t
    End Function

    ''' <summary>
    ''' The five tables the docket reports print, named as their callers name them.
    ''' </summary>
    Private Shared Function Docket() As DataSet
        Dim ds As New DataSet()
        ' One docket row with isShowToll "False" and ShowInternalJobNumber "True"; the flags are
        ' strings, as the reports read them.
        ds.Tables.Add(Table("webDocket", "DocketNum,ContactName,Email,PONumber,StartTime,FinishTime,TravelTime,DownTime,WorkDescription,JobNotes,InternalJobNumber,isShowToll,ShowInternalJobNumber,Signature",
                            {"D-501", "Sam", "sam@mail.test", "PO-9", "07:00", "15:30", "0.5", "0", "Trenching", "", "J-33", "False", "True", ""}))
        ' Present but with no rows, so the pre-start report is expected to print no Attachments
        ' section.
        ds.Tables.Add(Table("webDocketAttachment", "AttachmentName,Units"))
        ds.Tables.Add(Table("webPreStartQuestions", "Question,Answer", {"Tyres checked?", "Yes"}))
        ds.Tables.Add(Table("webDocketDumpSite", "DumpSiteName,Material,Units", {"North Tip", "Clay", "3"}))
        ds.Tables.Add(Table("webDocketTolls", "TollName,Unit", {"CityLink", "2"}))
        Return ds
    End Function

    <Fact>
    Public Sub AssetQrLabelsPrintTheAssetId()
        Dim report As New rptAssetQRCode() With {.DataSource = Table("AssetQRCode", "assetid", {"EX-77"}), .DataMember = "AssetQRCode"}

        Dim text = PdfText(report)

        Assert.Contains("Internal", text)
        Assert.Contains("EX-77", text)
    End Sub

    <Fact>
    Public Sub PreStartPrintsTheDocketItsAnswersAndDumpSites()
        Dim text = PdfText(New rptPreStart(Nothing, Docket()))

        Assert.Contains("D-501", text)
        Assert.Contains("J-33", text)
        Assert.Contains("checked?", text)
        Assert.Contains("North", text)
        ' The toll is in the tolls table but isShowToll is False, so it must not print.
        Assert.DoesNotContain("CityLink", text)
        Assert.DoesNotContain("Attachments", text)
    End Sub

    <Fact>
    Public Sub PreStartServiceReadsTheSettingsFromTheDatabaseItIsGiven()
        Dim given As New StandInDatabase()
        given.Answer("SystemSetting", "SystemSettingID", {1})
        given.Answer("SystemSetting_Select", StartTests.SettingsRow("CompanyName", "Acme Haulage"))
        Dim old As New StandInDatabase()
        ' GlobalApp.Settings is shared by all tests: it is cleared so the service has to load it,
        ' and the old value is restored in Finally.
        Dim settings = GlobalApp.Settings
        GlobalApp.Settings = Nothing
        Try
            DAL.webExtended.ServiceCreatePreStartPDF(5, given.ConnectionString)
            Assert.Equal("Acme Haulage", GlobalApp.Settings.CompanyName)
        Finally
            GlobalApp.Settings = settings
        End Try
    End Sub

    <Fact>
    Public Sub DocketSummaryPrintsTheTollsWhenAsked()
        Dim ds = Docket()
        ' Flips both flags: tolls now shown, internal job number J-33 now hidden.
        ds.Tables("webDocket").Rows(0)("isShowToll") = "True"
        ds.Tables("webDocket").Rows(0)("ShowInternalJobNumber") = "False"

        Dim text = PdfText(New rptWebDocketSummary(Nothing, ds))

        Assert.Contains("D-501", text)
        Assert.Contains("CityLink", text)
        Assert.DoesNotContain("J-33", text)
        ' The report is expected to carry the brand name in its printed text.
        Assert.Contains("SOLMETIA", text)
    End Sub

    <Fact>
    Public Sub TruckQuoteShowsTheCompanyAndOnlyTheChosenColumns()
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting_Select", StartTests.SettingsRow("CompanyName", "Acme Haulage"))
        ' Only Rate and Unit are listed as visible, so the material value Fill and its Material
        ' heading must not print.
        db.Answer("SystemSetting", "TruckQuoteFormat", {"<TruckQuoteFormat><VisibleColumns>Rate;Unit</VisibleColumns></TruckQuoteFormat>"})
        Dim report As New rptTruckQuote(5) With {.DataSource = Table("TruckQuote", "Quote_Number,Customer_Name,d_type,d_material,d_rate,d_unit", {"Q-12", "Bayside Civil", "Tandem", "Fill", "95", "hour"}), .DataMember = "TruckQuote"}

        Dim text = PdfText(report)

        Assert.Contains("Acme", text)
        Assert.Contains("Q-12", text)
        Assert.Contains("95", text)
        Assert.DoesNotContain("Fill", text)
        Assert.DoesNotContain("Material", text)
    End Sub
End Class
