' Declares numbered enumerations: IDs for forms and views, operator licence modes, quote text
' tags, client types and operator contact preferences. Their integer values are what get compared
' and stored, so existing members must keep their numbers.
Namespace DAL
''' <summary>
''' Numbers are set by hand and not in order (enuSiteMove is 11, listed between 2 and 3), so a new
''' member needs a number checked against all the others; no member takes 27 to 29, and NA sits
''' apart at 9999.
''' </summary>
Public Enum FormIDs
    enuJob = 0
    enuPickup = 1
    enuDelivery = 2
    enuSiteMove = 11
    enuBookingEquipment = 3
    Visualize_Asset = 4
    Visualize_Operator = 6
    PlanningBoard_Asset = 5
    PlanningBoard_OP = 7
    Availablility_Asset = 8
    Availablility_OP = 9
    Docket = 10
    AssetRegister = 12
    AssetUtilisation = 13
    OperatorUtilisation = 14
    TimeSheetDetail = 15
    enuTransportationDocketed = 16
    VisualizeJob = 17
    Availablility = 18
    SendJobDetailsOperator = 19
    SendJobDetailsOtherWorker = 20
    AssetUtilisationTree = 21
    SupplierEquipment = 22
    DocketDetail = 23
    StandardQuoteListViewId = 24
    TruckQuoteListViewId = 25
    ProjectQuoteListViewId = 26
    CraneQuoteListViewId = 26
    CivilProject_JobViewId = 30
    CivilProject_LabourViewId = 31
    CivilProject_JobSearchViewId = 32
    CraneQuoteItemViewId = 33
    ComplianceViewId = 34
    ProjectLiftPlanner = 35
    ProjectLiftPlannerTree = 36
    InvoiceSaleViewId = 37
    InvoicePurchaseViewId = 38
    MaintenaceAlertViewId = 39
    InvoiceViewId = 40
    ContactViewId = 41
    CraneSetupViewId = 42
    CraneAssetViewId = 43
    SupplierSearchWidgetViewId = 44
    CustomerSearchWidgetViewId = 45
    NA = 9999
End Enum

Public Enum EquipOperatorLicenseModes
    enuFull = 0
    enuPayPerDocket = 1
    enuTimeSheet = 2
End Enum

''' <summary>
''' No explicit values, so members number from 0 in declaration order, and inserting one renumbers
''' every member after it.
''' </summary>
Public Enum EstimationQuoteTag
    JOBNAME
    QUOTENUMBER
    USERFULLNAME
    USERPOSITION
    USEREMAIL
    USERMOBILE
End Enum

Public Enum ClientTypes
    Crane = 1
    Civil = 2
    Earthmoving = 3
    Truck_Cartage = 4
End Enum

Public Enum OperatorComunicationPreference
    SMSOnly = 0
    PUSHNotificationOnly = 1
    SMSAndPush = 2
    EmailOnly = 3
    PUSHAndEmail = 4
End Enum
End Namespace
