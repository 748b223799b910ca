' Fills a settings object from one DataRow. The constructor reads each column by name, converts it
' with the matching VB cast and stores it in the partial class's backing fields. A column read
' without a Columns.Contains guard must exist in the row's table, because the DataRow indexer
' throws for an unknown name. A guarded column may be absent, and then its field falls back to the
' default assigned just before it. A DBNull value is skipped, so the field keeps either that
' explicit default or its declared initial value, and a few reads depend on fields loaded earlier
' in the same constructor, so their order matters.
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class SystemSetting

#Region "Method"

    ''' <summary>
    ''' Builds the instance purely from Data and queries nothing, so the caller must pass a row
    ''' whose table carries the expected columns. A missing unguarded column raises
    ''' ArgumentException from the indexer. A value the cast cannot convert raises
    ''' InvalidCastException. Either exception ends construction, so no partly filled object reaches
    ''' the caller.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' SystemSettingID is cast with no DBNull test, so a null key throws InvalidCastException;
        ' the row must hold a stored key, not a blank value.
        m_SystemSettingID = CInt(Data("SystemSettingID"))
        ' Optional text columns such as Phone are assigned only when non-null. They have no
        ' default line, so a DBNull value leaves the field at whatever its declaration gives it,
        ' which this constructor never touches.
        If Not TypeOf Data("Phone") Is DBNull Then m_Phone = CStr(Data("Phone"))
        If Not TypeOf Data("Fax") Is DBNull Then m_Fax = CStr(Data("Fax"))
        If Not TypeOf Data("Email") Is DBNull Then m_Email = CStr(Data("Email"))
        If Not TypeOf Data("URL") Is DBNull Then m_URL = CStr(Data("URL"))
        If Not TypeOf Data("DBServer") Is DBNull Then m_DBServer = CStr(Data("DBServer"))
        If Not TypeOf Data("DBName") Is DBNull Then m_DBName = CStr(Data("DBName"))
        ' CBool accepts a Boolean or a number: any nonzero number becomes True and zero becomes
        ' False. The same rule applies to every CBool read in this constructor.
        If Not TypeOf Data("IntegratedSecurity") Is DBNull Then m_IntegratedSecurity = CBool(Data("IntegratedSecurity"))
        If Not TypeOf Data("DBUsername") Is DBNull Then m_DBUsername = CStr(Data("DBUsername"))
        If Not TypeOf Data("DBPassword") Is DBNull Then m_DBPassword = CStr(Data("DBPassword"))
        ' IsTrial and EndTrialDate pass through CStr before being stored, so whatever the column
        ' holds is first turned into its text form.
        If Not TypeOf Data("IsTrial") Is DBNull Then m_IsTrial = CStr(Data("IsTrial"))
        If Not TypeOf Data("EndTrialDate") Is DBNull Then m_EndTrialDate = CStr(Data("EndTrialDate"))
        If Not TypeOf Data("AccountingEnabled") Is DBNull Then m_AccountingEnabled = CBool(Data("AccountingEnabled"))
        If Not TypeOf Data("AccountingPackageID") Is DBNull Then m_AccountingPackageID = CInt(Data("AccountingPackageID"))
        If Not TypeOf Data("AccountingConnectionString") Is DBNull Then m_AccountingConnectionString = CStr(Data("AccountingConnectionString"))
        If Not TypeOf Data("AccountingServiceServerIP") Is DBNull Then m_AccountingServiceServerIP = CStr(Data("AccountingServiceServerIP"))
        ' SalesFieldMap and PurchasesFieldMap arrive as integers through CInt; a DBNull value
        ' skips them like the other optional columns.
        If Not TypeOf Data("SalesFieldMap") Is DBNull Then m_SalesFieldMap = CInt(Data("SalesFieldMap"))
        If Not TypeOf Data("PurchasesFieldMap") Is DBNull Then m_PurchasesFieldMap = CInt(Data("PurchasesFieldMap"))
        If Not TypeOf Data("SyncEnabled") Is DBNull Then m_SyncEnabled = CBool(Data("SyncEnabled"))
        If Not TypeOf Data("SyncType") Is DBNull Then m_SyncType = CInt(Data("SyncType"))
        ' UpdatedBy, DateUpdated and UpdateVer, like the ID, are read without DBNull tests, so all
        ' four must be non-null. CType to Byte() succeeds only when the column already holds a
        ' byte array, and otherwise throws InvalidCastException.
        m_UpdatedBy = CInt(Data("UpdatedBy"))
        m_DateUpdated = CDate(Data("DateUpdated"))
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
        If Not TypeOf Data("SyncDefaultSupplierTypeID") Is DBNull Then m_SyncDefaultSupplierTypeID = CInt(Data("SyncDefaultSupplierTypeID"))
        If Not TypeOf Data("DefaultPriceListID") Is DBNull Then m_DefaultPriceListID = CInt(Data("DefaultPriceListID"))
        If Not TypeOf Data("ShowAccumulatedHours") Is DBNull Then m_ShowAccumulatedHours = CBool(Data("ShowAccumulatedHours"))
        If Not TypeOf Data("ArchivedDate") Is DBNull Then m_ArchivedDate = CDate(Data("ArchivedDate"))
        If Not TypeOf Data("CreditCheck") Is DBNull Then m_CreditCheck = CBool(Data("CreditCheck"))
        If Not TypeOf Data("AttachmentLocation") Is DBNull Then m_AttachmentLocation = CStr(Data("AttachmentLocation"))
        If Not TypeOf Data("OperatorCheck") Is DBNull Then m_OperatorCheck = CBool(Data("OperatorCheck"))
        ' From here on many flags are first set to False and then overwritten only by a non-null
        ' value, so DBNull gives a known False. Earlier reads such as CreditCheck and
        ' OperatorCheck have no such reset and keep their declared value instead.
        m_SupplierExpiryCheck = False
        If Not TypeOf Data("SupplierExpiryCheck") Is DBNull Then m_SupplierExpiryCheck = CBool(Data("SupplierExpiryCheck"))
        m_ShowSMSOnSend = False
        If Not TypeOf Data("ShowSMSOnSend") Is DBNull Then m_ShowSMSOnSend = CBool(Data("ShowSMSOnSend"))
        m_CreditHoldStop = False
        If Not TypeOf Data("CreditHoldStop") Is DBNull Then m_CreditHoldStop = CBool(Data("CreditHoldStop"))
        If Not TypeOf Data("ShowCustomFields") Is DBNull Then m_ShowCustomFields = CBool(Data("ShowCustomFields"))
        If Not TypeOf Data("ShowCustomerNotes") Is DBNull Then m_ShowCustomerNotes = CBool(Data("ShowCustomerNotes"))
        m_IsFleet = False
        If Not TypeOf Data("IsFleet") Is DBNull Then m_IsFleet = CBool(Data("IsFleet"))

        ' isSubContractor is read only when IsFleet, assigned just above, is True, so this block
        ' must stay after the IsFleet read or it would test the flag before it is loaded. For
        ' example, IsFleet=0 with isSubContractor=1 still gives m_isSubContractor=False.
        m_isSubContractor = False
        If m_IsFleet AndAlso Not TypeOf Data("isSubContractor") Is DBNull Then
            m_isSubContractor = CBool(Data("isSubContractor"))
        End If

        '2022
        m_isAllowRotation = False
        ' This uses the same fleet gate as isSubContractor: rotation is taken from the row only
        ' when m_IsFleet is True, and otherwise stays False.
        If m_IsFleet AndAlso Not TypeOf Data("isAllowRotation") Is DBNull Then
            m_isAllowRotation = CBool(Data("isAllowRotation"))
        End If

        If Not TypeOf Data("DefaultNextDay") Is DBNull Then m_DefaultNextDay = CBool(Data("DefaultNextDay"))
        If Not TypeOf Data("EmailSubjects") Is DBNull Then m_EmailSubjects = CStr(Data("EmailSubjects"))

        If Not TypeOf Data("ShowSupplierRates") Is DBNull Then m_ShowSupplierRates = CBool(Data("ShowSupplierRates"))
        If Not TypeOf Data("PromptSaveSiteAddress") Is DBNull Then m_PromptSaveSiteAddress = CBool(Data("PromptSaveSiteAddress"))
        If Not TypeOf Data("DisplayMachineGroupHeader") Is DBNull Then m_DisplayMachineGroupHeader = CBool(Data("DisplayMachineGroupHeader"))


        ' GPSIntegration and the settings string two lines below are stored as single strings;
        ' this constructor does not parse any structure inside them.
        If Not TypeOf Data("GPSIntegration") Is DBNull Then m_GPSIntegration = CStr(Data("GPSIntegration"))

        If Not TypeOf Data("DropBoxSettings") Is DBNull Then m_DropBoxSettings = CStr(Data("DropBoxSettings"))
        If Not TypeOf Data("AllowOtherWorkers") Is DBNull Then m_AllowOtherWorkers = CBool(Data("AllowOtherWorkers"))

        If Not TypeOf Data("ShowDPI") Is DBNull Then m_ShowDPI = CBool(Data("ShowDPI"))
        If Not TypeOf Data("ShowDumpSites") Is DBNull Then m_ShowDumpSites = CBool(Data("ShowDumpSites"))

        If Not TypeOf Data("WarnJobOpened") Is DBNull Then m_WarnJobOpened = CBool(Data("WarnJobOpened"))

        If Not TypeOf Data("BCCCustomerContact") Is DBNull Then m_BCCCustomerContact = CBool(Data("BCCCustomerContact"))
        ' Nothing here is the empty Nullable(Of Date), so HasValue is False when the column is
        ' DBNull. CType unboxes a stored Date into the nullable. DefaultDepotTime and
        ' TimeSheetStartDate are filled the same way.
        m_DefaultStartTime = Nothing
        If Not TypeOf Data("DefaultStartTime") Is DBNull Then
            m_DefaultStartTime = CType(Data("DefaultStartTime"), Nullable(Of Date))
        End If

        m_DefaultDepotTime = Nothing
        If Not TypeOf Data("DefaultDepotTime") Is DBNull Then
            m_DefaultDepotTime = CType(Data("DefaultDepotTime"), Nullable(Of Date))
        End If

        ' DefaultAsNonOperated must be loaded before the DefaultRentalType block further down,
        ' which reads it as a gate.
        If Not TypeOf Data("DefaultAsNonOperated") Is DBNull Then m_DefaultAsNonOperated = CBool(Data("DefaultAsNonOperated"))
        If Not TypeOf Data("ShowSupplierNotes") Is DBNull Then m_ShowSupplierNotes = CBool(Data("ShowSupplierNotes"))

        If Not TypeOf Data("isCopyNoteAllDay") Is DBNull Then m_isCopyNoteAllDay = CBool(Data("isCopyNoteAllDay"))
        ' DefaultDuration is converted with CDbl, so a decimal or integer column value becomes a
        ' Double here.
        If Not TypeOf Data("DefaultDuration") Is DBNull Then m_DefaultDuration = CDbl(Data("DefaultDuration"))

        If Not TypeOf Data("CompanyName") Is DBNull Then m_CompanyName = CStr(Data("CompanyName"))
        If Not TypeOf Data("Address1") Is DBNull Then m_Address1 = CStr(Data("Address1"))
        If Not TypeOf Data("Address2") Is DBNull Then m_Address2 = CStr(Data("Address2"))
        If Not TypeOf Data("ABN") Is DBNull Then m_ABN = CStr(Data("ABN"))
        ' TimeSheetPayPeriod is an unguarded integer column, while the auto-generate flag right
        ' after it is guarded. The table must therefore have the first column but may lack the
        ' second.
        If Not TypeOf Data("TimeSheetPayPeriod") Is DBNull Then m_TimeSheetPayPeriod = CInt(Data("TimeSheetPayPeriod"))
        m_isAutoGenerateTimesheet = False
        ' This is the first read guarded by Columns.Contains. When the table lacks the column, the
        ' indexer is never touched and the flag stays False instead of throwing. AndAlso
        ' short-circuits, so the DBNull test runs only once the column is known to exist.
        If Data.Table.Columns.Contains("isAutoGenerateTimesheet") AndAlso
            Not IsDBNull(Data("isAutoGenerateTimesheet")) Then

            m_isAutoGenerateTimesheet = CBool(Data("isAutoGenerateTimesheet"))
        End If

        m_TimeSheetStartDate = Nothing
        If Not TypeOf Data("TimeSheetStartDate") Is DBNull Then
            m_TimeSheetStartDate = CType(Data("TimeSheetStartDate"), Nullable(Of Date))
        End If

        If Not TypeOf Data("AutoGenerateOffHireNo") Is DBNull Then m_AutoGenerateOffHireNo = CBool(Data("AutoGenerateOffHireNo"))

        If Not TypeOf Data("AutoGenerateQuoteNo") Is DBNull Then m_AutoGenerateQuoteNo = CBool(Data("AutoGenerateQuoteNo"))

        m_isCustomerEmailBCC = False
        If Not TypeOf Data("isCustomerEmailBCC") Is DBNull Then m_isCustomerEmailBCC = CBool(Data("isCustomerEmailBCC"))

        ' TypeOf ... Is DBNull and IsDBNull are used interchangeably in this constructor, and both
        ' reject only DBNull.Value.
        _isCustomerEmailSiteContact = False
        If Data.Table.Columns.Contains("isCustomerEmailSiteContact") AndAlso
            Not TypeOf Data("isCustomerEmailSiteContact") Is DBNull Then
            _isCustomerEmailSiteContact = CBool(Data("isCustomerEmailSiteContact"))
        End If

        If Not TypeOf Data("SmartUpdate") Is DBNull Then m_SmartUpdate = CBool(Data("SmartUpdate"))


        If Not TypeOf Data("DefaultTransportation") Is DBNull Then m_DefaultTransportation = CInt(Data("DefaultTransportation"))

        If Not TypeOf Data("AllowSecondCus") Is DBNull Then m_AllowSecondCus = CBool(Data("AllowSecondCus"))

        If Not TypeOf Data("isCheckAllAttachment") Is DBNull Then m_isCheckAllAttachment = CBool(Data("isCheckAllAttachment"))

        If Not TypeOf Data("SendSMSOtherWorker") Is DBNull Then m_SendSMSOtherWorker = CBool(Data("SendSMSOtherWorker"))

        If Not TypeOf Data("LockOriginalNote") Is DBNull Then m_LockOriginalNote = CBool(Data("LockOriginalNote"))

        If Not TypeOf Data("AutoGenerateIJN") Is DBNull Then m_AutoGenerateIJN = CBool(Data("AutoGenerateIJN"))

        If Not TypeOf Data("LockInternalJobNumber") Is DBNull Then m_LockInternalJobNumber = CBool(Data("LockInternalJobNumber"))
        If Not TypeOf Data("AllowHoldingSupplier") Is DBNull Then m_AllowHoldingSupplier = CBool(Data("AllowHoldingSupplier"))

        If Not TypeOf Data("CopyJobSMSToSupplier") Is DBNull Then m_CopyJobSMSToSupplier = CBool(Data("CopyJobSMSToSupplier"))

        ' ShowAllOnEdit through GroupingByIJNInGroupHeader are each reset to False before their
        ' read, so a DBNull value turns each one off. None of these columns is guarded, so all
        ' must exist.
        m_ShowAllOnEdit = False
        If Not TypeOf Data("ShowAllOnEdit") Is DBNull Then m_ShowAllOnEdit = CBool(Data("ShowAllOnEdit"))
        m_DontAllowExpiry = False
        If Not TypeOf Data("DontAllowExpiry") Is DBNull Then m_DontAllowExpiry = CBool(Data("DontAllowExpiry"))
        m_JobNoteRequired = False
        If Not TypeOf Data("JobNoteRequired") Is DBNull Then m_JobNoteRequired = CBool(Data("JobNoteRequired"))
        m_GroupingByIJNInGroupHeader = False
        If Not TypeOf Data("GroupingByIJNInGroupHeader") Is DBNull Then m_GroupingByIJNInGroupHeader = CBool(Data("GroupingByIJNInGroupHeader"))

        m_AutoGenTipOrderNum = False
        If Not TypeOf Data("AutoGenTipOrderNum") Is DBNull Then m_AutoGenTipOrderNum = CBool(Data("AutoGenTipOrderNum"))
        m_UseTipOrderNum = False
        If Not TypeOf Data("UseTipOrderNum") Is DBNull Then m_UseTipOrderNum = CBool(Data("UseTipOrderNum"))

        ' GridFindMethod and SearchFindMethod default to 0 and take the stored integer when
        ' present; neither column is guarded.
        m_GridFindMethod = 0
        If Not TypeOf Data("GridFindMethod") Is DBNull Then m_GridFindMethod = CInt(Data("GridFindMethod"))

        m_SearchFindMethod = 0
        If Not TypeOf Data("SearchFindMethod") Is DBNull Then m_SearchFindMethod = CInt(Data("SearchFindMethod"))

        ' GridFindBehavior, unlike the two find settings above, is guarded, so a table without
        ' this column still loads with 0.
        m_GridFindBehavior = 0
        If Data.Table.Columns.Contains("GridFindBehavior") AndAlso
            Not TypeOf Data("GridFindBehavior") Is DBNull Then

            m_GridFindBehavior = CInt(Data("GridFindBehavior"))
        End If

        m_isConnect2Maintain365 = False
        If Not TypeOf Data("isConnect2Maintain365") Is DBNull Then m_isConnect2Maintain365 = CBool(Data("isConnect2Maintain365"))

        ' The database-name field starts as an empty string rather than Nothing, so a DBNull
        ' column still leaves a non-null string. ToString yields the stored text.
        m_Maintain365DBName = ""
        If Not TypeOf Data("Maintain365DBName") Is DBNull Then m_Maintain365DBName = Data("Maintain365DBName").ToString

        m_isDisplaySideWithAdd = False
        If Not TypeOf Data("isDisplaySideWithAdd") Is DBNull Then m_isDisplaySideWithAdd = CBool(Data("isDisplaySideWithAdd"))

        m_isTagOperator = False
        If Not TypeOf Data("isTagOperator") Is DBNull Then m_isTagOperator = CBool(Data("isTagOperator"))

        m_isTagAsset = False
        If Not TypeOf Data("isTagAsset") Is DBNull Then m_isTagAsset = CBool(Data("isTagAsset"))

        ' The rental type starts at None and is replaced only when DefaultAsNonOperated, loaded
        ' earlier, is True and the column is non-null. The stored integer is compared against
        ' three enum members, and at most one of them can match. Any other number leaves None. For
        ' example, DefaultAsNonOperated=True with the NonOperated value gives NonOperated, but
        ' DefaultAsNonOperated=False with the same row gives None.
        m_DefaultRentalType = BookingExtended.RentalTypeEnum.None
        If m_DefaultAsNonOperated AndAlso
            Not TypeOf Data("DefaultRentalType") Is DBNull Then
            Dim intRentalType As Integer = CInt(Data("DefaultRentalType"))
            If intRentalType = BookingExtended.RentalTypeEnum.Operated Then m_DefaultRentalType = BookingExtended.RentalTypeEnum.Operated
            If intRentalType = BookingExtended.RentalTypeEnum.NonOperated Then m_DefaultRentalType = BookingExtended.RentalTypeEnum.NonOperated
            If intRentalType = BookingExtended.RentalTypeEnum.OperatorOnly Then m_DefaultRentalType = BookingExtended.RentalTypeEnum.OperatorOnly
        End If

        m_isNotCopyNoteWhenExtending = False
        If Not TypeOf Data("isNotCopyNoteWhenExtending") Is DBNull Then m_isNotCopyNoteWhenExtending = CBool(Data("isNotCopyNoteWhenExtending"))
        m_ShowEmailOnSend = False
        If Not TypeOf Data("ShowEmailOnSend") Is DBNull Then m_ShowEmailOnSend = CBool(Data("ShowEmailOnSend"))
        m_UseDepotTime = False
        If Not TypeOf Data("UseDepotTime") Is DBNull Then m_UseDepotTime = CBool(Data("UseDepotTime"))
        m_is24h = False
        If Not TypeOf Data("is24h") Is DBNull Then m_is24h = CBool(Data("is24h"))
        m_isEquipmentCheck = False
        If Not TypeOf Data("isEquipmentCheck") Is DBNull Then m_isEquipmentCheck = CBool(Data("isEquipmentCheck"))
        m_AssetNotInPriceList = False
        If Not TypeOf Data("AssetNotInPriceList") Is DBNull Then m_AssetNotInPriceList = CBool(Data("AssetNotInPriceList"))

        ' Both supplier-confirmation BCC flags default to False and are unguarded, so their
        ' columns must be present even when null.
        mSupConfirmation_BCC_CusContact = False
        If Not TypeOf Data("SupConfirmation_BCC_CusContact") Is DBNull Then mSupConfirmation_BCC_CusContact = CBool(Data("SupConfirmation_BCC_CusContact"))
        mSupConfirmation_BCC_SiteContact = False
        If Not TypeOf Data("SupConfirmation_BCC_SiteContact") Is DBNull Then mSupConfirmation_BCC_SiteContact = CBool(Data("SupConfirmation_BCC_SiteContact"))

        m_isWarnBookingPO = False
        If Not TypeOf Data("isWarnBookingPO") Is DBNull Then m_isWarnBookingPO = CBool(Data("isWarnBookingPO"))

        ' The two invoicing flags fall back to False on DBNull; both columns are unguarded.
        m_Invoicing_AllowAutomatic = False
        If Not TypeOf Data("Invoicing_AllowAutomatic") Is DBNull Then m_Invoicing_AllowAutomatic = CBool(Data("Invoicing_AllowAutomatic"))
        m_Invoicing_UsePackageInvNumber = False
        If Not TypeOf Data("Invoicing_UsePackageInvNumber") Is DBNull Then m_Invoicing_UsePackageInvNumber = CBool(Data("Invoicing_UsePackageInvNumber"))

        m_GeneratePOTransportation = False
        If Not TypeOf Data("GeneratePOTransportation") Is DBNull Then m_GeneratePOTransportation = CBool(Data("GeneratePOTransportation"))

        mEmailSupplierOnPlacement = False
        If Not TypeOf Data("EmailSupplierOnPlacement") Is DBNull Then mEmailSupplierOnPlacement = CBool(Data("EmailSupplierOnPlacement"))

        mEmailSupplierOnConfirm = False
        If Not TypeOf Data("EmailSupplierOnConfirm") Is DBNull Then mEmailSupplierOnConfirm = CBool(Data("EmailSupplierOnConfirm"))

        '2021-09-07
        mGSTPercent = 0
        ' GSTPercent is parsed from the value's text with Decimal.TryParse under the current
        ' culture rather than cast, so unparseable text does not throw. In that case TryParse
        ' writes 0 into mGSTPercent and its False result is ignored. For example, a stored 10
        ' becomes the text "10" and then 10D, while the culture decides which decimal separator is
        ' accepted.
        If Not TypeOf Data("GSTPercent") Is DBNull Then
            Decimal.TryParse(Data("GSTPercent").ToString, mGSTPercent)
        End If

        '2023-01-30
        m_isExpandAssetType = False
        ' isExpandAssetType has no Columns.Contains guard, so unlike many flags further down, this
        ' column must exist.
        If Not IsDBNull(Data("isExpandAssetType")) Then
            m_isExpandAssetType = CBool(Data("isExpandAssetType"))
        End If

        '2022-09-23
        m_isShowContactNumber = False
        If Not TypeOf Data("isShowContactNumber") Is DBNull Then m_isShowContactNumber = CBool(Data("isShowContactNumber"))
        ' ClientType starts at ClientTypes.Civil and is replaced by the stored integer, so a
        ' DBNull value keeps Civil.
        m_ClientType = ClientTypes.Civil
        If Not TypeOf Data("ClientType") Is DBNull Then m_ClientType = CInt(Data("ClientType"))
        m_isBlankDurationAndDate = False
        If Data.Table.Columns.Contains("isBlankDurationAndDate") AndAlso
            Not TypeOf Data("isBlankDurationAndDate") Is DBNull Then

            m_isBlankDurationAndDate = CBool(Data("isBlankDurationAndDate"))
        End If

        ' Every block from here to the end is guarded with Columns.Contains and given a default
        ' first, except the SendSMS2SalesPersonMethod read. These settings therefore still load
        ' from tables that lack the columns.
        m_Invoicing_CopySiteAddress = False
        If Data.Table.Columns.Contains("Invoicing_CopySiteAddress") AndAlso
            Not IsDBNull(Data("Invoicing_CopySiteAddress")) Then

            m_Invoicing_CopySiteAddress = CBool(Data("Invoicing_CopySiteAddress"))
        End If
        m_Invoicing_AttachPDF = False
        If Data.Table.Columns.Contains("Invoicing_AttachPDF") AndAlso
            Not IsDBNull(Data("Invoicing_AttachPDF")) Then

            m_Invoicing_AttachPDF = CBool(Data("Invoicing_AttachPDF"))
        End If

        m_SwapSiteAndCustomer = False
        If Data.Table.Columns.Contains("SwapSiteAndCustomer") AndAlso
            Not IsDBNull(Data("SwapSiteAndCustomer")) Then

            m_SwapSiteAndCustomer = CBool(Data("SwapSiteAndCustomer"))
        End If

        m_SwapSiteAndCustomer_OP = False
        If Data.Table.Columns.Contains("SwapSiteAndCustomer_OP") AndAlso
            Not IsDBNull(Data("SwapSiteAndCustomer_OP")) Then

            m_SwapSiteAndCustomer_OP = CBool(Data("SwapSiteAndCustomer_OP"))
        End If

        m_Job_ShowOtherWorkerInitial = False
        If Data.Table.Columns.Contains("Job_ShowOtherWorkerInitial") AndAlso
            Not IsDBNull(Data("Job_ShowOtherWorkerInitial")) Then

            m_Job_ShowOtherWorkerInitial = CBool(Data("Job_ShowOtherWorkerInitial"))
        End If

        'customer payment method for invoicing
        m_CustomerDefaultPaymentTypeId = 0
        ' The default payment type id and payment days both fall back to 0 when their column is
        ' missing or null, and are otherwise copied without a range check.
        If Data.Table.Columns.Contains("CustomerDefaultPaymentTypeId") AndAlso
            Not IsDBNull(Data("CustomerDefaultPaymentTypeId")) Then

            m_CustomerDefaultPaymentTypeId = CInt(Data("CustomerDefaultPaymentTypeId"))
        End If

        m_CustomerDefaultPaymentDays = 0
        If Data.Table.Columns.Contains("CustomerDefaultPaymentDays") AndAlso
            Not IsDBNull(Data("CustomerDefaultPaymentDays")) Then

            m_CustomerDefaultPaymentDays = CInt(Data("CustomerDefaultPaymentDays"))
        End If
        'customer payment method for invoicing - END

        m_MandatoryEstimateDate = False
        If Data.Table.Columns.Contains("MandatoryEstimateDate") AndAlso
            Not IsDBNull(Data("MandatoryEstimateDate")) Then

            m_MandatoryEstimateDate = CBool(Data("MandatoryEstimateDate"))
        End If

        m_AllowUpdateCustomerInAccounting = False
        If Data.Table.Columns.Contains("AllowUpdateCustomerInAccounting") AndAlso
            Not IsDBNull(Data("AllowUpdateCustomerInAccounting")) Then

            m_AllowUpdateCustomerInAccounting = CBool(Data("AllowUpdateCustomerInAccounting"))
        End If

        m_PlantPack_ShowLinkedAtts = False
        If Data.Table.Columns.Contains("PlantPack_ShowLinkedAtts") AndAlso
            Not IsDBNull(Data("PlantPack_ShowLinkedAtts")) Then

            m_PlantPack_ShowLinkedAtts = CBool(Data("PlantPack_ShowLinkedAtts"))
        End If

        misAllowEditInvoicedBooking = False
        If Data.Table.Columns.Contains("isAllowEditInvoicedBooking") AndAlso
            Not TypeOf Data("isAllowEditInvoicedBooking") Is DBNull Then

            misAllowEditInvoicedBooking = CBool(Data("isAllowEditInvoicedBooking"))
        End If

        ' InvoiceType defaults to InvoiceTypes.NA, so a missing or null column yields NA rather
        ' than the first enum value.
        m_InvoiceType = InvoiceTypes.NA
        If Data.Table.Columns.Contains("InvoiceType") AndAlso
            Not TypeOf Data("InvoiceType") Is DBNull Then

            m_InvoiceType = CInt(Data("InvoiceType"))
        End If

        ' The customer, supplier and operator required-field settings are plain integers that
        ' default to 0 and are copied as stored.
        m_CustomerRequiredFields = 0
        If Data.Table.Columns.Contains("CustomerRequiredFields") AndAlso
            Not IsDBNull(Data("CustomerRequiredFields")) Then

            m_CustomerRequiredFields = CInt(Data("CustomerRequiredFields"))
        End If

        m_SupplierRequiredFields = 0
        If Data.Table.Columns.Contains("SupplierRequiredFields") AndAlso
            Not IsDBNull(Data("SupplierRequiredFields")) Then

            m_SupplierRequiredFields = CInt(Data("SupplierRequiredFields"))
        End If

        m_OperatorRequiredFields = 0
        If Data.Table.Columns.Contains("OperatorRequiredFields") AndAlso
            Not IsDBNull(Data("OperatorRequiredFields")) Then

            m_OperatorRequiredFields = CInt(Data("OperatorRequiredFields"))
        End If

        m_StopUpdateDocketInInvoice = False
        If Data.Table.Columns.Contains("StopUpdateDocketInInvoice") AndAlso
            Not IsDBNull(Data("StopUpdateDocketInInvoice")) Then

            m_StopUpdateDocketInInvoice = CBool(Data("StopUpdateDocketInInvoice"))
        End If

        m_Invoicing_SendEmailAfterExport = False
        If Data.Table.Columns.Contains("Invoicing_SendEmailAfterExport") AndAlso
            Not IsDBNull(Data("Invoicing_SendEmailAfterExport")) Then

            m_Invoicing_SendEmailAfterExport = CBool(Data("Invoicing_SendEmailAfterExport"))
        End If

        m_TimesheetIncludeTravel = False
        If Data.Table.Columns.Contains("TimesheetIncludeTravel") AndAlso
            Not IsDBNull(Data("TimesheetIncludeTravel")) Then

            m_TimesheetIncludeTravel = CBool(Data("TimesheetIncludeTravel"))
        End If

        m_isAwalwaysDisplayCancelMessage = False
        If Data.Table.Columns.Contains("isAwalwaysDisplayCancelMessage") AndAlso
            Not IsDBNull(Data("isAwalwaysDisplayCancelMessage")) Then

            m_isAwalwaysDisplayCancelMessage = CBool(Data("isAwalwaysDisplayCancelMessage"))
        End If

        m_isCopyAddressPickup = False
        If Data.Table.Columns.Contains("isCopyAddressPickup") AndAlso
            Not IsDBNull(Data("isCopyAddressPickup")) Then

            m_isCopyAddressPickup = CBool(Data("isCopyAddressPickup"))
        End If

        m_isCopyAddressDelivery = False
        If Data.Table.Columns.Contains("isCopyAddressDelivery") AndAlso
            Not IsDBNull(Data("isCopyAddressDelivery")) Then

            m_isCopyAddressDelivery = CBool(Data("isCopyAddressDelivery"))
        End If

        mShowSMSInDocket = False
        If Data.Table.Columns.Contains("ShowSMSInDocket") AndAlso
            Not IsDBNull(Data("ShowSMSInDocket")) Then

            mShowSMSInDocket = CBool(Data("ShowSMSInDocket"))
        End If

        m_NewPurchasePerDocket = False
        If Data.Table.Columns.Contains("NewPurchasePerDocket") AndAlso
            Not IsDBNull(Data("NewPurchasePerDocket")) Then

            m_NewPurchasePerDocket = CBool(Data("NewPurchasePerDocket"))
        End If

        m_GroupBySite_OP = False
        If Data.Table.Columns.Contains("GroupBySite_OP") AndAlso
            Not IsDBNull(Data("GroupBySite_OP")) Then

            m_GroupBySite_OP = CBool(Data("GroupBySite_OP"))
        End If

        m_ShowCustomerOrder = False
        If Data.Table.Columns.Contains("ShowCustomerOrder") AndAlso
            Not TypeOf Data("ShowCustomerOrder") Is DBNull Then

            m_ShowCustomerOrder = CBool(Data("ShowCustomerOrder"))
        End If

        ' The column NotifyWhenChangeOperator feeds mAlwaysDisplayRemoveOperatorMessage, and their
        ' names differ, so trace this setting by the column name. The lowercase data here is the
        ' same Data parameter, because VB identifiers are case-insensitive.
        mAlwaysDisplayRemoveOperatorMessage = False
        If data.Table.Columns.Contains("NotifyWhenChangeOperator") AndAlso
            Not IsDBNull(Data("NotifyWhenChangeOperator")) Then

            mAlwaysDisplayRemoveOperatorMessage = CBool(Data("NotifyWhenChangeOperator"))
        End If

        _CustomerExpiryCheck = False
        If data.Table.Columns.Contains("CustomerExpiryCheck") AndAlso
            Not IsDBNull(Data("CustomerExpiryCheck")) Then

            _CustomerExpiryCheck = CBool(Data("CustomerExpiryCheck"))
        End If

        _DontAllowExpiry_Customer = False
        If data.Table.Columns.Contains("DontAllowExpiry_Customer") AndAlso
            Not IsDBNull(Data("DontAllowExpiry_Customer")) Then

            _DontAllowExpiry_Customer = CBool(Data("DontAllowExpiry_Customer"))
        End If

        m_DisableCancelBookingOnPreStart = False
        If Data.Table.Columns.Contains("DisableCancelBookingOnPreStart") AndAlso
            Not TypeOf Data("DisableCancelBookingOnPreStart") Is DBNull Then

            m_DisableCancelBookingOnPreStart = CBool(Data("DisableCancelBookingOnPreStart"))
        End If

        m_isRequireTagInCraneJob = False
        If Data.Table.Columns.Contains("isRequireTagInCraneJob") AndAlso
            Not TypeOf Data("isRequireTagInCraneJob") Is DBNull Then

            m_isRequireTagInCraneJob = CBool(Data("isRequireTagInCraneJob"))
        End If

        ' SMSSenderId is trimmed, so a stored " ABC " becomes "ABC"; a missing or null column
        ' gives String.Empty, never Nothing.
        m_SMSSenderId = String.Empty
        If Data.Table.Columns.Contains("SMSSenderId") AndAlso
            Not TypeOf Data("SMSSenderId") Is DBNull Then

            m_SMSSenderId = Data("SMSSenderId").ToString.Trim
        End If

        m_AllowChangeInvoiceDocketInBooking = False
        If Data.Table.Columns.Contains("AllowChangeInvoiceDocketInBooking") AndAlso
            Not TypeOf Data("AllowChangeInvoiceDocketInBooking") Is DBNull Then

            m_AllowChangeInvoiceDocketInBooking = CBool(Data("AllowChangeInvoiceDocketInBooking"))
        End If

        mAllowTBCWithConfirmed = False
        If Data.Table.Columns.Contains("AllowTBCWithConfirmed") AndAlso
            Not TypeOf Data("AllowTBCWithConfirmed") Is DBNull Then

            mAllowTBCWithConfirmed = CBool(Data("AllowTBCWithConfirmed"))
        End If

        ' FileLocationType defaults to the SharedServerFolder member of the attachment library's
        ' enum and is replaced by the stored integer when present.
        m_FileLocationType = _dorvirio.Attachment.DAL.FileLocations.FileLocationTypes.SharedServerFolder
        If Data.Table.Columns.Contains("FileLocationType") AndAlso
            Not TypeOf Data("FileLocationType") Is DBNull Then

            m_FileLocationType = CInt(Data("FileLocationType"))
        End If

        m_DepotFieldMandatory = False
        If Data.Table.Columns.Contains("DepotFieldMandatory") AndAlso
            Not TypeOf Data("DepotFieldMandatory") Is DBNull Then

            m_DepotFieldMandatory = CBool(Data("DepotFieldMandatory"))
        End If

        m_SendRCTIEmail = False
        If Data.Table.Columns.Contains("SendRCTIEmail") AndAlso
            Not TypeOf Data("SendRCTIEmail") Is DBNull Then

            m_SendRCTIEmail = CBool(Data("SendRCTIEmail"))
        End If


        m_AllowUpdateSupplierInAccounting = False
        If Data.Table.Columns.Contains("AllowUpdateSupplierInAccounting") AndAlso
            Not TypeOf Data("AllowUpdateSupplierInAccounting") Is DBNull Then

            m_AllowUpdateSupplierInAccounting = CBool(Data("AllowUpdateSupplierInAccounting"))
        End If


        ' BypassWarningOptions is a single integer with a default of 0; this constructor copies it
        ' and does not interpret it.
        m_BypassWarningOptions = 0
        If Data.Table.Columns.Contains("BypassWarningOptions") AndAlso
            Not IsDBNull(Data("BypassWarningOptions")) Then

            m_BypassWarningOptions = CInt(Data("BypassWarningOptions"))
        End If


        m_DisableSendingWebDocketPDF = False
        If Data.Table.Columns.Contains("DisableSendingWebDocketPDF") AndAlso
            Not IsDBNull(Data("DisableSendingWebDocketPDF")) Then
            m_DisableSendingWebDocketPDF = CBool(Data("DisableSendingWebDocketPDF"))
        End If


        m_OpenTransportOrder = False
        If Data.Table.Columns.Contains("OpenTransportOrder") AndAlso
            Not IsDBNull(Data("OpenTransportOrder")) Then
            m_OpenTransportOrder = CBool(Data("OpenTransportOrder"))
        End If


        m_enableGoogleLocationSearch = False
        If Data.Table.Columns.Contains("enableGoogleLocationSearch") AndAlso
            Not IsDBNull(Data("enableGoogleLocationSearch")) Then
            m_enableGoogleLocationSearch = CBool(Data("enableGoogleLocationSearch"))
        End If


        m_AlwaysApplyDesignatedOperator = False
        If Data.Table.Columns.Contains("AlwaysApplyDesignatedOperator") AndAlso
            Not IsDBNull(Data("AlwaysApplyDesignatedOperator")) Then
            m_AlwaysApplyDesignatedOperator = CBool(Data("AlwaysApplyDesignatedOperator"))
        End If


        ' QuoteFormStyle defaults to 0 and otherwise takes whatever integer the row stores, with
        ' no range check.
        m_QuoteFormStyle = 0
        If Data.Table.Columns.Contains("QuoteFormStyle") AndAlso
            Not IsDBNull(Data("QuoteFormStyle")) Then
            m_QuoteFormStyle = CInt(Data("QuoteFormStyle"))
        End If

        m_Civil_UseProjectNumber = False
        If Data.Table.Columns.Contains("Civil_UseProjectNumber") AndAlso
            Not IsDBNull(Data("Civil_UseProjectNumber")) Then
            m_Civil_UseProjectNumber = CBool(Data("Civil_UseProjectNumber"))
        End If

        m_Civil_HideLabour = False
        If Data.Table.Columns.Contains("Civil_HideLabour") AndAlso
            Not IsDBNull(Data("Civil_HideLabour")) Then
            m_Civil_HideLabour = CBool(Data("Civil_HideLabour"))
        End If


        m_alwaysCopyTag = False
        If Data.Table.Columns.Contains("alwaysCopyTag") AndAlso
            Not IsDBNull(Data("alwaysCopyTag")) Then
            m_alwaysCopyTag = CBool(Data("alwaysCopyTag"))
        End If

        m_Civil_AddEXAssetId = False
        If Data.Table.Columns.Contains("Civil_AddExAssetId") AndAlso
            Not IsDBNull(Data("Civil_AddExAssetId")) Then
            m_Civil_AddEXAssetId = CBool(Data("Civil_AddExAssetId"))
        End If

        m_isDev = False
        If Data.Table.Columns.Contains("isDev") AndAlso
            Not TypeOf Data("isDev") Is DBNull Then

            m_isDev = CBool(Data("isDev"))
        End If


        ' timezone defaults to an empty string and takes the stored text through ToString; no time
        ' zone lookup happens here.
        m_timezone = ""
        If Data.Table.Columns.Contains("timezone") AndAlso
            Not IsDBNull(Data("timezone")) Then
            m_timezone = Data("timezone").ToString
        End If


        m_HideTagField = False

        If Data.Table.Columns.Contains("HideTagField") AndAlso
            Not IsDBNull(Data("HideTagField")) Then
            m_HideTagField = CBool(Data("HideTagField"))
        End If

        ' _SendSMS2SalesPerson must be assigned before the method read that follows, which uses it
        ' as a gate.
        _SendSMS2SalesPerson = False
        If data.Table.Columns.Contains("SendSMS2SalesPerson") AndAlso
            Not TypeOf Data("SendSMS2SalesPerson") Is DBNull Then

            _SendSMS2SalesPerson = CBool(Data("SendSMS2SalesPerson"))
        End If

        ' _SendSMS2SalesPersonMethod keeps -1 unless the sales-person flag is True and the value
        ' is non-null, so -1 marks that no method was loaded. This read has no Columns.Contains
        ' test, so when the flag is True the column has to exist. For example, flag False with
        ' method 2 gives -1, and flag True with method 2 gives 2.
        _SendSMS2SalesPersonMethod = -1
        If _SendSMS2SalesPerson AndAlso
            Not TypeOf Data("SendSMS2SalesPersonMethod") Is DBNull Then

            _SendSMS2SalesPersonMethod = CInt(Data("SendSMS2SalesPersonMethod"))
        End If


        _QuoteInternalReview = False
        If data.Table.Columns.Contains("QuoteInternalReview") AndAlso
            Not IsDBNull(Data("QuoteInternalReview")) Then
            _QuoteInternalReview = CBool(Data("QuoteInternalReview"))
        End If

        _QuoteAutoCreateJobOff = False
        If data.Table.Columns.Contains("QuoteAutoCreateJobOff") AndAlso
            Not IsDBNull(Data("QuoteAutoCreateJobOff")) Then
            _QuoteAutoCreateJobOff = CBool(Data("QuoteAutoCreateJobOff"))
        End If

        _QuoteDisableConvertPotentialCustomer = False
        If data.Table.Columns.Contains("QuoteDisableConvertPotentialCustomer") AndAlso
            Not IsDBNull(Data("QuoteDisableConvertPotentialCustomer")) Then
            _QuoteDisableConvertPotentialCustomer = CBool(Data("QuoteDisableConvertPotentialCustomer"))
        End If

        ' Approver ids are kept as one raw string with no splitting or checking here; a missing or
        ' null column gives String.Empty. NewCustomerUserIds below follows the same rule.
        _QuoteApproverIds = String.Empty
        If data.Table.Columns.Contains("QuoteApproverIds") AndAlso
            Not IsDBNull(Data("QuoteApproverIds")) Then
            _QuoteApproverIds = CStr(Data("QuoteApproverIds"))
        End If


        _PlanningBoardHideNewJobBtt = False
        If data.Table.Columns.Contains("PlanningBoardHideNewJobBtt") AndAlso
            Not IsDBNull(Data("PlanningBoardHideNewJobBtt")) Then
            _PlanningBoardHideNewJobBtt = CBool(Data("PlanningBoardHideNewJobBtt"))
        End If


        _Civil_AssetReadingType = 0
        If data.Table.Columns.Contains("Civil_AssetReadingType") AndAlso
            Not IsDBNull(Data("Civil_AssetReadingType")) Then
            _Civil_AssetReadingType = CInt(Data("Civil_AssetReadingType"))
        End If


        ' QuoteExpiryDays stays 0 when missing or null, and a stored number is kept as is,
        ' including a negative one.
        _QuoteExpiryDays = 0
        If data.Table.Columns.Contains("QuoteExpiryDays") AndAlso
            Not IsDBNull(Data("QuoteExpiryDays")) Then
            _QuoteExpiryDays = CInt(Data("QuoteExpiryDays"))
        End If


        _SendSMSOtherWorkerOpt = 0
        If data.Table.Columns.Contains("SendSMSOtherWorkerOpt") AndAlso
            Not IsDBNull(Data("SendSMSOtherWorkerOpt")) Then
            _SendSMSOtherWorkerOpt = CInt(Data("SendSMSOtherWorkerOpt"))
        End If

        _SendSMSOpt = 0
        If data.Table.Columns.Contains("SendSMSOpt") AndAlso
            Not IsDBNull(Data("SendSMSOpt")) Then
            _SendSMSOpt = CInt(Data("SendSMSOpt"))
        End If

        _NewCustomerUserIds = String.Empty
        If data.Table.Columns.Contains("NewCustomerUserIds") AndAlso
            Not IsDBNull(Data("NewCustomerUserIds")) Then
            _NewCustomerUserIds = CStr(Data("NewCustomerUserIds"))
        End If


        _UnlockInvAfterExport = False
        If data.Table.Columns.Contains("UnlockInvAfterExport") AndAlso
            Not IsDBNull(Data("UnlockInvAfterExport")) Then
            _UnlockInvAfterExport = CBool(Data("UnlockInvAfterExport"))
        End If

        ' InvoiceDateMode and the purchase export mode further down are plain integers that
        ' default to 0 and are copied without validation.
        _InvoiceDateMode = 0
        If data.Table.Columns.Contains("InvoiceDateMode") AndAlso
            Not IsDBNull(Data("InvoiceDateMode")) Then
            _InvoiceDateMode = CInt(Data("InvoiceDateMode"))
        End If

        _isLockPayment = False
        If data.Table.Columns.Contains("isLockPayment") AndAlso
            Not IsDBNull(Data("isLockPayment")) Then
            _isLockPayment = CBool(Data("isLockPayment"))
        End If

        _SendMobileDocket = False
        If data.Table.Columns.Contains("SendMobileDocket") AndAlso
            Not IsDBNull(Data("SendMobileDocket")) Then
            _SendMobileDocket = CBool(Data("SendMobileDocket"))
        End If

        _CombineDocketPDF = False
        If data.Table.Columns.Contains("CombineDocketPDF") AndAlso
            Not IsDBNull(Data("CombineDocketPDF")) Then
            _CombineDocketPDF = CBool(Data("CombineDocketPDF"))
        End If

        _LockQuotePDF = False
        If data.Table.Columns.Contains("LockQuotePDF") AndAlso
            Not IsDBNull(Data("LockQuotePDF")) Then
            _LockQuotePDF = CBool(Data("LockQuotePDF"))
        End If

        _XeroExportPurchaseMode = 0
        If data.Table.Columns.Contains("XeroExportPurchaseMode") AndAlso
            Not IsDBNull(Data("XeroExportPurchaseMode")) Then
            _XeroExportPurchaseMode = CInt(Data("XeroExportPurchaseMode"))
        End If

        _ClientID = ""
        If data.Table.Columns.Contains("ClientID") AndAlso
            Not IsDBNull(Data("ClientID")) Then
            _ClientID = CStr(Data("ClientID"))
        End If

        _Civil_MultipleAllocation = False
        If data.Table.Columns.Contains("Civil_MultipleAllocation") AndAlso
            Not IsDBNull(Data("Civil_MultipleAllocation")) Then
            _Civil_MultipleAllocation = CBool(Data("Civil_MultipleAllocation"))
        End If

        ' The supplier type id list is stored through ToString as a single string and is empty
        ' when the column is missing or null.
        _Civil_MultipleAllocate_SupplierTypeIds = String.Empty
        If data.Table.Columns.Contains("Civil_MultipleAllocate_SupplierTypeIds") AndAlso
            Not IsDBNull(Data("Civil_MultipleAllocate_SupplierTypeIds")) Then
            _Civil_MultipleAllocate_SupplierTypeIds = Data("Civil_MultipleAllocate_SupplierTypeIds").ToString
        End If

        _Invoicing_CC = ""
        If data.Table.Columns.Contains("Invoicing_CC") AndAlso
            Not TypeOf Data("Invoicing_CC") Is DBNull Then
            _Invoicing_CC = Data("Invoicing_CC").ToString
        End If

        _AssetTypeOrdering = 0
        If data.Table.Columns.Contains("AssetTypeOrdering") AndAlso
            Not TypeOf Data("AssetTypeOrdering") Is DBNull Then
            _AssetTypeOrdering = CInt(Data("AssetTypeOrdering"))
        End If

        _DisplayProjectWithCustomerName = False
        If data.Table.Columns.Contains("DisplayProjectWithCustomerName") AndAlso
            Not IsDBNull(Data("DisplayProjectWithCustomerName")) Then
            _DisplayProjectWithCustomerName = CBool(Data("DisplayProjectWithCustomerName"))
        End If

        ' Both fuel levy values use CDec, so they stay Decimal, and each defaults to 0 when
        ' missing or null.
        _DefaultFuelLevy = 0
        If data.Table.Columns.Contains("DefaultFuelLevy") AndAlso
            Not TypeOf Data("DefaultFuelLevy") Is DBNull Then
            _DefaultFuelLevy = CDec(Data("DefaultFuelLevy"))
        End If

        _DefaultFuelLevy_ChargeRate = 0
        If data.Table.Columns.Contains("DefaultFuelLevy_ChargeRate") AndAlso
            Not TypeOf Data("DefaultFuelLevy_ChargeRate") Is DBNull Then
            _DefaultFuelLevy_ChargeRate = CDec(Data("DefaultFuelLevy_ChargeRate"))
        End If

        _FilterClientByOwner = False
        If data.Table.Columns.Contains("FilterClientByOwner") AndAlso
            Not IsDBNull(Data("FilterClientByOwner")) Then
            _FilterClientByOwner = CBool(Data("FilterClientByOwner"))
        End If

        _WorkTypeMandatory = False
        If data.Table.Columns.Contains("WorkTypeMandatory") AndAlso
            Not IsDBNull(Data("WorkTypeMandatory")) Then
            _WorkTypeMandatory = CBool(Data("WorkTypeMandatory"))
        End If

        _WHSPaperworkRequired = False
        If data.Table.Columns.Contains("WHSPaperworkRequired") AndAlso
            Not IsDBNull(Data("WHSPaperworkRequired")) Then
            _WHSPaperworkRequired = CBool(Data("WHSPaperworkRequired"))
        End If

        _CraneSwapStartTimeAndDepotTime = False
        If data.Table.Columns.Contains("CraneSwapStartTimeAndDepotTime") AndAlso
            Not IsDBNull(Data("CraneSwapStartTimeAndDepotTime")) Then
            _CraneSwapStartTimeAndDepotTime = CBool(Data("CraneSwapStartTimeAndDepotTime"))
        End If

        _CopyCustOrderWhenDuplicate = False
        If data.Table.Columns.Contains("CopyCustOrderWhenDuplicate") AndAlso
            Not IsDBNull(Data("CopyCustOrderWhenDuplicate")) Then
            _CopyCustOrderWhenDuplicate = CBool(Data("CopyCustOrderWhenDuplicate"))
        End If


        _HideCraneChargeRate = False
        If data.Table.Columns.Contains("HideCraneChargeRate") AndAlso
            Not IsDBNull(Data("HideCraneChargeRate")) Then
            _HideCraneChargeRate = CBool(Data("HideCraneChargeRate"))
        End If

        _Civil_HideTabs = 0
        If data.Table.Columns.Contains("Civil_HideTabs") AndAlso
            Not IsDBNull(Data("Civil_HideTabs")) Then
            _Civil_HideTabs = CInt(Data("Civil_HideTabs"))
        End If

        _DoNotSendMessageReplaceOperator = False
        If data.Table.Columns.Contains("DoNotSendMessageReplaceOperator") AndAlso
            Not IsDBNull(Data("DoNotSendMessageReplaceOperator")) Then
            _DoNotSendMessageReplaceOperator = CBool(Data("DoNotSendMessageReplaceOperator"))
        End If

        ' Like the blocks before it, this flag stays False for a missing column or DBNull. It is
        ' the last field set, and nothing runs after it in the constructor.
        _isLockRedoAndWebDocket = False
        If data.Table.Columns.Contains("isLockRedoAndWebDocket") AndAlso
            Not IsDBNull(Data("isLockRedoAndWebDocket")) Then
            _isLockRedoAndWebDocket = CBool(Data("isLockRedoAndWebDocket"))
        End If

    End Sub


#End Region


End Class
End Namespace
