Imports System.Diagnostics
Imports Braletix.Reporting
Imports Braletix.Library
Imports T = Braletix.Tests.ReportsStandIn

<Collection("SQL stand-in")>
Public Class ReportsCentreStartTests

    <Fact>
    Public Sub ReportsCentreListsTheReportsOfTheStandIn()
        Using db As New T()
            db.Answer("spReport2020.reportlist", T.Table(T.ReportList, {"Jobs", "Job Sheet", "The jobs of one day.", "JobSheet"}, {"Finance", "Invoice Details", "Invoice lines.", "InvoiceDetails"}))
            Dim list = DirectCast(db.Centre.griReports.DataSource, DataTable)
            Assert.Equal({"JobSheet", "InvoiceDetails"}, list.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("reportid"))))
        End Using
    End Sub

    ''' <summary>
    ''' A search that hides the open report moves the focus, and the report, to the row it leaves
    ''' shown; clearing the search keeps that report, wherever its row now stands.
    ''' </summary>
    <Fact>
    Public Sub SearchCarriesTheOpenReportWithTheFocusedRow()
        Using db As New T()
            db.Answer("spReport2020.reportlist", T.Table(T.ReportList, {"Jobs", "Declined Jobs", "", "DeclinedJob"}, {"Jobs", "Off Hire", "", "OffHireReport"}, {"Jobs", "Stand Down", "", "StandDownReport"}))
            db.Answer("rptDeclinedJob", T.Table("Reason"))
            db.Answer("rptCivilOffHireReport", T.Table("Site"))
            db.Answer("Booking_SelectAll_ByDateRange_ForStandDownReport", T.Table("Reason"))
            Dim centre = db.Centre
            Dim shown = Function() If(centre.ctrPreview1.PanelControl1.Controls.Count = 0, "", DirectCast(centre.ctrPreview1.PanelControl1.Controls(0), IReport).reportId)
            db.Run(Sub() centre.vwReport.FocusedRowHandle = centre.vwReport.LocateByValue("reportid", "OffHireReport"))
            Assert.Equal("OffHireReport", shown())
            db.Run(Sub()
                       centre.txtFind.Text = "stand down"
                       FormSteps.Pump(Function() centre.vwReport.RowCount = 1)
                   End Sub)
            Assert.Equal("StandDownReport", shown())
            db.Run(Sub()
                       centre.txtFind.Text = ""
                       FormSteps.Pump(Function() centre.vwReport.RowCount = 3)
                   End Sub)
            Assert.Equal("StandDownReport", CStr(centre.vwReport.GetDataRow(centre.vwReport.FocusedRowHandle)("reportid")))
            Assert.Equal("StandDownReport", shown())
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' The StandIn folder shipped beside Braletix.exe holds the settings row that the start reads:
    ''' Monthly Summary's screen has its settings, and a report header prints the company's details
    ''' in place of its cell names.
    ''' </summary>
    <Fact>
    Public Sub ShippedStandInHoldsTheSettingsTheStartReads()
        SharedModule.InitSharedModule("StandIn", "Data Source=stand-in;Initial Catalog=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandIn"))
        Assert.NotNull(GlobalApp.Settings)
        Using ctl As New ctlMonthlySummary()
            Assert.NotNull(ctl.report)
        End Using
        Dim pdf = Path.GetTempFileName()
        Call New rptReportsHeader().ExportToPdf(pdf)
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Dim text = String.Join(" ", doc.GetPages().Select(Function(p) p.Text))
            Assert.DoesNotContain("XrTableCell", text)
            Assert.Contains("Telephone: 07 3000 0000", text)
        End Using
        File.Delete(pdf)
    End Sub

    ''' <summary>
    ''' The shipped StandIn answers as a database with no rows: the report screens that read the
    ''' current fiscal year or several result sets open on it, and every licence check refuses.
    ''' </summary>
    <Fact>
    Public Sub ShippedStandInOpensTheReportScreensAndRefusesTheLicences()
        Using db As New T()
            For Each shipped In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandIn"), "*.xml")
                File.Copy(shipped, Path.Combine(db.Folder, Path.GetFileName(shipped)), True)
            Next
            Dim viewer = db.Centre.ctrPreview1
            For Each id In {"MontlyJobsReport", "TurnoverByMachineTypes", "TurnoverByAssetId", "YDTurnoverByCustomersReport", "FiscalYearByAsset",
                            "SupplierPortfolioItemsMatrix", "OperatorSkillsMatrixFull", "AssetPortfolioMatrix", "AssetRegisterTraining"}
                db.Run(Sub() viewer.showreport(id))
                Assert.Equal(id, DirectCast(viewer.PanelControl1.Controls(0), IReport).reportId)
            Next
            Assert.Empty(db.Dialogs)
            Assert.Equal(0, DAL.EquipOperatorLicense.fullLicense())
            Assert.Equal(0, DAL.EquipOperatorLicense.TimeSheetLicense())
            Assert.Equal(0, DAL.EquipOperatorLicense.getPayPerDocketCredit())
            Assert.False(DAL.webExtended.CheckOperatorLicence(1))
        End Using
    End Sub

    ''' <summary>
    ''' Braletix.exe reads AppConfigFiles/ConfigFile.xml beside it, whose connection names the
    ''' stand-in folder StandIn of the working folder, starts the shared module on it (which adds
    ''' the missing settings row) and keeps its Reports Centre open.
    ''' </summary>
    <Fact>
    Public Sub BraletixExeStartsOnTheConnectionOfItsConfigFile()
        Dim work = Path.Combine(Path.GetTempPath(), "p003-start-" & Guid.NewGuid().ToString("N"))
        Dim standIn = Path.Combine(work, "StandIn")
        Directory.CreateDirectory(standIn)
        Dim ds As New DataSet()
        ds.Tables.Add(T.Table("SystemSettingID:Int32"))
        ds.WriteXml(Path.Combine(standIn, "SystemSetting.xml"), XmlWriteMode.WriteSchema)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandIn", "User.xml"), Path.Combine(standIn, "User.xml"))
        Dim log = Path.Combine(standIn, "executed.log")
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Braletix.exe")
        Using p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.WorkingDirectory = work, .UseShellExecute = False})
            Try
                Dim until = DateTime.Now.AddSeconds(30)
                While Not File.Exists(log) AndAlso DateTime.Now < until AndAlso Not p.HasExited
                    Threading.Thread.Sleep(100)
                End While
                Threading.Thread.Sleep(2000)
                Assert.False(p.HasExited)
                Assert.Contains("insert into SystemSetting", File.ReadAllText(log))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
        Directory.Delete(work, True)
    End Sub

End Class
