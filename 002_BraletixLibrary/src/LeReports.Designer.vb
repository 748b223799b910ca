Partial Public Class LeReports
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TipRunSchedule")) Is Nothing) Then
                MyBase.Tables.Add(New TipRunScheduleDataTable(ds.Tables("TipRunSchedule")))
            End If
            If (Not (ds.Tables("MonthlyCartage")) Is Nothing) Then
                MyBase.Tables.Add(New MonthlyCartageDataTable(ds.Tables("MonthlyCartage")))
            End If
            If (Not (ds.Tables("SupplierReconciliationReport")) Is Nothing) Then
                MyBase.Tables.Add(New SupplierReconciliationReportDataTable(ds.Tables("SupplierReconciliationReport")))
            End If
            If (Not (ds.Tables("SupplierPortfolioExpiring")) Is Nothing) Then
                MyBase.Tables.Add(New SupplierPortfolioExpiringDataTable(ds.Tables("SupplierPortfolioExpiring")))
            End If
            If (Not (ds.Tables("MonthlyAssetUtilisation")) Is Nothing) Then
                MyBase.Tables.Add(New MonthlyAssetUtilisationDataTable(ds.Tables("MonthlyAssetUtilisation")))
            End If
            If (Not (ds.Tables("JobCostReport")) Is Nothing) Then
                MyBase.Tables.Add(New JobCostReportDataTable(ds.Tables("JobCostReport")))
            End If
            If (Not (ds.Tables("JobAllocatedWithExpiredItem")) Is Nothing) Then
                MyBase.Tables.Add(New JobAllocatedWithExpiredItemDataTable(ds.Tables("JobAllocatedWithExpiredItem")))
            End If
            If (Not (ds.Tables("OperatorMatrixFull")) Is Nothing) Then
                MyBase.Tables.Add(New OperatorMatrixFullDataTable(ds.Tables("OperatorMatrixFull")))
            End If
            If (Not (ds.Tables("Booking")) Is Nothing) Then
                MyBase.Tables.Add(New BookingDataTable(ds.Tables("Booking")))
            End If
            If (Not (ds.Tables("PreStartsCompleted")) Is Nothing) Then
                MyBase.Tables.Add(New PreStartsCompletedDataTable(ds.Tables("PreStartsCompleted")))
            End If
            If (Not (ds.Tables("AssetPortfolioExpire")) Is Nothing) Then
                MyBase.Tables.Add(New AssetPortfolioExpireDataTable(ds.Tables("AssetPortfolioExpire")))
            End If
            If (Not (ds.Tables("ExpiringRental")) Is Nothing) Then
                MyBase.Tables.Add(New ExpiringRentalDataTable(ds.Tables("ExpiringRental")))
            End If
            If (Not (ds.Tables("JobConfirmation")) Is Nothing) Then
                MyBase.Tables.Add(New JobConfirmationDataTable(ds.Tables("JobConfirmation")))
            End If
            If (Not (ds.Tables("PackingSlip")) Is Nothing) Then
                MyBase.Tables.Add(New PackingSlipDataTable(ds.Tables("PackingSlip")))
            End If
            If (Not (ds.Tables("POOrderItems")) Is Nothing) Then
                MyBase.Tables.Add(New POOrderItemsDataTable(ds.Tables("POOrderItems")))
            End If
            If (Not (ds.Tables("AssetRegister")) Is Nothing) Then
                MyBase.Tables.Add(New AssetRegisterDataTable(ds.Tables("AssetRegister")))
            End If
            If (Not (ds.Tables("TrainingComplianceRegister")) Is Nothing) Then
                MyBase.Tables.Add(New TrainingComplianceRegisterDataTable(ds.Tables("TrainingComplianceRegister")))
            End If
            If (Not (ds.Tables("JobDeclined")) Is Nothing) Then
                MyBase.Tables.Add(New JobDeclinedDataTable(ds.Tables("JobDeclined")))
            End If
            If (Not (ds.Tables("OffhireInspection")) Is Nothing) Then
                MyBase.Tables.Add(New OffhireInspectionDataTable(ds.Tables("OffhireInspection")))
            End If
            If (Not (ds.Tables("Expenditure")) Is Nothing) Then
                MyBase.Tables.Add(New ExpenditureDataTable(ds.Tables("Expenditure")))
            End If
            If (Not (ds.Tables("TotalHires")) Is Nothing) Then
                MyBase.Tables.Add(New TotalHiresDataTable(ds.Tables("TotalHires")))
            End If
            If (Not (ds.Tables("Credit")) Is Nothing) Then
                MyBase.Tables.Add(New CreditDataTable(ds.Tables("Credit")))
            End If
            If (Not (ds.Tables("InvoiceStatement")) Is Nothing) Then
                MyBase.Tables.Add(New InvoiceStatementDataTable(ds.Tables("InvoiceStatement")))
            End If
            If (Not (ds.Tables("OnHire")) Is Nothing) Then
                MyBase.Tables.Add(New OnHireDataTable(ds.Tables("OnHire")))
            End If
            If (Not (ds.Tables("CraneSetup")) Is Nothing) Then
                MyBase.Tables.Add(New CraneSetupDataTable(ds.Tables("CraneSetup")))
            End If
            If (Not (ds.Tables("AssetPortfolioMatrix")) Is Nothing) Then
                MyBase.Tables.Add(New AssetPortfolioMatrixDataTable(ds.Tables("AssetPortfolioMatrix")))
            End If
            If (Not (ds.Tables("OPWorkedHours")) Is Nothing) Then
                MyBase.Tables.Add(New OPWorkedHoursDataTable(ds.Tables("OPWorkedHours")))
            End If
            If (Not (ds.Tables("ProcessDocket")) Is Nothing) Then
                MyBase.Tables.Add(New ProcessDocketDataTable(ds.Tables("ProcessDocket")))
            End If
            If (Not (ds.Tables("PriceList")) Is Nothing) Then
                MyBase.Tables.Add(New PriceListDataTable(ds.Tables("PriceList")))
            End If
            If (Not (ds.Tables("FiscalYearByAsset")) Is Nothing) Then
                MyBase.Tables.Add(New FiscalYearByAssetDataTable(ds.Tables("FiscalYearByAsset")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableTipRunSchedule = CType(MyBase.Tables("TipRunSchedule"),TipRunScheduleDataTable)
        If (initTable = True) Then
            If (Not (Me.tableTipRunSchedule) Is Nothing) Then
                Me.tableTipRunSchedule.InitVars
            End If
        End If
        Me.tableMonthlyCartage = CType(MyBase.Tables("MonthlyCartage"),MonthlyCartageDataTable)
        If (initTable = True) Then
            If (Not (Me.tableMonthlyCartage) Is Nothing) Then
                Me.tableMonthlyCartage.InitVars
            End If
        End If
        Me.tableSupplierReconciliationReport = CType(MyBase.Tables("SupplierReconciliationReport"),SupplierReconciliationReportDataTable)
        If (initTable = True) Then
            If (Not (Me.tableSupplierReconciliationReport) Is Nothing) Then
                Me.tableSupplierReconciliationReport.InitVars
            End If
        End If
        Me.tableSupplierPortfolioExpiring = CType(MyBase.Tables("SupplierPortfolioExpiring"),SupplierPortfolioExpiringDataTable)
        If (initTable = True) Then
            If (Not (Me.tableSupplierPortfolioExpiring) Is Nothing) Then
                Me.tableSupplierPortfolioExpiring.InitVars
            End If
        End If
        Me.tableMonthlyAssetUtilisation = CType(MyBase.Tables("MonthlyAssetUtilisation"),MonthlyAssetUtilisationDataTable)
        If (initTable = True) Then
            If (Not (Me.tableMonthlyAssetUtilisation) Is Nothing) Then
                Me.tableMonthlyAssetUtilisation.InitVars
            End If
        End If
        Me.tableJobCostReport = CType(MyBase.Tables("JobCostReport"),JobCostReportDataTable)
        If (initTable = True) Then
            If (Not (Me.tableJobCostReport) Is Nothing) Then
                Me.tableJobCostReport.InitVars
            End If
        End If
        Me.tableJobAllocatedWithExpiredItem = CType(MyBase.Tables("JobAllocatedWithExpiredItem"),JobAllocatedWithExpiredItemDataTable)
        If (initTable = True) Then
            If (Not (Me.tableJobAllocatedWithExpiredItem) Is Nothing) Then
                Me.tableJobAllocatedWithExpiredItem.InitVars
            End If
        End If
        Me.tableOperatorMatrixFull = CType(MyBase.Tables("OperatorMatrixFull"),OperatorMatrixFullDataTable)
        If (initTable = True) Then
            If (Not (Me.tableOperatorMatrixFull) Is Nothing) Then
                Me.tableOperatorMatrixFull.InitVars
            End If
        End If
        Me.tableBooking = CType(MyBase.Tables("Booking"),BookingDataTable)
        If (initTable = True) Then
            If (Not (Me.tableBooking) Is Nothing) Then
                Me.tableBooking.InitVars
            End If
        End If
        Me.tablePreStartsCompleted = CType(MyBase.Tables("PreStartsCompleted"),PreStartsCompletedDataTable)
        If (initTable = True) Then
            If (Not (Me.tablePreStartsCompleted) Is Nothing) Then
                Me.tablePreStartsCompleted.InitVars
            End If
        End If
        Me.tableAssetPortfolioExpire = CType(MyBase.Tables("AssetPortfolioExpire"),AssetPortfolioExpireDataTable)
        If (initTable = True) Then
            If (Not (Me.tableAssetPortfolioExpire) Is Nothing) Then
                Me.tableAssetPortfolioExpire.InitVars
            End If
        End If
        Me.tableExpiringRental = CType(MyBase.Tables("ExpiringRental"),ExpiringRentalDataTable)
        If (initTable = True) Then
            If (Not (Me.tableExpiringRental) Is Nothing) Then
                Me.tableExpiringRental.InitVars
            End If
        End If
        Me.tableJobConfirmation = CType(MyBase.Tables("JobConfirmation"),JobConfirmationDataTable)
        If (initTable = True) Then
            If (Not (Me.tableJobConfirmation) Is Nothing) Then
                Me.tableJobConfirmation.InitVars
            End If
        End If
        Me.tablePackingSlip = CType(MyBase.Tables("PackingSlip"),PackingSlipDataTable)
        If (initTable = True) Then
            If (Not (Me.tablePackingSlip) Is Nothing) Then
                Me.tablePackingSlip.InitVars
            End If
        End If
        Me.tablePOOrderItems = CType(MyBase.Tables("POOrderItems"),POOrderItemsDataTable)
        If (initTable = True) Then
            If (Not (Me.tablePOOrderItems) Is Nothing) Then
                Me.tablePOOrderItems.InitVars
            End If
        End If
        Me.tableAssetRegister = CType(MyBase.Tables("AssetRegister"),AssetRegisterDataTable)
        If (initTable = True) Then
            If (Not (Me.tableAssetRegister) Is Nothing) Then
                Me.tableAssetRegister.InitVars
            End If
        End If
        Me.tableTrainingComplianceRegister = CType(MyBase.Tables("TrainingComplianceRegister"),TrainingComplianceRegisterDataTable)
        If (initTable = True) Then
            If (Not (Me.tableTrainingComplianceRegister) Is Nothing) Then
                Me.tableTrainingComplianceRegister.InitVars
            End If
        End If
        Me.tableJobDeclined = CType(MyBase.Tables("JobDeclined"),JobDeclinedDataTable)
        If (initTable = True) Then
            If (Not (Me.tableJobDeclined) Is Nothing) Then
                Me.tableJobDeclined.InitVars
            End If
        End If
        Me.tableOffhireInspection = CType(MyBase.Tables("OffhireInspection"),OffhireInspectionDataTable)
        If (initTable = True) Then
            If (Not (Me.tableOffhireInspection) Is Nothing) Then
                Me.tableOffhireInspection.InitVars
            End If
        End If
        Me.tableExpenditure = CType(MyBase.Tables("Expenditure"),ExpenditureDataTable)
        If (initTable = True) Then
            If (Not (Me.tableExpenditure) Is Nothing) Then
                Me.tableExpenditure.InitVars
            End If
        End If
        Me.tableTotalHires = CType(MyBase.Tables("TotalHires"),TotalHiresDataTable)
        If (initTable = True) Then
            If (Not (Me.tableTotalHires) Is Nothing) Then
                Me.tableTotalHires.InitVars
            End If
        End If
        Me.tableCredit = CType(MyBase.Tables("Credit"),CreditDataTable)
        If (initTable = True) Then
            If (Not (Me.tableCredit) Is Nothing) Then
                Me.tableCredit.InitVars
            End If
        End If
        Me.tableInvoiceStatement = CType(MyBase.Tables("InvoiceStatement"),InvoiceStatementDataTable)
        If (initTable = True) Then
            If (Not (Me.tableInvoiceStatement) Is Nothing) Then
                Me.tableInvoiceStatement.InitVars
            End If
        End If
        Me.tableOnHire = CType(MyBase.Tables("OnHire"),OnHireDataTable)
        If (initTable = True) Then
            If (Not (Me.tableOnHire) Is Nothing) Then
                Me.tableOnHire.InitVars
            End If
        End If
        Me.tableCraneSetup = CType(MyBase.Tables("CraneSetup"),CraneSetupDataTable)
        If (initTable = True) Then
            If (Not (Me.tableCraneSetup) Is Nothing) Then
                Me.tableCraneSetup.InitVars
            End If
        End If
        Me.tableAssetPortfolioMatrix = CType(MyBase.Tables("AssetPortfolioMatrix"),AssetPortfolioMatrixDataTable)
        If (initTable = True) Then
            If (Not (Me.tableAssetPortfolioMatrix) Is Nothing) Then
                Me.tableAssetPortfolioMatrix.InitVars
            End If
        End If
        Me.tableOPWorkedHours = CType(MyBase.Tables("OPWorkedHours"),OPWorkedHoursDataTable)
        If (initTable = True) Then
            If (Not (Me.tableOPWorkedHours) Is Nothing) Then
                Me.tableOPWorkedHours.InitVars
            End If
        End If
        Me.tableProcessDocket = CType(MyBase.Tables("ProcessDocket"),ProcessDocketDataTable)
        If (initTable = True) Then
            If (Not (Me.tableProcessDocket) Is Nothing) Then
                Me.tableProcessDocket.InitVars
            End If
        End If
        Me.tablePriceList = CType(MyBase.Tables("PriceList"),PriceListDataTable)
        If (initTable = True) Then
            If (Not (Me.tablePriceList) Is Nothing) Then
                Me.tablePriceList.InitVars
            End If
        End If
        Me.tableFiscalYearByAsset = CType(MyBase.Tables("FiscalYearByAsset"),FiscalYearByAssetDataTable)
        If (initTable = True) Then
            If (Not (Me.tableFiscalYearByAsset) Is Nothing) Then
                Me.tableFiscalYearByAsset.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "LeReports"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/LeReports.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTipRunSchedule = New TipRunScheduleDataTable()
        MyBase.Tables.Add(Me.tableTipRunSchedule)
        Me.tableMonthlyCartage = New MonthlyCartageDataTable()
        MyBase.Tables.Add(Me.tableMonthlyCartage)
        Me.tableSupplierReconciliationReport = New SupplierReconciliationReportDataTable()
        MyBase.Tables.Add(Me.tableSupplierReconciliationReport)
        Me.tableSupplierPortfolioExpiring = New SupplierPortfolioExpiringDataTable()
        MyBase.Tables.Add(Me.tableSupplierPortfolioExpiring)
        Me.tableMonthlyAssetUtilisation = New MonthlyAssetUtilisationDataTable()
        MyBase.Tables.Add(Me.tableMonthlyAssetUtilisation)
        Me.tableJobCostReport = New JobCostReportDataTable()
        MyBase.Tables.Add(Me.tableJobCostReport)
        Me.tableJobAllocatedWithExpiredItem = New JobAllocatedWithExpiredItemDataTable()
        MyBase.Tables.Add(Me.tableJobAllocatedWithExpiredItem)
        Me.tableOperatorMatrixFull = New OperatorMatrixFullDataTable()
        MyBase.Tables.Add(Me.tableOperatorMatrixFull)
        Me.tableBooking = New BookingDataTable()
        MyBase.Tables.Add(Me.tableBooking)
        Me.tablePreStartsCompleted = New PreStartsCompletedDataTable()
        MyBase.Tables.Add(Me.tablePreStartsCompleted)
        Me.tableAssetPortfolioExpire = New AssetPortfolioExpireDataTable()
        MyBase.Tables.Add(Me.tableAssetPortfolioExpire)
        Me.tableExpiringRental = New ExpiringRentalDataTable()
        MyBase.Tables.Add(Me.tableExpiringRental)
        Me.tableJobConfirmation = New JobConfirmationDataTable()
        MyBase.Tables.Add(Me.tableJobConfirmation)
        Me.tablePackingSlip = New PackingSlipDataTable()
        MyBase.Tables.Add(Me.tablePackingSlip)
        Me.tablePOOrderItems = New POOrderItemsDataTable()
        MyBase.Tables.Add(Me.tablePOOrderItems)
        Me.tableAssetRegister = New AssetRegisterDataTable()
        MyBase.Tables.Add(Me.tableAssetRegister)
        Me.tableTrainingComplianceRegister = New TrainingComplianceRegisterDataTable()
        MyBase.Tables.Add(Me.tableTrainingComplianceRegister)
        Me.tableJobDeclined = New JobDeclinedDataTable()
        MyBase.Tables.Add(Me.tableJobDeclined)
        Me.tableOffhireInspection = New OffhireInspectionDataTable()
        MyBase.Tables.Add(Me.tableOffhireInspection)
        Me.tableExpenditure = New ExpenditureDataTable()
        MyBase.Tables.Add(Me.tableExpenditure)
        Me.tableTotalHires = New TotalHiresDataTable()
        MyBase.Tables.Add(Me.tableTotalHires)
        Me.tableCredit = New CreditDataTable()
        MyBase.Tables.Add(Me.tableCredit)
        Me.tableInvoiceStatement = New InvoiceStatementDataTable()
        MyBase.Tables.Add(Me.tableInvoiceStatement)
        Me.tableOnHire = New OnHireDataTable()
        MyBase.Tables.Add(Me.tableOnHire)
        Me.tableCraneSetup = New CraneSetupDataTable()
        MyBase.Tables.Add(Me.tableCraneSetup)
        Me.tableAssetPortfolioMatrix = New AssetPortfolioMatrixDataTable()
        MyBase.Tables.Add(Me.tableAssetPortfolioMatrix)
        Me.tableOPWorkedHours = New OPWorkedHoursDataTable()
        MyBase.Tables.Add(Me.tableOPWorkedHours)
        Me.tableProcessDocket = New ProcessDocketDataTable()
        MyBase.Tables.Add(Me.tableProcessDocket)
        Me.tablePriceList = New PriceListDataTable()
        MyBase.Tables.Add(Me.tablePriceList)
        Me.tableFiscalYearByAsset = New FiscalYearByAssetDataTable()
        MyBase.Tables.Add(Me.tableFiscalYearByAsset)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeTipRunSchedule() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeMonthlyCartage() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeSupplierReconciliationReport() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeSupplierPortfolioExpiring() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeMonthlyAssetUtilisation() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeJobCostReport() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeJobAllocatedWithExpiredItem() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeOperatorMatrixFull() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeBooking() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializePreStartsCompleted() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeAssetPortfolioExpire() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeExpiringRental() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeJobConfirmation() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializePackingSlip() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializePOOrderItems() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeAssetRegister() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeTrainingComplianceRegister() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeJobDeclined() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeOffhireInspection() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeExpenditure() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeTotalHires() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeCredit() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeInvoiceStatement() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeOnHire() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeCraneSetup() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeAssetPortfolioMatrix() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeOPWorkedHours() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeProcessDocket() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializePriceList() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializeFiscalYearByAsset() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As LeReports = New LeReports()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class TipRunScheduleDataTable
        Inherits Global.System.Data.TypedTableBase(Of TipRunScheduleRow)
        
        Private columnBookingDate As Global.System.Data.DataColumn
        
        Private columnDumpSiteName As Global.System.Data.DataColumn
        
        Private columnDataColumn1 As Global.System.Data.DataColumn
        
        Private columnsupplier As Global.System.Data.DataColumn
        
        Private columnMaterial As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "TipRunSchedule"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event TipRunScheduleRowChanging As TipRunScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event TipRunScheduleRowChanged As TipRunScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event TipRunScheduleRowDeleting As TipRunScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event TipRunScheduleRowDeleted As TipRunScheduleRowChangeEventHandler
        
    End Class
    
End Class
