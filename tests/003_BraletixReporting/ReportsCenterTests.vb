Imports System.Reflection
Imports System.Windows.Forms
Imports Braletix.Library
Imports Braletix.Reporting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports UglyToad.PdfPig
Imports T = Braletix.Tests.ReportsStandIn

<Collection("SQL stand-in")>
Public Class ReportsCenterTests

    ''' <summary>
    ''' Column lists in T.Table's "name" or "name:Type" form; this one is shared by every report
    ''' whose control lists suppliers.
    ''' </summary>
    Private Const Suppliers As String = "SupplierID:Int32,Name,SupplierTypeID:Int32"
    ''' <summary>
    ''' Movement columns for the three empty tables that follow Plant Movement's job table.
    ''' </summary>
    Private Const Moves As String = "FromAddress,ToAddress,BDate:DateTime,SupplierName"
    Private Const SupplierTypes As String = "SupplierTypeID:Int32,TypeName"
    ''' <summary>
    ''' Fiscal year 2025, running 1 July 2024 to 30 June 2025, for the turnover reports'
    ''' current-year query.
    ''' </summary>
    Private Shared ReadOnly Property FiscalYear As DataTable
        Get
            Return T.Table("FiscalYear:Int32,StartDate:DateTime,EndDate:DateTime", {2025, New Date(2024, 7, 1), New Date(2025, 6, 30)})
        End Get
    End Property

    ''' <summary>
    ''' Writes what the report's parameter control and report read, with a row whose text the report
    ''' prints.
    ''' </summary>
    Private Shared Sub Arrange(db As T, reportId As String)
        ' Each case answers a report's main query with rows whose text is the string the theory
        ' expects printed, plus any lists its control fills first; an id not listed gets no
        ' answers.
        Select Case reportId
            Case "OffHireReport" : db.Answer("rptCivilOffHireReport", T.Table("Site", {"Off hired at Main St"}))
            Case "StandDownReport" : db.Answer("Booking_SelectAll_ByDateRange_ForStandDownReport", T.Table("Reason", {"Stood down for rain"}))
            Case "CODPaymentsOutstandingReport" : db.Answer("rptCODPaymentsOutstandingReport", T.Table("CustomerName", {"Cash customer owing"}))
            Case "MontlyJobsReport"
                db.Answer("rptMonthlyJobReport.summaryOptions", T.Table("chk:Int32,name,id:Int32", {1, "Jobs", 1}))
                ' The data query answers with four tables: the summary totals, then machine,
                ' supplier and customer counts.
                db.Answer("rptMonthlyJobReport.data", T.Table("Summary,Total:Int32", {"Jobs", 12}), T.Table("MachineName,Jobs:Int32", {"Busiest excavator", 5}), T.Table("SupplierName,Jobs:Int32", {"Top Hire Co", 4}), T.Table("CustomerName,Jobs:Int32", {"Top customer", 3}))
            Case "WorkOrderByMonthReport" : db.Answer("Booking_SelectAll_ByMonth_ForWorkOrderReport", T.Table("WorkOrderNumber", {"Work order W-12"}))
            Case "JobSheet" : db.Answer("rptBookingReportByDate", T.Table("CustomerName", {"Job for today"}))
            Case "JobAllocatedWithExpiredItem" : db.Answer("rptJobAllocatedWithExpiredItem", T.Table("UserName,ContactName,AccountingID,SupplierName,InternalJobNumber,Suburb,ExpiredItems", {"amy", "Op Ray", "A1", "Hire Co", "IJN1", "Town", "Expired ticket"}))
            Case "PreStartsCompleted" : db.Answer("rptPreStartsCompleted", T.Table("Operator", {"Pre-start by Jo"}))
            Case "ExpiringRental" : db.Answer("rptExpiringRental", T.Table("Customer", {"Rental ending soon"}))
            Case "DeclinedJob" : db.Answer("rptDeclinedJob", T.Table("Reason", {"Declined, no truck"}))
            Case "SupplierRatesReport"
                ' The supplier list fills the supplier editor, from which ChooseFirst then picks
                ' or ticks supplier 5.
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("Supplier_SelectRates", T.Table("Rate", {"Rate per hour 95"}))
            Case "SupplierFleetReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptSupplierFleet", T.Table("AssetID", {"Fleet asset F-1"}))
            Case "AccumulatedSupplierHoursReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptAccumulatedSupplierHours", T.Table("Hours", {"Hours 120"}))
            Case "SupplierReconciliationReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptSupplierReconciliationReport", T.Table("Total", {"Reconciled 300"}))
            Case "MonthlySummaryReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptSupplierSummaryNonFleet", T.Table("Value", {"Summary value 42"}))
            Case "MonthlyCartageReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptMonthlyCartageReport", T.Table("Loads", {"Cartage 18 loads"}))
            Case "SupplierAvailabilityByRangeDateReport" : db.Answer("rptSupplierAvailabilityByRangeDate", T.Table("Name,Description,IsAvailable,SelectedDate:DateTime", {"Hire Co", "Away on leave", "False", New Date(2025, 3, 4)}))
            Case "SupplierPortfolioExpiring"
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                db.Answer("rpt_SupplierPortfolioExpiring", T.Table("Portfolio", {"Insurance expiring"}))
            Case "SupplierByDateRangeReport"
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                db.Answer("Supplier_SelectAllAvailable_ByDatesAndSupplierTypeID", T.Table("Name", {"Free Hire Co"}))
            Case "Expenditure" : db.Answer("rptExpenditureReport", T.Table("Spend", {"Spent 500"}))
            Case "TotalHires" : db.Answer("rptSupplierTotalHires", T.Table("Hires", {"Hires 9"}))
            Case "SupplierPortfolioItemsMatrix"
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                ' Matrix reports take three tables: the rows, the column types, and cells linking
                ' row Id 5 to type 1 with isExpired false.
                db.Answer("rptSupplierPortfolioItemsMatrix", T.Table("Id:Int32,SupplierName", {5, "Matrix Hire Co"}), T.Table("PortfolioTypeID:Int32,TypeName", {1, "Insurance"}), T.Table("Id:Int32,PortfolioTypeID:Int32,isExpired:Boolean", {5, 1, False}))
            Case "OperatorPortfolioExpiringReport" : db.Answer("rpt_OperatorsPortfolioExpiring", T.Table("Portfolio", {"Licence expiring"}))
            Case "OperatorSkillsMatrixReport"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("OperatorPortfolio_Select_By_SupplierIDs", T.Table("ContactName", {"Skilled Op Lee"}))
            Case "OperatorSkillsMatrixFull"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                ' Five tables: operators, portfolio types, machines, portfolio cells and machine
                ' cells, linked through contact 8, type 1 and machine 2.
                db.Answer("rpt_OperatorMatrixFull", T.Table("SupplierContactID:Int32,ContactName,SupplierName", {8, "Full Op Kim", "Hire Co"}), T.Table("id:Int32,name", {1, "Licence"}), T.Table("id:Int32,name", {2, "Excavator"}), T.Table("SupplierContactID:Int32,PortfolioTypeID:Int32,isExpired:Boolean", {8, 1, False}), T.Table("SupplierContactID:Int32,MachineID:Int32", {8, 2}))
            Case "OperatorForwardExpiration" : db.Answer("rpt_OperatorsForwardExpiration", T.Table("Portfolio", {"Ticket due"}))
            Case "OperatorWorkedHours" : db.Answer("rptOperatorWorkedHours", T.Table("ContactName", {"Operator Sam worked"}))
            Case "TipReconciliationByMonthReport" : db.Answer("DumpSite_SelectAll_ByMonth_ForTipReconciliation", T.Table("DumpSiteName", {"Tip at North pit"}))
            Case "TipRunSchedule"
                db.Answer("DumpSite_SelectAll", T.Table("DumpSiteID:Int32,DumpSiteName", {3, "North pit"}))
                db.Answer("rptTipRunSchedule", T.Table("Material,DumpSiteName,BookingDate:DateTime,supplier", {"Clean fill", "North pit", New Date(2025, 3, 4), "Hire Co"}))
            Case "CustomerReport" : db.Answer("rptCustomerReport", T.Table("Name", {"Customer Acme"}))
            Case "CustomerPortfolioExpiring" : db.Answer("rpt_CustomerPortfolioExpiring", T.Table("Portfolio", {"Induction expiring"}))
            Case "EquipmentRequirementForecastReport"
                db.Answer("Customer_SelectAll_Active_NameAndId", T.Table("CustomerID:Int32,Name", {4, "Acme"}))
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                db.Answer("Customer_EquipmentRequirementForecast_ByCustomerIDSupplierTypeAndDate", T.Table("Need", {"Needs 2 cranes"}))
            Case "OnHireReport"
                ' Customer 4 has default site 6, which is also in the site list, so the site
                ' lookup can show it.
                db.Answer("Proc_TruckQuote.CUSTOMER_LIST", T.Table("CustomerID:Int32,Name", {4, "Acme"}))
                db.Answer("Proc_TruckBooking.SITE_ADDRESS", T.Table("SiteAddressID:Int32,Name", {6, "Site 6"}))
                db.Answer("Customer", T.Table("CSiteAddressID:Int32", {6}))
                db.Answer("rptOnHireReport", T.Table("SupplierName,AssetID,MachineName,siteName", {"Hire Co", "A-1", "Crane on hire", "Site 6"}))
            Case "NewCustomerReport" : db.Answer("rptNewCustomerReport", T.Table("Name", {"Newly added customer"}))
            Case "ProcessedDocket" : db.Answer("rptProcessDocket", T.Table("DocketNum", {"Docket D-55"}))
            Case "OutstandingDockets" : db.Answer("rptOutstandingDockets", T.Table("DocketNum", {"Docket D-77"}))
            Case "OutstandingInvoices" : db.Answer("rptOutstandingInvoices", T.Table("InvoiceNum", {"Invoice I-88"}))
            Case "InvoiceDetails" : db.Answer("Invoice_SelectInvoiceDetailsForReport", T.Table("InvoiceNum", {"Invoice line I-99"}))
            Case "TurnoverByMachineTypes"
                db.Answer("rptTurnOverReport.current_fiscal_year", FiscalYear)
                db.Answer("rptTurnOverReport.asset_type_YTD", T.Table("MachineName", {"Excavators turnover"}))
            Case "TurnoverByAssetId"
                db.Answer("rptTurnOverReport.current_fiscal_year", FiscalYear)
                db.Answer("rptTurnOverReport.asset_id_YTD", T.Table("AssetID", {"Asset A-9 turnover"}))
            Case "YDTurnoverByCustomersReport"
                db.Answer("rptTurnOverReport.current_fiscal_year", FiscalYear)
                db.Answer("rptTurnOverReport.customer_YTD", T.Table("CustomerName", {"Acme turnover"}))
            Case "PriceListReport"
                ' An empty country table: the columns exist but no country row is returned.
                db.Answer("Country", T.Table("CountryName,TaxName"))
                ' One price list, id 2, named Standard with ParentID -1; the values stop at
                ' ParentID, so the later columns stay unset.
                db.Answer("PriceList_SelectAll_ByParentID", T.Table("PriceListID:Int32,ListName,UpdatedBy:Int32,LastUpdated:DateTime,UpdateVer:Byte[],PriceListType:Int32,ParentID:Int32,ExpireDate:DateTime,AlertUserIds,RevertTo:Int32,EX_OvertimeRate:Decimal,EX_StandDown:Decimal,EX_LAHA:Decimal,EX_Minimum130T:Decimal,EX_CrewTravel:Decimal,IsArchived:Boolean,AccountingPackageID:Int32,EX_CrewTravelOvertime:Decimal",
                          {2, "Standard", 1, New Date(2025, 1, 1), New Byte() {1}, 0, -1}))
                db.Answer("rptPriceList", T.Table("AccountItemID,DefaultPrice:Decimal,AttachmentName,MachineName", {"I1", 900D, "Bucket", "Excavator day rate"}))
            Case "JobCostingReport"
                db.Answer("Customer_SelectAll", T.Table("CustomerID:Int32,Name", {4, "Acme"}))
                db.Answer("rptJobCostReport.run", T.Table("DocketNum,SupplierName,MachineName,CostCode,PayTotal:Decimal,ChargeTotal:Decimal", {"D-11", "Hire Co", "Excavator", "C1", 320D, 500D}))
            Case "MonthlyAssetUtilisation"
                db.Answer("Machine_SelectAll_NameAndId", T.Table("MachineID:Int32,MachineName", {2, "Excavator"}))
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rpt_MonthlyAssetUtilisation.get_asset", T.Table("SupplierMachineConfigID:Int64,AssetID", {7L, "U-3"}))
                db.Answer("rpt_MonthlyAssetUtilisation.run", T.Table("AssetID", {"Utilised asset U-3"}))
            Case "AssetPortfolioExpiring" : db.Answer("rpt_AssetPortfolioExpiring", T.Table("Portfolio", {"Registration expiring"}))
            Case "AssetPortfolioMatrix"
                db.Answer("Machine_SelectAll_NameAndId", T.Table("MachineID:Int32,MachineName", {2, "Excavator"}))
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptAssetPortfolioItemsMatrix", T.Table("SupplierMachineID:Int32,MachineName,AssetID,SupplierName", {7, "Excavator", "Matrix asset M-2", "Hire Co"}), T.Table("PortfolioTypeID:Int32,TypeName", {1, "Registration"}), T.Table("Id:Int32,PortfolioTypeID:Int32,isExpired:Boolean", {7, 1, False}))
            Case "PlantMovement"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                ' Machine and asset ids are Int64 (2L, 7L), the same type the Plant Movement
                ' supplier test sets on the machine editor.
                db.Answer("rptPlantMovement.machine_by_supplier", T.Table("MachineID:Int64,MachineName", {2L, "Excavator"}))
                db.Answer("rptPlantMovement.Asset", T.Table("SupplierMachineID:Int64,AssetID", {7L, "A-7"}))
                ' The job table comes first, followed by three empty movement tables.
                db.Answer("rptPlantMovement.report", T.Table("CustomerName,SiteName,StartDate:DateTime,EndDate:DateTime,DaysOfWork:Int32,StandDown:Int32", {"Acme", "Moved to Site 6", New Date(2025, 3, 3), New Date(2025, 3, 7), 5, 0}),
                          T.Table(Moves), T.Table(Moves), T.Table(Moves))
            Case "ComplianceRegister"
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                db.Answer("rptAssetRegister", T.Table("AssetID", {"Registered asset R-1"}))
            Case "AssetRegisterTraining"
                db.Answer("SupplierType_SelectAll", T.Table(SupplierTypes, {1, "Crane"}))
                db.Answer("rptTrainingAndComplienceRegister", T.Table("SupplierContactID:Int32,ContactName,SupplierName", {8, "Trained Op Ng", "Hire Co"}), T.Table("PortfolioTypeID:Int32,TypeName", {1, "Licence"}), T.Table("SupplierContactID:Int32,PortfolioTypeID:Int32,isExpired:Boolean", {8, 1, False}))
            Case "FiscalYearByAsset"
                db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}))
                db.Answer("rptTurnOverReport.current_fiscal_year", FiscalYear)
                db.Answer("rptFiscalYearByAsset", T.Table("AssetID", {"Asset F-5 year"}))
        End Select
    End Sub

    ''' <summary>
    ''' Picks the first choice of each list a parameter control asks from, as a user does before Run.
    ''' </summary>
    Private Shared Function ChooseFirst(parent As Control) As Boolean
        ' Returns True only when a pass changed something, so the caller can stop repeating once
        ' nothing new is picked.
        Dim chosen As Boolean = False
        For Each c As Control In parent.Controls
            ' Lookup editors are matched by type name, and the editor is held as Object so
            ' Properties, CheckAll and EditValue are reached by late binding without a shared
            ' type.
            If TypeOf c Is CheckedComboBoxEdit OrElse c.GetType().Name.EndsWith("LookUpEdit") Then
                Dim edit As Object = c
                Dim choices = TryCast(edit.Properties.DataSource, DataTable)
                ' Missing or empty lists are skipped: a list may only fill after another choice,
                ' which the caller's next pass picks up.
                If choices Is Nothing OrElse choices.Rows.Count = 0 Then
                ElseIf TypeOf c Is CheckedComboBoxEdit Then
                    ' Counts as a change only when nothing was checked before CheckAll ticks every
                    ' item.
                    chosen = chosen OrElse edit.Properties.GetItems().GetCheckedValues().Count = 0
                    edit.CheckAll()
                ElseIf edit.EditValue Is Nothing Then
                    edit.EditValue = choices.Rows(0)(edit.Properties.ValueMember)
                    chosen = True
                End If
            End If
            ' Recurses into every child so editors inside panels and groups are reached; the call
            ' comes before OrElse so it is never skipped.
            chosen = ChooseFirst(c) OrElse chosen
        Next
        Return chosen
    End Function

    ''' <summary>
    ''' One of a parameter control's editors, which the control keeps to itself.
    ''' </summary>
    Private Shared Function Part(ctl As Control, name As String) As Object
        ' Reads a non-public instance property by name; a name the control lacks makes GetProperty
        ' return Nothing and the call throw.
        Return ctl.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ctl)
    End Function

    <Theory>
    <InlineData("OffHireReport", "Off hired at Main St")>
    <InlineData("StandDownReport", "Stood down for rain")>
    <InlineData("CODPaymentsOutstandingReport", "Cash customer owing")>
    <InlineData("MontlyJobsReport", "Busiest excavator")>
    <InlineData("WorkOrderByMonthReport", "Work order W-12")>
    <InlineData("JobSheet", "Job for today")>
    <InlineData("JobAllocatedWithExpiredItem", "Expired ticket")>
    <InlineData("PreStartsCompleted", "Pre-start by Jo")>
    <InlineData("ExpiringRental", "Rental ending soon")>
    <InlineData("DeclinedJob", "Declined, no truck")>
    <InlineData("SupplierRatesReport", "Rate per hour 95")>
    <InlineData("SupplierFleetReport", "Fleet asset F-1")>
    <InlineData("AccumulatedSupplierHoursReport", "Hours 120")>
    <InlineData("SupplierReconciliationReport", "Reconciled 300")>
    <InlineData("MonthlySummaryReport", "Summary value 42")>
    <InlineData("MonthlyCartageReport", "Cartage 18 loads")>
    <InlineData("SupplierAvailabilityByRangeDateReport", "Away on leave")>
    <InlineData("SupplierPortfolioExpiring", "Insurance expiring")>
    <InlineData("SupplierByDateRangeReport", "Free Hire Co")>
    <InlineData("Expenditure", "Spent 500")>
    <InlineData("TotalHires", "Hires 9")>
    <InlineData("SupplierPortfolioItemsMatrix", "Matrix Hire Co")>
    <InlineData("OperatorPortfolioExpiringReport", "Licence expiring")>
    <InlineData("OperatorSkillsMatrixReport", "Skilled Op Lee")>
    <InlineData("OperatorSkillsMatrixFull", "Full Op Kim")>
    <InlineData("OperatorForwardExpiration", "Ticket due")>
    <InlineData("OperatorWorkedHours", "Operator Sam worked")>
    <InlineData("TipReconciliationByMonthReport", "Tip at North pit")>
    <InlineData("TipRunSchedule", "Clean fill")>
    <InlineData("CustomerReport", "Customer Acme")>
    <InlineData("CustomerPortfolioExpiring", "Induction expiring")>
    <InlineData("EquipmentRequirementForecastReport", "Needs 2 cranes")>
    <InlineData("OnHireReport", "Crane on hire")>
    <InlineData("NewCustomerReport", "Newly added customer")>
    <InlineData("ProcessedDocket", "Docket D-55")>
    <InlineData("OutstandingDockets", "Docket D-77")>
    <InlineData("OutstandingInvoices", "Invoice I-88")>
    <InlineData("InvoiceDetails", "Invoice line I-99")>
    <InlineData("TurnoverByMachineTypes", "Excavators turnover")>
    <InlineData("TurnoverByAssetId", "Asset A-9 turnover")>
    <InlineData("YDTurnoverByCustomersReport", "Acme turnover")>
    <InlineData("PriceListReport", "Excavator day rate")>
    <InlineData("JobCostingReport", "D-11")>
    <InlineData("MonthlyAssetUtilisation", "Utilised asset U-3")>
    <InlineData("AssetPortfolioExpiring", "Registration expiring")>
    <InlineData("AssetPortfolioMatrix", "Matrix asset M-2")>
    <InlineData("PlantMovement", "Moved to Site 6")>
    <InlineData("ComplianceRegister", "Registered asset R-1")>
    <InlineData("AssetRegisterTraining", "Trained Op Ng")>
    <InlineData("FiscalYearByAsset", "Asset F-5 year")>
    Public Sub ReportRunsFromItsParameterControlToPreviewAndPdf(reportId As String, printed As String)
        Using db As New T()
            Arrange(db, reportId)
            Dim viewer = db.Centre.ctrPreview1
            ' Shows the report by id; the preview's panel then holds its parameter control, if the
            ' report has one.
            db.Run(Sub() viewer.showreport(reportId))
            ' A report with no parameter control must print its text without Run being clicked.
            If viewer.PanelControl1.Controls.Count > 0 Then
                Dim ctl = viewer.PanelControl1.Controls(0)
                ' Each parameter control implements IReport and must carry the id it was shown
                ' for.
                Assert.Equal(reportId, DirectCast(ctl, IReport).reportId)
                ' Run is clicked only while the text is not yet shown, and never on a
                ' ctlTableReport screen.
                If Not viewer.DocumentViewer1.Controls(0).Text.Contains(printed) AndAlso TypeOf ctl IsNot ctlTableReport Then
                    ' Up to three passes, since one choice can fill the next list; stops early
                    ' once a pass picks nothing.
                    For i = 1 To 3
                        If Not ChooseFirst(ctl) Then Exit For
                    Next
                    Select Case reportId
                        ' These two screens need values ChooseFirst cannot give: the second parent
                        ' price list entry, and docket number D-55 matching the arranged docket.
                        Case "PriceListReport" : Part(ctl, "cmbParentPriceList").SelectedIndex = 1
                        Case "ProcessedDocket" : Part(ctl, "txtDocketNumber").Text = "D-55"
                    End Select
                    ' Run is as tall as the designs' buttons (22 or 28), not as a taller layout item.
                    Dim run = DirectCast(Part(ctl, "btnLoadReport"), SimpleButton)
                    Assert.InRange(run.Height, 20, 28)
                    db.Run(Sub() run.PerformClick())
                End If
            End If
            ' Any dialog raised while showing or running the report fails the test.
            Assert.Empty(db.Dialogs)
            Assert.Contains(printed, viewer.DocumentViewer1.Controls(0).Text)

            Dim pdf = Path.Combine(db.Folder, "report.pdf")
            ' The previewed document is exported as it stands, so the arranged text must also
            ' reach the PDF's page text.
            DirectCast(viewer.DocumentViewer1.DocumentSource, XtraReport).ExportToPdf(pdf)
            Using doc = PdfDocument.Open(pdf)
                Assert.Contains(printed, String.Join(" ", doc.GetPages().Select(Function(p) p.Text)))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Answers Mono's save dialog: its Personal place (the home folder), then the file name in its
    ''' name box, then Save. The dialog opens in its last folder, or in a Desktop folder that a new
    ''' machine lacks once that is gone, and refuses to save from a folder that is not there.
    ''' </summary>
    Private Shared Sub SaveAs(dialog As Form, file As String)
        FormSteps.GoHome(dialog)
        Dim all = FormSteps.AllControls(dialog).ToList()
        ' The file-name box is the combo whose text ends with the file type's extension, and the
        ' full path replaces its text.
        all.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(Path.GetExtension(file))).Text = file
        ' Access-key ampersands are stripped before the caption is compared with Save.
        all.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
    End Sub

    ''' <summary>
    ''' Prints a PrintDocument's pages onto bitmaps as Mono's PrintDocument.Print runs them on a
    ''' printer (begin, each page while HasMorePages, end), so that no printer is needed, and then
    ''' cancels the document's own print. Returns the number of pages that came out with ink.
    ''' </summary>
    Private Shared Function PrintedPages(print As System.Drawing.Printing.PrintDocument) As Integer
        ' Calls PrintDocument's protected OnBeginPrint, OnPrintPage and OnEndPrint by reflection,
        ' which raise its events as a print run does.
        Dim raise = Sub(name As String, e As EventArgs) GetType(System.Drawing.Printing.PrintDocument).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(print, {e})
        Dim inked = 0, more = True
        raise("OnBeginPrint", New System.Drawing.Printing.PrintEventArgs())
        While more
            Using page As New System.Drawing.Bitmap(842, 595), g = System.Drawing.Graphics.FromImage(page)
                g.Clear(System.Drawing.Color.White)
                Dim e As New System.Drawing.Printing.PrintPageEventArgs(g, New System.Drawing.Rectangle(0, 0, 842, 595), New System.Drawing.Rectangle(0, 0, 842, 595), New System.Drawing.Printing.PageSettings())
                raise("OnPrintPage", e)
                more = e.HasMorePages
                ' A page counts as inked if any pixel differs from white; the scan stops at the
                ' first such pixel.
                If Enumerable.Range(0, page.Height).Any(Function(y) Enumerable.Range(0, page.Width).Any(Function(x) page.GetPixel(x, y).ToArgb() <> System.Drawing.Color.White.ToArgb())) Then inked += 1
            End Using
        End While
        raise("OnEndPrint", New System.Drawing.Printing.PrintEventArgs())
        ' Added after the pages are drawn, this handler cancels the document's own print at its
        ' BeginPrint, so no printer is reached.
        AddHandler print.BeginPrint, Sub(s, e) e.Cancel = True
        Return inked
    End Function

    ''' <summary>
    ''' The preview's ribbon exports the shown report to PDF (its footer as the preview shows it, ©
    ''' included) and xlsx, prints its pages, and zooms its text, which still fills the viewer.
    ''' </summary>
    <Fact>
    Public Sub PreviewRibbonExportsPrintsAndZoomsTheShownReport()
        Using db As New T()
            Arrange(db, "OffHireReport")
            Dim viewer = db.Centre.ctrPreview1
            db.Run(Sub() viewer.showreport("OffHireReport"))
            ' The footer brand is already in the preview's text before any export.
            Assert.Contains(GlobalApp.ReportFooterBrandName, viewer.DocumentViewer1.Controls(0).Text)
            Dim ribbon = viewer.Controls.OfType(Of DevExpress.XtraBars.Ribbon.RibbonControl)().Single()
            ' Ribbon commands are found by caption among its items as ToolStripItems and clicked;
            ' Single fails if a caption is missing or repeated.
            Dim command = Sub(caption As String) ribbon.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = caption).PerformClick()
            Dim pdf = Path.Combine(db.Folder, "shown.pdf"), xlsx = Path.Combine(db.Folder, "shown.xlsx")
            ' Each export opens a save dialog, which SaveAs answers with a path in the test's
            ' folder.
            FormSteps.Click(Sub() command("PDF File"), Sub(f) SaveAs(f, pdf))
            FormSteps.Click(Sub() command("XLSX File"), Sub(f) SaveAs(f, xlsx))
            Using doc = PdfDocument.Open(pdf)
                Dim text = String.Join(" ", doc.GetPages().Select(Function(p) p.Text))
                Assert.Contains("Off hired at Main St", text)
                Assert.Contains(GlobalApp.ReportFooterBrandName, text)
            End Using
            ' MiniExcel returns rows as dictionaries; every cell value is turned into a string so
            ' the arranged text can be found in any cell.
            Assert.Contains("Off hired at Main St", MiniExcelLibs.MiniExcel.Query(xlsx).Cast(Of IDictionary(Of String, Object))().SelectMany(Function(r) r.Values).Select(Function(v) CStr(v)))

            Dim printed = 0
            ' The handler draws the pages of the print the preview starts and counts the inked
            ' ones, so Quick Print needs no printer.
            AddHandler viewer.DocumentViewer1.PrintingSystem.StartPrint, Sub(s, e) printed = PrintedPages(e.PrintDocument)
            db.Run(Sub() command("Quick Print"))
            ' The single arranged row must come out as exactly one inked page.
            Assert.Equal(1, printed)

            Dim shown = viewer.DocumentViewer1.Controls(0), size = shown.Font.Size
            db.Run(Sub() command("Zoom In"))
            Assert.True(shown.Font.Size > size)
            ' After zooming, the font must be larger while the shown control still fills the
            ' viewer's client area.
            Assert.Equal(viewer.DocumentViewer1.ClientSize, shown.Size)
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' The columns of an editor's text, left of its buttons, in which the screen shows ink.
    ''' </summary>
    Private Shared Function InkedColumns(edit As Control) As Integer
        ' Leaves the rightmost 30 pixels, where the editor's buttons are drawn, out of the
        ' capture.
        Using shot As New System.Drawing.Bitmap(edit.Width - 30, edit.Height), g = System.Drawing.Graphics.FromImage(shot)
            g.CopyFromScreen(edit.PointToScreen(System.Drawing.Point.Empty), System.Drawing.Point.Empty, shot.Size)
            ' Counts columns from x = 2 with any dark pixel (brightness under 0.5) between y = 2
            ' and height - 3, leaving out a two-pixel border.
            Return Enumerable.Range(2, shot.Width - 2).Count(Function(x) Enumerable.Range(2, shot.Height - 4).Any(Function(y) shot.GetPixel(x, y).GetBrightness() < 0.5))
        End Using
    End Function

    ''' <summary>
    ''' On a database with no rows, Monthly Summary opens with the year it runs for shown in its
    ''' Year box, whose up button steps on from the year typed there, and its Export to Excel button
    ''' as tall as designed (not as its taller layout item), and it and Supplier Rates (whose rates
    ''' come as no data set) run empty reports.
    ''' </summary>
    <Fact>
    Public Sub OnAnEmptyDatabaseMonthlySummaryShowsItsYearAndTheScreensRunEmptyReports()
        Using db As New T()
            Dim viewer = db.Centre.ctrPreview1
            db.Run(Sub() viewer.showreport("MonthlySummaryReport"))
            Dim ctl = viewer.PanelControl1.Controls(0)
            Dim year = DirectCast(Part(ctl, "spinYear"), SpinEdit)
            ' The Year box must open on the current year.
            Assert.Equal(CStr(Date.Now.Year), year.Text)
            ' More than five inked columns shows the year's digits are actually drawn on screen.
            Assert.True(InkedColumns(year) > 5)
            ' The spin buttons are the child near the right edge at mid-height, and its up button
            ' is the child at (3, 3).
            Dim spin = year.GetChildAtPoint(New System.Drawing.Point(year.Width - 10, year.Height \ 2))
            year.SelectAll()
            ' Typing 2021 changes the text only, so the up button must step from the typed year:
            ' 2021 becomes 2022.
            year.SelectedText = "2021"
            db.Run(Sub() DirectCast(spin.GetChildAtPoint(New System.Drawing.Point(3, 3)), Button).PerformClick())
            Assert.Equal("2022", year.Text)
            ' The Export to Excel button must keep its designed height of 22.
            Assert.Equal(22, DirectCast(Part(ctl, "SimpleButton2"), SimpleButton).Height)
            db.Run(Sub() DirectCast(Part(ctl, "btnRunReport"), SimpleButton).PerformClick())
            ' The title carries the current month as two digits and the stepped year, so in March
            ' it reads 03/2022.
            Assert.Contains(String.Format("Monthly Summary - {0:00}/2022", Date.Now.Month), viewer.DocumentViewer1.Controls(0).Text)
            db.Run(Sub() viewer.showreport("SupplierRatesReport"))
            db.Run(Sub() DirectCast(Part(viewer.PanelControl1.Controls(0), "btnRunReport"), SimpleButton).PerformClick())
            ' With no supplier chosen and no rates data, the empty report's title still shows
            ' "[All]".
            Assert.Contains("Supplier Rates - Supplier: [All]", viewer.DocumentViewer1.Controls(0).Text)
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' Plant Movement's tables grow with their rows, and each heading below a table moves down
    ''' with it: the deliveries heading prints under the second job, not over it.
    ''' </summary>
    <Fact>
    Public Sub PlantMovementHeadingsMoveDownUnderTheRowsAboveThem()
        Using db As New T()
            ' Two jobs, so the job table grows by a row and the heading below must land under the
            ' second job.
            Dim jobs = T.Table("CustomerName,SiteName,StartDate:DateTime,EndDate:DateTime,DaysOfWork:Int32,StandDown:Int32",
                               {"Acme", "Site 6", New Date(2025, 3, 3), New Date(2025, 3, 7), 5, 0}, {"Beta", "Site 7", New Date(2025, 3, 10), New Date(2025, 3, 14), 5, 0})
            db.Answer("rptPlantMovement.report", jobs, T.Table(Moves), T.Table(Moves), T.Table(Moves))
            Dim report As New rptPlantMovement()
            ' The report is run directly for March 2025 and asset A-7 on the rows returned by its
            ' data query.
            report.runreport(New Date(2025, 3, 1), New Date(2025, 3, 31), DAL.ReportExtended.rptPlantMovement(7, New Date(2025, 3, 1), New Date(2025, 3, 31)), "A-7")
            Dim pdf = Path.Combine(db.Folder, "moves.pdf")
            report.ExportToPdf(pdf)
            Using doc = PdfDocument.Open(pdf)
                Dim words = doc.GetPage(1).GetWords().ToList()
                ' Bottom edge of the first word on page 1 with exactly this text.
                Dim baseline = Function(text As String) words.First(Function(w) w.Text = text).BoundingBox.Bottom
                ' PDF heights run upwards: the heading lies at least a row's height under the last job.
                Assert.True(baseline("Beta") - baseline("Transportation") >= baseline("Acme") - baseline("Beta"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Plant Movement: a new supplier that also has the asset type picked keeps that type, and the
    ''' asset list becomes the new supplier's assets of it.
    ''' </summary>
    <Fact>
    Public Sub PlantMovementListsTheNewSuppliersAssetsOfTheKeptType()
        Using db As New T()
            Arrange(db, "PlantMovement")
            ' A second supplier, 6, of the same type, so the picked machine 2 can stay when the
            ' supplier changes.
            db.Answer("Supplier_SelectAll_BySearch", T.Table(Suppliers, {5, "Hire Co", 1}, {6, "Other Hire", 1}))
            db.Run(Sub() db.Centre.ctrPreview1.showreport("PlantMovement"))
            Dim ctl = db.Centre.ctrPreview1.PanelControl1.Controls(0)
            Dim supplier = DirectCast(Part(ctl, "cboSupplier"), BaseEdit), machine = DirectCast(Part(ctl, "cboMachine"), LookUpEdit), asset = DirectCast(Part(ctl, "cboAsset"), LookUpEdit)
            db.Run(Sub()
                       supplier.EditValue = 5
                       machine.EditValue = 2L
                   End Sub)
            ' A new asset list is answered only after the first picks, so the assets shown must
            ' come from reloading for supplier 6.
            db.Answer("rptPlantMovement.Asset", T.Table("SupplierMachineID:Int64,AssetID", {8L, "B-8"}))
            db.Run(Sub() supplier.EditValue = 6)
            ' The machine must keep 2 across the supplier change.
            Assert.Equal(2, CInt(machine.EditValue))
            Assert.Equal("B-8", DirectCast(asset.Properties.DataSource, DataTable).Rows(0)("AssetID"))
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' A skills matrix whose type columns cannot be laid out (a type without a name) tells its
    ''' caller, rather than printing the matrix without that column and the ones after it.
    ''' </summary>
    <Fact>
    Public Sub SkillsMatrixTellsItsCallerOfATypeItCannotLayOut()
        Using db As New T()
            ' The first type has no name, which the matrix cannot turn into a column heading.
            Dim types = T.Table("id:Int32,name", {1, Nothing}, {2, "Licence"})
            types.TableName = "PortfolioType"
            Dim data As New DataSet()
            data.Tables.Add(types)
            ' runreport must throw InvalidCastException instead of printing the matrix without
            ' that column.
            Assert.Throws(Of InvalidCastException)(Sub() Call New rptOperatorSkillsMatrixFull().runreport(data))
        End Using
    End Sub

    ''' <summary>
    ''' The supplier drop-down of a report screen lists the suppliers, and the one picked becomes
    ''' the supplier the report runs for; the drop-down's controls go with it when it closes.
    ''' </summary>
    <Fact>
    Public Sub SupplierDropDownListsAndTakesTheSupplier()
        Using db As New T()
            Arrange(db, "SupplierRatesReport")
            db.Run(Sub() db.Centre.ctrPreview1.showreport("SupplierRatesReport"))
            Dim cbo = DirectCast(Part(db.Centre.ctrPreview1.PanelControl1.Controls(0), "cboSupplier"), SearchLookUpEdit)
            ' The popup view's grid is kept once shown, to check afterwards that closing disposes
            ' it.
            Dim view = cbo.Properties.PopupView
            Dim grid As Control = Nothing
            db.Run(Sub()
                       cbo.ShowPopup()
                       grid = view.GridControl
                       ' The popup must list the one arranged supplier.
                       Assert.Equal(1, view.GridControl.Rows.Count)
                       ' Focusing row 0 and closing the popup must set the editor's value to that
                       ' row's supplier id, 5.
                       view.FocusedRowHandle = 0
                       cbo.ClosePopup()
                   End Sub)
            Assert.Equal(5, cbo.EditValue)
            Assert.True(grid.IsDisposed)
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' The report screens' supplier filter gives each supplier its type's colour, and its popup
    ''' hands the suppliers to the list that draws them in those colours.
    ''' </summary>
    <Fact>
    Public Sub SupplierFilterPopupHandsTheSupplierColoursToItsList()
        ' SupplierTypeColours is shared across tests, so it is saved here and restored in Finally.
        Dim saved = GlobalApp.SupplierTypeColours
        Try
            Using db As New T(), host As New Form(), cbo As New CheckedComboBoxEdit()
                db.Answer("Supplier_SelectAll_BySearch", T.Table("SupplierID:Int32,Name,SupplierTypeID:Int32", {4, "Hire Co", 2}))
                ' Type "2" maps to red, matching the supplier's SupplierTypeID 2.
                GlobalApp.SupplierTypeColours = New Dictionary(Of String, System.Drawing.Color) From {{"2", System.Drawing.Color.Red}}
                host.Controls.Add(cbo)
                host.Show()
                ReportUtils.populateSupplierCombox(cbo)
                db.Run(Sub() cbo.ShowPopup())
                ' The supplier list box is the first child of the popup's fourth control; its Tag
                ' is expected to hold the supplier table with each row's colour as an ARGB
                ' integer.
                Dim list = DirectCast(cbo.PopupWindow.Controls(3).Controls(0), CheckedListBoxControl)
                Assert.Equal(System.Drawing.Color.Red.ToArgb(), DirectCast(list.Tag, DataTable).Rows(0)("SupplierColor"))
            End Using
        Finally
            GlobalApp.SupplierTypeColours = saved
        End Try
    End Sub

    ''' <summary>
    ''' On Hire: the customer picked from the drop-down's rows checks its default site in Site
    ''' Address, which shows that site's name; the drop-down opens again on that customer.
    ''' </summary>
    <Fact>
    Public Sub OnHireShowsTheCustomersDefaultSite()
        Using db As New T()
            Arrange(db, "OnHireReport")
            db.Answer("Proc_TruckQuote.CUSTOMER_LIST", T.Table("CustomerID:Int32,Name", {3, "Bayside"}, {4, "Acme"}, {7, "Eastern"}))
            db.Answer("Proc_TruckBooking.SITE_ADDRESS", T.Table("SiteAddressID:Int32,Name", {5, "Yard 5"}, {6, "Site 6"}))
            db.Run(Sub() db.Centre.ctrPreview1.showreport("OnHireReport"))
            Dim ctl = db.Centre.ctrPreview1.PanelControl1.Controls(0)
            Dim cbo = DirectCast(Part(ctl, "cboCustomer"), LookUpEdit)
            ' The drop-down's rows live in the non-public rowsView field, read each time it is
            ' needed.
            Dim rows = Function() DirectCast(GetType(LookUpEdit).GetField("rowsView", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(cbo), DataGridView)
            ' A click on the second row makes it current and closes the drop-down.
            db.Run(Sub()
                       cbo.ShowPopup()
                       ' Row 1 is customer 4, whose default site is 6.
                       rows().CurrentCell = rows().Rows(1).Cells(0)
                       cbo.ClosePopup()
                   End Sub)
            Assert.Equal("Acme", cbo.Text)
            ' The site editor must show the name of site 6, the customer's default.
            Assert.Equal("Site 6", Part(ctl, "cboSiteAddress").Text)
            db.Run(Sub() cbo.ShowPopup())
            ' Reopening must put the current row back on the chosen customer.
            Assert.Equal(1, rows().CurrentRow.Index)
            db.Run(Sub() cbo.ClosePopup())
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' Available Suppliers' radio groups fit their items to their size: each item is wide enough
    ''' for its text, within the group and clear of the others; Availability's two stand on one line.
    ''' Each group opens on its designed value, so Run at once lists the available suppliers.
    ''' </summary>
    <Fact>
    Public Sub AvailableSuppliersRadioItemsShowTheirTextsWhole()
        Using db As New T()
            Arrange(db, "SupplierByDateRangeReport")
            db.Run(Sub() db.Centre.ctrPreview1.showreport("SupplierByDateRangeReport"))
            Dim ctl = db.Centre.ctrPreview1.PanelControl1.Controls(0)
            For Each name In {"rgVisibility", "rgAvailability"}
                Dim group = DirectCast(Part(ctl, name), RadioGroup)
                Dim items = group.Controls.Cast(Of RadioButton)().ToList()
                For Each rb In items
                    ' Each item must be at least as wide as a fresh auto-sized radio button with
                    ' the same text and font.
                    Assert.True(New RadioButton With {.Text = rb.Text, .Font = rb.Font, .AutoSize = True}.PreferredSize.Width <= rb.Width, rb.Text)
                    Assert.True(group.ClientRectangle.Contains(rb.Bounds), rb.Text)
                    ' No two items of a group may overlap.
                    Assert.False(items.Any(Function(other) other IsNot rb AndAlso other.Bounds.IntersectsWith(rb.Bounds)), rb.Text)
                Next
            Next
            ' A single distinct Top value among Availability's items means both stand on one line.
            Assert.Single(DirectCast(Part(ctl, "rgAvailability"), RadioGroup).Controls.Cast(Of Control)().Select(Function(c) c.Top).Distinct())
            ' Visibility must open on its first item, so Run can be clicked at once.
            Assert.True(DirectCast(DirectCast(Part(ctl, "rgVisibility"), RadioGroup).Controls(0), RadioButton).Checked)
            db.Run(Sub() DirectCast(Part(ctl, "btnLoadReport"), SimpleButton).PerformClick())
            Assert.Contains("Available Suppliers", db.Centre.ctrPreview1.DocumentViewer1.Controls(0).Text)
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' Price List opens with its "Select Price List" entry once in the price list drop-down.
    ''' </summary>
    <Fact>
    Public Sub PriceListOpensWithOneSelectEntry()
        Using db As New T()
            Arrange(db, "PriceListReport")
            db.Run(Sub() db.Centre.ctrPreview1.showreport("PriceListReport"))
            Dim items = DirectCast(Part(db.Centre.ctrPreview1.PanelControl1.Controls(0), "cmbPriceList"), ComboBoxEdit).Properties.Items
            ' Exactly one item of the price list drop-down may read "Select Price List".
            Assert.Single(items.Cast(Of Object)(), Function(i) i.ToString() = "Select Price List")
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' A field left empty is marked when Run is clicked; once it is filled in, the next Run takes
    ''' the mark away.
    ''' </summary>
    <Theory>
    <InlineData("ExpiringRental", "spYear")>
    <InlineData("SupplierPortfolioExpiring", "spToYear")>
    <InlineData("YDTurnoverByCustomersReport", "dtFrom")>
    <InlineData("TurnoverByMachineTypes", "dtTo")>
    Public Sub AFieldFilledInLosesItsErrorMarkOnTheNextRun(reportId As String, field As String)
        Using db As New T()
            Arrange(db, reportId)
            db.Run(Sub() db.Centre.ctrPreview1.showreport(reportId))
            Dim ctl = db.Centre.ctrPreview1.PanelControl1.Controls(0)
            ' The field's opening value is kept so it can be put back before the second Run.
            Dim edit = DirectCast(Part(ctl, field), BaseEdit), value = edit.EditValue
            Dim errors = DirectCast(Part(ctl, "errorProvider"), DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
            Dim run = DirectCast(Part(ctl, "btnLoadReport"), SimpleButton)
            ' Date fields are checked with the report type set to its second entry first.
            If field.StartsWith("dt") Then Part(ctl, "cboReportType").SelectedIndex = 1
            edit.EditValue = Nothing
            db.Run(Sub() run.PerformClick())
            ' After a Run with the field empty, exactly that editor must carry an error mark.
            Assert.Equal({edit}, errors.GetControlsWithError())
            edit.EditValue = value
            db.Run(Sub() run.PerformClick())
            ' With the value restored, the next Run must clear every mark.
            Assert.Empty(errors.GetControlsWithError())
            Assert.Empty(db.Dialogs)
        End Using
    End Sub

End Class
