Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Data.SqlClient
Imports Braletix.DAL.SQLHelper
Imports Braletix.Library.DAL
Imports Braletix.Library.Tables
Imports DevExpress.XtraEditors.Mask.Design

Namespace DAL

    Partial Public Class SystemSetting

        ''' <summary>
        ''' This string is Nothing until set, like the other string settings in this class. Callers
        ''' must handle Nothing as well as "".
        ''' </summary>
        Public Property AccountingServiceServerIP As String
            Get
                ' The getter returns the field as it is and puts no fallback in its place, so an
                ' unset value reaches the caller as Nothing. In this class only TaxName, at the
                ' end, fills in a default on read.
                Return m_AccountingServiceServerIP
            End Get
            Set(value As String)
                ' Like every setter in this file, this one only assigns its field. It raises no
                ' change event, trims nothing and checks no format, so a string such as "not an
                ' address" is stored and read back unchanged.
                m_AccountingServiceServerIP = value
            End Set
        End Property
        ''' <summary>
        ''' 0 is the unset value for this and the other Integer settings that have backing fields.
        ''' Code that reads this class cannot tell an unset map from one set to 0 on purpose.
        ''' </summary>
        Public Property SalesFieldMap As Integer
            Get
                Return m_SalesFieldMap
            End Get
            Set(value As Integer)
                m_SalesFieldMap = value
            End Set
        End Property
        ''' <summary>
        ''' This field is separate from SalesFieldMap, and changing one map never alters the other.
        ''' </summary>
        Public Property PurchasesFieldMap As Integer
            Get
                Return m_PurchasesFieldMap
            End Get
            Set(value As Integer)
                m_PurchasesFieldMap = value
            End Set
        End Property
        ''' <summary>
        ''' SyncEnabled and SyncType live in separate fields, and neither setter touches the other.
        ''' SyncType may hold a non-zero value while SyncEnabled is False, so any test for whether
        ''' sync is on has to read SyncEnabled itself.
        ''' </summary>
        Public Property SyncEnabled As Boolean
            Get
                Return m_SyncEnabled
            End Get
            Set(value As Boolean)
                m_SyncEnabled = value
            End Set
        End Property
        Public Property SyncType As Integer
            Get
                Return m_SyncType
            End Get
            Set(value As Integer)
                m_SyncType = value
            End Set
        End Property
        ''' <summary>
        ''' No setter in this class stamps UpdatedBy or DateUpdated. Changing a setting leaves both
        ''' as they were, so the code that saves the object has to assign them.
        ''' </summary>
        Public Property UpdatedBy As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(value As Integer)
                m_UpdatedBy = value
            End Set
        End Property
        ''' <summary>
        ''' Date is a value type, so a value that was never set reads as Date.MinValue (1/1/0001),
        ''' not Nothing. Test for unset against that value.
        ''' </summary>
        Public Property DateUpdated As Date
            Get
                ' The Date is returned as stored, and no time-zone conversion is applied on read
                ' or write.
                Return m_DateUpdated
            End Get
            Set(value As Date)
                m_DateUpdated = value
            End Set
        End Property
        ''' <summary>
        ''' An array is a reference type. The getter returns the stored array itself, and the setter
        ''' keeps the caller's array. Changing the contents of either array later changes this
        ''' object's value too. The value is Nothing until assigned.
        ''' </summary>
        Public Property UpdateVer As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(value As Byte())
                m_UpdateVer = value
            End Set
        End Property
        ''' <summary>
        ''' This ID is 0 until set, so a lookup that uses it must treat 0 as possibly unset rather
        ''' than as a real supplier type. The same holds for DefaultPriceListID and
        ''' CustomerDefaultPaymentTypeId.
        ''' </summary>
        Public Property SyncDefaultSupplierTypeID As Integer
            Get
                Return m_SyncDefaultSupplierTypeID
            End Get
            Set(value As Integer)
                m_SyncDefaultSupplierTypeID = value
            End Set
        End Property
        Public Property DefaultPriceListID As Integer
            Get
                Return m_DefaultPriceListID
            End Get
            Set(value As Integer)
                m_DefaultPriceListID = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean backing field starts as False, so until something assigns it this flag, like
        ''' the other Boolean settings, reads False.
        ''' </summary>
        Public Property ShowAccumulatedHours As Boolean
            Get
                Return m_ShowAccumulatedHours
            End Get
            Set(value As Boolean)
                m_ShowAccumulatedHours = value
            End Set
        End Property
        ''' <summary>
        ''' This has the same rule as DateUpdated: a value that was never set is Date.MinValue, not
        ''' Nothing.
        ''' </summary>
        Public Property ArchivedDate As Date
            Get
                Return m_ArchivedDate
            End Get
            Set(value As Date)
                m_ArchivedDate = value
            End Set
        End Property
        ''' <summary>
        ''' CreditCheck and CreditHoldStop, further down, are stored separately, and neither setter
        ''' changes the other.
        ''' </summary>
        Public Property CreditCheck As Boolean
            Get
                Return m_CreditCheck
            End Get
            Set(value As Boolean)
                m_CreditCheck = value
            End Set
        End Property
        ''' <summary>
        ''' The location is kept as a plain string, and no path is checked, created or normalised
        ''' here. A relative path or a trailing separator reaches callers exactly as it was set.
        ''' </summary>
        Public Property AttachmentLocation As String
            Get
                Return m_AttachmentLocation
            End Get
            Set(value As String)
                m_AttachmentLocation = value
            End Set
        End Property

        Public Property isEquipmentCheck As Boolean
            Get
                Return m_isEquipmentCheck
            End Get
            Set(value As Boolean)
                m_isEquipmentCheck = value
            End Set
        End Property

        ''' <summary>
        ''' OperatorCheck, isEquipmentCheck and SupplierExpiryCheck are independent flags, and each
        ''' setter writes only its own field.
        ''' </summary>
        Public Property OperatorCheck As Boolean
            Get
                Return m_OperatorCheck
            End Get
            Set(value As Boolean)
                m_OperatorCheck = value
            End Set
        End Property
        ''' <summary>
        ''' SupplierExpiryCheck, DontAllowExpiry_Supplier, CustomerExpiryCheck and
        ''' DontAllowExpiry_Customer are four separate stores. Turning one on leaves the other three
        ''' as they were.
        ''' </summary>
        Public Property SupplierExpiryCheck As Boolean
            Get
                Return m_SupplierExpiryCheck
            End Get
            Set(value As Boolean)
                m_SupplierExpiryCheck = value
            End Set
        End Property


        ''' <summary>
        ''' The SMS and email on-send flags are independent, so both, one or neither may be True.
        ''' </summary>
        Public Property ShowSMSOnSend As Boolean
            Get
                Return m_ShowSMSOnSend
            End Get
            Set(value As Boolean)
                m_ShowSMSOnSend = value
            End Set
        End Property

        Public Property ShowEmailOnSend As Boolean
            Get
                Return m_ShowEmailOnSend
            End Get
            Set(value As Boolean)
                m_ShowEmailOnSend = value
            End Set
        End Property

        Public Property LockOriginalNote As Boolean
            Get
                Return m_LockOriginalNote
            End Get
            Set(value As Boolean)
                m_LockOriginalNote = value
            End Set
        End Property


        ''' <summary>
        ''' LockInternalJobNumber and AutoGenerateIJN are kept in separate fields with no rule
        ''' between them, so the class accepts any combination of the two.
        ''' </summary>
        Public Property LockInternalJobNumber As Boolean
            Get
                Return m_LockInternalJobNumber
            End Get
            Set(value As Boolean)
                m_LockInternalJobNumber = value
            End Set
        End Property

        Public Property AllowHoldingSupplier As Boolean
            Get
                Return m_AllowHoldingSupplier
            End Get
            Set(value As Boolean)
                m_AllowHoldingSupplier = value
            End Set
        End Property

        ''' <summary>
        ''' This flag has no link to SendSMSOtherWorker or to the SMS option integers, and each of
        ''' them is set on its own.
        ''' </summary>
        Public Property CopyJobSMSToSupplier As Boolean
            Get
                Return m_CopyJobSMSToSupplier
            End Get
            Set(value As Boolean)
                m_CopyJobSMSToSupplier = value
            End Set
        End Property

        Public Property ShowAllOnEdit As Boolean
            Get
                Return m_ShowAllOnEdit
            End Get
            Set(value As Boolean)
                m_ShowAllOnEdit = value
            End Set
        End Property

        Public Property AutoGenerateIJN As Boolean
            Get
                Return m_AutoGenerateIJN
            End Get
            Set(value As Boolean)
                m_AutoGenerateIJN = value
            End Set
        End Property

        Public Property CreditHoldStop As Boolean
            Get
                Return m_CreditHoldStop
            End Get
            Set(value As Boolean)
                m_CreditHoldStop = value
            End Set
        End Property

        ''' <summary>
        ''' AutoGenTipOrderNum and UseTipOrderNum are independent fields. The class accepts
        ''' AutoGenTipOrderNum True while UseTipOrderNum is False, so the code that reads them
        ''' decides what that pair means.
        ''' </summary>
        Public Property AutoGenTipOrderNum As Boolean
            Get
                Return m_AutoGenTipOrderNum
            End Get
            Set(value As Boolean)
                m_AutoGenTipOrderNum = value
            End Set
        End Property

        Public Property UseTipOrderNum As Boolean
            Get
                Return m_UseTipOrderNum
            End Get
            Set(value As Boolean)
                m_UseTipOrderNum = value
            End Set
        End Property

        Public Property ShowCustomFields As Boolean
            Get
                Return m_ShowCustomFields
            End Get
            Set(value As Boolean)
                m_ShowCustomFields = value
            End Set
        End Property

        ''' <summary>
        ''' ShowCustomerNotes and ShowSupplierNotes, further down, are separate flags, and setting
        ''' one leaves the other unchanged.
        ''' </summary>
        Public Property ShowCustomerNotes As Boolean
            Get
                Return m_ShowCustomerNotes
            End Get
            Set(value As Boolean)
                m_ShowCustomerNotes = value
            End Set
        End Property

        Public Property isSubContractor As Boolean
            Get
                Return m_isSubContractor
            End Get
            Set(value As Boolean)
                m_isSubContractor = value
            End Set
        End Property

        ''' <summary>
        ''' isSubContractor, isAllowRotation and IsFleet each have their own field, and none of them
        ''' is derived from another.
        ''' </summary>
        Public Property isAllowRotation As Boolean
            Get
                Return m_isAllowRotation
            End Get
            Set(value As Boolean)
                m_isAllowRotation = value
            End Set
        End Property

        Public Property IsFleet As Boolean
            Get
                Return m_IsFleet
            End Get
            Set(value As Boolean)
                m_IsFleet = value
            End Set
        End Property


        Public Property DefaultNextDay As Boolean
            Get
                Return m_DefaultNextDay
            End Get
            Set(value As Boolean)
                m_DefaultNextDay = value
            End Set
        End Property

        ''' <summary>
        ''' The subjects are kept as one string and are not split or parsed in this class, so any
        ''' layout a caller relies on is not checked when the value is set.
        ''' </summary>
        Public Property EmailSubjects As String
            Get
                Return m_EmailSubjects
            End Get
            Set(value As String)
                m_EmailSubjects = value
            End Set
        End Property

        Public Property ShowSupplierRates As Boolean
            Get
                Return m_ShowSupplierRates
            End Get
            Set(value As Boolean)
                m_ShowSupplierRates = value
            End Set
        End Property


        Public Property isBlankDurationAndDate As Boolean
            Get
                Return m_isBlankDurationAndDate
            End Get
            Set(value As Boolean)
                m_isBlankDurationAndDate = value
            End Set
        End Property

        Public Property DisableCancelBookingOnPreStart As Boolean
            Get
                Return m_DisableCancelBookingOnPreStart
            End Get
            Set(value As Boolean)
                m_DisableCancelBookingOnPreStart = value
            End Set
        End Property

        Public Property isRequireTagInCraneJob As Boolean
            Get
                Return m_isRequireTagInCraneJob
            End Get
            Set(value As Boolean)
                m_isRequireTagInCraneJob = value
            End Set
        End Property

        Public Property DepotFieldMandatory As Boolean
            Get
                Return m_DepotFieldMandatory
            End Get
            Set(value As Boolean)
                m_DepotFieldMandatory = value
            End Set
        End Property


        ''' <summary>
        ''' alwaysCopyTag and HideTagField are separate flags. Hiding the tag field does not clear
        ''' alwaysCopyTag, and clearing alwaysCopyTag does not affect HideTagField.
        ''' </summary>
        Public Property alwaysCopyTag As Boolean
            Get
                Return m_alwaysCopyTag
            End Get
            Set(value As Boolean)
                m_alwaysCopyTag = value
            End Set
        End Property

        Public Property HideTagField As Boolean
            Get
                Return m_HideTagField
            End Get
            Set(value As Boolean)
                m_HideTagField = value
            End Set
        End Property

        ''' <summary>
        ''' This flag is stored apart from isAllowEditInvoicedBooking, and the class sets no rule
        ''' between the two.
        ''' </summary>
        Public Property AllowChangeInvoiceDocketInBooking As Boolean
            Get
                Return m_AllowChangeInvoiceDocketInBooking
            End Get
            Set(value As Boolean)
                m_AllowChangeInvoiceDocketInBooking = value
            End Set
        End Property

        ''' <summary>
        ''' Auto-properties such as this one have no m_ field in the list at the top. Their storage
        ''' is hidden and can only be reached through the property.
        ''' </summary>
        Public Property HideCraneChargeRate As Boolean
        ''' <summary>
        ''' Like HideCraneChargeRate, this auto-property reads False until it is assigned.
        ''' </summary>
        Public Property CraneSwapStartTimeAndDepotTime As Boolean
        Public Property isCheckAllAttachment As Boolean
            Get
                Return m_isCheckAllAttachment
            End Get
            Set(value As Boolean)
                m_isCheckAllAttachment = value
            End Set
        End Property

        Public Property isTagOperator As Boolean
            Get
                Return m_isTagOperator
            End Get
            Set(value As Boolean)
                m_isTagOperator = value
            End Set
        End Property

        Public Property isTagAsset As Boolean
            Get
                Return m_isTagAsset
            End Get
            Set(value As Boolean)
                m_isTagAsset = value
            End Set
        End Property


        Public Property AllowSecondCus As Boolean
            Get
                Return m_AllowSecondCus
            End Get
            Set(value As Boolean)
                m_AllowSecondCus = value
            End Set
        End Property

        ''' <summary>
        ''' This auto-property sits beside ShowCustomerOrder, which uses an m_ field. The two flags
        ''' share no storage, so either can be set without the other.
        ''' </summary>
        Public Property CopyCustOrderWhenDuplicate As Boolean
        Public Property ShowCustomerOrder As Boolean
            Get
                Return m_ShowCustomerOrder
            End Get
            Set(value As Boolean)
                m_ShowCustomerOrder = value
            End Set
        End Property


        Public Property PromptSaveSiteAddress As Boolean
            Get
                Return m_PromptSaveSiteAddress
            End Get
            Set(value As Boolean)
                m_PromptSaveSiteAddress = value
            End Set
        End Property

        ''' <summary>
        ''' DisplayMachineGroupHeader and GroupingByIJNInGroupHeader are independent.
        ''' GroupingByIJNInGroupHeader can be True while DisplayMachineGroupHeader is False, and the
        ''' class does not stop it.
        ''' </summary>
        Public Property DisplayMachineGroupHeader As Boolean
            Get
                Return m_DisplayMachineGroupHeader
            End Get
            Set(value As Boolean)
                m_DisplayMachineGroupHeader = value
            End Set
        End Property

        Public Property GroupingByIJNInGroupHeader As Boolean
            Get
                Return m_GroupingByIJNInGroupHeader
            End Get
            Set(value As Boolean)
                m_GroupingByIJNInGroupHeader = value
            End Set
        End Property

        ''' <summary>
        ''' The GPS integration value is held here as a single string whose content this class
        ''' neither parses nor checks. Whatever structure it carries is stored whole when set.
        ''' </summary>
        Public Property GPSIntegration As String
            Get
                Return m_GPSIntegration
            End Get
            Set(value As String)
                m_GPSIntegration = value
            End Set
        End Property

        ''' <summary>
        ''' As with GPSIntegration, the settings string is stored whole and returned as given.
        ''' </summary>
        Public Property DropBoxSettings As String
            Get
                Return m_DropBoxSettings
            End Get
            Set(value As String)
                m_DropBoxSettings = value
            End Set
        End Property

        ''' <summary>
        ''' This Boolean and the two option integers below are stored apart. SendSMSOtherWorkerOpt
        ''' and SendSMSOpt are auto-properties that read 0 until set, whatever SendSMSOtherWorker
        ''' holds.
        ''' </summary>
        Public Property SendSMSOtherWorker As Boolean
            Get
                Return m_SendSMSOtherWorker
            End Get
            Set(value As Boolean)
                m_SendSMSOtherWorker = value
            End Set
        End Property

        Public Property SendSMSOtherWorkerOpt As Integer
        Public Property SendSMSOpt As Integer
        Public Property isAwalwaysDisplayCancelMessage As Boolean
            Get
                Return m_isAwalwaysDisplayCancelMessage
            End Get
            Set(value As Boolean)
                m_isAwalwaysDisplayCancelMessage = value
            End Set
        End Property

        ''' <summary>
        ''' AllowOtherWorkers, SendSMSOtherWorker and Job_ShowOtherWorkerInitial are three
        ''' independent flags, and in this class none of them implies another.
        ''' </summary>
        Public Property AllowOtherWorkers As Boolean
            Get
                Return m_AllowOtherWorkers
            End Get
            Set(value As Boolean)
                m_AllowOtherWorkers = value
            End Set
        End Property

        Public Property ShowDPI As Boolean
            Get
                Return m_ShowDPI
            End Get
            Set(value As Boolean)
                m_ShowDPI = value
            End Set
        End Property

        Public Property ShowDumpSites As Boolean
            Get
                Return m_ShowDumpSites
            End Get
            Set(value As Boolean)
                m_ShowDumpSites = value
            End Set
        End Property

        Public Property WarnJobOpened As Boolean
            Get
                Return m_WarnJobOpened
            End Get
            Set(value As Boolean)
                m_WarnJobOpened = value
            End Set
        End Property

        ''' <summary>
        ''' BCCCustomerContact is stored separately from SupConfirmation_BCC_CusContact further
        ''' down, and setting one leaves the other unchanged.
        ''' </summary>
        Public Property BCCCustomerContact As Boolean
            Get
                Return m_BCCCustomerContact
            End Get
            Set(value As Boolean)
                m_BCCCustomerContact = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing means there is no default time. Calling .Value on an empty Nullable throws
        ''' InvalidOperationException, so read it with HasValue or GetValueOrDefault. The same
        ''' applies to DefaultDepotTime and TimeSheetStartDate.
        ''' </summary>
        Public Property DefaultStartTime As Nullable(Of Date)
            Get
                ' The Nullable is returned as stored. An unset time therefore comes back with
                ' HasValue False, not as midnight or any other default time of day.
                Return m_DefaultStartTime
            End Get
            Set(value As Nullable(Of Date))
                m_DefaultStartTime = value
            End Set
        End Property

        ''' <summary>
        ''' DefaultDepotTime is not linked to UseDepotTime. It may hold a value while UseDepotTime
        ''' is False, and UseDepotTime may be True while this is Nothing.
        ''' </summary>
        Public Property DefaultDepotTime As Nullable(Of Date)
            Get
                Return m_DefaultDepotTime
            End Get
            Set(value As Nullable(Of Date))
                m_DefaultDepotTime = value
            End Set
        End Property

        Public Property SwapSiteAndCustomer As Boolean
            Get
                Return m_SwapSiteAndCustomer
            End Get
            Set(value As Boolean)
                m_SwapSiteAndCustomer = value
            End Set
        End Property

        ''' <summary>
        ''' The _OP variant has its own field, so SwapSiteAndCustomer and SwapSiteAndCustomer_OP can
        ''' differ, and GroupBySite_OP can differ from both.
        ''' </summary>
        Public Property SwapSiteAndCustomer_OP As Boolean
            Get
                Return m_SwapSiteAndCustomer_OP
            End Get
            Set(value As Boolean)
                m_SwapSiteAndCustomer_OP = value
            End Set
        End Property


        Public Property GroupBySite_OP As Boolean
            Get
                Return m_GroupBySite_OP
            End Get
            Set(value As Boolean)
                m_GroupBySite_OP = value
            End Set
        End Property


        Public Property Job_ShowOtherWorkerInitial As Boolean
            Get
                Return m_Job_ShowOtherWorkerInitial
            End Get
            Set(value As Boolean)
                m_Job_ShowOtherWorkerInitial = value
            End Set
        End Property

        Public Property DefaultAsNonOperated As Boolean
            Get
                Return m_DefaultAsNonOperated
            End Get
            Set(value As Boolean)
                m_DefaultAsNonOperated = value
            End Set
        End Property

        Public Property isDisplaySideWithAdd As Boolean
            Get
                Return m_isDisplaySideWithAdd
            End Get
            Set(value As Boolean)
                m_isDisplaySideWithAdd = value
            End Set
        End Property

        ''' <summary>
        ''' The backing field is m_isNotCopyNoteWhenExtending, whose name differs from the
        ''' property's. When renaming, search for both names.
        ''' </summary>
        Public Property isDontCopyNoteWhenExtending As Boolean
            Get
                Return m_isNotCopyNoteWhenExtending
            End Get
            Set(value As Boolean)
                m_isNotCopyNoteWhenExtending = value
            End Set
        End Property
        Public Property ShowSupplierNotes As Boolean
            Get
                Return m_ShowSupplierNotes
            End Get
            Set(value As Boolean)
                m_ShowSupplierNotes = value
            End Set
        End Property
        ''' <summary>
        ''' isCopyNoteAllDay has its own field, separate from the one behind
        ''' isDontCopyNoteWhenExtending, so the two can be set in any combination.
        ''' </summary>
        Public Property isCopyNoteAllDay As Boolean
            Get
                Return m_isCopyNoteAllDay
            End Get
            Set(value As Boolean)
                m_isCopyNoteAllDay = value
            End Set
        End Property


        ''' <summary>
        ''' Both fuel levy Decimals are auto-properties that read 0 until assigned and accept any
        ''' Decimal, negative values included. The two are not linked.
        ''' </summary>
        Public Property DefaultFuelLevy As Decimal
        Public Property DefaultFuelLevy_ChargeRate As Decimal
        ''' <summary>
        ''' This is 0 until set. Double also accepts fractional values, negatives and NaN, and none
        ''' of these are rejected.
        ''' </summary>
        Public Property DefaultDuration As Double
            Get
                Return m_DefaultDuration
            End Get
            Set(value As Double)
                m_DefaultDuration = value
            End Set
        End Property


        ''' <summary>
        ''' The company name, the address lines and the ABN are stored as given, with no trimming or
        ''' length check.
        ''' </summary>
        Public Property CompanyName As String
            Get
                Return m_CompanyName
            End Get
            Set(value As String)
                m_CompanyName = value
            End Set
        End Property


        Public Property enableGoogleLocationSearch As Boolean
            Get
                Return m_enableGoogleLocationSearch
            End Get
            Set(value As Boolean)
                m_enableGoogleLocationSearch = value
            End Set
        End Property

        ''' <summary>
        ''' The time zone is kept as a string. It is not converted or matched against any time zone
        ''' list here, so an unknown identifier is accepted and returned unchanged.
        ''' </summary>
        Public Property timezone As String
            Get
                Return m_timezone
            End Get
            Set(value As String)
                m_timezone = value
            End Set
        End Property

        Public Property Address1 As String
            Get
                Return m_Address1
            End Get
            Set(value As String)
                m_Address1 = value
            End Set
        End Property


        Public Property Address2 As String
            Get
                Return m_Address2
            End Get
            Set(value As String)
                m_Address2 = value
            End Set
        End Property


        ''' <summary>
        ''' The ABN is stored as free text, and no digit count or checksum is tested when it is set.
        ''' </summary>
        Public Property ABN As String
            Get
                Return m_ABN
            End Get
            Set(value As String)
                m_ABN = value
            End Set
        End Property

        ''' <summary>
        ''' AutoGenerateOffHireNo and AutoGenerateQuoteNo are independent flags, and each setter
        ''' writes only its own field.
        ''' </summary>
        Public Property AutoGenerateOffHireNo As Boolean
            Get
                Return m_AutoGenerateOffHireNo
            End Get
            Set(value As Boolean)
                m_AutoGenerateOffHireNo = value
            End Set
        End Property

        Public Property AutoGenerateQuoteNo As Boolean
            Get
                Return m_AutoGenerateQuoteNo
            End Get
            Set(value As Boolean)
                m_AutoGenerateQuoteNo = value
            End Set
        End Property

        ''' <summary>
        ''' Until set, this holds the enum's underlying value 0, whether or not a member is defined
        ''' with that value.
        ''' </summary>
        Public Property TimeSheetPayPeriod As TimeSheet.TimeSheetPayPeriods
            Get
                Return m_TimeSheetPayPeriod
            End Get
            Set(value As TimeSheet.TimeSheetPayPeriods)
                m_TimeSheetPayPeriod = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is a valid state here and is kept distinct from any date. Check HasValue before
        ''' using .Value.
        ''' </summary>
        Public Property TimeSheetStartDate As Nullable(Of Date)
            Get
                Return m_TimeSheetStartDate
            End Get
            Set(value As Nullable(Of Date))
                m_TimeSheetStartDate = value
            End Set
        End Property

        ''' <summary>
        ''' isAutoGenerateTimesheet does not require TimeSheetStartDate to have a value. The class
        ''' accepts True here while the start date is Nothing.
        ''' </summary>
        Public Property isAutoGenerateTimesheet As Boolean
            Get
                Return m_isAutoGenerateTimesheet
            End Get
            Set(value As Boolean)
                m_isAutoGenerateTimesheet = value
            End Set
        End Property

        ''' <summary>
        ''' Any Integer is accepted without validation. The same is true of the *RequiredFields
        ''' values and the field-map and sync-type numbers.
        ''' </summary>
        Public Property BypassWarningOptions As Integer
            Get
                Return m_BypassWarningOptions
            End Get
            Set(value As Integer)
                m_BypassWarningOptions = value
            End Set
        End Property

        Public Property AlwaysApplyDesignatedOperator As Boolean
            Get
                Return m_AlwaysApplyDesignatedOperator
            End Get
            Set(value As Boolean)
                m_AlwaysApplyDesignatedOperator = value
            End Set
        End Property

        ''' <summary>
        ''' This auto-property reads False until it is assigned.
        ''' </summary>
        Public Property PlanningBoardHideNewJobBtt As Boolean
        ''' <summary>
        ''' The backing field m_DontAllowExpiry carries no supplier suffix. DontAllowExpiry_Customer
        ''' is an auto-property with separate storage, so the supplier flag and the customer flag
        ''' are independent.
        ''' </summary>
        Public Property DontAllowExpiry_Supplier As Boolean
            Get
                Return m_DontAllowExpiry
            End Get
            Set(value As Boolean)
                m_DontAllowExpiry = value
            End Set
        End Property


        Public Property JobNoteRequired As Boolean
            Get
                Return m_JobNoteRequired
            End Get
            Set(value As Boolean)
                m_JobNoteRequired = value
            End Set
        End Property

        Public Property isWarnBookingPO As Boolean
            Get
                Return m_isWarnBookingPO
            End Get
            Set(value As Boolean)
                m_isWarnBookingPO = value
            End Set
        End Property

        Public Property UseDepotTime As Boolean
            Get
                Return m_UseDepotTime
            End Get
            Set(value As Boolean)
                m_UseDepotTime = value
            End Set
        End Property

        Public Property AssetNotInPriceList As Boolean
            Get
                Return m_AssetNotInPriceList
            End Get
            Set(value As Boolean)
                m_AssetNotInPriceList = value
            End Set
        End Property


        ''' <summary>
        ''' Several backing fields from here on use the prefix m with no underscore, such as
        ''' mSupConfirmation_BCC_CusContact, misAllowEditInvoicedBooking, mGSTPercent and mTaxName.
        ''' A search for a field by name must use the matching prefix.
        ''' </summary>
        Public Property SupConfirmation_BCC_CusContact As Boolean
            Get
                Return mSupConfirmation_BCC_CusContact
            End Get
            Set(value As Boolean)
                mSupConfirmation_BCC_CusContact = value
            End Set
        End Property


        ''' <summary>
        ''' The customer-contact and site-contact BCC flags are separate fields, so either can be on
        ''' without the other.
        ''' </summary>
        Public Property SupConfirmation_BCC_SiteContact As Boolean
            Get
                Return mSupConfirmation_BCC_SiteContact
            End Get
            Set(value As Boolean)
                mSupConfirmation_BCC_SiteContact = value
            End Set
        End Property

        ''' <summary>
        ''' EmailSupplierOnPlacement and EmailSupplierOnConfirm are separate flags. As far as this
        ''' class is concerned, a supplier may be emailed on one event, on both or on neither.
        ''' </summary>
        Public Property EmailSupplierOnPlacement As Boolean
            Get
                Return mEmailSupplierOnPlacement
            End Get
            Set(value As Boolean)
                mEmailSupplierOnPlacement = value
            End Set
        End Property


        Public Property isAllowEditInvoicedBooking As Boolean
            Get
                Return misAllowEditInvoicedBooking
            End Get
            Set(value As Boolean)
                misAllowEditInvoicedBooking = value
            End Set
        End Property


        Public Property AllowTBCWithConfirmed As Boolean
            Get
                Return mAllowTBCWithConfirmed
            End Get
            Set(value As Boolean)
                mAllowTBCWithConfirmed = value
            End Set
        End Property



        Public Property ShowSMSInDocket As Boolean
            Get
                Return mShowSMSInDocket
            End Get
            Set(value As Boolean)
                mShowSMSInDocket = value
            End Set
        End Property

        ''' <summary>
        ''' This auto-property has no field, reads False until assigned and shares nothing with
        ''' AlwaysDisplayRemoveOperatorMessage.
        ''' </summary>
        Public Property DoNotSendMessageReplaceOperator As Boolean

        Public Property AlwaysDisplayRemoveOperatorMessage As Boolean
            Get
                Return mAlwaysDisplayRemoveOperatorMessage
            End Get
            Set(value As Boolean)
                mAlwaysDisplayRemoveOperatorMessage = value
            End Set
        End Property

        Public Property EmailSupplierOnConfirm As Boolean
            Get
                Return mEmailSupplierOnConfirm
            End Get
            Set(value As Boolean)
                mEmailSupplierOnConfirm = value
            End Set
        End Property

        ''' <summary>
        ''' There is no range check. Any Decimal, including a negative one or zero, is stored as
        ''' given.
        ''' </summary>
        Public Property GSTPercent As Decimal
            Get
                ' The value is returned exactly as stored and no rounding is applied, so 10.125
                ' stays 10.125.
                Return mGSTPercent
            End Get
            Set(value As Decimal)
                mGSTPercent = value
            End Set
        End Property

        Public Property isExpandAssetType As Boolean
            Get
                Return m_isExpandAssetType
            End Get
            Set(value As Boolean)
                m_isExpandAssetType = value
            End Set
        End Property

        Public Property CustomerDefaultPaymentTypeId As Integer
            Get
                Return m_CustomerDefaultPaymentTypeId
            End Get
            Set(value As Integer)
                m_CustomerDefaultPaymentTypeId = value
            End Set
        End Property

        Public Property SendMobileDocket As Boolean

        Public Property DisplayProjectWithCustomerName As Boolean
        ''' <summary>
        ''' The number of days is 0 until set, and negative values are accepted. A caller that adds
        ''' it to a date with AddDays gets the same date for 0 and an earlier date for a negative
        ''' value, so -5 moves five days back.
        ''' </summary>
        Public Property CustomerDefaultPaymentDays As Integer
            Get
                Return m_CustomerDefaultPaymentDays
            End Get
            Set(value As Integer)
                m_CustomerDefaultPaymentDays = value
            End Set
        End Property

        Public Property PlantPack_ShowLinkedAtts As Boolean
            Get
                Return m_PlantPack_ShowLinkedAtts
            End Get
            Set(value As Boolean)
                m_PlantPack_ShowLinkedAtts = value
            End Set
        End Property

        ''' <summary>
        ''' The customer, supplier and operator required-field integers are kept separately, and
        ''' changing one does not affect the others.
        ''' </summary>
        Public Property CustomerRequiredFields As Integer
            Get
                Return m_CustomerRequiredFields
            End Get
            Set(value As Integer)
                m_CustomerRequiredFields = value
            End Set
        End Property

        Public Property SupplierRequiredFields As Integer
            Get
                Return m_SupplierRequiredFields
            End Get
            Set(value As Integer)
                m_SupplierRequiredFields = value
            End Set
        End Property

        Public Property OperatorRequiredFields As Integer
            Get
                Return m_OperatorRequiredFields
            End Get
            Set(value As Integer)
                m_OperatorRequiredFields = value
            End Set
        End Property

        ''' <summary>
        ''' CustomerExpiryCheck and DontAllowExpiry_Customer are auto-properties, and both are False
        ''' until assigned.
        ''' </summary>
        Public Property CustomerExpiryCheck As Boolean
        Public Property DontAllowExpiry_Customer As Boolean
        ''' <summary>
        ''' QuoteFormStyle uses a backing field, while the quote flags after it are auto-properties.
        ''' Each reads 0 or False until set.
        ''' </summary>
        Public Property QuoteFormStyle As Integer
            Get
                Return m_QuoteFormStyle
            End Get
            Set(value As Integer)
                m_QuoteFormStyle = value
            End Set
        End Property
        Public Property QuoteAutoCreateJobOff As Boolean
        Public Property QuoteInternalReview As Boolean
        Public Property QuoteDisableConvertPotentialCustomer As Boolean
        Public Property LockQuotePDF As Boolean
        ''' <summary>
        ''' The list is held as one string. This class neither splits nor validates it, and the
        ''' value is Nothing until assigned. The same holds for QuoteApproverIds.
        ''' </summary>
        Public Property NewCustomerUserIds As String
        Public Property QuoteApproverIds As String
        ''' <summary>
        ''' This is 0 until set, and no lower bound is enforced here.
        ''' </summary>
        Public Property QuoteExpiryDays As Integer

        Public Property Civil_UseProjectNumber As Boolean
            Get
                Return m_Civil_UseProjectNumber
            End Get
            Set(value As Boolean)
                m_Civil_UseProjectNumber = value
            End Set
        End Property
        ''' <summary>
        ''' This is an auto-property Integer that is 0 until set, with no range check.
        ''' </summary>
        Public Property Civil_AssetReadingType As Integer
        ''' <summary>
        ''' The IDs are held as a single string that is not parsed or validated here. The value is
        ''' Nothing until assigned.
        ''' </summary>
        Public Property Civil_MultipleAllocate_SupplierTypeIds As String
        ''' <summary>
        ''' Civil_MultipleAllocation is separate from Civil_MultipleAllocate_SupplierTypeIds. The
        ''' flag can be False while the ID string holds values, or True while the string is Nothing.
        ''' </summary>
        Public Property Civil_MultipleAllocation As Boolean

        Public Property Civil_HideLabour As Boolean
            Get
                Return m_Civil_HideLabour
            End Get
            Set(value As Boolean)
                m_Civil_HideLabour = value
            End Set
        End Property

        ''' <summary>
        ''' VB identifiers are case-insensitive, so m_Civil_AddEXAssetId is the field declared
        ''' above, even though its capitalisation differs from the property's.
        ''' </summary>
        Public Property Civil_AddExAssetId As Boolean
            Get
                Return m_Civil_AddEXAssetId
            End Get
            Set(value As Boolean)
                m_Civil_AddEXAssetId = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only getter in the class that does more than return its field. When the
        ''' stored name is empty, it calls Country to fill it.
        ''' </summary>
        Public Property TaxName As String
            Get
                ' VB compares Nothing = "" as True, so an unset name and an empty name both take
                ' the fallback below.
                If mTaxName = "" Then
                    ' The lookup runs inside the getter, so any exception raised while getting the
                    ' default country surfaces where TaxName is read, not where it is set.
                    Dim defaultCountry As Country = Country.getDefaultCountry
                    ' The fallback is written back into mTaxName, so reading the property changes
                    ' state. After the first read, the default country's name stays on this
                    ' instance, and a later change of default country is not seen here. If the
                    ' country's TaxName is itself empty, the lookup runs again on every read.
                    mTaxName = defaultCountry.TaxName
                End If
                ' The result can still be "" or Nothing when the default country's own TaxName is
                ' empty, so callers cannot assume a non-empty value.
                Return mTaxName
            End Get
            Set(value As String)
                ' Assigning "" or Nothing does not leave the name blank: the next read fills it
                ' from the default country. A blank tax name cannot be held by this property.
                mTaxName = value
            End Set
        End Property


    End Class
End Namespace
