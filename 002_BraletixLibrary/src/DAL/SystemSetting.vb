' Holds a settings record as private backing fields, each starting from a fixed value before
' anything assigns it. Most strings start empty, most integers and IDs start at zero, and most
' flags start False. A few enum fields start on a named member: InvoiceTypes.NA, Weekly and
' RentalTypeEnum.None. Some fields have no initializer and start from the language default, so
' those strings are Nothing rather than empty. Several members are public auto-properties, not
' private fields, so any caller can read and write them directly with no extra logic.
Imports Braletix.Library.DAL.BookingExtended
Imports _dorvirio.Attachment.DAL.FileLocations

Namespace DAL
Partial Public Class SystemSetting

#Region "Local Variables"
    ''' <summary>
    ''' Starts at zero, so a new instance holds no ID until one is assigned.
    ''' </summary>
    Private m_SystemSettingID As Integer = 0
    Private m_Phone As String = ""
    Private m_Fax As String = ""
    Private m_Email As String = ""
    Private m_URL As String = ""
    Private m_SendRCTIEmail As Boolean = False
    '****SMS Service****
    Private m_SMSSenderId As String
    Private m_DBServer As String = ""
    Private m_DBName As String = ""
    Private m_IntegratedSecurity As Boolean = False
    Private m_DBUsername As String = ""
    Private m_DBPassword As String = ""
    ''' <summary>
    ''' The trial flag and the trial end date are both kept as String with an empty default, so any
    ''' Boolean or date meaning has to be parsed from the text by whatever reads them.
    ''' </summary>
    Private m_IsTrial As String = ""
    Private m_EndTrialDate As String = ""
    Private m_AccountingEnabled As Boolean = False
    Private m_AllowUpdateCustomerInAccounting As Boolean = False
    Private m_AllowUpdateSupplierInAccounting As Boolean = False
    Private m_AccountingPackageID As Integer = 0
    Private m_InvoiceType As InvoiceTypes = InvoiceTypes.NA
    Private m_AccountingConnectionString As String = ""
    Private m_AccountingServiceServerIP As String = ""
    Private m_SalesFieldMap As Integer = 0
    Private m_PurchasesFieldMap As Integer = 0
    Private m_SyncEnabled As Boolean = False
    Private m_SyncType As Integer = 0
    Private m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a Date stores Date.MinValue, so an unassigned value here cannot be told
    ''' apart from that real minimum; m_ArchivedDate behaves the same way.
    ''' </summary>
    Private m_DateUpdated As Date = Nothing
    ''' <summary>
    ''' Starts as Nothing, not as an empty array, so reading Length or indexing it before assignment
    ''' throws a NullReferenceException.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
    Private m_SyncDefaultSupplierTypeID As Integer = 0
    Private m_DefaultPriceListID As Integer = 0
    Private m_ShowAccumulatedHours As Boolean = False
    Private m_ArchivedDate As Date = Nothing
    Private m_CreditCheck As Boolean = False
    ''' <summary>
    ''' For an enum, Nothing means the underlying value zero, whichever member (if any) is declared
    ''' with that value.
    ''' </summary>
    Private m_FileLocationType As FileLocationTypes = Nothing
    Private m_AttachmentLocation As String = ""
    Private m_isEquipmentCheck As Boolean = False
    Private m_OperatorCheck As Boolean = False
    Private m_SupplierExpiryCheck As Boolean = False
    Private m_ShowSMSOnSend As Boolean = False
    Private m_ShowEmailOnSend As Boolean = False
    Private m_TimesheetIncludeTravel As Boolean = False
    Private m_ShowCustomFields As Boolean = False
    Private m_ShowCustomerNotes As Boolean = False
    Private m_IsFleet As Boolean = False
    Private m_isSubContractor As Boolean = False
    Private m_isAllowRotation As Boolean = False
    Private m_DefaultNextDay As Boolean = False
    Private m_EmailSubjects As String = ""
    Private m_ShowSupplierRates As Boolean = False
    Private m_AllowSecondCus As Boolean = False
    Private m_isCheckAllAttachment As Boolean = False
    Private m_PromptSaveSiteAddress As Boolean = False
    Private m_DisplayMachineGroupHeader As Boolean = False
    ''' <summary>
    ''' There is no initializer here, but a Boolean still defaults to False, so this flag starts the
    ''' same as its neighbours; the same holds for the two auto-generate flags further down.
    ''' </summary>
    Private m_isBlankDurationAndDate As Boolean
    Private m_GroupingByIJNInGroupHeader As Boolean = False
    Private m_ShowCustomerOrder As Boolean = False
    Private m_DisableCancelBookingOnPreStart As Boolean = False
    Private m_isRequireTagInCraneJob As Boolean = False
    Private m_AllowChangeInvoiceDocketInBooking As Boolean = False
    Private m_DepotFieldMandatory As Boolean = False
    Private m_alwaysCopyTag As Boolean = False
    Private m_GPSIntegration As String = ""
    Private m_DropBoxSettings As String = ""
    Private m_AllowOtherWorkers As Boolean = False
    Private m_SendSMSOtherWorker As Boolean = False
    Private m_ShowDPI As Boolean = False
    Private m_ShowDumpSites As Boolean = False
    Private m_WarnJobOpened As Boolean = False
    Private m_BCCCustomerContact As Boolean = False
    ''' <summary>
    ''' These nullable dates start with HasValue False, so "not set" stays separate from every real
    ''' time, unlike m_DateUpdated.
    ''' </summary>
    Private m_DefaultStartTime As Date? = Nothing
    Private m_DefaultDepotTime As Date? = Nothing
    Private m_DefaultAsNonOperated As Boolean = False
    Private m_isDisplaySideWithAdd As Boolean = False
    Private m_isNotCopyNoteWhenExtending As Boolean = False
    Private m_ShowSupplierNotes As Boolean = False
    Private m_isCopyNoteAllDay As Boolean = False
    Private m_DefaultDuration As Double = 0
    Private m_CompanyName As String = ""
    Private m_Address1 As String = ""
    Private m_Address2 As String = ""
    Private m_ABN As String = ""
    Private m_isAwalwaysDisplayCancelMessage As Boolean = False
    Private m_timezone As String = ""
    ''' <summary>
    ''' The pay period starts as Weekly, while the m_TimeSheetStartDate field beside it has no value
    ''' until one is assigned.
    ''' </summary>
    Private m_TimeSheetPayPeriod As TimeSheet.TimeSheetPayPeriods = TimeSheet.TimeSheetPayPeriods.Weekly
    Private m_TimeSheetStartDate As Date?
    Private m_isAutoGenerateTimesheet As Boolean = False
    Private m_BypassWarningOptions As Integer = 0
    Private m_AlwaysApplyDesignatedOperator As Boolean = False
    Private m_AutoGenerateOffHireNo As Boolean
    Private m_AutoGenerateQuoteNo As Boolean
    Private m_isCustomerEmailBCC As Boolean = False
    Private m_SmartUpdate As Boolean = False
    Private m_DefaultTransportation As Integer = 0
    Private m_CreditHoldStop As Boolean = False
    Private m_LockOriginalNote As Boolean = False
    Private m_AutoGenerateIJN As Boolean = False
    Private m_LockInternalJobNumber As Boolean = False
    Private m_AllowHoldingSupplier As Boolean = False
    Private m_CopyJobSMSToSupplier As Boolean = False
    Private m_ShowAllOnEdit As Boolean = False
    Private m_DontAllowExpiry As Boolean = False
    Private m_JobNoteRequired As Boolean = False
    Private m_UseDepotTime As Boolean = False
    Private m_isWarnBookingPO As Boolean = False
    Private m_AutoGenTipOrderNum As Boolean = False
    Private m_UseTipOrderNum As Boolean = False
    Private m_GridFindMethod As Integer = 0
    Private m_SearchFindMethod As Integer = 0
    Private m_GridFindBehavior As Integer = 0
    Private m_Maintain365DBName As String = ""
    Private m_isConnect2Maintain365 As Boolean = False
    Private m_isTagOperator As Boolean = False
    Private m_isTagAsset As Boolean = False
    Private m_isDev As Boolean = False
    Private m_is24h As Boolean = False
    Private m_isExpandAssetType As Boolean = False
    Private m_AssetNotInPriceList As Boolean = False
    ''' <summary>
    ''' This is a public auto-property, so VB generates a hidden backing field named
    ''' _mSupConfirmation_BCC_CusContact and any caller may set it directly. Its site-contact
    ''' counterpart on the next line is a private field instead.
    ''' </summary>
    Public Property mSupConfirmation_BCC_CusContact As Boolean = False
    Private mSupConfirmation_BCC_SiteContact As Boolean = False
    ''' <summary>
    ''' The type is qualified with BookingExtended even though that name is imported at the top; the
    ''' starting value is None.
    ''' </summary>
    Private m_DefaultRentalType As BookingExtended.RentalTypeEnum = BookingExtended.RentalTypeEnum.None
    Private m_NewPurchasePerDocket As Boolean = False
    Private m_Invoicing_SendEmailAfterExport As Boolean = False
    Private m_StopUpdateDocketInInvoice As Boolean = False
    Private m_Invoicing_AttachPDF As Boolean = False
    Private m_Invoicing_AllowAutomatic As Boolean = False
    Private m_Invoicing_UsePackageInvNumber As Boolean = False
    Private m_GeneratePOTransportation As Boolean = False
    Private m_MandatoryEstimateDate As Boolean = False
    Private m_OpenTransportOrder As Boolean = False
    Private m_isCopyAddressPickup As Boolean = False
    Private m_isCopyAddressDelivery As Boolean = False
    Private mEmailSupplierOnPlacement As Boolean = False
    Private mEmailSupplierOnConfirm As Boolean = False
    Private misAllowEditInvoicedBooking As Boolean = False
    Private mAllowTBCWithConfirmed As Boolean = False
    Private mShowSMSInDocket As Boolean = False
    Private mAlwaysDisplayRemoveOperatorMessage As Boolean = False
    ''' <summary>
    ''' There is no initializer, so the Decimal starts at 0 and any figure multiplied by it before
    ''' assignment comes out as 0.
    ''' </summary>
    Private mGSTPercent As Decimal
    Private m_isShowContactNumber As Boolean
    ''' <summary>
    ''' Without an initializer the enum holds its zero value, the same rule as m_FileLocationType.
    ''' </summary>
    Private m_ClientType As ClientTypes
    Private m_Invoicing_CopySiteAddress As Boolean = False
    Private m_SwapSiteAndCustomer As Boolean = False
    Private m_SwapSiteAndCustomer_OP As Boolean = False
    Private m_GroupBySite_OP As Boolean = False
    Private m_Job_ShowOtherWorkerInitial As Boolean = False
    Private m_CustomerDefaultPaymentTypeId As Integer = 0
    Private m_CustomerDefaultPaymentDays As Integer = 0
    Private m_CustomerRequiredFields As Integer = 0
    Private m_PlantPack_ShowLinkedAtts As Boolean = False
    Private m_SupplierRequiredFields As Integer = 0
    Private m_OperatorRequiredFields As Integer = 0
    Private m_DisableSendingWebDocketPDF As Boolean = False
    Private m_enableGoogleLocationSearch As Boolean = False
    Private m_QuoteFormStyle As Integer = 0
    Private m_Civil_UseProjectNumber As Boolean = False
    Private m_Civil_HideLabour As Boolean = False
    Private m_Civil_AddEXAssetId As Boolean = False
    Private m_HideTagField As Boolean = False
    ''' <summary>
    ''' Each auto-property from here to Civil_HideTabs gets a hidden backing field named with a
    ''' leading underscore, for example _SendSMS2SalesPerson. Declaring a field with one of those
    ''' names in this class would clash with it.
    ''' </summary>
    Public Property SendSMS2SalesPerson As Boolean
    Public Property SendSMS2SalesPersonMethod As Integer
    Public Property isLockPayment As Boolean
    Public Property FilterClientByOwner As Boolean
    Public Property WorkTypeMandatory As Boolean
    Public Property WHSPaperworkRequired As Boolean
    Public Property Civil_HideTabs As Integer
    ''' <summary>
    ''' None of the underscore-prefixed fields below has an initializer. So _ClientID and
    ''' _Invoicing_CC start as Nothing, the integers start at 0, and the Booleans start False.
    ''' </summary>
    Private _ClientID As String
    Private _AssetTypeOrdering As Integer
    Private _InvoiceDateMode As Integer
    Private _XeroExportPurchaseMode As Integer
    Private _isLockRedoAndWebDocket As Boolean
    Private _UnlockInvAfterExport As Boolean
    Private _CombineDocketPDF As Boolean
    Private _Invoicing_CC As String
    Private _isCustomerEmailSiteContact As Boolean

    ''' <summary>
    ''' Starts as an empty string, unlike the two underscore-prefixed strings above, which start as
    ''' Nothing.
    ''' </summary>
    Private mTaxName As String = ""
#End Region

End Class

End Namespace
