Imports System.ComponentModel

Public Enum Operation
    Add
    Edit
End Enum

''' <summary>
''' The Description texts appear in filter captions. Members without one show their own name, and
''' ProjectInventory is shown as "Conset".
''' </summary>
Public Enum FilterType
    None
    <Description("Between Dates")>
    SearchBetweenDates
    Suppliers
    <Description("Cust. Order Number")>
    CustomerOrderNumber
    <Description("Invoice Number")>
    InvoiceNumber
    <Description("Docket Number")>
    DocketNumber
    AdvancedFind
    <Description("Booking ID")>
    BookingID
    DumpSiteOrderID
    <Description("Work Order Number")>
    WorkOrderNumber
    <Description("Cust. Abbreviation")>
    CustomerAbbreviation
    <Description("Rental View")>
    RentalView
    SiteAddress
    <Description("Off Hire Number")>
    OffHireNumber
    <Description("Internal Job Number")>
    InternalJobNumber
    <Description("Asset ID")>
    AssetID
    <Description("Compliance")>
    SearchCompliance
    <Description("Conset")>
    ProjectInventory
    Customers
    FutureOrder
    DumpSiteSearch
End Enum

Public Enum DataLayerResult
    None
    Success
    StoredProcFailure
    UnknownFailure
    ConnectionFailure
    AuthenticationFailure
End Enum

Public Enum TabType
    Booking
    CivilProject
    CivilProjectSearch
    ProjectInventory 'Conset 
    FutureOrder
    Compliance
    EquipmentSearch
End Enum

''' <summary>
''' These descriptions appear between the filter description and the quoted text in generic
''' captions.
''' </summary>
Public Enum SearchTextOptions
    <Description("Equals to")>
    Equal
    <Description("Begins with")>
    BeginWith
    <Description("Ends with")>
    EndWith
    <Description("Contains")>
    Contain
End Enum

''' <summary>
''' The SystemSettingID that SystemSettingsExtended.SelectSystemSetting reads; the settings row is
''' number 1.
''' </summary>
Public Enum enumSystemSettingID
    enuSS_AllSettings = 1
End Enum

''' <summary>
''' The filterMode that Contacts.getLinkObject sends; 1 is its default.
''' </summary>
Public Enum LinkType
    Supplier = 1
End Enum

''' <summary>
''' The filterMode that DAL.DumpSite.SelectAllDumpSite passes to DumpSite_SelectAll. 1 is that
''' call's default, the active dump sites.
''' </summary>
Public Enum enumDumpSiteOptions
    IncludeActive = 1
End Enum
