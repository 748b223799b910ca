' Declares the WCF service contract that the Data class implements: each member carrying
' OperationContract is published as a callable operation, and the class supplies the bodies. Reads
' mostly return Byte(), which in the shown implementations is a DataSet packed by
' Utils.CompressDataSet. Writes take IDs and strings and answer with Boolean, Integer or String.
' Many operations take structured input as one String parameter, and a few return library entity
' types directly, which puts those types' serialized shape into the contract. No operation sets
' session or initiating flags, so the contract imposes no call order.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.IO
Imports System.Web.Script
Imports _dorvirio.Utilities
Imports Newtonsoft.Json
' NOTE: You can use the "Rename" command on the "Refactor" menu to change the interface name "IService1" in both code and config file together.
''' <summary>
''' Clients bind to these operation names and parameter lists; renaming a method or reordering or
''' retyping a parameter changes the published contract and breaks existing clients.
''' </summary>
<ServiceContract()>
Public Interface IService1


    ''' <summary>
    ''' The WSDL describes a Byte() result only as base64 binary, so its inner layout is an
    ''' agreement between client and implementation that the contract cannot check; this holds for
    ''' every Byte() operation here.
    ''' </summary>
    <OperationContract()>
    Function GetOperatorNotifications(SupplierContactID As Integer) As Byte()

    ''' <summary>
    ''' Returns the count as a plain Integer rather than a payload. Clearing it is the separate
    ''' ResetOperatorNotificationCount operation, so a client that shows the count and then resets
    ''' it makes two independent calls that nothing in the contract ties together.
    ''' </summary>
    <OperationContract()>
    Function GetOperatorNotificationCount(SupplierContactID As Integer) As Integer

    ''' <summary>
    ''' Rating is an unconstrained Integer and Feedback an unconstrained String; the contract
    ''' enforces no range or length, so any limit must live in the implementation.
    ''' </summary>
    <OperationContract()>
    Function PO_RateOperator(BookingID As Integer, Rating As Integer, Feedback As String) As Boolean

    ''' <summary>
    ''' PO_RemovePendingAsset and PO_RemovePendingOperator take different verify IDs and are not
    ''' interchangeable, even though both answer Boolean.
    ''' </summary>
    <OperationContract()>
    Function PO_RemovePendingAsset(SupplierMachineConfigVerifyID As Integer) As Boolean

    <OperationContract()>
    Function PO_RemovePendingOperator(SupplierOperatorConfigVerifyID As Integer) As Boolean

    ''' <summary>
    ''' Password travels as an ordinary String element in the message, so its protection in transit
    ''' depends on the binding's transport or message security settings, not on this contract. Type
    ''' is a bare Integer, and the contract does not list its accepted values.
    ''' </summary>
    <OperationContract()>
    Function PO_ChangePassword(UserID As Integer, Password As String, Type As Integer) As Boolean

    <OperationContract()>
    Function ResetOperatorNotificationCount(SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function ArchiveOperatorNotification(BookingSMSID As Integer) As Boolean

    ''' <summary>
    ''' The configuration arrives as one String, which the WSDL types only as xs:string. A change to
    ''' the fields the implementation expects inside it is invisible to the contract and to
    ''' generated proxies, and the same holds for every operation here that takes a JSON-named
    ''' string.
    ''' </summary>
    <OperationContract()>
    Function PO_UpdateSupplierAsset(SupplierMachineID As Integer, UserID As Integer, MachineConfigJSON As String) As Boolean

    <OperationContract()>
    Function PO_UpdateSupplierOperator(SupplierContactID As Integer, UserID As Integer, OperatorConfigJSON As String) As Boolean

    <OperationContract()>
    Function EmergencyResend(DocketID As Integer) As Boolean

    ''' <summary>
    ''' BookingID is Long here while most booking IDs in this contract are Integer, so a proxy
    ''' generated from the WSDL exposes different .NET types for the same kind of value. WHSIDs is
    ''' one String, and the format of any list it carries is set by the implementation.
    ''' </summary>
    <OperationContract()>
    Function GetWHSPDF(WHSIDs As String, BookingID As Long) As String

    <OperationContract()>
    Function GetDocketPDF(DocketID As Integer) As Byte()

    ''' <summary>
    ''' Result is a String rather than a Boolean, so the contract places no limit on the values a
    ''' client must be ready to handle.
    ''' </summary>
    <OperationContract()>
    Function ValidateClientID(ClientID As String) As String

    <OperationContract()>
    Function SubmitPreStartImage(JobID As Integer, PicString As String) As Boolean

    <OperationContract()>
    Function SaveSitePhoto(JobID As Integer, Photo As String) As Boolean


    ''' <summary>
    ''' JobID and CustomerID are typed String here although IDs elsewhere are Integer. Whatever text
    ''' the client sends reaches the implementation unconverted, and the Integer result is the only
    ''' typed output.
    ''' </summary>
    <OperationContract()>
    Function DuplicatJob(JobID As String, CustomerID As String) As Integer

    <OperationContract()>
    Function CheckDocketSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean

    ''' <summary>
    ''' SearchDate is a DateTime, which the data contract serializer writes together with its Kind,
    ''' so a Local value can arrive shifted when client and server run in different time zones. Mode
    ''' is a bare Integer.
    ''' </summary>
    <OperationContract()>
    Function GetAvailableAssetsBySupplier(SupplierID As Integer, SearchDate As DateTime, Mode As Integer) As Byte()

    <OperationContract()>
    Function GetWebDocketByBookingID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetFilesForItem(sourceTypeID As Integer, sourceID As Integer) As Byte()

    <OperationContract()>
    Function GetCustomerContactByJobID(JobID As Integer) As Byte()


    <OperationContract()>
    Function PO_GetContacts(UserID As Integer) As Byte()


    ''' <summary>
    ''' Parameter names become XML element names in the message, so the spelling DocektID is part of
    ''' the wire format, and correcting it changes the element name that clients must send.
    ''' </summary>
    <OperationContract()>
    Function GetWebDocket(DocektID As Integer) As Byte()


    <OperationContract()>
    Function SubmitDBYD(JobID As Integer, SupplierContactID As Integer, ContactName As String, ContactNumber As String, ImageData As String) As Integer


    ''' <summary>
    ''' Seventeen String parameters, bound by position in proxies. The first fifteen match SubmitJob
    ''' exactly, followed by Mobilenumber and Emailaddress. Times, IDs and the signature all arrive
    ''' as text, so the contract does no typing or format check on them.
    ''' </summary>
    <OperationContract()>
    Function RequestDocketSignature(JobID As String, SupplierContactID As String, MachineID As String, Started As String, Finished As String, Lunch As String, TravelTime As String, PONumber As String, WorkDescription As String, Attachements As String, DumpSites As String, ContactName As String, ContactEmail As String, Signature As String, Tolls As String, Mobilenumber As String, Emailaddress As String) As Integer

    ''' <summary>
    ''' SubmitLinkedJob and SubmitCraneJob share the same single-string shape and Integer result;
    ''' only the operation name tells the server which handling to apply.
    ''' </summary>
    <OperationContract()>
    Function SubmitLinkedJob(craneJSON As String) As Integer

    <OperationContract()>
    Function SubmitCraneJob(craneJSON As String) As Integer
    ''' <summary>
    ''' Has the same first fifteen String parameters as RequestDocketSignature, but the two are
    ''' declared separately, so a parameter added here is not added there.
    ''' </summary>
    <OperationContract()>
    Function SubmitJob(JobID As String, SupplierContactID As String, MachineID As String, Started As String, Finished As String, Lunch As String, TravelTime As String, PONumber As String, WorkDescription As String, Attachements As String, DumpSites As String, ContactName As String, ContactEmail As String, Signature As String, Tolls As String) As Integer


    <OperationContract()>
    Function GetSettings() As Byte()


    ''' <summary>
    ''' UpdateCustomerContact and PO_UpdateCustomerContact have identical signatures but are
    ''' separate operations, so a client selects the behaviour only by the name it calls. Password
    ''' is again a plain String.
    ''' </summary>
    <OperationContract()>
    Function UpdateCustomerContact(CustomerContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String, Password As String) As Integer

    <OperationContract()>
    Function PO_UpdateCustomerContact(CustomerContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String, Password As String) As Integer

    <OperationContract()>
    Function PO_AddCustomerSite(ContactID As Integer, SiteJSON As String) As Boolean

    ''' <summary>
    ''' AH_CreateJob, AH_EditJob and AH_UpdateJob share the shape (UserID, JobJSON) to Integer, so a
    ''' client that calls the wrong one gets no contract-level error.
    ''' </summary>
    <OperationContract()>
    Function AH_CreateJob(UserID As Integer, JobJSON As String) As Integer

    <OperationContract()>
    Function AH_EditJob(UserID As Integer, JobJSON As String) As Integer

    <OperationContract()>
    Function AH_UpdateJob(UserID As Integer, JobJSON As String) As Integer

    <OperationContract()>
    Function PO_AddCustomerContact(ContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String) As Boolean


    ''' <summary>
    ''' Returning Braletix.Library.DAL.CustomerContact directly makes that class's serializable
    ''' members part of this contract. Adding, removing or renaming a member there changes the WSDL
    ''' and the messages clients receive. GetSiteAddress and GetCustomer behave the same way with
    ''' their types.
    ''' </summary>
    <OperationContract()>
    Function GetCustomerContact(CustomerContactID As Integer) As Braletix.Library.DAL.CustomerContact


    <OperationContract()>
    Function GetCustomerNotes(CustomerID As Integer) As Byte()


    <OperationContract()>
    Function GetEquipmentListing(SupplierContactID As Integer) As Byte()


    <OperationContract()>
    Function GetServiceSchedule(SupplierContactID As Integer) As Byte()


    <OperationContract()>
    Function StartService(JobID As Integer) As Boolean

    <OperationContract()>
    Function CompleteService(ServiceJSON As String) As Boolean


    <OperationContract()>
    Function RequestMaintenance(RequestJSON As String) As Boolean


    <OperationContract()>
    Function GetServiceScheduleInstructions(JobID As Integer) As Byte()


    <OperationContract()>
    Function GetAssetByQRCode(AssetID As String) As Byte()


    <OperationContract()>
    Function CheckDBYDSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean


    <OperationContract()>
    Function GetDBYD(JobID As Integer) As Byte()


    ''' <summary>
    ''' Returns a String, while the later credential checks return Byte(). The credentials are sent
    ''' as plain String elements.
    ''' </summary>
    <OperationContract()>
    Function LoginUser(Username As String, Password As String) As String


    <OperationContract()>
    Function GetPreStartQuestions() As Byte()


    <OperationContract()>
    Function GetPreStartQuestionsByJobID(JobID As Integer) As Byte()


    <OperationContract()>
    Function GetPreStartQuestionsByMachineID(MachineID As Integer) As Byte()

    <OperationContract()>
    Function CheckPreStartSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean

    ''' <summary>
    ''' SubmitPreStartV2 takes nine separate parameters, while SubmitPreStart takes one string. Both
    ''' are published, so clients of each form keep working only while both operations stay.
    ''' </summary>
    <OperationContract()>
    Function SubmitPreStartV2(Questions As String, JobID As Integer, SupplierContactID As Integer, Fault As String, Reported As String, Pic1 As String, Pic2 As String, Pic3 As String, MachineHours As String) As Integer

    <OperationContract()>
    Function SubmitPreStart(prestartPOST As String) As Integer


    ''' <summary>
    ''' The lower-case parameter names become the XML element names, so their casing is part of the
    ''' wire format too.
    ''' </summary>
    <OperationContract()>
    Function SubmitJSA(stepresponses As String, jobid As String, starttime As String, finishtime As String, duration As String, signature As String, signature2 As String) As Integer


    <OperationContract()>
    Function SubmitJSAv2(jsaPOST As String) As Integer


    <OperationContract()>
    Function SubmitCartageDocket(docketPOST As String) As Integer


    <OperationContract()>
    Function SubmitJobDocket(docketPOST As String) As Integer


    <OperationContract()>
    Function GetPreStartAnswers(JobID As Integer) As Byte()


    <OperationContract()>
    Function GetPreStartFaults(JobID As Integer) As Byte()


    <OperationContract()>
    Function GetWHSList(JobID As Integer) As Byte()


    <OperationContract()>
    Function GetSiteAddressList(CustomerID As Integer) As Byte()


    <OperationContract()>
    Function GetAllSites() As Byte()


    <OperationContract()>
    Function GetSiteActivityCodes(SiteAddressID As Integer) As Byte()


    <OperationContract()>
    Function GetSiteCostCodes(SiteAddressID As Integer) As Byte()

    <OperationContract()>
    Function UpdateDocketGeoLocation(DocketID As Integer, GPSLat As String, GPSLong As String) As Boolean


    <OperationContract()>
    Function GetSiteAllowances(SiteAddressID As Integer) As Byte()


    <OperationContract()>
    Function QR_GetAssetInformation(SupplierMachineConfigID As Integer) As Byte()


    <OperationContract()>
    Function QR_GetOperatorInformation(SupplierContactID As Integer) As Byte()


    <OperationContract()>
    Function SubmitTimesheet(TimesheetPost As String) As Boolean


    <OperationContract()>
    Function PO_GetSiteAddressByContactID(ContactID As Integer) As Byte()


    <OperationContract()>
    Function PO_GetJobRequestsByContactID(ContactID As Integer, DateFrom As DateTime, DateTo As DateTime) As Byte()

    <OperationContract()>
    Function PO_GetJobRequestByID(JobRequestID As Integer) As Byte()

    <OperationContract()>
    Function PO_RemoveJobRequestByID(JobRequestID As Integer) As Boolean

    <OperationContract()>
    Function GetSiteAddress(SiteAddressID As Integer) As Braletix.Library.DAL.SiteAddress


    <OperationContract()>
    Function GetBookingAttachments(BookingID As Integer) As Byte()


    ''' <summary>
    ''' PO_ValidateCustomerCredentials, ValidateSupplier, ValidateSupplierCredentials,
    ''' PO_ValidateSupplierCredentials and ValidateCredentials all share the shape (Username,
    ''' Password) to Byte(), so the contract alone does not distinguish them.
    ''' </summary>
    <OperationContract()>
    Function PO_ValidateCustomerCredentials(Username As String, Password As String) As Byte()


    <OperationContract()>
    Function ValidateSupplier(Username As String, Password As String) As Byte()


    <OperationContract()>
    Function ValidateSupplierCredentials(Username As String, Password As String) As Byte()


    <OperationContract()>
    Function PO_ValidateSupplierCredentials(Username As String, Password As String) As Byte()


    ''' <summary>
    ''' Takes no parameters, so nothing the client supplies in this call can shape its result.
    ''' </summary>
    <OperationContract()>
    Function PO_AddSupplierMachineConfigVerify() As String


    ''' <summary>
    ''' Fourteen String parameters, including date, time, duration and machine ID as text. The
    ''' leading underscores are part of the element names that clients send.
    ''' </summary>
    <OperationContract()>
    Function RequestJob(_customerID As String, _date As String, _time As String, _estDur As String, _rentType As String, _machineID As String, _no As String, _address As String, _suburb As String, _notes As String, _requestBy As String, _siteAddressID As String, _ponumber As String, attachments As String) As Integer


    <OperationContract()>
    Function JobWebRequest(customerContactID As Integer, commencementDate As String, startTime As String, duration As String, durationType As String, machineID As Integer, attachments As String, jobaddress As String, poNumber As String, jobNotes As String) As Integer

    ''' <summary>
    ''' Replaces JobWebRequest's machineID and attachments with a List(Of MachineAttachments). The
    ''' list is serialized as an array of that type, so the members of MachineAttachments become
    ''' part of the contract.
    ''' </summary>
    <OperationContract()>
    Function PO_JobWebRequestMulti(customerContactID As Integer, commencementDate As String, startTime As String, duration As String, durationType As String, machineattachments As List(Of MachineAttachments), jobaddress As String, poNumber As String, jobNotes As String) As Integer

    <OperationContract()>
    Function PO_SubmitJobRequest(customerContactID As Integer, requestJSON As String) As Integer

    <OperationContract()>
    Function GetCustomer(CustomerID As Integer) As Braletix.Library.DAL.Customer


    ''' <summary>
    ''' SupplierID is typed Object, so the serializer writes the runtime type into the message, and
    ''' the receiver can read only types it knows. Primitive values are known; a custom class would
    ''' need a known-type declaration.
    ''' </summary>
    <OperationContract()>
    Function GetSupplier(SupplierID As Object) As Braletix.Library.DAL.Supplier


    <OperationContract()>
    Function GetSuppliersBySearch(SearchTerm As String) As Byte()


    <OperationContract()>
    Function GetPriceListMiscItems() As Byte()


    <OperationContract()>
    Function GetCustomersBySearch(SearchTerm As String) As Byte()


    <OperationContract()>
    Function GetSuppliers() As Byte()


    <OperationContract()>
    Function GetTolls() As Byte()


    <OperationContract()>
    Function GetDumpSites() As Byte()

    <OperationContract()>
    Function GetMaterialsByBookingID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetDumpSiteMaterials(DumpSiteID As Integer) As Byte()


    <OperationContract()>
    Function PO_GetMachineAttachments(MachineID As Integer) As Byte()


    <OperationContract()>
    Function GetMachineAttachmentsWithCost(MachineID As Integer, CustomerID As Integer, BookingID As Integer) As Byte()


    <OperationContract()>
    Function GetAttachmentsForWeb(MachineID As Integer) As Byte()


    <OperationContract()>
    Function GetAssetTypesForWeb() As Byte()


    <OperationContract()>
    Function PO_GetMachines() As Byte()


    <OperationContract()>
    Function GetCustomers() As Byte()


    <OperationContract()>
    Function GetCustomerContacts(CustomerID As Integer) As Byte()


    <OperationContract()>
    Function PO_GetCustomerContacts(CustomerID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetAssetConfiguration(SupplierMachineConfigID As Integer, VerifyID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetOperatorConfiguration(SupplierContactID As Integer, VerifyID As Integer) As Byte()

    <OperationContract()>
    Function GetSystemSettings() As Byte()


    <OperationContract()>
    Function ValidateCredentials(Username As String, Password As String) As Byte()


    <OperationContract()>
    Function GetPreStartByBookingID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetPreStartByMachineID(MachineID As Integer) As Byte()

    <OperationContract()>
    Function GetAssetComplianceByMachineID(MachineID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetSupplierPayments(ContactID As Integer, DateFrom As DateTime, DateTo As DateTime) As Byte()

    <OperationContract()>
    Function PO_GetSupplierJobDetails(BookingID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetSupplierDashboard(ContactID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetCustomerDashboard(ContactID As Integer) As Byte()

    <OperationContract()>
    Function GetOperatorProfile(SupplierContactID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetOperatorsBySupplier(SupplierContactID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetMakes() As Byte()

    <OperationContract()>
    Function PO_GetModels(MakeID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetSupplierAssetListingByJobID(JobID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetSupplierOperatorListingByJobID(JobID As Integer) As Byte()

    <OperationContract()>
    Function PO_UpdateJobForAssetOperator(JobID As Integer, SupplierMachineID As Integer, SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function GetPortfolioTypes() As Byte()

    <OperationContract()>
    Function GetOperatorComplianceAttachmentsByID(OperatorPortfolioID As Integer) As Byte()

    <OperationContract()>
    Function GetOperatorComplianceItemByID(OperatorPortfolioID As Integer) As Byte()

    <OperationContract()>
    Function GetOperatorComplianceItems(SupplierContactID As Integer) As Byte()

    <OperationContract()>
    Function GetAssetComplianceItems(SupplierContactID As Integer) As Byte()


    ''' <summary>
    ''' DateFrom and DateTo are Strings here while similar range queries use DateTime, so date
    ''' interpretation for this operation happens in the implementation rather than in the
    ''' serializer.
    ''' </summary>
    <OperationContract()>
    Function GetTransportByContactID(SupplierContactID As Integer, DateFrom As String, DateTo As String) As Byte()

    <OperationContract()>
    Function GetTransportInfoByID(ID As Integer) As Byte()

    <OperationContract()>
    Function SubmitTransport(TransportID As String, TransportJSON As String) As Boolean

    <OperationContract()>
    Function GetOperatorComplianceExpiryCount(SupplierContactID As Integer) As Integer

    <OperationContract()>
    Function GetJobPaymentInformation(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetJobByBookingID_v2(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetJobByIDv2_WithSupplierContactID(BookingID As Integer, supplierContactID As Integer) As Byte()
    <OperationContract()>
    Function PO_GetJobByID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetJobByBookingID_v2(BookingID As Integer) As Byte()

    ''' <summary>
    ''' Returns CustomerContactVerification directly, which puts that type's serializable members
    ''' into the contract.
    ''' </summary>
    <OperationContract()>
    Function PO_GetCustomerContactByID(CustomerContactID As Integer) As CustomerContactVerification

    <OperationContract()>
    Function VerifyContactByID(CustomerContactID As Integer) As Boolean

    <OperationContract()>
    Function AH_GetJobByBookingID(BookingID As Integer) As Byte()

    ''' <summary>
    ''' The shown implementation reads from DAL.Scheduling.getMonthData rather than webExtended. It
    ''' returns the "EMPTY" set when there are no rows and null on an exception.
    ''' </summary>
    <OperationContract()>
    Function AH_GetJobDataForCalendar(FromDate As Date, Todate As Date, Mode As String, Status As String, Groups As String) As Byte()

    ''' <summary>
    ''' The shown implementation returns the literal "ERROR" on an exception, so a client must treat
    ''' that exact string as failure and any other value as the data layer's answer.
    ''' </summary>
    <OperationContract()>
    Function APP_CreateDocketFromFormData(FormData As String) As String

    <OperationContract()>
    Function FORMS_GetJotFormIDs() As String

    <OperationContract()>
    Function ST_GetListOfAllocateUsers() As Byte()

    <OperationContract()>
    Function GetJobByBookingID(BookingID As Integer) As Byte()


    <OperationContract()>
    Function GetData(value As Integer) As String

    <OperationContract()>
    Function GetJobsByDate(JobDate As DateTime) As Byte()

    <OperationContract()>
    Function GetJobsByDateWeb(DateFrom As DateTime, DateTo As DateTime) As Byte()

    ''' <summary>
    ''' The shown implementation has no exception handling, so a data-layer error reaches the client
    ''' as a SOAP fault rather than as a result.
    ''' </summary>
    <OperationContract()>
    Function AH_GetJobsByDate(DateFrom As DateTime, DateTo As DateTime) As Byte()

    <OperationContract()>
    Function AH_GetAvailableSupplierOperatorsMode2(BookingID As Integer, SupplierID As Integer) As Byte()

    <OperationContract()>
    Function AH_GetCrewListing(BookingID As Integer, Type As Integer) As Byte()

    <OperationContract()>
    Function AH_AllocateOtherWorker(BookingID As Integer, Type As Integer, SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function AH_AllocateCrew(BookingID As Integer, Type As Integer, SupplierContactID As Integer) As Boolean

    ''' <summary>
    ''' Returns a DataSet compressed by Utils.CompressDataSet; clients must decompress it and treat
    ''' a set named "EMPTY" as no rows.
    ''' </summary>
    <OperationContract()>
    Function AH_GetAvailableSupplierAssetsMode2(BookingID As Integer) As Byte()

    ''' <summary>
    ''' The shown implementation catches exceptions and returns null, so a client sees three
    ''' outcomes: data, the "EMPTY" set, or no payload at all.
    ''' </summary>
    <OperationContract()>
    Function AH_GetAvailableSuppliersMode1(BookingID As Integer) As Byte()

    ''' <summary>
    ''' DateFrom and DateTo are Strings here while AH_GetJobsByDate takes DateTime.
    ''' </summary>
    <OperationContract()>
    Function AH_ExtendJob(BookingiD As Integer, DateFrom As String, DateTo As String) As Boolean

    <OperationContract()>
    Function AH_SendJobDetails(BookingID As Integer) As Boolean

    ''' <summary>
    ''' AH_UpdateBookingMode1 takes only a contact, while AH_UpdateBookingMode2 adds
    ''' SupplierMachineID. Each is its own operation with its own signature.
    ''' </summary>
    <OperationContract()>
    Function AH_UpdateBookingMode1(BookingiD As Integer, SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function AH_UpdateBookingMode2(BookingiD As Integer, SupplierContactID As Integer, SupplierMachineID As Integer) As Boolean


    <OperationContract()>
    Function PO_GetJobsByContactIDAndDate(ContactID As Integer, DateFrom As DateTime, DateTo As DateTime) As Byte()

    <OperationContract()>
    Function PO_GetSupplierMachine(SupplierMachineID As Integer) As Byte()


    <OperationContract()>
    Function CLI_LoginContact(Email As String, Password As String) As Byte()

    ''' <summary>
    ''' All four filters, including the dates and IDs, are Strings, so the serializer checks none of
    ''' them.
    ''' </summary>
    <OperationContract()>
    Function CLI_GetJobs(DateFrom As String, DateTo As String, CustomerID As String, ContactID As String) As Byte()

    <OperationContract()>
    Function CLI_GetAvailability() As Byte()

    <OperationContract()>
    Function PO_GetSupplierAssets(ContactID As Integer) As Byte()
    <OperationContract()>
    Function PO_GetSupplierAssetsPending(ContactID As Integer) As Byte()

    <OperationContract()>
    Function PO_GetSupplierOperatorsPending(ContactID As Integer) As Byte()
    <OperationContract()>
    Function PO_GetJobsBySupplier(ContactID As Integer, DateFrom As DateTime, DateTo As DateTime) As Byte()


    <OperationContract()>
    Function GetQuoteSearch(UserID As Integer, SearchTerm As String) As Byte()

    <OperationContract()>
    Function GetJSASteps(BookingID As Integer) As Byte()


    <OperationContract()>
    Function GetJotFormData(DatasetType As String) As Byte()


    <OperationContract()>
    Function CheckOperatorLicence(SupplierContactID As Integer) As Boolean


    <OperationContract()>
    Function GetQuoteDefault(UserID As Integer) As Byte()


    <OperationContract()>
    Function EmailPreStart(JobID As Integer, ContactEmail As String, ContactName As String) As Boolean


    <OperationContract()>
    Function GetDocketsByOperator(SupplierContactID As Integer, JobDate As DateTime) As Byte()


    <OperationContract()>
    Function SaveSiteAddress(siteName As String, streetNo As String, streetName As String, suburb As String, customerID As Integer) As Integer


    <OperationContract()>
    Function SaveCustomerContact(contactName As String, contactPhone As String, email As String, customerID As Integer, userID As Integer) As Integer


    <OperationContract()>
    Function SaveCustomer(customerName As String, userID As Integer) As Integer


    <OperationContract()>
    Function SaveOperatorProfile(suppliercontactid As String, fullname As String, address As String, dob As String, signature As String) As String


    <OperationContract()>
    Function SaveQuote(customerID As String, contactID As String, siteaddressID As String, scope As String, userid As Integer, status As Integer, machineID As Integer) As String

    ''' <summary>
    ''' quoteID is Long and quantity and price are Double, so the contract allows fractional
    ''' quantities and prices.
    ''' </summary>
    <OperationContract()>
    Function SaveQuoteDetails(quoteID As Long, type As Integer, materialTypeID As Integer, quantity As Double, quantityUnit As Integer, price As Double, quoteType As Integer, machineID As Integer) As Integer

    <OperationContract()>
    Function PrintQuote(quoteID As Long) As String


    <OperationContract()>
    Function LogWHS(contactEmail As String, contactName As String, jobID As String, WHSIDs As String) As String


    <OperationContract()>
    Function EmailWHSPDF(fileURL As String, contactEmail As String, contactName As String, jobID As String, WHSIDs As String) As String


    <OperationContract()>
    Function DeleteQuote(quoteID As Long) As String


    <OperationContract()>
    Function ConfirmJob(jobID As Integer, status As String) As String


    ''' <summary>
    ''' CancelJob and AH_CancelJob share the same signature; the operation name alone decides which
    ''' implementation runs.
    ''' </summary>
    <OperationContract()>
    Function CancelJob(jobID As Integer) As Boolean


    <OperationContract()>
    Function AH_CancelJob(jobID As Integer) As Boolean


    <OperationContract()>
    Function ConfirmBooking(jobID As Integer) As Boolean


    <OperationContract()>
    Function GetJobHistoryForOperator(DateFrom As DateTime, DateTo As DateTime, SupplierID As Integer, SupplierContactID As Integer) As Byte()


    <OperationContract()>
    Function GetTimesheetByOperator(DateFrom As DateTime, DateTo As DateTime, SupplierContactID As Integer) As Byte()


    ''' <summary>
    ''' SupplierIDs is one String. isShowAsset and isShowOperator are independent flags, so the
    ''' contract permits both to be False.
    ''' </summary>
    <OperationContract()>
    Function CreateAvailabiltyDataTable(SupplierIDs As String, fromdate As DateTime, todate As DateTime, isShowAsset As Boolean, isShowOperator As Boolean) As Byte()


    <OperationContract()>
    Function GetEquipmentTypesByBookingID(BookingID As Integer) As Byte()

    <OperationContract()>
    Function GetEquipmentByEquipmentTypeAndSupplierId(EquipmentTypeID As Integer, SupplierID As Integer) As Byte()

    <OperationContract()>
    Function SubmitBookingEquipment(BookingEquipmentJSON As String) As Integer

    <OperationContract()>
    Function SubmitLeaveRequest(LeaveRequestJSON As String) As Boolean

    ' Add your service operations here
    <OperationContract()>
    Function GetDataUsingDataContract(composite As CompositeType) As CompositeType

    <OperationContract()>
    Function GetMaterialList() As Byte()

    <OperationContract()>
    Function GetCartageTrucks() As Byte()

    <OperationContract()>
    Function SubmitMass(massJSON As String) As Integer

    <OperationContract()>
    Function ConfirmJobEachWorker(confirmJobJSON As String) As Integer

    <OperationContract()>
    Function GetTimesheetQuestions(supplierContactID As Integer) As Byte()

    <OperationContract()>
    Function GetLeaveRequestTypes() As Byte()

    <OperationContract()>
    Function SubmitSignedDocument(SignedDocumentJSON As String) As Boolean

    <OperationContract()>
    Function SubmitTermsAndConditions(TermsAndConditionsJSON As String) As Integer

    <OperationContract()>
    Function GetFileAttachment(FileAttachmentJSON As String) As Byte()

    ''' <summary>
    ''' Thirteen parameters bound by position. The shown implementation forwards them in the same
    ''' order to the data layer, so reordering one side alone swaps values of matching type without
    ''' error; for example, IsHour and AvailableOnly are both Boolean, and CellDefaultColor, Mode
    ''' and Ids are all Strings.
    ''' </summary>
    <OperationContract()>
    Function AH_SubcontractorBoard(SupplierIds As String, MachineIds As String, FromDate As Date, ToDate As Date, ShowType As Integer, ShowAccumulatedHours As Boolean, FilterBySupplierMachineID As Integer, FilterBySupplierContactID As Integer, IsHour As Boolean, AvailableOnly As Boolean, CellDefaultColor As String, Mode As String, Ids As String) As Byte()

    <OperationContract()>
    Function AH_SubcontractorBoardOptions() As Byte()

    <OperationContract()>
    Function AH_SubcontractorBoardToolTip(Mode As String, BookingDate As Date, Id As Integer, SpecificHour As Integer) As Byte()

    <OperationContract()>
    Function AH_GetWorkerTypes() As Byte()

    <OperationContract()>
    Function GetLeaveRequests(supplierContactID As Integer) As Byte()

    <OperationContract()>
    Function GetJobForms(BookingId As Integer) As Byte()

    <OperationContract()>
    Function GetJobFormQuestions(FormID As Integer) As Byte()

    <OperationContract()>
    Function SubmitJobForm(JobFormPOST As String) As Boolean

    <OperationContract()>
    Function RemoteGetFilters() As Byte()

    ''' <summary>
    ''' The shown implementation returns the data layer's Boolean as is. On an exception it returns
    ''' Nothing, which converts to False, so a failure looks the same as a False answer.
    ''' </summary>
    <OperationContract()>
    Function RemoteCreateVisualisationBoardFilter(machineTypes As String, supplierTypes As String, suppliers As String, filterName As String, isAsset As Boolean, isDay As Boolean, addedBy As Integer) As Boolean

    ''' <summary>
    ''' filterId is Long, while addedBy on the create operation is Integer.
    ''' </summary>
    <OperationContract()>
    Function RemoteArchiveBoardFilter(filterId As Long) As Boolean

    <OperationContract()>
    Function RemoteAllocateOtherWorker(BookingWorkerID As Integer, SupplierContactID As Integer) As Boolean

    <OperationContract()>
    Function SubmitSWMSWorkActivity(SWMSWorkActivityJSON As String) As Boolean

    <OperationContract()>
    Function EmailDocket(JSONString As String) As Boolean

End Interface
