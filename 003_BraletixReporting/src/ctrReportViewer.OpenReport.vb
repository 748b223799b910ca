' Turns a report code string into a parameter control and its report, hosted in the viewer's
' panels. `showreport` is the single entry point. It returns early when the requested code is
' already current. Otherwise it empties `PanelControl1` and picks one case by the exact code.
' Nearly every case builds a parameter control, sizes `pnParameters` to it, hosts it in
' `PanelControl1`, hands the control's report object to `showreport`, and then calls the control's
' `RunDefault`. Unknown codes fall through to `resetMe`, and any exception is passed back to the
' caller.
#Region "Imports"

Imports Braletix.Library
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI

Imports System.Windows.Forms

Imports DevExpress.XtraCharts

Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraLayout.Customization

#End Region

Partial Public Class ctrReportViewer
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Methods"

    ''' <summary>
    ''' Entry point that switches the viewer to the report identified by reportcode, building its
    ''' parameter UI and report. Codes are compared exactly as written in each Case, so a caller
    ''' must use the spelling listed there, including unusual ones such as "MontlyJobsReport".
    ''' </summary>
    Sub showreport(ByVal reportcode As String)

        ' The Try only catches and rethrows. Every failure from a constructor, `showreport` or
        ' `RunDefault` therefore reaches the caller. A failure after the Clear below leaves
        ' `PanelControl1` holding whatever was added before the exception.
        Try

            ' Asking twice for the same report is a no-op. For example, calling with
            ' "OffHireReport" while `getCurrentReportID()` already returns "OffHireReport" keeps
            ' the existing parameter control and its current values instead of rebuilding them.
            If getCurrentReportID() = reportcode Then

                Return
            End If

            ' Clearing happens before the code is matched. Even a code that hits Case Else leaves
            ' the panel empty before `resetMe` runs, and each case starts from an empty panel.
            PanelControl1.Controls.Clear()
            ' Each case follows the same order: create the control, set Dock to Fill, copy its
            ' width to `pnParameters`, add it to `PanelControl1`, pass its report to `showreport`,
            ' then call `RunDefault`. `RunDefault` is always last, so it runs after the control is
            ' hosted and its report has been handed over.
            Select Case reportcode

                Case "OffHireReport"
                    ' Handled the same way as the cases after it. A new report code is added by
                    ' copying one of these blocks and changing the code string and the control
                    ' class.
                    Dim newReport As New ctlOffHireByRangeDate
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    ' Width is read before the control is added to a parent, so it is the
                    ' control's own constructed width, not a size produced by Fill docking. The
                    ' parameters panel is widened or narrowed to fit each control in turn.
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    ' Passes the control's report object, not a code, to `showreport`. The same
                    ' call appears in the "NewCustomerReport" case with a report built directly,
                    ' so the parameter control only supplies the report instance here.
                    showreport(newReport.report)
                    ' Called after the report has been handed over, matching every other
                    ' control-based case.
                    newReport.RunDefault()

                Case "StandDownReport"
                    Dim newReport As New ctlStandDownByRangeDate
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "CODPaymentsOutstandingReport"
                    Dim newReport As New ctlCODPaymentsOutstanding
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | monthly jobs
                Case "MontlyJobsReport"
                    ' The code string is "MontlyJobsReport" while the control is `ctlMonthlyJobs`.
                    ' The string must stay as spelled for existing callers to keep matching.
                    Dim newReport As New ctlMonthlyJobs

                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | Work orders by Month
                Case "WorkOrderByMonthReport"
                    Dim newReport As New ctlWorkOrderByMonth
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "JobSheet"
                    ' The code "JobSheet" maps to `ctlBookingList`, so the report code and the
                    ' control name do not share a stem here.
                    Dim newReport As New ctlBookingList()
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "JobAllocatedWithExpiredItem"
                    Dim newReport As New ctlJobAllocatedWithExpiredItem
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "PreStartsCompleted"
                    Dim newReport As New ctlPreStartsCompleted
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "ExpiringRental"
                    Dim newReport As New ctlExpiringRentals()
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "DeclinedJob"
                    Dim newReport As New ctlDeclinedJobs
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | supplier rates
                Case "SupplierRatesReport"
                    ' The supplier reports below (rates, fleet, accumulated hours, reconciliation,
                    ' availability, portfolio expiring, by date range, portfolio items matrix)
                    ' each have their own control class but use the identical hosting sequence.
                    Dim newReport As New ctlSupplierRates

                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()
                ' | supplier fleet
                Case "SupplierFleetReport"
                    Dim newReport As New ctlSupplierFleet
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()
                ' | supplier accumulated hours
                Case "AccumulatedSupplierHoursReport"
                    Dim newReport As New ctlAccumulatedSupplierHours
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | supplier Reconciliation Report
                Case "SupplierReconciliationReport"
                    Dim newReport As New ctlSupplierReconciliation
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()
                ' Monthly Summary
                Case "MonthlySummaryReport"
                    ' The monthly summary and monthly cartage codes each create a distinct
                    ' control, and no state is shared between them beyond the panels they are
                    ' placed in.
                    Dim newReport As New ctlMonthlySummary
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "MonthlyCartageReport"
                    Dim newReport As New ctlMonthlyCartage
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "SupplierAvailabilityByRangeDateReport"
                    Dim newReport As New ctlSupplierAvailabilityByRangeDate
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "SupplierPortfolioExpiring"
                    Dim newReport As New ctlSupplierPortfolioExpiring
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "SupplierByDateRangeReport"
                    Dim newReport As New ctlSupplierByDateRangeReport
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "Expenditure"
                    ' The type name `DockStyle` is written unqualified here through the
                    ' `System.Windows.Forms` import. It is the same enum as the fully qualified
                    ' `System.Windows.Forms.DockStyle` used in other cases.
                    Dim newreport As New ctlExpenditure
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "TotalHires"
                    Dim newreport As New ctlTotalHires
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "SupplierPortfolioItemsMatrix"
                    Dim newReport As New ctlSupplierPortfolioItemsMatrix
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "OperatorPortfolioExpiringReport"
                    Dim newReport As New ctlOperatorPortfolioExpiring
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | Operator Skills Matrix
                Case "OperatorSkillsMatrixReport"
                    Dim newReport As New ctlOperatorSkillsMatrix
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()
                ' | Operator Skills Matrix Full
                Case "OperatorSkillsMatrixFull"
                    Dim newReport As New ctlOperatorSkillsMatrixFull
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    ' The only case with an extra step: `Initme` runs after the control is hosted
                    ' in `PanelControl1` but before its report is handed to `showreport`. The
                    ' report passed on therefore reflects whatever `Initme` set up, and moving
                    ' this call below `showreport` would change that order.
                    newReport.Initme()
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | Operator Forward Expiration
                Case "OperatorForwardExpiration"
                    Dim newReport As New ctlOperatorForwardExpiration
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | Operator Worked Hours
                Case "OperatorWorkedHours"
                    Dim newReport As New ctlOperatorWorkedHours
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "TipReconciliationByMonthReport"
                    ' The tip reconciliation and tip run schedule codes share nothing but the
                    ' common hosting steps. Each has its own control class.
                    Dim newReport As New ctlTipReconciliationByMonth
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "TipRunSchedule"
                    Dim newreport As New ctlTipRunSchedule
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "CustomerReport"
                    ' The code "CustomerReport" maps to `ctlCustomerList`.
                    ' "CustomerPortfolioExpiring" below uses a separate control.
                    Dim newreport As New ctlCustomerList
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()


                Case "CustomerPortfolioExpiring"
                    Dim newreport As New ctlCustomerPortfolioExpiring
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "EquipmentRequirementForecastReport"
                    Dim newReport As New ctlEquipmentRequirementForecast()
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "OnHireReport"
                    Dim newreport As New ctlOnHireReport
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "NewCustomerReport"
                    ' | new customer report
                    Dim newReport As New rptNewCustomerReport()
                    ' The only case with no parameter control. The report is constructed directly
                    ' and passed straight to `showreport`, nothing is added to `PanelControl1`,
                    ' and `RunDefault` is not called.
                    showreport(newReport)
                    ' Hidden after `showreport`, since this report has no parameter control to
                    ' show. None of the control-based cases in this method set this visibility,
                    ' they only change Width.
                    pnParameters.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden

                Case "ProcessedDocket"
                    ' The docket and invoice codes that follow (processed dockets, outstanding
                    ' dockets, outstanding invoices, invoice details) follow the common sequence
                    ' with one control class per code.
                    Dim newReport As New ctlProcessedDocket
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | outstanding dockets
                Case "OutstandingDockets"
                    Dim newReport As New ctlOutstandingDockets
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                ' | outstanding invoices
                Case "OutstandingInvoices"
                    Dim newReport As New ctlOutstandingInvoices
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()

                Case "InvoiceDetails"
                    Dim newReport As New ctlInvoiceDetails
                    newReport.Dock = System.Windows.Forms.DockStyle.Fill
                    pnParameters.Width = newReport.Width
                    PanelControl1.Controls.Add(newReport)
                    showreport(newReport.report)
                    newReport.RunDefault()
                Case "TurnoverByMachineTypes"
                    ' One control class serves two codes. The constructor receives the same string
                    ' as the Case, so "TurnoverByMachineTypes" and "TurnoverByAssetId" both build
                    ' `ctlYDTurnoverByMachineTypes` and differ only by that argument.
                    Dim newreport As New ctlYDTurnoverByMachineTypes("TurnoverByMachineTypes")
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "TurnoverByAssetId"
                    ' Same class as the case above, told by the "TurnoverByAssetId" argument which
                    ' variant to build. Renaming either code means changing both the Case string
                    ' and the constructor argument.
                    Dim newreport As New ctlYDTurnoverByMachineTypes("TurnoverByAssetId")
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "YDTurnoverByCustomersReport"
                    ' The customer turnover code uses its own class rather than the shared
                    ' machine-types control used by the two cases above.
                    Dim newreport As New ctlYDTurnoverByCustomers
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "PriceListReport"
                    Dim newreport As New ctlPriceList
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "JobCostingReport"

                    ' Job costing follows the common steps. The blank line before it has no effect
                    ' on the sequence.
                    Dim newreport As New ctlJobCostingReport
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()


                Case "MonthlyAssetUtilisation"
                    ' The asset-related codes from here down (utilisation, portfolio expiring,
                    ' portfolio matrix, plant movement, compliance, training, fiscal year) each
                    ' create their own control and run its defaults.
                    Dim newreport As New ctlMonthlyAssetUtilisation
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "AssetPortfolioExpiring"
                    Dim newreport As New ctlAssetPortfolioExpiring
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "AssetPortfolioMatrix"
                    ' The code "AssetPortfolioMatrix" maps to `ctlAssetPortfolioItemsMatrix`,
                    ' whose name is longer than the code.
                    Dim newreport As New ctlAssetPortfolioItemsMatrix
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "PlantMovement"
                    Dim newreport As New ctlPlantMovement
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "ComplianceRegister"
                    Dim newreport As New ctlComplianceRegister
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "AssetRegisterTraining"
                    ' The code "AssetRegisterTraining" maps to `ctlTrainingComplianceRegister`, a
                    ' different class from the "ComplianceRegister" case just above.
                    Dim newreport As New ctlTrainingComplianceRegister
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case "FiscalYearByAsset"
                    ' This is the last recognised code. Any string not matched above, including an
                    ' empty one, goes to Case Else.
                    Dim newreport As New ctlFiscalYearByAsset
                    newreport.Dock = DockStyle.Fill
                    pnParameters.Width = newreport.Width
                    PanelControl1.Controls.Add(newreport)
                    showreport(newreport.report)
                    newreport.RunDefault()

                Case Else
                    ' An unrecognised code leaves `PanelControl1` already cleared and then calls
                    ' `resetMe`. No parameter control is created, no report is handed over, and
                    ' `RunDefault` is not called.
                    resetMe()
            End Select
        Catch ex As Exception
            ' Rethrows the caught exception to the caller. No cleanup runs here, so the panels
            ' stay in whatever state the failing case reached.
            Throw ex
        End Try
    End Sub

#End Region

End Class
