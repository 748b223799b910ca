' Declares the client-side WCF service contract through which this program calls a remote SOAP
' service, one operation per pair of methods. Each operation appears twice: a blocking form and a
' Task-returning Async form that share the same Action and ReplyAction, so WCF treats the pair as
' one wire operation and the caller only chooses how to wait. A channel or generated proxy built
' on this interface turns each call into a request whose body elements carry the parameter names
' in declared order, sends it under the Action header, and matches the reply by ReplyAction. Many
' query operations return a Byte() that the data contract serializer carries as base64 text, and
' decoding those bytes is left to the caller. The only state the calls share is the channel they
' travel over.
Namespace WCF
    
    ''' <summary>
    ''' ConfigurationName sets the name a client endpoint in configuration must use as its contract
    ''' value, so "WCF.IService1" has to match the endpoint entry exactly or channel creation cannot
    ''' find the endpoint. No Namespace is given, so the default service namespace applies to every
    ''' message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="WCF.IService1")>  _
    Public Interface IService1
        
        ''' <summary>
        ''' Sends a single int32 element named UserID and returns a byte array carried as base64. If
        ''' the service replies with a nil element the result is Nothing rather than an empty array,
        ''' so callers must check both before decoding.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetQuoteDefault", ReplyAction:="http://tempuri.org/IService1/GetQuoteDefaultResponse")>  _
        Function GetQuoteDefault(ByVal UserID As Integer) As Byte()
        
        ''' <summary>
        ''' Shares GetQuoteDefault's Action, so both map to one operation; the Task completes with
        ''' the same bytes, or faults with the exception the blocking call would have thrown, and
        ''' that exception only appears when the Task is awaited or its Result read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetQuoteDefault", ReplyAction:="http://tempuri.org/IService1/GetQuoteDefaultResponse")>  _
        Function GetQuoteDefaultAsync(ByVal UserID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Body elements go out in the order JobID, ContactEmail, ContactName. String arguments may
        ''' be Nothing and are then sent as nil elements, while JobID is a value type and always
        ''' carries a number, with 0 sent literally.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmailPreStart", ReplyAction:="http://tempuri.org/IService1/EmailPreStartResponse")>  _
        Function EmailPreStart(ByVal JobID As Integer, ByVal ContactEmail As String, ByVal ContactName As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmailPreStart", ReplyAction:="http://tempuri.org/IService1/EmailPreStartResponse")>  _
        Function EmailPreStartAsync(ByVal JobID As Integer, ByVal ContactEmail As String, ByVal ContactName As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' JobDate is a DateTime written as xs:dateTime, which records its Kind: a Local value
        ''' carries the machine's UTC offset and a Utc value ends in Z, so the same calendar day can
        ''' reach the service as two different instants depending on how the caller built it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDocketsByOperator", ReplyAction:="http://tempuri.org/IService1/GetDocketsByOperatorResponse")>  _
        Function GetDocketsByOperator(ByVal SupplierContactID As Integer, ByVal JobDate As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDocketsByOperator", ReplyAction:="http://tempuri.org/IService1/GetDocketsByOperatorResponse")>  _
        Function GetDocketsByOperatorAsync(ByVal SupplierContactID As Integer, ByVal JobDate As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Four strings for the site name and address parts come first, then customerID as int32.
        ''' The lowercase parameter names are the element names on the wire, so renaming or
        ''' reordering them makes the service stop binding the values; the Integer reply is passed
        ''' back exactly as the service sends it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveSiteAddress", ReplyAction:="http://tempuri.org/IService1/SaveSiteAddressResponse")>  _
        Function SaveSiteAddress(ByVal siteName As String, ByVal streetNo As String, ByVal streetName As String, ByVal suburb As String, ByVal customerID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveSiteAddress", ReplyAction:="http://tempuri.org/IService1/SaveSiteAddressResponse")>  _
        Function SaveSiteAddressAsync(ByVal siteName As String, ByVal streetNo As String, ByVal streetName As String, ByVal suburb As String, ByVal customerID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same shape as SaveSiteAddress: three strings, then customerID and userID as int32.
        ''' Because both IDs are value types they can never be omitted, so a caller with no user at
        ''' hand still has to send some number, such as 0.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveCustomerContact", ReplyAction:="http://tempuri.org/IService1/SaveCustomerContactResponse")>  _
        Function SaveCustomerContact(ByVal contactName As String, ByVal contactPhone As String, ByVal email As String, ByVal customerID As Integer, ByVal userID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveCustomerContact", ReplyAction:="http://tempuri.org/IService1/SaveCustomerContactResponse")>  _
        Function SaveCustomerContactAsync(ByVal contactName As String, ByVal contactPhone As String, ByVal email As String, ByVal customerID As Integer, ByVal userID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' The smallest of the save operations, with just a name string and a userID; an empty
        ''' customerName is sent as an empty element and Nothing as a nil element, and the service
        ''' sees those as different inputs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveCustomer", ReplyAction:="http://tempuri.org/IService1/SaveCustomerResponse")>  _
        Function SaveCustomer(ByVal customerName As String, ByVal userID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveCustomer", ReplyAction:="http://tempuri.org/IService1/SaveCustomerResponse")>  _
        Function SaveCustomerAsync(ByVal customerName As String, ByVal userID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Every argument, including suppliercontactid and dob, is a String, so the contract
        ''' performs no type or date checking; a date of birth typed as "01/05/1990" reaches the
        ''' service exactly as typed, and whether that is the first of May or the fifth of January
        ''' is decided there.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveOperatorProfile", ReplyAction:="http://tempuri.org/IService1/SaveOperatorProfileResponse")>  _
        Function SaveOperatorProfile(ByVal suppliercontactid As String, ByVal fullname As String, ByVal address As String, ByVal dob As String, ByVal signature As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveOperatorProfile", ReplyAction:="http://tempuri.org/IService1/SaveOperatorProfileResponse")>  _
        Function SaveOperatorProfileAsync(ByVal suppliercontactid As String, ByVal fullname As String, ByVal address As String, ByVal dob As String, ByVal signature As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Mixes three string IDs with three int32 fields, so a non-numeric customerID such as
        ''' "abc" still serializes and is only rejected, if at all, by the service. The reply is a
        ''' String rather than a number.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveQuote", ReplyAction:="http://tempuri.org/IService1/SaveQuoteResponse")>  _
        Function SaveQuote(ByVal customerID As String, ByVal contactID As String, ByVal siteaddressID As String, ByVal scope As String, ByVal userid As Integer, ByVal status As Integer, ByVal machineID As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveQuote", ReplyAction:="http://tempuri.org/IService1/SaveQuoteResponse")>  _
        Function SaveQuoteAsync(ByVal customerID As String, ByVal contactID As String, ByVal siteaddressID As String, ByVal scope As String, ByVal userid As Integer, ByVal status As Integer, ByVal machineID As Integer) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' quoteID is Long (xs:long), so a value such as 3,000,000,000 fits here although it would
        ''' overflow the Integer IDs used elsewhere. quantity and price are Double, so 0.1 travels
        ''' as the nearest binary double rather than an exact decimal amount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveQuoteDetails", ReplyAction:="http://tempuri.org/IService1/SaveQuoteDetailsResponse")>  _
        Function SaveQuoteDetails(ByVal quoteID As Long, ByVal type As Integer, ByVal materialTypeID As Integer, ByVal quantity As Double, ByVal quantityUnit As Integer, ByVal price As Double, ByVal quoteType As Integer, ByVal machineID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveQuoteDetails", ReplyAction:="http://tempuri.org/IService1/SaveQuoteDetailsResponse")>  _
        Function SaveQuoteDetailsAsync(ByVal quoteID As Long, ByVal type As Integer, ByVal materialTypeID As Integer, ByVal quantity As Double, ByVal quantityUnit As Integer, ByVal price As Double, ByVal quoteType As Integer, ByVal machineID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Takes the Long quote key used by SaveQuoteDetails and returns one String; callers
        ''' holding the quote number as an Integer can pass it without a cast because widening to
        ''' Long is implicit.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PrintQuote", ReplyAction:="http://tempuri.org/IService1/PrintQuoteResponse")>  _
        Function PrintQuote(ByVal quoteID As Long) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PrintQuote", ReplyAction:="http://tempuri.org/IService1/PrintQuoteResponse")>  _
        Function PrintQuoteAsync(ByVal quoteID As Long) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' WHSIDs is a single string, so a set of IDs has to be packed into it by the caller in
        ''' whatever separator format the service splits on; the contract cannot check that format,
        ''' and jobID is also text here rather than a number.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/LogWHS", ReplyAction:="http://tempuri.org/IService1/LogWHSResponse")>  _
        Function LogWHS(ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/LogWHS", ReplyAction:="http://tempuri.org/IService1/LogWHSResponse")>  _
        Function LogWHSAsync(ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Same trailing four parameters as LogWHS, with fileURL inserted in front; because element
        ''' order follows parameter order, an argument list built for LogWHS and shifted by one
        ''' would bind each value to the wrong element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmailWHSPDF", ReplyAction:="http://tempuri.org/IService1/EmailWHSPDFResponse")>  _
        Function EmailWHSPDF(ByVal fileURL As String, ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmailWHSPDF", ReplyAction:="http://tempuri.org/IService1/EmailWHSPDFResponse")>  _
        Function EmailWHSPDFAsync(ByVal fileURL As String, ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Deletion is keyed by the same Long quoteID as PrintQuote and SaveQuoteDetails; the
        ''' String result is returned unchanged and is not checked by this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/DeleteQuote", ReplyAction:="http://tempuri.org/IService1/DeleteQuoteResponse")>  _
        Function DeleteQuote(ByVal quoteID As Long) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/DeleteQuote", ReplyAction:="http://tempuri.org/IService1/DeleteQuoteResponse")>  _
        Function DeleteQuoteAsync(ByVal quoteID As Long) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' jobID is int32 but status is free text, so any string, including Nothing, is accepted on
        ''' the client side and validation of allowed status values happens only at the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmJob", ReplyAction:="http://tempuri.org/IService1/ConfirmJobResponse")>  _
        Function ConfirmJob(ByVal jobID As Integer, ByVal status As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmJob", ReplyAction:="http://tempuri.org/IService1/ConfirmJobResponse")>  _
        Function ConfirmJobAsync(ByVal jobID As Integer, ByVal status As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Returns a Boolean from one int32; a fault raised by the service surfaces as an exception
        ''' instead of False, so callers have to handle both outcomes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CancelJob", ReplyAction:="http://tempuri.org/IService1/CancelJobResponse")>  _
        Function CancelJob(ByVal jobID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CancelJob", ReplyAction:="http://tempuri.org/IService1/CancelJobResponse")>  _
        Function CancelJobAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Has exactly the same signature as CancelJob but its own Action, and the service
        ''' dispatches on the Action header, so swapping one for the other changes which server-side
        ''' handler runs even though the arguments are identical.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_CancelJob", ReplyAction:="http://tempuri.org/IService1/AH_CancelJobResponse")>  _
        Function AH_CancelJob(ByVal jobID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_CancelJob", ReplyAction:="http://tempuri.org/IService1/AH_CancelJobResponse")>  _
        Function AH_CancelJobAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One int32 jobID in, a Boolean out; the request body contains only that single element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmBooking", ReplyAction:="http://tempuri.org/IService1/ConfirmBookingResponse")>  _
        Function ConfirmBooking(ByVal jobID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmBooking", ReplyAction:="http://tempuri.org/IService1/ConfirmBookingResponse")>  _
        Function ConfirmBookingAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Date range first, then SupplierID and SupplierContactID. The contract does not check
        ''' that DateFrom precedes DateTo, and whether either end is inclusive is decided by the
        ''' service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobHistoryForOperator", ReplyAction:="http://tempuri.org/IService1/GetJobHistoryForOperatorResponse")>  _
        Function GetJobHistoryForOperator(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobHistoryForOperator", ReplyAction:="http://tempuri.org/IService1/GetJobHistoryForOperatorResponse")>  _
        Function GetJobHistoryForOperatorAsync(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Like GetJobHistoryForOperator but without SupplierID, so the third element is
        ''' SupplierContactID; both dates carry their DateTime Kind as described for
        ''' GetDocketsByOperator.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTimesheetByOperator", ReplyAction:="http://tempuri.org/IService1/GetTimesheetByOperatorResponse")>  _
        Function GetTimesheetByOperator(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTimesheetByOperator", ReplyAction:="http://tempuri.org/IService1/GetTimesheetByOperatorResponse")>  _
        Function GetTimesheetByOperatorAsync(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The Action string must match the service's operation name character for character,
        ''' including the spelling used here. SupplierIDs is one string that has to carry a list,
        ''' and the two Boolean flags are always sent, defaulting to False when the caller has no
        ''' preference.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CreateAvailabiltyDataTable", ReplyAction:="http://tempuri.org/IService1/CreateAvailabiltyDataTableResponse")>  _
        Function CreateAvailabiltyDataTable(ByVal SupplierIDs As String, ByVal fromdate As Date, ByVal todate As Date, ByVal isShowAsset As Boolean, ByVal isShowOperator As Boolean) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CreateAvailabiltyDataTable", ReplyAction:="http://tempuri.org/IService1/CreateAvailabiltyDataTableResponse")>  _
        Function CreateAvailabiltyDataTableAsync(ByVal SupplierIDs As String, ByVal fromdate As Date, ByVal todate As Date, ByVal isShowAsset As Boolean, ByVal isShowOperator As Boolean) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes and returns a CompositeType, which crosses the wire through the data contract
        ''' serializer, so only members that type exposes to serialization survive the round trip; a
        ''' Nothing argument is sent as a nil element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDataUsingDataContract", ReplyAction:="http://tempuri.org/IService1/GetDataUsingDataContractResponse")>  _
        Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDataUsingDataContract", ReplyAction:="http://tempuri.org/IService1/GetDataUsingDataContractResponse")>  _
        Function GetDataUsingDataContractAsync(ByVal composite As CompositeType) As System.Threading.Tasks.Task(Of CompositeType)
        
        ''' <summary>
        ''' No parameters, so the request body is just the empty operation wrapper; the returned
        ''' bytes are the only data.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMaterialList", ReplyAction:="http://tempuri.org/IService1/GetMaterialListResponse")>  _
        Function GetMaterialList() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMaterialList", ReplyAction:="http://tempuri.org/IService1/GetMaterialListResponse")>  _
        Function GetMaterialListAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Another parameterless query; calling it repeatedly sends identical requests, and any
        ''' caching of the bytes is up to the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCartageTrucks", ReplyAction:="http://tempuri.org/IService1/GetCartageTrucksResponse")>  _
        Function GetCartageTrucks() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCartageTrucks", ReplyAction:="http://tempuri.org/IService1/GetCartageTrucksResponse")>  _
        Function GetCartageTrucksAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The payload is JSON text inside a SOAP string element, so characters such as &lt; and
        ''' &amp; are escaped as XML entities in transit and restored on arrival; the JSON's
        ''' structure is not described by this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitMass", ReplyAction:="http://tempuri.org/IService1/SubmitMassResponse")>  _
        Function SubmitMass(ByVal massJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitMass", ReplyAction:="http://tempuri.org/IService1/SubmitMassResponse")>  _
        Function SubmitMassAsync(ByVal massJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same pattern as SubmitMass: one JSON string in, an Integer out, with the JSON layout
        ''' known only to the caller and the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmJobEachWorker", ReplyAction:="http://tempuri.org/IService1/ConfirmJobEachWorkerResponse")>  _
        Function ConfirmJobEachWorker(ByVal confirmJobJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ConfirmJobEachWorker", ReplyAction:="http://tempuri.org/IService1/ConfirmJobEachWorkerResponse")>  _
        Function ConfirmJobEachWorkerAsync(ByVal confirmJobJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Keyed by an int32 BookingID; the element name BookingID is case-sensitive XML, so it
        ''' must stay spelled exactly as here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentTypesByBookingID", ReplyAction:="http://tempuri.org/IService1/GetEquipmentTypesByBookingIDResponse")>  _
        Function GetEquipmentTypesByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentTypesByBookingID", ReplyAction:="http://tempuri.org/IService1/GetEquipmentTypesByBookingIDResponse")>  _
        Function GetEquipmentTypesByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Two int32 filters, equipment type then supplier; the trailing "Id" in the operation name
        ''' is part of the Action and must match the service's casing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentByEquipmentTypeAndSupplierId", ReplyAction:="http://tempuri.org/IService1/GetEquipmentByEquipmentTypeAndSupplierIdResponse")>  _
        Function GetEquipmentByEquipmentTypeAndSupplierId(ByVal EquipmentTypeID As Integer, ByVal SupplierID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentByEquipmentTypeAndSupplierId", ReplyAction:="http://tempuri.org/IService1/GetEquipmentByEquipmentTypeAndSupplierIdResponse")>  _
        Function GetEquipmentByEquipmentTypeAndSupplierIdAsync(ByVal EquipmentTypeID As Integer, ByVal SupplierID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' customerContactID goes out as int32 and the request itself as a JSON string; the Integer
        ''' reply is returned as the service sends it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_SubmitJobRequest", ReplyAction:="http://tempuri.org/IService1/PO_SubmitJobRequestResponse")>  _
        Function PO_SubmitJobRequest(ByVal customerContactID As Integer, ByVal requestJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_SubmitJobRequest", ReplyAction:="http://tempuri.org/IService1/PO_SubmitJobRequestResponse")>  _
        Function PO_SubmitJobRequestAsync(ByVal customerContactID As Integer, ByVal requestJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Returns a typed Customer instead of bytes, so the serializer builds the object directly;
        ''' a nil reply element yields Nothing, which callers must test before using any member.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomer", ReplyAction:="http://tempuri.org/IService1/GetCustomerResponse")>  _
        Function GetCustomer(ByVal CustomerID As Integer) As Customer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomer", ReplyAction:="http://tempuri.org/IService1/GetCustomerResponse")>  _
        Function GetCustomerAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Customer)
        
        ''' <summary>
        ''' SupplierID is typed Object, so the serializer writes the runtime type of the argument
        ''' into the message and can only handle types it recognises; the ServiceKnownType list
        ''' below adds the listed classes and the String() and Integer() arrays, so a class outside
        ''' that list and outside the primitive types fails during serialization before the request
        ''' is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSupplier", ReplyAction:="http://tempuri.org/IService1/GetSupplierResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Customer)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(MYOBData)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Supplier)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CustomerContact)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SiteAddress)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(String())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Integer())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CompositeType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CustomerContactVerification)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(MachineAttachments())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(MachineAttachments))>  _
        Function GetSupplier(ByVal SupplierID As Object) As Supplier
        
        ''' <summary>
        ''' Shares GetSupplier's Action and declares no ServiceKnownType attributes of its own,
        ''' while its parameter is likewise typed Object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSupplier", ReplyAction:="http://tempuri.org/IService1/GetSupplierResponse")>  _
        Function GetSupplierAsync(ByVal SupplierID As Object) As System.Threading.Tasks.Task(Of Supplier)
        
        ''' <summary>
        ''' An empty SearchTerm is sent as an empty element and Nothing as a nil element, so the
        ''' service receives two distinguishable inputs for what a user may see as the same blank
        ''' search box.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSuppliersBySearch", ReplyAction:="http://tempuri.org/IService1/GetSuppliersBySearchResponse")>  _
        Function GetSuppliersBySearch(ByVal SearchTerm As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSuppliersBySearch", ReplyAction:="http://tempuri.org/IService1/GetSuppliersBySearchResponse")>  _
        Function GetSuppliersBySearchAsync(ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless list query; the reply bytes arrive in one message, so a large list is
        ''' bounded by the binding's maximum received message size.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPriceListMiscItems", ReplyAction:="http://tempuri.org/IService1/GetPriceListMiscItemsResponse")>  _
        Function GetPriceListMiscItems() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPriceListMiscItems", ReplyAction:="http://tempuri.org/IService1/GetPriceListMiscItemsResponse")>  _
        Function GetPriceListMiscItemsAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same single-string search shape as GetSuppliersBySearch, with its own Action so the
        ''' service routes it to the customer search.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomersBySearch", ReplyAction:="http://tempuri.org/IService1/GetCustomersBySearchResponse")>  _
        Function GetCustomersBySearch(ByVal SearchTerm As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomersBySearch", ReplyAction:="http://tempuri.org/IService1/GetCustomersBySearchResponse")>  _
        Function GetCustomersBySearchAsync(ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes nothing and returns bytes; the request is identical on every call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSuppliers", ReplyAction:="http://tempuri.org/IService1/GetSuppliersResponse")>  _
        Function GetSuppliers() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSuppliers", ReplyAction:="http://tempuri.org/IService1/GetSuppliersResponse")>  _
        Function GetSuppliersAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless list query returning bytes, like GetDumpSites and GetSuppliers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTolls", ReplyAction:="http://tempuri.org/IService1/GetTollsResponse")>  _
        Function GetTolls() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTolls", ReplyAction:="http://tempuri.org/IService1/GetTollsResponse")>  _
        Function GetTollsAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' No arguments; the dump sites it returns can be narrowed with GetDumpSiteMaterials, which
        ''' takes a DumpSiteID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDumpSites", ReplyAction:="http://tempuri.org/IService1/GetDumpSitesResponse")>  _
        Function GetDumpSites() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDumpSites", ReplyAction:="http://tempuri.org/IService1/GetDumpSitesResponse")>  _
        Function GetDumpSitesAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Keyed by BookingID as int32, in the same style as GetEquipmentTypesByBookingID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMaterialsByBookingID", ReplyAction:="http://tempuri.org/IService1/GetMaterialsByBookingIDResponse")>  _
        Function GetMaterialsByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMaterialsByBookingID", ReplyAction:="http://tempuri.org/IService1/GetMaterialsByBookingIDResponse")>  _
        Function GetMaterialsByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The single element is named DumpSiteID; passing 0 still sends the element with the value
        ''' 0 because Integer cannot be omitted.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDumpSiteMaterials", ReplyAction:="http://tempuri.org/IService1/GetDumpSiteMaterialsResponse")>  _
        Function GetDumpSiteMaterials(ByVal DumpSiteID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDumpSiteMaterials", ReplyAction:="http://tempuri.org/IService1/GetDumpSiteMaterialsResponse")>  _
        Function GetDumpSiteMaterialsAsync(ByVal DumpSiteID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' One int32 MachineID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMachineAttachments", ReplyAction:="http://tempuri.org/IService1/PO_GetMachineAttachmentsResponse")>  _
        Function PO_GetMachineAttachments(ByVal MachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMachineAttachments", ReplyAction:="http://tempuri.org/IService1/PO_GetMachineAttachmentsResponse")>  _
        Function PO_GetMachineAttachmentsAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Three int32 keys in the order MachineID, CustomerID, BookingID; since all three share a
        ''' type, mixing up their order at the call site compiles fine but binds the wrong values at
        ''' the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMachineAttachmentsWithCost", ReplyAction:="http://tempuri.org/IService1/GetMachineAttachmentsWithCostResponse")>  _
        Function GetMachineAttachmentsWithCost(ByVal MachineID As Integer, ByVal CustomerID As Integer, ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetMachineAttachmentsWithCost", ReplyAction:="http://tempuri.org/IService1/GetMachineAttachmentsWithCostResponse")>  _
        Function GetMachineAttachmentsWithCostAsync(ByVal MachineID As Integer, ByVal CustomerID As Integer, ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same input as PO_GetMachineAttachments but a different Action, so the service may shape
        ''' the returned bytes differently for each.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAttachmentsForWeb", ReplyAction:="http://tempuri.org/IService1/GetAttachmentsForWebResponse")>  _
        Function GetAttachmentsForWeb(ByVal MachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAttachmentsForWeb", ReplyAction:="http://tempuri.org/IService1/GetAttachmentsForWebResponse")>  _
        Function GetAttachmentsForWebAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' No input; returns bytes for the asset types list.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetTypesForWeb", ReplyAction:="http://tempuri.org/IService1/GetAssetTypesForWebResponse")>  _
        Function GetAssetTypesForWeb() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetTypesForWeb", ReplyAction:="http://tempuri.org/IService1/GetAssetTypesForWebResponse")>  _
        Function GetAssetTypesForWebAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless query under its own Action, returning bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMachines", ReplyAction:="http://tempuri.org/IService1/PO_GetMachinesResponse")>  _
        Function PO_GetMachines() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMachines", ReplyAction:="http://tempuri.org/IService1/PO_GetMachinesResponse")>  _
        Function PO_GetMachinesAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless query; compare GetCustomersBySearch, which narrows the list with a string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomers", ReplyAction:="http://tempuri.org/IService1/GetCustomersResponse")>  _
        Function GetCustomers() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomers", ReplyAction:="http://tempuri.org/IService1/GetCustomersResponse")>  _
        Function GetCustomersAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' CustomerID is int32; the reply is raw bytes rather than typed CustomerContact objects.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContacts", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactsResponse")>  _
        Function GetCustomerContacts(ByVal CustomerID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContacts", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactsResponse")>  _
        Function GetCustomerContactsAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Identical signature to GetCustomerContacts; only the Action differs, and that alone
        ''' decides which service handler answers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerContacts", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerContactsResponse")>  _
        Function PO_GetCustomerContacts(ByVal CustomerID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerContacts", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerContactsResponse")>  _
        Function PO_GetCustomerContactsAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes two int32 keys, SupplierMachineConfigID then VerifyID, and both are always sent
        ''' even when the caller has only one of them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetAssetConfiguration", ReplyAction:="http://tempuri.org/IService1/PO_GetAssetConfigurationResponse")>  _
        Function PO_GetAssetConfiguration(ByVal SupplierMachineConfigID As Integer, ByVal VerifyID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetAssetConfiguration", ReplyAction:="http://tempuri.org/IService1/PO_GetAssetConfigurationResponse")>  _
        Function PO_GetAssetConfigurationAsync(ByVal SupplierMachineConfigID As Integer, ByVal VerifyID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Mirrors PO_GetAssetConfiguration with SupplierContactID in place of the machine config
        ''' key; VerifyID is again the second element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetOperatorConfiguration", ReplyAction:="http://tempuri.org/IService1/PO_GetOperatorConfigurationResponse")>  _
        Function PO_GetOperatorConfiguration(ByVal SupplierContactID As Integer, ByVal VerifyID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetOperatorConfiguration", ReplyAction:="http://tempuri.org/IService1/PO_GetOperatorConfigurationResponse")>  _
        Function PO_GetOperatorConfigurationAsync(ByVal SupplierContactID As Integer, ByVal VerifyID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' No parameters; returns the settings as bytes, and GetSettings further down is a separate
        ''' operation with its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSystemSettings", ReplyAction:="http://tempuri.org/IService1/GetSystemSettingsResponse")>  _
        Function GetSystemSettings() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSystemSettings", ReplyAction:="http://tempuri.org/IService1/GetSystemSettingsResponse")>  _
        Function GetSystemSettingsAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Username and Password travel as ordinary string elements in the request body, and the
        ''' result is a byte array rather than a Boolean, so the outcome has to be read from those
        ''' bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateCredentials", ReplyAction:="http://tempuri.org/IService1/ValidateCredentialsResponse")>  _
        Function ValidateCredentials(ByVal Username As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateCredentials", ReplyAction:="http://tempuri.org/IService1/ValidateCredentialsResponse")>  _
        Function ValidateCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Keyed by BookingID; GetPreStartByMachineID below asks the same kind of question keyed by
        ''' machine.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartByBookingID", ReplyAction:="http://tempuri.org/IService1/GetPreStartByBookingIDResponse")>  _
        Function GetPreStartByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartByBookingID", ReplyAction:="http://tempuri.org/IService1/GetPreStartByBookingIDResponse")>  _
        Function GetPreStartByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' int32 MachineID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartByMachineID", ReplyAction:="http://tempuri.org/IService1/GetPreStartByMachineIDResponse")>  _
        Function GetPreStartByMachineID(ByVal MachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartByMachineID", ReplyAction:="http://tempuri.org/IService1/GetPreStartByMachineIDResponse")>  _
        Function GetPreStartByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Single int32 MachineID; same shape as GetPreStartByMachineID under a different Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetComplianceByMachineID", ReplyAction:="http://tempuri.org/IService1/GetAssetComplianceByMachineIDResponse")>  _
        Function GetAssetComplianceByMachineID(ByVal MachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetComplianceByMachineID", ReplyAction:="http://tempuri.org/IService1/GetAssetComplianceByMachineIDResponse")>  _
        Function GetAssetComplianceByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' ContactID comes first and the two dates after it, the reverse of
        ''' GetJobHistoryForOperator where dates lead, so argument lists cannot be copied between
        ''' them unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierPayments", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierPaymentsResponse")>  _
        Function PO_GetSupplierPayments(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierPayments", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierPaymentsResponse")>  _
        Function PO_GetSupplierPaymentsAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' One int32 BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierJobDetails", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierJobDetailsResponse")>  _
        Function PO_GetSupplierJobDetails(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierJobDetails", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierJobDetailsResponse")>  _
        Function PO_GetSupplierJobDetailsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' ContactID is the only input; PO_GetCustomerDashboard has the same signature and differs
        ''' only by Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierDashboard", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierDashboardResponse")>  _
        Function PO_GetSupplierDashboard(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierDashboard", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierDashboardResponse")>  _
        Function PO_GetSupplierDashboardAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same signature as PO_GetSupplierDashboard; the Action header alone selects the customer
        ''' variant.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerDashboard", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerDashboardResponse")>  _
        Function PO_GetCustomerDashboard(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerDashboard", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerDashboardResponse")>  _
        Function PO_GetCustomerDashboardAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Reads by an int32 SupplierContactID, whereas SaveOperatorProfile takes the same
        ''' identifier as a String, so callers have to convert between the two forms themselves.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorProfile", ReplyAction:="http://tempuri.org/IService1/GetOperatorProfileResponse")>  _
        Function GetOperatorProfile(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorProfile", ReplyAction:="http://tempuri.org/IService1/GetOperatorProfileResponse")>  _
        Function GetOperatorProfileAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Input is an int32 SupplierContactID and the reply is bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetOperatorsBySupplier", ReplyAction:="http://tempuri.org/IService1/PO_GetOperatorsBySupplierResponse")>  _
        Function PO_GetOperatorsBySupplier(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetOperatorsBySupplier", ReplyAction:="http://tempuri.org/IService1/PO_GetOperatorsBySupplierResponse")>  _
        Function PO_GetOperatorsBySupplierAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless; its results supply the MakeID that PO_GetModels needs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMakes", ReplyAction:="http://tempuri.org/IService1/PO_GetMakesResponse")>  _
        Function PO_GetMakes() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetMakes", ReplyAction:="http://tempuri.org/IService1/PO_GetMakesResponse")>  _
        Function PO_GetMakesAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' MakeID is int32; passing a value not obtained from PO_GetMakes still sends normally, and
        ''' what the service returns then is up to it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetModels", ReplyAction:="http://tempuri.org/IService1/PO_GetModelsResponse")>  _
        Function PO_GetModels(ByVal MakeID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetModels", ReplyAction:="http://tempuri.org/IService1/PO_GetModelsResponse")>  _
        Function PO_GetModelsAsync(ByVal MakeID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' JobID is int32 and the reply is bytes; PO_GetSupplierOperatorListingByJobID is its
        ''' operator counterpart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssetListingByJobID", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetListingByJobIDResponse")>  _
        Function PO_GetSupplierAssetListingByJobID(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssetListingByJobID", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetListingByJobIDResponse")>  _
        Function PO_GetSupplierAssetListingByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same input as the asset listing above under its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierOperatorListingByJobID", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierOperatorListingByJobIDResponse")>  _
        Function PO_GetSupplierOperatorListingByJobID(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierOperatorListingByJobID", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierOperatorListingByJobIDResponse")>  _
        Function PO_GetSupplierOperatorListingByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Three int32 keys in the order JobID, SupplierMachineID, SupplierContactID, all required
        ''' on the wire; the Boolean result reports only what the service returns.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateJobForAssetOperator", ReplyAction:="http://tempuri.org/IService1/PO_UpdateJobForAssetOperatorResponse")>  _
        Function PO_UpdateJobForAssetOperator(ByVal JobID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateJobForAssetOperator", ReplyAction:="http://tempuri.org/IService1/PO_UpdateJobForAssetOperatorResponse")>  _
        Function PO_UpdateJobForAssetOperatorAsync(ByVal JobID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' No arguments; returns bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPortfolioTypes", ReplyAction:="http://tempuri.org/IService1/GetPortfolioTypesResponse")>  _
        Function GetPortfolioTypes() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPortfolioTypes", ReplyAction:="http://tempuri.org/IService1/GetPortfolioTypesResponse")>  _
        Function GetPortfolioTypesAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes OperatorPortfolioID, the same key as GetOperatorComplianceItemByID, so one ID can
        ''' be used to fetch both the item and its attachments.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceAttachmentsByID", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceAttachmentsByIDResponse")>  _
        Function GetOperatorComplianceAttachmentsByID(ByVal OperatorPortfolioID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceAttachmentsByID", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceAttachmentsByIDResponse")>  _
        Function GetOperatorComplianceAttachmentsByIDAsync(ByVal OperatorPortfolioID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Single int32 OperatorPortfolioID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceItemByID", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceItemByIDResponse")>  _
        Function GetOperatorComplianceItemByID(ByVal OperatorPortfolioID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceItemByID", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceItemByIDResponse")>  _
        Function GetOperatorComplianceItemByIDAsync(ByVal OperatorPortfolioID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Keyed by SupplierContactID rather than a portfolio ID, returning bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceItems", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceItemsResponse")>  _
        Function GetOperatorComplianceItems(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceItems", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceItemsResponse")>  _
        Function GetOperatorComplianceItemsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes SupplierContactID, not a machine key, even though it concerns assets; compare
        ''' GetAssetComplianceByMachineID, which is keyed by MachineID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetComplianceItems", ReplyAction:="http://tempuri.org/IService1/GetAssetComplianceItemsResponse")>  _
        Function GetAssetComplianceItems(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetComplianceItems", ReplyAction:="http://tempuri.org/IService1/GetAssetComplianceItemsResponse")>  _
        Function GetAssetComplianceItemsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Unlike most ranged queries here, DateFrom and DateTo are Strings, so no DateTime Kind or
        ''' offset is attached and the text format is whatever the caller writes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTransportByContactID", ReplyAction:="http://tempuri.org/IService1/GetTransportByContactIDResponse")>  _
        Function GetTransportByContactID(ByVal SupplierContactID As Integer, ByVal DateFrom As String, ByVal DateTo As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTransportByContactID", ReplyAction:="http://tempuri.org/IService1/GetTransportByContactIDResponse")>  _
        Function GetTransportByContactIDAsync(ByVal SupplierContactID As Integer, ByVal DateFrom As String, ByVal DateTo As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The lone parameter is named ID, so the wire element is simply ID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTransportInfoByID", ReplyAction:="http://tempuri.org/IService1/GetTransportInfoByIDResponse")>  _
        Function GetTransportInfoByID(ByVal ID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetTransportInfoByID", ReplyAction:="http://tempuri.org/IService1/GetTransportInfoByIDResponse")>  _
        Function GetTransportInfoByIDAsync(ByVal ID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' TransportID is a String here although other transport lookups use int32 IDs; the JSON
        ''' payload follows it as the second element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitTransport", ReplyAction:="http://tempuri.org/IService1/SubmitTransportResponse")>  _
        Function SubmitTransport(ByVal TransportID As String, ByVal TransportJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitTransport", ReplyAction:="http://tempuri.org/IService1/SubmitTransportResponse")>  _
        Function SubmitTransportAsync(ByVal TransportID As String, ByVal TransportJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Returns a plain int32 count instead of bytes, so the value arrives ready to use with no
        ''' decoding.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceExpiryCount", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceExpiryCountResponse")>  _
        Function GetOperatorComplianceExpiryCount(ByVal SupplierContactID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorComplianceExpiryCount", ReplyAction:="http://tempuri.org/IService1/GetOperatorComplianceExpiryCountResponse")>  _
        Function GetOperatorComplianceExpiryCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' One int32 BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobPaymentInformation", ReplyAction:="http://tempuri.org/IService1/GetJobPaymentInformationResponse")>  _
        Function GetJobPaymentInformation(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobPaymentInformation", ReplyAction:="http://tempuri.org/IService1/GetJobPaymentInformationResponse")>  _
        Function GetJobPaymentInformationAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The _v2 suffix is part of both the method name and the Action, so it is a distinct
        ''' operation from GetJobByBookingID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobByBookingID_v2", ReplyAction:="http://tempuri.org/IService1/GetJobByBookingID_v2Response")>  _
        Function GetJobByBookingID_v2(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobByBookingID_v2", ReplyAction:="http://tempuri.org/IService1/GetJobByBookingID_v2Response")>  _
        Function GetJobByBookingID_v2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Named by JobID but its parameter is BookingID, and that element name is what the service
        ''' binds.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobByID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobByIDResponse")>  _
        Function PO_GetJobByID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobByID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobByIDResponse")>  _
        Function PO_GetJobByIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Distinct from both GetJobByBookingID_v2 and PO_GetJobByID through its Action; the input
        ''' is again a single BookingID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobByBookingID_v2", ReplyAction:="http://tempuri.org/IService1/PO_GetJobByBookingID_v2Response")>  _
        Function PO_GetJobByBookingID_v2(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobByBookingID_v2", ReplyAction:="http://tempuri.org/IService1/PO_GetJobByBookingID_v2Response")>  _
        Function PO_GetJobByBookingID_v2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Returns a typed CustomerContactVerification object; a nil reply becomes Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerContactByID", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerContactByIDResponse")>  _
        Function PO_GetCustomerContactByID(ByVal CustomerContactID As Integer) As CustomerContactVerification
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetCustomerContactByID", ReplyAction:="http://tempuri.org/IService1/PO_GetCustomerContactByIDResponse")>  _
        Function PO_GetCustomerContactByIDAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of CustomerContactVerification)
        
        ''' <summary>
        ''' int32 CustomerContactID in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/VerifyContactByID", ReplyAction:="http://tempuri.org/IService1/VerifyContactByIDResponse")>  _
        Function VerifyContactByID(ByVal CustomerContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/VerifyContactByID", ReplyAction:="http://tempuri.org/IService1/VerifyContactByIDResponse")>  _
        Function VerifyContactByIDAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Another BookingID lookup returning bytes, routed by its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobByBookingID", ReplyAction:="http://tempuri.org/IService1/AH_GetJobByBookingIDResponse")>  _
        Function AH_GetJobByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobByBookingID", ReplyAction:="http://tempuri.org/IService1/AH_GetJobByBookingIDResponse")>  _
        Function AH_GetJobByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Two DateTime bounds followed by three strings; Mode, Status and Groups are free text, so
        ''' list values have to be packed into single strings by the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobDataForCalendar", ReplyAction:="http://tempuri.org/IService1/AH_GetJobDataForCalendarResponse")>  _
        Function AH_GetJobDataForCalendar(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal Status As String, ByVal Groups As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobDataForCalendar", ReplyAction:="http://tempuri.org/IService1/AH_GetJobDataForCalendarResponse")>  _
        Function AH_GetJobDataForCalendarAsync(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal Status As String, ByVal Groups As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes the whole form submission as one String and returns a String; no structure is
        ''' imposed by the contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/APP_CreateDocketFromFormData", ReplyAction:="http://tempuri.org/IService1/APP_CreateDocketFromFormDataResponse")>  _
        Function APP_CreateDocketFromFormData(ByVal FormData As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/APP_CreateDocketFromFormData", ReplyAction:="http://tempuri.org/IService1/APP_CreateDocketFromFormDataResponse")>  _
        Function APP_CreateDocketFromFormDataAsync(ByVal FormData As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Takes no arguments and returns a single String rather than bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/FORMS_GetJotFormIDs", ReplyAction:="http://tempuri.org/IService1/FORMS_GetJotFormIDsResponse")>  _
        Function FORMS_GetJotFormIDs() As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/FORMS_GetJotFormIDs", ReplyAction:="http://tempuri.org/IService1/FORMS_GetJotFormIDsResponse")>  _
        Function FORMS_GetJotFormIDsAsync() As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Parameterless query returning bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ST_GetListOfAllocateUsers", ReplyAction:="http://tempuri.org/IService1/ST_GetListOfAllocateUsersResponse")>  _
        Function ST_GetListOfAllocateUsers() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ST_GetListOfAllocateUsers", ReplyAction:="http://tempuri.org/IService1/ST_GetListOfAllocateUsersResponse")>  _
        Function ST_GetListOfAllocateUsersAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The unsuffixed lookup by BookingID; the _v2 operations above are separate.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobByBookingID", ReplyAction:="http://tempuri.org/IService1/GetJobByBookingIDResponse")>  _
        Function GetJobByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobByBookingID", ReplyAction:="http://tempuri.org/IService1/GetJobByBookingIDResponse")>  _
        Function GetJobByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Takes one int32 and returns a String.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetData", ReplyAction:="http://tempuri.org/IService1/GetDataResponse")>  _
        Function GetData(ByVal value As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetData", ReplyAction:="http://tempuri.org/IService1/GetDataResponse")>  _
        Function GetDataAsync(ByVal value As Integer) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' A single DateTime; its Kind affects which instant the service receives, as noted for
        ''' GetDocketsByOperator.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobsByDate", ReplyAction:="http://tempuri.org/IService1/GetJobsByDateResponse")>  _
        Function GetJobsByDate(ByVal JobDate As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobsByDate", ReplyAction:="http://tempuri.org/IService1/GetJobsByDateResponse")>  _
        Function GetJobsByDateAsync(ByVal JobDate As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Two DateTime bounds under its own Action; AH_GetJobsByDate below has the identical
        ''' signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobsByDateWeb", ReplyAction:="http://tempuri.org/IService1/GetJobsByDateWebResponse")>  _
        Function GetJobsByDateWeb(ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJobsByDateWeb", ReplyAction:="http://tempuri.org/IService1/GetJobsByDateWebResponse")>  _
        Function GetJobsByDateWebAsync(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same parameters as GetJobsByDateWeb; only the Action differs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobsByDate", ReplyAction:="http://tempuri.org/IService1/AH_GetJobsByDateResponse")>  _
        Function AH_GetJobsByDate(ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetJobsByDate", ReplyAction:="http://tempuri.org/IService1/AH_GetJobsByDateResponse")>  _
        Function AH_GetJobsByDateAsync(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' BookingID then SupplierID, both int32.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSupplierOperatorsMode2", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSupplierOperatorsMode2Response")>  _
        Function AH_GetAvailableSupplierOperatorsMode2(ByVal BookingID As Integer, ByVal SupplierID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSupplierOperatorsMode2", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSupplierOperatorsMode2Response")>  _
        Function AH_GetAvailableSupplierOperatorsMode2Async(ByVal BookingID As Integer, ByVal SupplierID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Type is a bare int32, so any number, including negative ones, serializes; which values
        ''' mean something is known only to the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetCrewListing", ReplyAction:="http://tempuri.org/IService1/AH_GetCrewListingResponse")>  _
        Function AH_GetCrewListing(ByVal BookingID As Integer, ByVal Type As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetCrewListing", ReplyAction:="http://tempuri.org/IService1/AH_GetCrewListingResponse")>  _
        Function AH_GetCrewListingAsync(ByVal BookingID As Integer, ByVal Type As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' BookingID, Type, SupplierContactID in that order, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_AllocateOtherWorker", ReplyAction:="http://tempuri.org/IService1/AH_AllocateOtherWorkerResponse")>  _
        Function AH_AllocateOtherWorker(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_AllocateOtherWorker", ReplyAction:="http://tempuri.org/IService1/AH_AllocateOtherWorkerResponse")>  _
        Function AH_AllocateOtherWorkerAsync(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Identical signature to AH_AllocateOtherWorker; the Action decides which of the two runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_AllocateCrew", ReplyAction:="http://tempuri.org/IService1/AH_AllocateCrewResponse")>  _
        Function AH_AllocateCrew(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_AllocateCrew", ReplyAction:="http://tempuri.org/IService1/AH_AllocateCrewResponse")>  _
        Function AH_AllocateCrewAsync(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSupplierAssetsMode2", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSupplierAssetsMode2Response")>  _
        Function AH_GetAvailableSupplierAssetsMode2(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSupplierAssetsMode2", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSupplierAssetsMode2Response")>  _
        Function AH_GetAvailableSupplierAssetsMode2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same input shape as AH_GetAvailableSupplierAssetsMode2, under a different Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSuppliersMode1", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSuppliersMode1Response")>  _
        Function AH_GetAvailableSuppliersMode1(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_GetAvailableSuppliersMode1", ReplyAction:="http://tempuri.org/IService1/AH_GetAvailableSuppliersMode1Response")>  _
        Function AH_GetAvailableSuppliersMode1Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The first element is named BookingiD with that exact casing, and since XML element names
        ''' are case-sensitive it must stay so; the dates are Strings, not DateTime.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_ExtendJob", ReplyAction:="http://tempuri.org/IService1/AH_ExtendJobResponse")>  _
        Function AH_ExtendJob(ByVal BookingiD As Integer, ByVal DateFrom As String, ByVal DateTo As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_ExtendJob", ReplyAction:="http://tempuri.org/IService1/AH_ExtendJobResponse")>  _
        Function AH_ExtendJobAsync(ByVal BookingiD As Integer, ByVal DateFrom As String, ByVal DateTo As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One int32 in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_SendJobDetails", ReplyAction:="http://tempuri.org/IService1/AH_SendJobDetailsResponse")>  _
        Function AH_SendJobDetails(ByVal BookingID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_SendJobDetails", ReplyAction:="http://tempuri.org/IService1/AH_SendJobDetailsResponse")>  _
        Function AH_SendJobDetailsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Uses the same BookingiD element name as AH_ExtendJob, followed by SupplierContactID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateBookingMode1", ReplyAction:="http://tempuri.org/IService1/AH_UpdateBookingMode1Response")>  _
        Function AH_UpdateBookingMode1(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateBookingMode1", ReplyAction:="http://tempuri.org/IService1/AH_UpdateBookingMode1Response")>  _
        Function AH_UpdateBookingMode1Async(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Adds SupplierMachineID as a third element after the two parameters of
        ''' AH_UpdateBookingMode1.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateBookingMode2", ReplyAction:="http://tempuri.org/IService1/AH_UpdateBookingMode2Response")>  _
        Function AH_UpdateBookingMode2(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer, ByVal SupplierMachineID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateBookingMode2", ReplyAction:="http://tempuri.org/IService1/AH_UpdateBookingMode2Response")>  _
        Function AH_UpdateBookingMode2Async(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer, ByVal SupplierMachineID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' ContactID first, then the DateTime range.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobsByContactIDAndDate", ReplyAction:="http://tempuri.org/IService1/PO_GetJobsByContactIDAndDateResponse")>  _
        Function PO_GetJobsByContactIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobsByContactIDAndDate", ReplyAction:="http://tempuri.org/IService1/PO_GetJobsByContactIDAndDateResponse")>  _
        Function PO_GetJobsByContactIDAndDateAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' One int32 SupplierMachineID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierMachine", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierMachineResponse")>  _
        Function PO_GetSupplierMachine(ByVal SupplierMachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierMachine", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierMachineResponse")>  _
        Function PO_GetSupplierMachineAsync(ByVal SupplierMachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Login by Email and Password strings, with the outcome returned as bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_LoginContact", ReplyAction:="http://tempuri.org/IService1/CLI_LoginContactResponse")>  _
        Function CLI_LoginContact(ByVal Email As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_LoginContact", ReplyAction:="http://tempuri.org/IService1/CLI_LoginContactResponse")>  _
        Function CLI_LoginContactAsync(ByVal Email As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' All four arguments are Strings, including the date bounds and the two IDs, so nothing
        ''' here checks that the dates parse or that the IDs are numeric.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_GetJobs", ReplyAction:="http://tempuri.org/IService1/CLI_GetJobsResponse")>  _
        Function CLI_GetJobs(ByVal DateFrom As String, ByVal DateTo As String, ByVal CustomerID As String, ByVal ContactID As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_GetJobs", ReplyAction:="http://tempuri.org/IService1/CLI_GetJobsResponse")>  _
        Function CLI_GetJobsAsync(ByVal DateFrom As String, ByVal DateTo As String, ByVal CustomerID As String, ByVal ContactID As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless; returns bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_GetAvailability", ReplyAction:="http://tempuri.org/IService1/CLI_GetAvailabilityResponse")>  _
        Function CLI_GetAvailability() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CLI_GetAvailability", ReplyAction:="http://tempuri.org/IService1/CLI_GetAvailabilityResponse")>  _
        Function CLI_GetAvailabilityAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' ContactID is the only input; the pending variant below takes the same argument.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssets", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetsResponse")>  _
        Function PO_GetSupplierAssets(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssets", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetsResponse")>  _
        Function PO_GetSupplierAssetsAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same signature as PO_GetSupplierAssets under a separate Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssetsPending", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetsPendingResponse")>  _
        Function PO_GetSupplierAssetsPending(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierAssetsPending", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierAssetsPendingResponse")>  _
        Function PO_GetSupplierAssetsPendingAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same single ContactID input as the pending-assets query.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierOperatorsPending", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierOperatorsPendingResponse")>  _
        Function PO_GetSupplierOperatorsPending(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSupplierOperatorsPending", ReplyAction:="http://tempuri.org/IService1/PO_GetSupplierOperatorsPendingResponse")>  _
        Function PO_GetSupplierOperatorsPendingAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same shape as PO_GetJobsByContactIDAndDate, ContactID then DateTime range, with its own
        ''' Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobsBySupplier", ReplyAction:="http://tempuri.org/IService1/PO_GetJobsBySupplierResponse")>  _
        Function PO_GetJobsBySupplier(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobsBySupplier", ReplyAction:="http://tempuri.org/IService1/PO_GetJobsBySupplierResponse")>  _
        Function PO_GetJobsBySupplierAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' UserID is sent as int32 before the SearchTerm string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetQuoteSearch", ReplyAction:="http://tempuri.org/IService1/GetQuoteSearchResponse")>  _
        Function GetQuoteSearch(ByVal UserID As Integer, ByVal SearchTerm As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetQuoteSearch", ReplyAction:="http://tempuri.org/IService1/GetQuoteSearchResponse")>  _
        Function GetQuoteSearchAsync(ByVal UserID As Integer, ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJSASteps", ReplyAction:="http://tempuri.org/IService1/GetJSAStepsResponse")>  _
        Function GetJSASteps(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJSASteps", ReplyAction:="http://tempuri.org/IService1/GetJSAStepsResponse")>  _
        Function GetJSAStepsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' DatasetType is free text; an unknown value still serializes and its handling rests with
        ''' the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJotFormData", ReplyAction:="http://tempuri.org/IService1/GetJotFormDataResponse")>  _
        Function GetJotFormData(ByVal DatasetType As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetJotFormData", ReplyAction:="http://tempuri.org/IService1/GetJotFormDataResponse")>  _
        Function GetJotFormDataAsync(ByVal DatasetType As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Returns a Boolean for a single int32 SupplierContactID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckOperatorLicence", ReplyAction:="http://tempuri.org/IService1/CheckOperatorLicenceResponse")>  _
        Function CheckOperatorLicence(ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckOperatorLicence", ReplyAction:="http://tempuri.org/IService1/CheckOperatorLicenceResponse")>  _
        Function CheckOperatorLicenceAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Pairs with GetOperatorNotificationCount below, which takes the same SupplierContactID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorNotifications", ReplyAction:="http://tempuri.org/IService1/GetOperatorNotificationsResponse")>  _
        Function GetOperatorNotifications(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorNotifications", ReplyAction:="http://tempuri.org/IService1/GetOperatorNotificationsResponse")>  _
        Function GetOperatorNotificationsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Returns an int32 count directly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorNotificationCount", ReplyAction:="http://tempuri.org/IService1/GetOperatorNotificationCountResponse")>  _
        Function GetOperatorNotificationCount(ByVal SupplierContactID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetOperatorNotificationCount", ReplyAction:="http://tempuri.org/IService1/GetOperatorNotificationCountResponse")>  _
        Function GetOperatorNotificationCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Rating is any int32, so a value such as 11 or -1 is sent as is; the contract sets no
        ''' range, and Feedback may be Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RateOperator", ReplyAction:="http://tempuri.org/IService1/PO_RateOperatorResponse")>  _
        Function PO_RateOperator(ByVal BookingID As Integer, ByVal Rating As Integer, ByVal Feedback As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RateOperator", ReplyAction:="http://tempuri.org/IService1/PO_RateOperatorResponse")>  _
        Function PO_RateOperatorAsync(ByVal BookingID As Integer, ByVal Rating As Integer, ByVal Feedback As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One int32 verify ID in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemovePendingAsset", ReplyAction:="http://tempuri.org/IService1/PO_RemovePendingAssetResponse")>  _
        Function PO_RemovePendingAsset(ByVal SupplierMachineConfigVerifyID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemovePendingAsset", ReplyAction:="http://tempuri.org/IService1/PO_RemovePendingAssetResponse")>  _
        Function PO_RemovePendingAssetAsync(ByVal SupplierMachineConfigVerifyID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Operator counterpart of PO_RemovePendingAsset, keyed by SupplierOperatorConfigVerifyID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemovePendingOperator", ReplyAction:="http://tempuri.org/IService1/PO_RemovePendingOperatorResponse")>  _
        Function PO_RemovePendingOperator(ByVal SupplierOperatorConfigVerifyID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemovePendingOperator", ReplyAction:="http://tempuri.org/IService1/PO_RemovePendingOperatorResponse")>  _
        Function PO_RemovePendingOperatorAsync(ByVal SupplierOperatorConfigVerifyID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' UserID, Password, Type in that order; Type is a bare int32 whose meaning lies with the
        ''' service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ChangePassword", ReplyAction:="http://tempuri.org/IService1/PO_ChangePasswordResponse")>  _
        Function PO_ChangePassword(ByVal UserID As Integer, ByVal Password As String, ByVal Type As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ChangePassword", ReplyAction:="http://tempuri.org/IService1/PO_ChangePasswordResponse")>  _
        Function PO_ChangePasswordAsync(ByVal UserID As Integer, ByVal Password As String, ByVal Type As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Keyed by SupplierContactID, the same key used by the two notification queries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ResetOperatorNotificationCount", ReplyAction:="http://tempuri.org/IService1/ResetOperatorNotificationCountResponse")>  _
        Function ResetOperatorNotificationCount(ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ResetOperatorNotificationCount", ReplyAction:="http://tempuri.org/IService1/ResetOperatorNotificationCountResponse")>  _
        Function ResetOperatorNotificationCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' BookingSMSID is the single int32 element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ArchiveOperatorNotification", ReplyAction:="http://tempuri.org/IService1/ArchiveOperatorNotificationResponse")>  _
        Function ArchiveOperatorNotification(ByVal BookingSMSID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ArchiveOperatorNotification", ReplyAction:="http://tempuri.org/IService1/ArchiveOperatorNotificationResponse")>  _
        Function ArchiveOperatorNotificationAsync(ByVal BookingSMSID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' SupplierMachineID and UserID as int32, then the configuration as JSON text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateSupplierAsset", ReplyAction:="http://tempuri.org/IService1/PO_UpdateSupplierAssetResponse")>  _
        Function PO_UpdateSupplierAsset(ByVal SupplierMachineID As Integer, ByVal UserID As Integer, ByVal MachineConfigJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateSupplierAsset", ReplyAction:="http://tempuri.org/IService1/PO_UpdateSupplierAssetResponse")>  _
        Function PO_UpdateSupplierAssetAsync(ByVal SupplierMachineID As Integer, ByVal UserID As Integer, ByVal MachineConfigJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Operator counterpart of PO_UpdateSupplierAsset, taking SupplierContactID first.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateSupplierOperator", ReplyAction:="http://tempuri.org/IService1/PO_UpdateSupplierOperatorResponse")>  _
        Function PO_UpdateSupplierOperator(ByVal SupplierContactID As Integer, ByVal UserID As Integer, ByVal OperatorConfigJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateSupplierOperator", ReplyAction:="http://tempuri.org/IService1/PO_UpdateSupplierOperatorResponse")>  _
        Function PO_UpdateSupplierOperatorAsync(ByVal SupplierContactID As Integer, ByVal UserID As Integer, ByVal OperatorConfigJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One int32 DocketID in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmergencyResend", ReplyAction:="http://tempuri.org/IService1/EmergencyResendResponse")>  _
        Function EmergencyResend(ByVal DocketID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/EmergencyResend", ReplyAction:="http://tempuri.org/IService1/EmergencyResendResponse")>  _
        Function EmergencyResendAsync(ByVal DocketID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' BookingID is Long here although it is Integer in most other operations; an Integer
        ''' argument widens implicitly, so existing callers still compile.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWHSPDF", ReplyAction:="http://tempuri.org/IService1/GetWHSPDFResponse")>  _
        Function GetWHSPDF(ByVal WHSIDs As String, ByVal BookingID As Long) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWHSPDF", ReplyAction:="http://tempuri.org/IService1/GetWHSPDFResponse")>  _
        Function GetWHSPDFAsync(ByVal WHSIDs As String, ByVal BookingID As Long) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Returns the document as a byte array; unlike the String reply of GetWHSPDF, no text
        ''' decoding is involved.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDocketPDF", ReplyAction:="http://tempuri.org/IService1/GetDocketPDFResponse")>  _
        Function GetDocketPDF(ByVal DocketID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDocketPDF", ReplyAction:="http://tempuri.org/IService1/GetDocketPDFResponse")>  _
        Function GetDocketPDFAsync(ByVal DocketID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' String in, String out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateClientID", ReplyAction:="http://tempuri.org/IService1/ValidateClientIDResponse")>  _
        Function ValidateClientID(ByVal ClientID As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateClientID", ReplyAction:="http://tempuri.org/IService1/ValidateClientIDResponse")>  _
        Function ValidateClientIDAsync(ByVal ClientID As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' The image travels as one String, so a large picture can exceed the binding's message
        ''' size or reader quota limits and fail before the service sees it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStartImage", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartImageResponse")>  _
        Function SubmitPreStartImage(ByVal JobID As Integer, ByVal PicString As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStartImage", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartImageResponse")>  _
        Function SubmitPreStartImageAsync(ByVal JobID As Integer, ByVal PicString As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Same JobID-plus-string-image shape as SubmitPreStartImage, with the same message size
        ''' limits.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveSitePhoto", ReplyAction:="http://tempuri.org/IService1/SaveSitePhotoResponse")>  _
        Function SaveSitePhoto(ByVal JobID As Integer, ByVal Photo As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SaveSitePhoto", ReplyAction:="http://tempuri.org/IService1/SaveSitePhotoResponse")>  _
        Function SaveSitePhotoAsync(ByVal JobID As Integer, ByVal Photo As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Both IDs are Strings, and the Integer reply is returned as the service sends it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/DuplicatJob", ReplyAction:="http://tempuri.org/IService1/DuplicatJobResponse")>  _
        Function DuplicatJob(ByVal JobID As String, ByVal CustomerID As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/DuplicatJob", ReplyAction:="http://tempuri.org/IService1/DuplicatJobResponse")>  _
        Function DuplicatJobAsync(ByVal JobID As String, ByVal CustomerID As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' JobID and SupplierContactID as int32, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckDocketSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckDocketSubmittedResponse")>  _
        Function CheckDocketSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckDocketSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckDocketSubmittedResponse")>  _
        Function CheckDocketSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' SearchDate is a DateTime and Mode a bare int32.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAvailableAssetsBySupplier", ReplyAction:="http://tempuri.org/IService1/GetAvailableAssetsBySupplierResponse")>  _
        Function GetAvailableAssetsBySupplier(ByVal SupplierID As Integer, ByVal SearchDate As Date, ByVal Mode As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAvailableAssetsBySupplier", ReplyAction:="http://tempuri.org/IService1/GetAvailableAssetsBySupplierResponse")>  _
        Function GetAvailableAssetsBySupplierAsync(ByVal SupplierID As Integer, ByVal SearchDate As Date, ByVal Mode As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWebDocketByBookingID", ReplyAction:="http://tempuri.org/IService1/GetWebDocketByBookingIDResponse")>  _
        Function GetWebDocketByBookingID(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWebDocketByBookingID", ReplyAction:="http://tempuri.org/IService1/GetWebDocketByBookingIDResponse")>  _
        Function GetWebDocketByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Two int32 keys, sourceTypeID then sourceID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetFilesForItem", ReplyAction:="http://tempuri.org/IService1/GetFilesForItemResponse")>  _
        Function GetFilesForItem(ByVal sourceTypeID As Integer, ByVal sourceID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetFilesForItem", ReplyAction:="http://tempuri.org/IService1/GetFilesForItemResponse")>  _
        Function GetFilesForItemAsync(ByVal sourceTypeID As Integer, ByVal sourceID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' JobID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContactByJobID", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactByJobIDResponse")>  _
        Function GetCustomerContactByJobID(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContactByJobID", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactByJobIDResponse")>  _
        Function GetCustomerContactByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' UserID is the only input.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetContacts", ReplyAction:="http://tempuri.org/IService1/PO_GetContactsResponse")>  _
        Function PO_GetContacts(ByVal UserID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetContacts", ReplyAction:="http://tempuri.org/IService1/PO_GetContactsResponse")>  _
        Function PO_GetContactsAsync(ByVal UserID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The element name is DocektID, spelled as here, and the service binds by that exact name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWebDocket", ReplyAction:="http://tempuri.org/IService1/GetWebDocketResponse")>  _
        Function GetWebDocket(ByVal DocektID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWebDocket", ReplyAction:="http://tempuri.org/IService1/GetWebDocketResponse")>  _
        Function GetWebDocketAsync(ByVal DocektID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Two int32 keys, then three strings ending with the image data, which is bounded by the
        ''' same message size limits as the other image uploads.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitDBYD", ReplyAction:="http://tempuri.org/IService1/SubmitDBYDResponse")>  _
        Function SubmitDBYD(ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal ImageData As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitDBYD", ReplyAction:="http://tempuri.org/IService1/SubmitDBYDResponse")>  _
        Function SubmitDBYDAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal ImageData As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Seventeen String parameters in a fixed order; the first fifteen match SubmitJob's list
        ''' and two more follow, so positional calls copied from SubmitJob must append those last
        ''' two.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestDocketSignature", ReplyAction:="http://tempuri.org/IService1/RequestDocketSignatureResponse")>  _
        Function RequestDocketSignature(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String, ByVal Mobilenumber As String, ByVal Emailaddress As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestDocketSignature", ReplyAction:="http://tempuri.org/IService1/RequestDocketSignatureResponse")>  _
        Function RequestDocketSignatureAsync(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String, ByVal Mobilenumber As String, ByVal Emailaddress As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' One JSON string in, an Integer out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitLinkedJob", ReplyAction:="http://tempuri.org/IService1/SubmitLinkedJobResponse")>  _
        Function SubmitLinkedJob(ByVal craneJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitLinkedJob", ReplyAction:="http://tempuri.org/IService1/SubmitLinkedJobResponse")>  _
        Function SubmitLinkedJobAsync(ByVal craneJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same parameter name and type as SubmitLinkedJob; the Action alone distinguishes them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitCraneJob", ReplyAction:="http://tempuri.org/IService1/SubmitCraneJobResponse")>  _
        Function SubmitCraneJob(ByVal craneJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitCraneJob", ReplyAction:="http://tempuri.org/IService1/SubmitCraneJobResponse")>  _
        Function SubmitCraneJobAsync(ByVal craneJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Fifteen String parameters, so numeric and time values are sent as text and checked only
        ''' by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJob", ReplyAction:="http://tempuri.org/IService1/SubmitJobResponse")>  _
        Function SubmitJob(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJob", ReplyAction:="http://tempuri.org/IService1/SubmitJobResponse")>  _
        Function SubmitJobAsync(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Parameterless; distinct from GetSystemSettings by Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSettings", ReplyAction:="http://tempuri.org/IService1/GetSettingsResponse")>  _
        Function GetSettings() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSettings", ReplyAction:="http://tempuri.org/IService1/GetSettingsResponse")>  _
        Function GetSettingsAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' CustomerContactID as int32, then five strings with Password last.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/UpdateCustomerContact", ReplyAction:="http://tempuri.org/IService1/UpdateCustomerContactResponse")>  _
        Function UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/UpdateCustomerContact", ReplyAction:="http://tempuri.org/IService1/UpdateCustomerContactResponse")>  _
        Function UpdateCustomerContactAsync(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Identical signature to UpdateCustomerContact; the Action picks the handler.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateCustomerContact", ReplyAction:="http://tempuri.org/IService1/PO_UpdateCustomerContactResponse")>  _
        Function PO_UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_UpdateCustomerContact", ReplyAction:="http://tempuri.org/IService1/PO_UpdateCustomerContactResponse")>  _
        Function PO_UpdateCustomerContactAsync(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' ContactID plus a JSON string describing the site, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddCustomerSite", ReplyAction:="http://tempuri.org/IService1/PO_AddCustomerSiteResponse")>  _
        Function PO_AddCustomerSite(ByVal ContactID As Integer, ByVal SiteJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddCustomerSite", ReplyAction:="http://tempuri.org/IService1/PO_AddCustomerSiteResponse")>  _
        Function PO_AddCustomerSiteAsync(ByVal ContactID As Integer, ByVal SiteJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' UserID first, then JobJSON; AH_EditJob and AH_UpdateJob below share this exact
        ''' signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_CreateJob", ReplyAction:="http://tempuri.org/IService1/AH_CreateJobResponse")>  _
        Function AH_CreateJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_CreateJob", ReplyAction:="http://tempuri.org/IService1/AH_CreateJobResponse")>  _
        Function AH_CreateJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same signature as AH_CreateJob, routed separately by Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_EditJob", ReplyAction:="http://tempuri.org/IService1/AH_EditJobResponse")>  _
        Function AH_EditJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_EditJob", ReplyAction:="http://tempuri.org/IService1/AH_EditJobResponse")>  _
        Function AH_EditJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Third operation with the UserID-plus-JobJSON signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateJob", ReplyAction:="http://tempuri.org/IService1/AH_UpdateJobResponse")>  _
        Function AH_UpdateJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/AH_UpdateJob", ReplyAction:="http://tempuri.org/IService1/AH_UpdateJobResponse")>  _
        Function AH_UpdateJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same fields as UpdateCustomerContact minus Password, keyed by ContactID, and returns a
        ''' Boolean rather than an Integer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddCustomerContact", ReplyAction:="http://tempuri.org/IService1/PO_AddCustomerContactResponse")>  _
        Function PO_AddCustomerContact(ByVal ContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddCustomerContact", ReplyAction:="http://tempuri.org/IService1/PO_AddCustomerContactResponse")>  _
        Function PO_AddCustomerContactAsync(ByVal ContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Returns a typed CustomerContact; a nil reply becomes Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContact", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactResponse")>  _
        Function GetCustomerContact(ByVal CustomerContactID As Integer) As CustomerContact
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerContact", ReplyAction:="http://tempuri.org/IService1/GetCustomerContactResponse")>  _
        Function GetCustomerContactAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of CustomerContact)
        
        ''' <summary>
        ''' CustomerID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerNotes", ReplyAction:="http://tempuri.org/IService1/GetCustomerNotesResponse")>  _
        Function GetCustomerNotes(ByVal CustomerID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetCustomerNotes", ReplyAction:="http://tempuri.org/IService1/GetCustomerNotesResponse")>  _
        Function GetCustomerNotesAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' SupplierContactID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentListing", ReplyAction:="http://tempuri.org/IService1/GetEquipmentListingResponse")>  _
        Function GetEquipmentListing(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetEquipmentListing", ReplyAction:="http://tempuri.org/IService1/GetEquipmentListingResponse")>  _
        Function GetEquipmentListingAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same input as GetEquipmentListing under a separate Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetServiceSchedule", ReplyAction:="http://tempuri.org/IService1/GetServiceScheduleResponse")>  _
        Function GetServiceSchedule(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetServiceSchedule", ReplyAction:="http://tempuri.org/IService1/GetServiceScheduleResponse")>  _
        Function GetServiceScheduleAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' JobID in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/StartService", ReplyAction:="http://tempuri.org/IService1/StartServiceResponse")>  _
        Function StartService(ByVal JobID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/StartService", ReplyAction:="http://tempuri.org/IService1/StartServiceResponse")>  _
        Function StartServiceAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' The whole completion record is one JSON string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CompleteService", ReplyAction:="http://tempuri.org/IService1/CompleteServiceResponse")>  _
        Function CompleteService(ByVal ServiceJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CompleteService", ReplyAction:="http://tempuri.org/IService1/CompleteServiceResponse")>  _
        Function CompleteServiceAsync(ByVal ServiceJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' One JSON string in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestMaintenance", ReplyAction:="http://tempuri.org/IService1/RequestMaintenanceResponse")>  _
        Function RequestMaintenance(ByVal RequestJSON As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestMaintenance", ReplyAction:="http://tempuri.org/IService1/RequestMaintenanceResponse")>  _
        Function RequestMaintenanceAsync(ByVal RequestJSON As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' JobID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetServiceScheduleInstructions", ReplyAction:="http://tempuri.org/IService1/GetServiceScheduleInstructionsResponse")>  _
        Function GetServiceScheduleInstructions(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetServiceScheduleInstructions", ReplyAction:="http://tempuri.org/IService1/GetServiceScheduleInstructionsResponse")>  _
        Function GetServiceScheduleInstructionsAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' AssetID is a String here, so whatever text was read from the code is passed through
        ''' unparsed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetByQRCode", ReplyAction:="http://tempuri.org/IService1/GetAssetByQRCodeResponse")>  _
        Function GetAssetByQRCode(ByVal AssetID As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAssetByQRCode", ReplyAction:="http://tempuri.org/IService1/GetAssetByQRCodeResponse")>  _
        Function GetAssetByQRCodeAsync(ByVal AssetID As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same JobID and SupplierContactID pair as CheckDocketSubmitted.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckDBYDSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckDBYDSubmittedResponse")>  _
        Function CheckDBYDSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckDBYDSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckDBYDSubmittedResponse")>  _
        Function CheckDBYDSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' JobID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDBYD", ReplyAction:="http://tempuri.org/IService1/GetDBYDResponse")>  _
        Function GetDBYD(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetDBYD", ReplyAction:="http://tempuri.org/IService1/GetDBYDResponse")>  _
        Function GetDBYDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Returns a String, unlike the credential checks that return bytes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/LoginUser", ReplyAction:="http://tempuri.org/IService1/LoginUserResponse")>  _
        Function LoginUser(ByVal Username As String, ByVal Password As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/LoginUser", ReplyAction:="http://tempuri.org/IService1/LoginUserResponse")>  _
        Function LoginUserAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Parameterless; the two variants below add a job or machine key.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestions", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsResponse")>  _
        Function GetPreStartQuestions() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestions", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsResponse")>  _
        Function GetPreStartQuestionsAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Adds a JobID filter to GetPreStartQuestions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestionsByJobID", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsByJobIDResponse")>  _
        Function GetPreStartQuestionsByJobID(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestionsByJobID", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsByJobIDResponse")>  _
        Function GetPreStartQuestionsByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Adds a MachineID filter to GetPreStartQuestions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestionsByMachineID", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsByMachineIDResponse")>  _
        Function GetPreStartQuestionsByMachineID(ByVal MachineID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartQuestionsByMachineID", ReplyAction:="http://tempuri.org/IService1/GetPreStartQuestionsByMachineIDResponse")>  _
        Function GetPreStartQuestionsByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same JobID and SupplierContactID pair as the other submitted checks.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckPreStartSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckPreStartSubmittedResponse")>  _
        Function CheckPreStartSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/CheckPreStartSubmitted", ReplyAction:="http://tempuri.org/IService1/CheckPreStartSubmittedResponse")>  _
        Function CheckPreStartSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' JobID and SupplierContactID are int32 while MachineHours is text, and the three picture
        ''' strings are each bounded by the message size limits.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStartV2", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartV2Response")>  _
        Function SubmitPreStartV2(ByVal Questions As String, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal Fault As String, ByVal Reported As String, ByVal Pic1 As String, ByVal Pic2 As String, ByVal Pic3 As String, ByVal MachineHours As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStartV2", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartV2Response")>  _
        Function SubmitPreStartV2Async(ByVal Questions As String, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal Fault As String, ByVal Reported As String, ByVal Pic1 As String, ByVal Pic2 As String, ByVal Pic3 As String, ByVal MachineHours As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' The whole submission is one string named prestartPOST.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStart", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartResponse")>  _
        Function SubmitPreStart(ByVal prestartPOST As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitPreStart", ReplyAction:="http://tempuri.org/IService1/SubmitPreStartResponse")>  _
        Function SubmitPreStartAsync(ByVal prestartPOST As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Seven strings, including jobid and both signatures as text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJSA", ReplyAction:="http://tempuri.org/IService1/SubmitJSAResponse")>  _
        Function SubmitJSA(ByVal stepresponses As String, ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, ByVal signature As String, ByVal signature2 As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJSA", ReplyAction:="http://tempuri.org/IService1/SubmitJSAResponse")>  _
        Function SubmitJSAAsync(ByVal stepresponses As String, ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, ByVal signature As String, ByVal signature2 As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Single-string form of SubmitJSA.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJSAv2", ReplyAction:="http://tempuri.org/IService1/SubmitJSAv2Response")>  _
        Function SubmitJSAv2(ByVal jsaPOST As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJSAv2", ReplyAction:="http://tempuri.org/IService1/SubmitJSAv2Response")>  _
        Function SubmitJSAv2Async(ByVal jsaPOST As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' One string named docketPOST in, an Integer out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitCartageDocket", ReplyAction:="http://tempuri.org/IService1/SubmitCartageDocketResponse")>  _
        Function SubmitCartageDocket(ByVal docketPOST As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitCartageDocket", ReplyAction:="http://tempuri.org/IService1/SubmitCartageDocketResponse")>  _
        Function SubmitCartageDocketAsync(ByVal docketPOST As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Same parameter name as SubmitCartageDocket; the Action alone routes it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJobDocket", ReplyAction:="http://tempuri.org/IService1/SubmitJobDocketResponse")>  _
        Function SubmitJobDocket(ByVal docketPOST As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitJobDocket", ReplyAction:="http://tempuri.org/IService1/SubmitJobDocketResponse")>  _
        Function SubmitJobDocketAsync(ByVal docketPOST As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' JobID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartAnswers", ReplyAction:="http://tempuri.org/IService1/GetPreStartAnswersResponse")>  _
        Function GetPreStartAnswers(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartAnswers", ReplyAction:="http://tempuri.org/IService1/GetPreStartAnswersResponse")>  _
        Function GetPreStartAnswersAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same JobID input as GetPreStartAnswers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartFaults", ReplyAction:="http://tempuri.org/IService1/GetPreStartFaultsResponse")>  _
        Function GetPreStartFaults(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetPreStartFaults", ReplyAction:="http://tempuri.org/IService1/GetPreStartFaultsResponse")>  _
        Function GetPreStartFaultsAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' JobID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWHSList", ReplyAction:="http://tempuri.org/IService1/GetWHSListResponse")>  _
        Function GetWHSList(ByVal JobID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetWHSList", ReplyAction:="http://tempuri.org/IService1/GetWHSListResponse")>  _
        Function GetWHSListAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' CustomerID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAddressList", ReplyAction:="http://tempuri.org/IService1/GetSiteAddressListResponse")>  _
        Function GetSiteAddressList(ByVal CustomerID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAddressList", ReplyAction:="http://tempuri.org/IService1/GetSiteAddressListResponse")>  _
        Function GetSiteAddressListAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Parameterless; unlike GetSiteAddressList it has no customer filter.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAllSites", ReplyAction:="http://tempuri.org/IService1/GetAllSitesResponse")>  _
        Function GetAllSites() As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetAllSites", ReplyAction:="http://tempuri.org/IService1/GetAllSitesResponse")>  _
        Function GetAllSitesAsync() As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' SiteAddressID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteActivityCodes", ReplyAction:="http://tempuri.org/IService1/GetSiteActivityCodesResponse")>  _
        Function GetSiteActivityCodes(ByVal SiteAddressID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteActivityCodes", ReplyAction:="http://tempuri.org/IService1/GetSiteActivityCodesResponse")>  _
        Function GetSiteActivityCodesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same SiteAddressID input as GetSiteActivityCodes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteCostCodes", ReplyAction:="http://tempuri.org/IService1/GetSiteCostCodesResponse")>  _
        Function GetSiteCostCodes(ByVal SiteAddressID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteCostCodes", ReplyAction:="http://tempuri.org/IService1/GetSiteCostCodesResponse")>  _
        Function GetSiteCostCodesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Coordinates travel as text, so their format depends on how the caller writes them:
        ''' -33.87 formatted under a culture that uses a decimal comma becomes "-33,87".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/UpdateDocketGeoLocation", ReplyAction:="http://tempuri.org/IService1/UpdateDocketGeoLocationResponse")>  _
        Function UpdateDocketGeoLocation(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/UpdateDocketGeoLocation", ReplyAction:="http://tempuri.org/IService1/UpdateDocketGeoLocationResponse")>  _
        Function UpdateDocketGeoLocationAsync(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' SiteAddressID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAllowances", ReplyAction:="http://tempuri.org/IService1/GetSiteAllowancesResponse")>  _
        Function GetSiteAllowances(ByVal SiteAddressID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAllowances", ReplyAction:="http://tempuri.org/IService1/GetSiteAllowancesResponse")>  _
        Function GetSiteAllowancesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' SupplierMachineConfigID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/QR_GetAssetInformation", ReplyAction:="http://tempuri.org/IService1/QR_GetAssetInformationResponse")>  _
        Function QR_GetAssetInformation(ByVal SupplierMachineConfigID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/QR_GetAssetInformation", ReplyAction:="http://tempuri.org/IService1/QR_GetAssetInformationResponse")>  _
        Function QR_GetAssetInformationAsync(ByVal SupplierMachineConfigID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' SupplierContactID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/QR_GetOperatorInformation", ReplyAction:="http://tempuri.org/IService1/QR_GetOperatorInformationResponse")>  _
        Function QR_GetOperatorInformation(ByVal SupplierContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/QR_GetOperatorInformation", ReplyAction:="http://tempuri.org/IService1/QR_GetOperatorInformationResponse")>  _
        Function QR_GetOperatorInformationAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' One string named TimesheetPost in, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitTimesheet", ReplyAction:="http://tempuri.org/IService1/SubmitTimesheetResponse")>  _
        Function SubmitTimesheet(ByVal TimesheetPost As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/SubmitTimesheet", ReplyAction:="http://tempuri.org/IService1/SubmitTimesheetResponse")>  _
        Function SubmitTimesheetAsync(ByVal TimesheetPost As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' ContactID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSiteAddressByContactID", ReplyAction:="http://tempuri.org/IService1/PO_GetSiteAddressByContactIDResponse")>  _
        Function PO_GetSiteAddressByContactID(ByVal ContactID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetSiteAddressByContactID", ReplyAction:="http://tempuri.org/IService1/PO_GetSiteAddressByContactIDResponse")>  _
        Function PO_GetSiteAddressByContactIDAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' ContactID then a DateTime range.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobRequestsByContactID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobRequestsByContactIDResponse")>  _
        Function PO_GetJobRequestsByContactID(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobRequestsByContactID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobRequestsByContactIDResponse")>  _
        Function PO_GetJobRequestsByContactIDAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' JobRequestID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobRequestByID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobRequestByIDResponse")>  _
        Function PO_GetJobRequestByID(ByVal JobRequestID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_GetJobRequestByID", ReplyAction:="http://tempuri.org/IService1/PO_GetJobRequestByIDResponse")>  _
        Function PO_GetJobRequestByIDAsync(ByVal JobRequestID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' The same JobRequestID key as PO_GetJobRequestByID, Boolean out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemoveJobRequestByID", ReplyAction:="http://tempuri.org/IService1/PO_RemoveJobRequestByIDResponse")>  _
        Function PO_RemoveJobRequestByID(ByVal JobRequestID As Integer) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_RemoveJobRequestByID", ReplyAction:="http://tempuri.org/IService1/PO_RemoveJobRequestByIDResponse")>  _
        Function PO_RemoveJobRequestByIDAsync(ByVal JobRequestID As Integer) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Returns a typed SiteAddress; a nil reply becomes Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAddress", ReplyAction:="http://tempuri.org/IService1/GetSiteAddressResponse")>  _
        Function GetSiteAddress(ByVal SiteAddressID As Integer) As SiteAddress
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetSiteAddress", ReplyAction:="http://tempuri.org/IService1/GetSiteAddressResponse")>  _
        Function GetSiteAddressAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of SiteAddress)
        
        ''' <summary>
        ''' BookingID in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetBookingAttachments", ReplyAction:="http://tempuri.org/IService1/GetBookingAttachmentsResponse")>  _
        Function GetBookingAttachments(ByVal BookingID As Integer) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetBookingAttachments", ReplyAction:="http://tempuri.org/IService1/GetBookingAttachmentsResponse")>  _
        Function GetBookingAttachmentsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Username and Password strings in, bytes out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ValidateCustomerCredentials", ReplyAction:="http://tempuri.org/IService1/PO_ValidateCustomerCredentialsResponse")>  _
        Function PO_ValidateCustomerCredentials(ByVal Username As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ValidateCustomerCredentials", ReplyAction:="http://tempuri.org/IService1/PO_ValidateCustomerCredentialsResponse")>  _
        Function PO_ValidateCustomerCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Same signature as the credential checks around it; the Action picks which runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateSupplier", ReplyAction:="http://tempuri.org/IService1/ValidateSupplierResponse")>  _
        Function ValidateSupplier(ByVal Username As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateSupplier", ReplyAction:="http://tempuri.org/IService1/ValidateSupplierResponse")>  _
        Function ValidateSupplierAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Third operation with the Username-and-Password-to-bytes signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateSupplierCredentials", ReplyAction:="http://tempuri.org/IService1/ValidateSupplierCredentialsResponse")>  _
        Function ValidateSupplierCredentials(ByVal Username As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/ValidateSupplierCredentials", ReplyAction:="http://tempuri.org/IService1/ValidateSupplierCredentialsResponse")>  _
        Function ValidateSupplierCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' Fourth operation with that same signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ValidateSupplierCredentials", ReplyAction:="http://tempuri.org/IService1/PO_ValidateSupplierCredentialsResponse")>  _
        Function PO_ValidateSupplierCredentials(ByVal Username As String, ByVal Password As String) As Byte()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_ValidateSupplierCredentials", ReplyAction:="http://tempuri.org/IService1/PO_ValidateSupplierCredentialsResponse")>  _
        Function PO_ValidateSupplierCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte())
        
        ''' <summary>
        ''' No arguments; returns a String.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddSupplierMachineConfigVerify", ReplyAction:="http://tempuri.org/IService1/PO_AddSupplierMachineConfigVerifyResponse")>  _
        Function PO_AddSupplierMachineConfigVerify() As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_AddSupplierMachineConfigVerify", ReplyAction:="http://tempuri.org/IService1/PO_AddSupplierMachineConfigVerifyResponse")>  _
        Function PO_AddSupplierMachineConfigVerifyAsync() As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Fourteen String parameters whose names begin with an underscore, and those names,
        ''' underscore included, are the element names on the wire.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestJob", ReplyAction:="http://tempuri.org/IService1/RequestJobResponse")>  _
        Function RequestJob(ByVal _customerID As String, ByVal _date As String, ByVal _time As String, ByVal _estDur As String, ByVal _rentType As String, ByVal _machineID As String, ByVal _no As String, ByVal _address As String, ByVal _suburb As String, ByVal _notes As String, ByVal _requestBy As String, ByVal _siteAddressID As String, ByVal _ponumber As String, ByVal attachments As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/RequestJob", ReplyAction:="http://tempuri.org/IService1/RequestJobResponse")>  _
        Function RequestJobAsync(ByVal _customerID As String, ByVal _date As String, ByVal _time As String, ByVal _estDur As String, ByVal _rentType As String, ByVal _machineID As String, ByVal _no As String, ByVal _address As String, ByVal _suburb As String, ByVal _notes As String, ByVal _requestBy As String, ByVal _siteAddressID As String, ByVal _ponumber As String, ByVal attachments As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' customerContactID and machineID are int32 while the date, time and duration travel as
        ''' Strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/JobWebRequest", ReplyAction:="http://tempuri.org/IService1/JobWebRequestResponse")>  _
        Function JobWebRequest(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineID As Integer, ByVal attachments As String, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/JobWebRequest", ReplyAction:="http://tempuri.org/IService1/JobWebRequestResponse")>  _
        Function JobWebRequestAsync(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineID As Integer, ByVal attachments As String, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Like JobWebRequest but takes a MachineAttachments array in place of machineID and
        ''' attachments; the array goes out as one wrapper element with a child per item, and
        ''' Nothing differs from an empty array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_JobWebRequestMulti", ReplyAction:="http://tempuri.org/IService1/PO_JobWebRequestMultiResponse")>  _
        Function PO_JobWebRequestMulti(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineattachments() As MachineAttachments, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/PO_JobWebRequestMulti", ReplyAction:="http://tempuri.org/IService1/PO_JobWebRequestMultiResponse")>  _
        Function PO_JobWebRequestMultiAsync(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineattachments() As MachineAttachments, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As System.Threading.Tasks.Task(Of Integer)
        
    End Interface
    
End Namespace
