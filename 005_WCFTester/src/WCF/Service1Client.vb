Namespace WCF
    
    ''' <summary>
    ''' Every member of this class passes its arguments unchanged to the channel for IService1 and
    ''' hands back the reply as it arrives. Nothing here validates, converts, caches or retries.
    ''' Each call is a full round trip to the service. A transport error, a timeout or a service
    ''' fault is thrown by the call itself or carried by the returned task; a return value only ever
    ''' comes from a real reply. After the channel faults, every later call on the same instance
    ''' also fails. Such an instance has to be aborted and replaced, because closing a faulted
    ''' client throws. Each member is bound to its IService1 counterpart through its Implements
    ''' clause, so a name or signature here cannot change unless the contract changes with it. The
    ''' DebuggerStepThrough attribute makes the debugger step over these members unless a breakpoint
    ''' is set inside one.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Service1Client
        Inherits System.ServiceModel.ClientBase(Of WCFTester.WCF.IService1)
        Implements WCFTester.WCF.IService1
        
        ''' <summary>
        ''' This uses the only endpoint configured for IService1 in the application configuration
        ''' file. If that file declares no endpoint for the contract, or more than one, construction
        ''' throws InvalidOperationException, and one of the overloads that take an endpoint name is
        ''' needed instead.
        ''' </summary>
        Public Sub New()
            ' Construction only reads the application configuration and prepares the channel
            ' factory. No connection is attempted here: the service is first reached on Open or on
            ' the first operation call, so a wrong or unreachable address is reported there. A
            ' Using block ends by calling Close through Dispose. On a faulted client that call
            ' throws, and its exception replaces the one from the failed operation unless the
            ' caller catches that one inside the block.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The endpoint is chosen by matching endpointConfigurationName against the name attribute
        ''' in configuration, and both binding and address come from that entry. A name with no
        ''' matching entry makes construction throw.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' The entry is read at construction, so a client that already exists keeps the binding
            ' and address it started with. Switching endpoints means building a new client with a
            ' different name rather than changing this one.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Binding and behaviours come from the named configuration entry, while remoteAddress
        ''' replaces the address configured there. The string is turned into an endpoint address
        ''' during construction, so a value that is not an absolute URI fails here rather than at
        ''' the first call.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The address scheme has to suit the transport of the configured binding. A mismatch,
            ' such as an http address paired with a binding that expects https, passes
            ' construction and is rejected when the channel is created, on Open or at the first
            ' operation call.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' This overload works like the string overload but takes a prepared EndpointAddress, which
        ''' can also carry an identity and headers that a plain string cannot express.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' EndpointAddress is immutable, so one prepared instance can be handed to several
            ' clients. Pointing a client somewhere else means building a new EndpointAddress and a
            ' new client, because the address is fixed once construction is done.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' This overload reads nothing from the configuration file. The binding object fixes the
        ''' timeouts, message size limits and security, and any setting it leaves alone keeps the
        ''' binding's built-in default. Endpoint behaviours declared in configuration are not
        ''' applied either.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Timeouts, quotas and security therefore have to be set on the binding object before
            ' it is passed in. Endpoint behaviours can still be added through the Endpoint
            ' property, but only before the client opens, because the channel factory does not
            ' take later changes.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The blocking form holds the calling thread until the reply arrives or the binding's send
        ''' timeout expires, which is one minute by default. Called from a form's event handler, it
        ''' freezes the window for that whole time. The Byte() result is returned exactly as
        ''' received, and only the caller knows its layout. Received messages are bounded by the
        ''' binding's limits. By default a binding accepts 65,536 bytes per message and reader
        ''' quotas cap arrays at 16,384 elements. A larger result fails with an exception rather
        ''' than arriving truncated.
        ''' </summary>
        Public Function GetQuoteDefault(ByVal UserID As Integer) As Byte() Implements WCF.IService1.GetQuoteDefault
            ' Unless Open was called first, the first operation call opens the client implicitly,
            ' so that call also pays for connection setup. With the default text encoding a Byte()
            ' reply travels as base64, four characters for every three bytes. A 12,000-byte result
            ' therefore takes 16,000 characters of the message, and that larger figure is what
            ' counts against the receive limit.
            Return MyBase.Channel.GetQuoteDefault(UserID)
        End Function
        
        ''' <summary>
        ''' This returns the channel's task without awaiting it, so the caller must await it or
        ''' otherwise observe it; a failure stored in a task that nobody observes never reaches the
        ''' caller. None of the asynchronous members take a cancellation token. The only way to stop
        ''' waiting early is to abort the client, and that fails every call still pending on it. In
        ''' Windows Forms, an await started on the UI thread resumes on the UI thread once the reply
        ''' arrives.
        ''' </summary>
        Public Function GetQuoteDefaultAsync(ByVal UserID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetQuoteDefaultAsync
            ' Await rethrows a failure of the task directly. Reading Result or calling Wait wraps
            ' the failure in an AggregateException, so in the blocking style a Catch for
            ' TimeoutException or FaultException only matches after the caller unwraps
            ' InnerException.
            Return MyBase.Channel.GetQuoteDefaultAsync(UserID)
        End Function
        
        ''' <summary>
        ''' False is an ordinary reply from the service and is separate from a failed call, which
        ''' throws instead. Callers need to handle both outcomes.
        ''' </summary>
        Public Function EmailPreStart(ByVal JobID As Integer, ByVal ContactEmail As String, ByVal ContactName As String) As Boolean Implements WCF.IService1.EmailPreStart
            ' Failures arrive as different exception families. A fault sent by the service is a
            ' FaultException, which derives from CommunicationException, while an expired wait is
            ' a TimeoutException, which does not. A single Catch for CommunicationException
            ' therefore handles faults and transport errors but lets timeouts through.
            Return MyBase.Channel.EmailPreStart(JobID, ContactEmail, ContactName)
        End Function
        
        ''' <summary>
        ''' The Boolean inside the completed task follows the rule of the blocking form: False is a
        ''' genuine reply, while a failed call leaves the task faulted instead of completing it with
        ''' False. Awaiting the task is the only way to tell the two apart.
        ''' </summary>
        Public Function EmailPreStartAsync(ByVal JobID As Integer, ByVal ContactEmail As String, ByVal ContactName As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.EmailPreStartAsync
            Return MyBase.Channel.EmailPreStartAsync(JobID, ContactEmail, ContactName)
        End Function
        
        ''' <summary>
        ''' A Date is serialized together with its Kind. A Utc value carries a Z and a Local value
        ''' carries its offset, while an Unspecified value carries neither. The same clock time can
        ''' therefore reach the service in three different forms.
        ''' </summary>
        Public Function GetDocketsByOperator(ByVal SupplierContactID As Integer, ByVal JobDate As Date) As Byte() Implements WCF.IService1.GetDocketsByOperator
            ' SupplierContactID and JobDate go into the request in that order. A JobDate that was
            ' never assigned holds Date.MinValue and is still sent as an ordinary date value, so
            ' an unset variable neither drops the parameter nor makes the call fail here.
            Return MyBase.Channel.GetDocketsByOperator(SupplierContactID, JobDate)
        End Function
        
        ''' <summary>
        ''' Date is a value type passed ByVal, so the JobDate sent is its value at the moment of the
        ''' call. Changing the caller's variable before the task completes has no effect on the
        ''' request.
        ''' </summary>
        Public Function GetDocketsByOperatorAsync(ByVal SupplierContactID As Integer, ByVal JobDate As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetDocketsByOperatorAsync
            Return MyBase.Channel.GetDocketsByOperatorAsync(SupplierContactID, JobDate)
        End Function
        
        ''' <summary>
        ''' streetNo is a String, so a value that is not a whole number passes through untouched.
        ''' </summary>
        Public Function SaveSiteAddress(ByVal siteName As String, ByVal streetNo As String, ByVal streetName As String, ByVal suburb As String, ByVal customerID As Integer) As Integer Implements WCF.IService1.SaveSiteAddress
            ' customerID is the only numeric argument. siteName, streetNo, streetName and suburb
            ' are four adjacent Strings tied to their fields only by position, so exchanging any
            ' two of them compiles and sends each value in the other field. The Integer result is
            ' whatever the service puts in its reply.
            Return MyBase.Channel.SaveSiteAddress(siteName, streetNo, streetName, suburb, customerID)
        End Function
        
        Public Function SaveSiteAddressAsync(ByVal siteName As String, ByVal streetNo As String, ByVal streetName As String, ByVal suburb As String, ByVal customerID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SaveSiteAddressAsync
            Return MyBase.Channel.SaveSiteAddressAsync(siteName, streetNo, streetName, suburb, customerID)
        End Function
        
        ''' <summary>
        ''' customerID and userID are adjacent Integers, and contactName, contactPhone and email are
        ''' adjacent Strings. A swap inside either group compiles and sends each value under the
        ''' other name. The Integer result comes unchanged from the reply.
        ''' </summary>
        Public Function SaveCustomerContact(ByVal contactName As String, ByVal contactPhone As String, ByVal email As String, ByVal customerID As Integer, ByVal userID As Integer) As Integer Implements WCF.IService1.SaveCustomerContact
            Return MyBase.Channel.SaveCustomerContact(contactName, contactPhone, email, customerID, userID)
        End Function
        
        Public Function SaveCustomerContactAsync(ByVal contactName As String, ByVal contactPhone As String, ByVal email As String, ByVal customerID As Integer, ByVal userID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SaveCustomerContactAsync
            Return MyBase.Channel.SaveCustomerContactAsync(contactName, contactPhone, email, customerID, userID)
        End Function
        
        ''' <summary>
        ''' Only customerName and userID are sent. Two calls with the same name are two independent
        ''' requests, and nothing on this side notices that the name was sent before, so any
        ''' duplicate check has to live in the service or in the caller.
        ''' </summary>
        Public Function SaveCustomer(ByVal customerName As String, ByVal userID As Integer) As Integer Implements WCF.IService1.SaveCustomer
            Return MyBase.Channel.SaveCustomer(customerName, userID)
        End Function
        
        Public Function SaveCustomerAsync(ByVal customerName As String, ByVal userID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SaveCustomerAsync
            ' Calling SaveCustomerAsync starts the request. If the returned task is then ignored,
            ' the customer can still be saved at the service even though no result is ever read on
            ' the client.
            Return MyBase.Channel.SaveCustomerAsync(customerName, userID)
        End Function
        
        ''' <summary>
        ''' All five parameters are String, including suppliercontactid and dob. Nothing here checks
        ''' that they hold a number or a date, and only their position ties each value to its field.
        ''' </summary>
        Public Function SaveOperatorProfile(ByVal suppliercontactid As String, ByVal fullname As String, ByVal address As String, ByVal dob As String, ByVal signature As String) As String Implements WCF.IService1.SaveOperatorProfile
            ' The reply is a String rather than a number, so a caller that expects numeric content
            ' must parse it; Integer.Parse throws FormatException on text that is not a whole
            ' number. signature is sent in full inside the same message as the other four values,
            ' so its length counts against the receiving side's size limit.
            Return MyBase.Channel.SaveOperatorProfile(suppliercontactid, fullname, address, dob, signature)
        End Function
        
        Public Function SaveOperatorProfileAsync(ByVal suppliercontactid As String, ByVal fullname As String, ByVal address As String, ByVal dob As String, ByVal signature As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.SaveOperatorProfileAsync
            Return MyBase.Channel.SaveOperatorProfileAsync(suppliercontactid, fullname, address, dob, signature)
        End Function
        
        ''' <summary>
        ''' customerID, contactID and siteaddressID are String while userid, status and machineID
        ''' are Integer. This mix is fixed by IService1, so changing a type here breaks the
        ''' Implements clause.
        ''' </summary>
        Public Function SaveQuote(ByVal customerID As String, ByVal contactID As String, ByVal siteaddressID As String, ByVal scope As String, ByVal userid As Integer, ByVal status As Integer, ByVal machineID As Integer) As String Implements WCF.IService1.SaveQuote
            ' If the String reply is used as the quoteID for SaveQuoteDetails, PrintQuote or
            ' DeleteQuote, it must first be converted to Long, because those members take quoteID
            ' as Long. Long.Parse throws FormatException on non-numeric text and OverflowException
            ' above 9,223,372,036,854,775,807.
            Return MyBase.Channel.SaveQuote(customerID, contactID, siteaddressID, scope, userid, status, machineID)
        End Function
        
        Public Function SaveQuoteAsync(ByVal customerID As String, ByVal contactID As String, ByVal siteaddressID As String, ByVal scope As String, ByVal userid As Integer, ByVal status As Integer, ByVal machineID As Integer) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.SaveQuoteAsync
            Return MyBase.Channel.SaveQuoteAsync(customerID, contactID, siteaddressID, scope, userid, status, machineID)
        End Function
        
        ''' <summary>
        ''' quantity and price are Double, so decimal amounts are not held exactly; a price of 19.99
        ''' crosses as the nearest binary value. quoteID is a Long here, while several quote-related
        ''' IDs elsewhere are Integer or String.
        ''' </summary>
        Public Function SaveQuoteDetails(ByVal quoteID As Long, ByVal type As Integer, ByVal materialTypeID As Integer, ByVal quantity As Double, ByVal quantityUnit As Integer, ByVal price As Double, ByVal quoteType As Integer, ByVal machineID As Integer) As Integer Implements WCF.IService1.SaveQuoteDetails
            ' A swap within either type group compiles. type, materialTypeID, quantityUnit,
            ' quoteType and machineID are all Integer, and quantity and price are both Double.
            ' Passing a quantity of 2.5 and a price of 180.0 in the wrong order sends a price of
            ' 2.5 with no error on this side.
            Return MyBase.Channel.SaveQuoteDetails(quoteID, type, materialTypeID, quantity, quantityUnit, price, quoteType, machineID)
        End Function
        
        Public Function SaveQuoteDetailsAsync(ByVal quoteID As Long, ByVal type As Integer, ByVal materialTypeID As Integer, ByVal quantity As Double, ByVal quantityUnit As Integer, ByVal price As Double, ByVal quoteType As Integer, ByVal machineID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SaveQuoteDetailsAsync
            Return MyBase.Channel.SaveQuoteDetailsAsync(quoteID, type, materialTypeID, quantity, quantityUnit, price, quoteType, machineID)
        End Function
        
        ''' <summary>
        ''' quoteID is Long, so an ID above 2,147,483,647 fits here but cannot be held in an
        ''' Integer; converting such a value with CInt elsewhere throws OverflowException. The
        ''' String reply is handed back exactly as the service sent it.
        ''' </summary>
        Public Function PrintQuote(ByVal quoteID As Long) As String Implements WCF.IService1.PrintQuote
            Return MyBase.Channel.PrintQuote(quoteID)
        End Function
        
        Public Function PrintQuoteAsync(ByVal quoteID As Long) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.PrintQuoteAsync
            ' Several PrintQuoteAsync calls started before any of them is awaited each get their
            ' own task, but the replies can complete in a different order from the calls. Each
            ' result has to be matched to its quoteID through its own task, not by the order in
            ' which they complete.
            Return MyBase.Channel.PrintQuoteAsync(quoteID)
        End Function
        
        ''' <summary>
        ''' jobID and WHSIDs are single Strings. Any list inside WHSIDs is encoded by the caller and
        ''' is never split or checked here.
        ''' </summary>
        Public Function LogWHS(ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As String Implements WCF.IService1.LogWHS
            ' jobID is a String here, while ConfirmJob, CancelJob, ConfirmBooking and several
            ' other job members take it as Integer. An Integer job number must be converted first.
            ' Integer.ToString without a format gives plain digits with no group separators, so
            ' 12345 becomes "12345".
            Return MyBase.Channel.LogWHS(contactEmail, contactName, jobID, WHSIDs)
        End Function
        
        Public Function LogWHSAsync(ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.LogWHSAsync
            Return MyBase.Channel.LogWHSAsync(contactEmail, contactName, jobID, WHSIDs)
        End Function
        
        ''' <summary>
        ''' fileURL is sent as text only; the proxy never resolves or fetches it.
        ''' </summary>
        Public Function EmailWHSPDF(ByVal fileURL As String, ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As String Implements WCF.IService1.EmailWHSPDF
            ' The five Strings are sent in the order fileURL, contactEmail, contactName, jobID,
            ' WHSIDs. The last four match LogWHS in order and type, so a LogWHS argument list can
            ' be reused by putting fileURL in front. Putting it at the end instead still compiles
            ' and shifts every value into the wrong field.
            Return MyBase.Channel.EmailWHSPDF(fileURL, contactEmail, contactName, jobID, WHSIDs)
        End Function
        
        Public Function EmailWHSPDFAsync(ByVal fileURL As String, ByVal contactEmail As String, ByVal contactName As String, ByVal jobID As String, ByVal WHSIDs As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.EmailWHSPDFAsync
            Return MyBase.Channel.EmailWHSPDFAsync(fileURL, contactEmail, contactName, jobID, WHSIDs)
        End Function
        
        ''' <summary>
        ''' quoteID is a Long. If a delete times out on the client, it may already have taken effect
        ''' at the service.
        ''' </summary>
        Public Function DeleteQuote(ByVal quoteID As Long) As String Implements WCF.IService1.DeleteQuote
            ' The String reply is returned unchanged. quoteID is checked against nothing here, so
            ' 0, a negative number or an ID that was already deleted is sent like any other value,
            ' and what the reply means in those cases is set by the service.
            Return MyBase.Channel.DeleteQuote(quoteID)
        End Function
        
        Public Function DeleteQuoteAsync(ByVal quoteID As Long) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.DeleteQuoteAsync
            Return MyBase.Channel.DeleteQuoteAsync(quoteID)
        End Function
        
        ''' <summary>
        ''' status is free text sent as given, so the service decides which values it accepts, and
        ''' any spelling compiles. jobID is an Integer here, unlike in LogWHS and EmailWHSPDF. The
        ''' reply is a String rather than the Boolean that ConfirmBooking returns.
        ''' </summary>
        Public Function ConfirmJob(ByVal jobID As Integer, ByVal status As String) As String Implements WCF.IService1.ConfirmJob
            Return MyBase.Channel.ConfirmJob(jobID, status)
        End Function
        
        Public Function ConfirmJobAsync(ByVal jobID As Integer, ByVal status As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.ConfirmJobAsync
            Return MyBase.Channel.ConfirmJobAsync(jobID, status)
        End Function
        
        ''' <summary>
        ''' The Boolean is the service's reply. When a cancel times out on the client, it is unknown
        ''' whether the job was cancelled, and calling again sends a second, independent cancel
        ''' rather than repeating the first.
        ''' </summary>
        Public Function CancelJob(ByVal jobID As Integer) As Boolean Implements WCF.IService1.CancelJob
            Return MyBase.Channel.CancelJob(jobID)
        End Function
        
        Public Function CancelJobAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CancelJobAsync
            Return MyBase.Channel.CancelJobAsync(jobID)
        End Function
        
        ''' <summary>
        ''' AH_CancelJob has the same signature as CancelJob but is a separate service operation, so
        ''' the compiler will not catch a mix-up.
        ''' </summary>
        Public Function AH_CancelJob(ByVal jobID As Integer) As Boolean Implements WCF.IService1.AH_CancelJob
            ' A True from CancelJob says nothing about this operation, and the reverse holds as
            ' well. Each Boolean answers only the call that produced it, so code that switches
            ' between the two must not reuse the other's result.
            Return MyBase.Channel.AH_CancelJob(jobID)
        End Function
        
        Public Function AH_CancelJobAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_CancelJobAsync
            Return MyBase.Channel.AH_CancelJobAsync(jobID)
        End Function
        
        ''' <summary>
        ''' ConfirmBooking sends only jobID and replies with a Boolean. ConfirmJob also sends a
        ''' status String and replies with a String, so the two results cannot be handled by the
        ''' same code.
        ''' </summary>
        Public Function ConfirmBooking(ByVal jobID As Integer) As Boolean Implements WCF.IService1.ConfirmBooking
            Return MyBase.Channel.ConfirmBooking(jobID)
        End Function
        
        Public Function ConfirmBookingAsync(ByVal jobID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.ConfirmBookingAsync
            Return MyBase.Channel.ConfirmBookingAsync(jobID)
        End Function
        
        ''' <summary>
        ''' DateFrom and DateTo are not compared here, so a reversed range is sent unchanged. What
        ''' the service returns for it depends entirely on the service.
        ''' </summary>
        Public Function GetJobHistoryForOperator(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetJobHistoryForOperator
            ' SupplierID and SupplierContactID are adjacent Integers after the two Dates, so
            ' exchanging them compiles and queries with swapped keys. Both Date values go through
            ' the Kind handling described at GetDocketsByOperator, so a range built from Now and
            ' one built from UTC values can reach the service differently.
            Return MyBase.Channel.GetJobHistoryForOperator(DateFrom, DateTo, SupplierID, SupplierContactID)
        End Function
        
        Public Function GetJobHistoryForOperatorAsync(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobHistoryForOperatorAsync
            Return MyBase.Channel.GetJobHistoryForOperatorAsync(DateFrom, DateTo, SupplierID, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' The range here is two Date values, while GetTransportByContactID takes its range as two
        ''' Strings, so code that serves both must produce each form separately. DateFrom and DateTo
        ''' keep their time of day: a range from Today to Today covers a single instant at midnight.
        ''' </summary>
        Public Function GetTimesheetByOperator(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetTimesheetByOperator
            Return MyBase.Channel.GetTimesheetByOperator(DateFrom, DateTo, SupplierContactID)
        End Function
        
        Public Function GetTimesheetByOperatorAsync(ByVal DateFrom As Date, ByVal DateTo As Date, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetTimesheetByOperatorAsync
            Return MyBase.Channel.GetTimesheetByOperatorAsync(DateFrom, DateTo, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' SupplierIDs is one String, and the two Boolean flags are positional, so swapping
        ''' isShowAsset and isShowOperator still compiles.
        ''' </summary>
        Public Function CreateAvailabiltyDataTable(ByVal SupplierIDs As String, ByVal fromdate As Date, ByVal todate As Date, ByVal isShowAsset As Boolean, ByVal isShowOperator As Boolean) As Byte() Implements WCF.IService1.CreateAvailabiltyDataTable
            ' SupplierIDs reaches the service as one text value, so any list inside it, and the
            ' separator that list uses, is encoded by the caller. fromdate and todate go through
            ' the Date Kind handling described at GetDocketsByOperator.
            Return MyBase.Channel.CreateAvailabiltyDataTable(SupplierIDs, fromdate, todate, isShowAsset, isShowOperator)
        End Function
        
        Public Function CreateAvailabiltyDataTableAsync(ByVal SupplierIDs As String, ByVal fromdate As Date, ByVal todate As Date, ByVal isShowAsset As Boolean, ByVal isShowOperator As Boolean) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.CreateAvailabiltyDataTableAsync
            Return MyBase.Channel.CreateAvailabiltyDataTableAsync(SupplierIDs, fromdate, todate, isShowAsset, isShowOperator)
        End Function
        
        ''' <summary>
        ''' A Nothing argument is serialized as a nil element rather than rejected here. Any value
        ''' check belongs to the service.
        ''' </summary>
        Public Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType Implements WCF.IService1.GetDataUsingDataContract
            ' The reply is deserialized into a new CompositeType, so it is never the same object
            ' as composite. Editing the returned instance leaves the argument unchanged, and the
            ' reverse.
            Return MyBase.Channel.GetDataUsingDataContract(composite)
        End Function
        
        Public Function GetDataUsingDataContractAsync(ByVal composite As CompositeType) As System.Threading.Tasks.Task(Of CompositeType) Implements WCF.IService1.GetDataUsingDataContractAsync
            Return MyBase.Channel.GetDataUsingDataContractAsync(composite)
        End Function
        
        ''' <summary>
        ''' Takes no arguments, so each call sends an identical request. A caller that reads the
        ''' list often has to keep its own copy of the returned array to avoid a round trip for
        ''' every read.
        ''' </summary>
        Public Function GetMaterialList() As Byte() Implements WCF.IService1.GetMaterialList
            Return MyBase.Channel.GetMaterialList
        End Function
        
        Public Function GetMaterialListAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetMaterialListAsync
            ' GetMaterialListAsync and the other parameterless async lookups can be started
            ' together and awaited afterwards, which lets their round trips overlap. Awaiting each
            ' one before starting the next adds their waiting times together.
            Return MyBase.Channel.GetMaterialListAsync
        End Function
        
        ''' <summary>
        ''' Like GetMaterialList, this takes nothing and returns a Byte() whose layout only the
        ''' caller knows. An empty array and Nothing are different replies and both can reach the
        ''' caller, so code that reads Length must check for Nothing first.
        ''' </summary>
        Public Function GetCartageTrucks() As Byte() Implements WCF.IService1.GetCartageTrucks
            Return MyBase.Channel.GetCartageTrucks
        End Function
        
        Public Function GetCartageTrucksAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCartageTrucksAsync
            Return MyBase.Channel.GetCartageTrucksAsync
        End Function
        
        ''' <summary>
        ''' The JSON is sent as a plain String that is neither parsed nor checked here, so malformed
        ''' text can only be caught by the service.
        ''' </summary>
        Public Function SubmitMass(ByVal massJSON As String) As Integer Implements WCF.IService1.SubmitMass
            ' With an XML message encoding, characters such as <, > and & inside massJSON are
            ' escaped by the serializer on the way out and restored on arrival. The caller
            ' therefore passes the JSON text as it is, without escaping anything.
            Return MyBase.Channel.SubmitMass(massJSON)
        End Function
        
        Public Function SubmitMassAsync(ByVal massJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitMassAsync
            Return MyBase.Channel.SubmitMassAsync(massJSON)
        End Function
        
        ''' <summary>
        ''' confirmJobJSON is the only argument. Unlike ConfirmJob, no separate jobID is sent, so
        ''' any job identifier the service needs can only come from inside that text. The Integer
        ''' reply is returned unchanged.
        ''' </summary>
        Public Function ConfirmJobEachWorker(ByVal confirmJobJSON As String) As Integer Implements WCF.IService1.ConfirmJobEachWorker
            Return MyBase.Channel.ConfirmJobEachWorker(confirmJobJSON)
        End Function
        
        Public Function ConfirmJobEachWorkerAsync(ByVal confirmJobJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.ConfirmJobEachWorkerAsync
            Return MyBase.Channel.ConfirmJobEachWorkerAsync(confirmJobJSON)
        End Function
        
        ''' <summary>
        ''' BookingID is not range-checked here. An Integer variable that was never assigned holds
        ''' 0, and it still produces a full round trip and whatever reply the service gives for that
        ''' value.
        ''' </summary>
        Public Function GetEquipmentTypesByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetEquipmentTypesByBookingID
            Return MyBase.Channel.GetEquipmentTypesByBookingID(BookingID)
        End Function
        
        Public Function GetEquipmentTypesByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetEquipmentTypesByBookingIDAsync
            Return MyBase.Channel.GetEquipmentTypesByBookingIDAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' EquipmentTypeID comes first and SupplierID second. Both are Integer, so reversing them
        ''' compiles and queries with the values exchanged; naming the arguments in the call keeps
        ''' each value with its parameter.
        ''' </summary>
        Public Function GetEquipmentByEquipmentTypeAndSupplierId(ByVal EquipmentTypeID As Integer, ByVal SupplierID As Integer) As Byte() Implements WCF.IService1.GetEquipmentByEquipmentTypeAndSupplierId
            Return MyBase.Channel.GetEquipmentByEquipmentTypeAndSupplierId(EquipmentTypeID, SupplierID)
        End Function
        
        Public Function GetEquipmentByEquipmentTypeAndSupplierIdAsync(ByVal EquipmentTypeID As Integer, ByVal SupplierID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetEquipmentByEquipmentTypeAndSupplierIdAsync
            Return MyBase.Channel.GetEquipmentByEquipmentTypeAndSupplierIdAsync(EquipmentTypeID, SupplierID)
        End Function
        
        ''' <summary>
        ''' customerContactID travels as a separate Integer beside the JSON text. If the call times
        ''' out, the request may already have been handled, and calling again sends a second,
        ''' separate request.
        ''' </summary>
        Public Function PO_SubmitJobRequest(ByVal customerContactID As Integer, ByVal requestJSON As String) As Integer Implements WCF.IService1.PO_SubmitJobRequest
            Return MyBase.Channel.PO_SubmitJobRequest(customerContactID, requestJSON)
        End Function
        
        Public Function PO_SubmitJobRequestAsync(ByVal customerContactID As Integer, ByVal requestJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.PO_SubmitJobRequestAsync
            Return MyBase.Channel.PO_SubmitJobRequestAsync(customerContactID, requestJSON)
        End Function
        
        ''' <summary>
        ''' The reply can be Nothing. Data members missing from the reply keep their type defaults,
        ''' because deserialization does not run constructors.
        ''' </summary>
        Public Function GetCustomer(ByVal CustomerID As Integer) As Customer Implements WCF.IService1.GetCustomer
            ' The Customer returned is a fresh object built from this reply. Changes made at the
            ' service after the reply do not appear in it, and changes made to it on the client go
            ' nowhere unless another operation sends them.
            Return MyBase.Channel.GetCustomer(CustomerID)
        End Function
        
        Public Function GetCustomerAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Customer) Implements WCF.IService1.GetCustomerAsync
            Return MyBase.Channel.GetCustomerAsync(CustomerID)
        End Function
        
        ''' <summary>
        ''' SupplierID is typed Object, so its runtime type is what gets serialized. Integer and
        ''' String values go through as primitives. Any other type must be a known type of the
        ''' contract, or the call fails while the message is being built, before anything is sent.
        ''' </summary>
        Public Function GetSupplier(ByVal SupplierID As Object) As Supplier Implements WCF.IService1.GetSupplier
            ' A Nothing SupplierID is sent as a nil element. The runtime type is kept on the wire,
            ' so an Integer 42 and a String "42" reach the service as two differently typed values
            ' even though they print the same.
            Return MyBase.Channel.GetSupplier(SupplierID)
        End Function
        
        Public Function GetSupplierAsync(ByVal SupplierID As Object) As System.Threading.Tasks.Task(Of Supplier) Implements WCF.IService1.GetSupplierAsync
            Return MyBase.Channel.GetSupplierAsync(SupplierID)
        End Function
        
        ''' <summary>
        ''' Nothing and an empty String serialize differently, as nil versus an empty element. A
        ''' search term of Nothing therefore reaches the service differently from "".
        ''' </summary>
        Public Function GetSuppliersBySearch(ByVal SearchTerm As String) As Byte() Implements WCF.IService1.GetSuppliersBySearch
            ' SearchTerm is sent exactly as given, including leading and trailing spaces and
            ' letter case, so any trimming or case folding has to happen before the call.
            Return MyBase.Channel.GetSuppliersBySearch(SearchTerm)
        End Function
        
        Public Function GetSuppliersBySearchAsync(ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSuppliersBySearchAsync
            Return MyBase.Channel.GetSuppliersBySearchAsync(SearchTerm)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns the raw Byte() reply. Once returned, the array belongs to
        ''' the caller, and modifying it has no effect on later calls, each of which receives a new
        ''' array from a new reply.
        ''' </summary>
        Public Function GetPriceListMiscItems() As Byte() Implements WCF.IService1.GetPriceListMiscItems
            Return MyBase.Channel.GetPriceListMiscItems
        End Function
        
        Public Function GetPriceListMiscItemsAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPriceListMiscItemsAsync
            Return MyBase.Channel.GetPriceListMiscItemsAsync
        End Function
        
        ''' <summary>
        ''' This has the same signature as GetSuppliersBySearch, so calling the other one by mistake
        ''' compiles. The difference between Nothing and "" noted there applies to SearchTerm here
        ''' as well.
        ''' </summary>
        Public Function GetCustomersBySearch(ByVal SearchTerm As String) As Byte() Implements WCF.IService1.GetCustomersBySearch
            Return MyBase.Channel.GetCustomersBySearch(SearchTerm)
        End Function
        
        Public Function GetCustomersBySearchAsync(ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCustomersBySearchAsync
            Return MyBase.Channel.GetCustomersBySearchAsync(SearchTerm)
        End Function
        
        ''' <summary>
        ''' Unlike GetSuppliersBySearch, this sends no filter. With no paging argument, the whole
        ''' result arrives in one message, and its size is limited only by the binding's receive
        ''' quotas.
        ''' </summary>
        Public Function GetSuppliers() As Byte() Implements WCF.IService1.GetSuppliers
            Return MyBase.Channel.GetSuppliers
        End Function
        
        Public Function GetSuppliersAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSuppliersAsync
            Return MyBase.Channel.GetSuppliersAsync
        End Function
        
        ''' <summary>
        ''' The reply is not parsed here. A change in its layout at the service reaches the caller
        ''' as different bytes, with no error from this class, and the caller's decoding code is
        ''' where such a change shows up.
        ''' </summary>
        Public Function GetTolls() As Byte() Implements WCF.IService1.GetTolls
            Return MyBase.Channel.GetTolls
        End Function
        
        Public Function GetTollsAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetTollsAsync
            Return MyBase.Channel.GetTollsAsync
        End Function
        
        ''' <summary>
        ''' If the caller takes a DumpSiteID from this reply to pass to GetDumpSiteMaterials, it has
        ''' to decode the Byte() itself first, because both members return their data undecoded.
        ''' </summary>
        Public Function GetDumpSites() As Byte() Implements WCF.IService1.GetDumpSites
            Return MyBase.Channel.GetDumpSites
        End Function
        
        Public Function GetDumpSitesAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetDumpSitesAsync
            Return MyBase.Channel.GetDumpSitesAsync
        End Function
        
        ''' <summary>
        ''' BookingID is an Integer here, as in GetEquipmentTypesByBookingID and
        ''' GetBookingAttachments. The same value can be passed to each of them, but every reply is
        ''' a separate Byte() with its own layout.
        ''' </summary>
        Public Function GetMaterialsByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetMaterialsByBookingID
            Return MyBase.Channel.GetMaterialsByBookingID(BookingID)
        End Function
        
        Public Function GetMaterialsByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetMaterialsByBookingIDAsync
            Return MyBase.Channel.GetMaterialsByBookingIDAsync(BookingID)
        End Function
        
        Public Function GetDumpSiteMaterials(ByVal DumpSiteID As Integer) As Byte() Implements WCF.IService1.GetDumpSiteMaterials
            Return MyBase.Channel.GetDumpSiteMaterials(DumpSiteID)
        End Function
        
        Public Function GetDumpSiteMaterialsAsync(ByVal DumpSiteID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetDumpSiteMaterialsAsync
            Return MyBase.Channel.GetDumpSiteMaterialsAsync(DumpSiteID)
        End Function
        
        ''' <summary>
        ''' MachineID alone selects the result here. GetMachineAttachmentsWithCost sends the same
        ''' MachineID together with CustomerID and BookingID, and GetAttachmentsForWeb also takes
        ''' MachineID. The three are separate operations whose replies need not share a layout.
        ''' </summary>
        Public Function PO_GetMachineAttachments(ByVal MachineID As Integer) As Byte() Implements WCF.IService1.PO_GetMachineAttachments
            Return MyBase.Channel.PO_GetMachineAttachments(MachineID)
        End Function
        
        Public Function PO_GetMachineAttachmentsAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetMachineAttachmentsAsync
            Return MyBase.Channel.PO_GetMachineAttachmentsAsync(MachineID)
        End Function
        
        ''' <summary>
        ''' The three Integers go in the order MachineID, CustomerID, BookingID. Any reordering of
        ''' them compiles and sends each value under another name, and the compiler offers no guard
        ''' against it.
        ''' </summary>
        Public Function GetMachineAttachmentsWithCost(ByVal MachineID As Integer, ByVal CustomerID As Integer, ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetMachineAttachmentsWithCost
            Return MyBase.Channel.GetMachineAttachmentsWithCost(MachineID, CustomerID, BookingID)
        End Function
        
        Public Function GetMachineAttachmentsWithCostAsync(ByVal MachineID As Integer, ByVal CustomerID As Integer, ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetMachineAttachmentsWithCostAsync
            Return MyBase.Channel.GetMachineAttachmentsWithCostAsync(MachineID, CustomerID, BookingID)
        End Function
        
        Public Function GetAttachmentsForWeb(ByVal MachineID As Integer) As Byte() Implements WCF.IService1.GetAttachmentsForWeb
            Return MyBase.Channel.GetAttachmentsForWeb(MachineID)
        End Function
        
        Public Function GetAttachmentsForWebAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAttachmentsForWebAsync
            Return MyBase.Channel.GetAttachmentsForWebAsync(MachineID)
        End Function
        
        ''' <summary>
        ''' Takes no arguments, so each call sends the same request and the only thing that varies
        ''' is what the service returns.
        ''' </summary>
        Public Function GetAssetTypesForWeb() As Byte() Implements WCF.IService1.GetAssetTypesForWeb
            Return MyBase.Channel.GetAssetTypesForWeb
        End Function
        
        Public Function GetAssetTypesForWebAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAssetTypesForWebAsync
            Return MyBase.Channel.GetAssetTypesForWebAsync
        End Function
        
        ''' <summary>
        ''' Parameterless like PO_GetMakes. The reply is returned as one Byte() that this class
        ''' never decodes.
        ''' </summary>
        Public Function PO_GetMachines() As Byte() Implements WCF.IService1.PO_GetMachines
            Return MyBase.Channel.PO_GetMachines
        End Function
        
        Public Function PO_GetMachinesAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetMachinesAsync
            Return MyBase.Channel.PO_GetMachinesAsync
        End Function
        
        ''' <summary>
        ''' There are no paging or filter arguments, so the whole result comes back in one message
        ''' whose size is limited only by the binding's receive quotas. A result beyond those limits
        ''' fails the call instead of arriving in parts.
        ''' </summary>
        Public Function GetCustomers() As Byte() Implements WCF.IService1.GetCustomers
            Return MyBase.Channel.GetCustomers
        End Function
        
        Public Function GetCustomersAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCustomersAsync
            Return MyBase.Channel.GetCustomersAsync
        End Function
        
        ''' <summary>
        ''' This has the same signature as PO_GetCustomerContacts. The two are separate operations,
        ''' and calling one in place of the other compiles without warning.
        ''' </summary>
        Public Function GetCustomerContacts(ByVal CustomerID As Integer) As Byte() Implements WCF.IService1.GetCustomerContacts
            Return MyBase.Channel.GetCustomerContacts(CustomerID)
        End Function
        
        Public Function GetCustomerContactsAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCustomerContactsAsync
            Return MyBase.Channel.GetCustomerContactsAsync(CustomerID)
        End Function
        
        Public Function PO_GetCustomerContacts(ByVal CustomerID As Integer) As Byte() Implements WCF.IService1.PO_GetCustomerContacts
            Return MyBase.Channel.PO_GetCustomerContacts(CustomerID)
        End Function
        
        Public Function PO_GetCustomerContactsAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetCustomerContactsAsync
            Return MyBase.Channel.PO_GetCustomerContactsAsync(CustomerID)
        End Function
        
        ''' <summary>
        ''' SupplierMachineConfigID and VerifyID are adjacent Integers, so reversing them compiles.
        ''' PO_GetOperatorConfiguration has the same shape, with SupplierContactID in the first
        ''' position.
        ''' </summary>
        Public Function PO_GetAssetConfiguration(ByVal SupplierMachineConfigID As Integer, ByVal VerifyID As Integer) As Byte() Implements WCF.IService1.PO_GetAssetConfiguration
            Return MyBase.Channel.PO_GetAssetConfiguration(SupplierMachineConfigID, VerifyID)
        End Function
        
        Public Function PO_GetAssetConfigurationAsync(ByVal SupplierMachineConfigID As Integer, ByVal VerifyID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetAssetConfigurationAsync
            Return MyBase.Channel.PO_GetAssetConfigurationAsync(SupplierMachineConfigID, VerifyID)
        End Function
        
        Public Function PO_GetOperatorConfiguration(ByVal SupplierContactID As Integer, ByVal VerifyID As Integer) As Byte() Implements WCF.IService1.PO_GetOperatorConfiguration
            Return MyBase.Channel.PO_GetOperatorConfiguration(SupplierContactID, VerifyID)
        End Function
        
        Public Function PO_GetOperatorConfigurationAsync(ByVal SupplierContactID As Integer, ByVal VerifyID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetOperatorConfigurationAsync
            Return MyBase.Channel.PO_GetOperatorConfigurationAsync(SupplierContactID, VerifyID)
        End Function
        
        ''' <summary>
        ''' GetSettings has the same parameterless Byte() shape. The two are different operations,
        ''' and their replies need not match.
        ''' </summary>
        Public Function GetSystemSettings() As Byte() Implements WCF.IService1.GetSystemSettings
            Return MyBase.Channel.GetSystemSettings
        End Function
        
        Public Function GetSystemSettingsAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSystemSettingsAsync
            Return MyBase.Channel.GetSystemSettingsAsync
        End Function
        
        ''' <summary>
        ''' Username and password cross as ordinary String arguments. Whether they are protected in
        ''' transit depends only on the binding and address this client was built with.
        ''' </summary>
        Public Function ValidateCredentials(ByVal Username As String, ByVal Password As String) As Byte() Implements WCF.IService1.ValidateCredentials
            ' The outcome of the check comes back inside the Byte(), which this class does not
            ' interpret. An exception here means the call itself failed, or that the service chose
            ' to answer with a fault.
            Return MyBase.Channel.ValidateCredentials(Username, Password)
        End Function
        
        Public Function ValidateCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.ValidateCredentialsAsync
            Return MyBase.Channel.ValidateCredentialsAsync(Username, Password)
        End Function
        
        ''' <summary>
        ''' BookingID here and MachineID in GetPreStartByMachineID are both single Integers, so
        ''' calling one with the other's kind of ID compiles and asks a different question.
        ''' </summary>
        Public Function GetPreStartByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetPreStartByBookingID
            Return MyBase.Channel.GetPreStartByBookingID(BookingID)
        End Function
        
        Public Function GetPreStartByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartByBookingIDAsync
            Return MyBase.Channel.GetPreStartByBookingIDAsync(BookingID)
        End Function
        
        Public Function GetPreStartByMachineID(ByVal MachineID As Integer) As Byte() Implements WCF.IService1.GetPreStartByMachineID
            Return MyBase.Channel.GetPreStartByMachineID(MachineID)
        End Function
        
        Public Function GetPreStartByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartByMachineIDAsync
            Return MyBase.Channel.GetPreStartByMachineIDAsync(MachineID)
        End Function
        
        ''' <summary>
        ''' This is keyed by MachineID, while GetAssetComplianceItems takes a SupplierContactID.
        ''' Both are Integer, so the compiler does not catch one key passed where the other belongs.
        ''' </summary>
        Public Function GetAssetComplianceByMachineID(ByVal MachineID As Integer) As Byte() Implements WCF.IService1.GetAssetComplianceByMachineID
            Return MyBase.Channel.GetAssetComplianceByMachineID(MachineID)
        End Function
        
        Public Function GetAssetComplianceByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAssetComplianceByMachineIDAsync
            Return MyBase.Channel.GetAssetComplianceByMachineIDAsync(MachineID)
        End Function
        
        ''' <summary>
        ''' ContactID is the only key here. The payments range follows the Date Kind handling
        ''' described at GetDocketsByOperator, and a reversed range is sent unchanged.
        ''' </summary>
        Public Function PO_GetSupplierPayments(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.PO_GetSupplierPayments
            Return MyBase.Channel.PO_GetSupplierPayments(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetSupplierPaymentsAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierPaymentsAsync
            Return MyBase.Channel.PO_GetSupplierPaymentsAsync(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetSupplierJobDetails(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierJobDetails
            Return MyBase.Channel.PO_GetSupplierJobDetails(BookingID)
        End Function
        
        Public Function PO_GetSupplierJobDetailsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierJobDetailsAsync
            Return MyBase.Channel.PO_GetSupplierJobDetailsAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' PO_GetCustomerDashboard has the same Integer-in, Byte()-out shape. Passing a customer
        ''' contact's ID here, or a supplier contact's ID there, compiles and asks the other
        ''' operation's question.
        ''' </summary>
        Public Function PO_GetSupplierDashboard(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierDashboard
            Return MyBase.Channel.PO_GetSupplierDashboard(ContactID)
        End Function
        
        Public Function PO_GetSupplierDashboardAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierDashboardAsync
            Return MyBase.Channel.PO_GetSupplierDashboardAsync(ContactID)
        End Function
        
        Public Function PO_GetCustomerDashboard(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetCustomerDashboard
            Return MyBase.Channel.PO_GetCustomerDashboard(ContactID)
        End Function
        
        Public Function PO_GetCustomerDashboardAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetCustomerDashboardAsync
            Return MyBase.Channel.PO_GetCustomerDashboardAsync(ContactID)
        End Function
        
        ''' <summary>
        ''' SupplierContactID is an Integer here, while SaveOperatorProfile takes suppliercontactid
        ''' as a String, so a value moved between the two must be converted.
        ''' </summary>
        Public Function GetOperatorProfile(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetOperatorProfile
            Return MyBase.Channel.GetOperatorProfile(SupplierContactID)
        End Function
        
        Public Function GetOperatorProfileAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetOperatorProfileAsync
            Return MyBase.Channel.GetOperatorProfileAsync(SupplierContactID)
        End Function
        
        Public Function PO_GetOperatorsBySupplier(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.PO_GetOperatorsBySupplier
            Return MyBase.Channel.PO_GetOperatorsBySupplier(SupplierContactID)
        End Function
        
        Public Function PO_GetOperatorsBySupplierAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetOperatorsBySupplierAsync
            Return MyBase.Channel.PO_GetOperatorsBySupplierAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' If a MakeID for PO_GetModels is taken from this reply, the caller has to decode the
        ''' Byte() itself, because nothing here parses it.
        ''' </summary>
        Public Function PO_GetMakes() As Byte() Implements WCF.IService1.PO_GetMakes
            Return MyBase.Channel.PO_GetMakes
        End Function
        
        Public Function PO_GetMakesAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetMakesAsync
            Return MyBase.Channel.PO_GetMakesAsync
        End Function
        
        Public Function PO_GetModels(ByVal MakeID As Integer) As Byte() Implements WCF.IService1.PO_GetModels
            Return MyBase.Channel.PO_GetModels(MakeID)
        End Function
        
        Public Function PO_GetModelsAsync(ByVal MakeID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetModelsAsync
            Return MyBase.Channel.PO_GetModelsAsync(MakeID)
        End Function
        
        ''' <summary>
        ''' PO_GetSupplierOperatorListingByJobID has the same shape. The two are separate lookups on
        ''' the same JobID, so a caller that needs both makes two round trips.
        ''' </summary>
        Public Function PO_GetSupplierAssetListingByJobID(ByVal JobID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierAssetListingByJobID
            Return MyBase.Channel.PO_GetSupplierAssetListingByJobID(JobID)
        End Function
        
        Public Function PO_GetSupplierAssetListingByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierAssetListingByJobIDAsync
            Return MyBase.Channel.PO_GetSupplierAssetListingByJobIDAsync(JobID)
        End Function
        
        Public Function PO_GetSupplierOperatorListingByJobID(ByVal JobID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierOperatorListingByJobID
            Return MyBase.Channel.PO_GetSupplierOperatorListingByJobID(JobID)
        End Function
        
        Public Function PO_GetSupplierOperatorListingByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierOperatorListingByJobIDAsync
            Return MyBase.Channel.PO_GetSupplierOperatorListingByJobIDAsync(JobID)
        End Function
        
        ''' <summary>
        ''' JobID, SupplierMachineID and SupplierContactID are all Integer, so any order of them
        ''' compiles. The Boolean reply is returned unchanged, and a timeout leaves it unknown
        ''' whether the job was updated.
        ''' </summary>
        Public Function PO_UpdateJobForAssetOperator(ByVal JobID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.PO_UpdateJobForAssetOperator
            Return MyBase.Channel.PO_UpdateJobForAssetOperator(JobID, SupplierMachineID, SupplierContactID)
        End Function
        
        Public Function PO_UpdateJobForAssetOperatorAsync(ByVal JobID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_UpdateJobForAssetOperatorAsync
            Return MyBase.Channel.PO_UpdateJobForAssetOperatorAsync(JobID, SupplierMachineID, SupplierContactID)
        End Function
        
        Public Function GetPortfolioTypes() As Byte() Implements WCF.IService1.GetPortfolioTypes
            Return MyBase.Channel.GetPortfolioTypes
        End Function
        
        Public Function GetPortfolioTypesAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPortfolioTypesAsync
            Return MyBase.Channel.GetPortfolioTypesAsync
        End Function
        
        ''' <summary>
        ''' GetOperatorComplianceItemByID takes the same OperatorPortfolioID and also returns
        ''' Byte(), so calling one in place of the other compiles; only the operation name tells
        ''' them apart.
        ''' </summary>
        Public Function GetOperatorComplianceAttachmentsByID(ByVal OperatorPortfolioID As Integer) As Byte() Implements WCF.IService1.GetOperatorComplianceAttachmentsByID
            Return MyBase.Channel.GetOperatorComplianceAttachmentsByID(OperatorPortfolioID)
        End Function
        
        Public Function GetOperatorComplianceAttachmentsByIDAsync(ByVal OperatorPortfolioID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetOperatorComplianceAttachmentsByIDAsync
            Return MyBase.Channel.GetOperatorComplianceAttachmentsByIDAsync(OperatorPortfolioID)
        End Function
        
        Public Function GetOperatorComplianceItemByID(ByVal OperatorPortfolioID As Integer) As Byte() Implements WCF.IService1.GetOperatorComplianceItemByID
            Return MyBase.Channel.GetOperatorComplianceItemByID(OperatorPortfolioID)
        End Function
        
        Public Function GetOperatorComplianceItemByIDAsync(ByVal OperatorPortfolioID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetOperatorComplianceItemByIDAsync
            Return MyBase.Channel.GetOperatorComplianceItemByIDAsync(OperatorPortfolioID)
        End Function
        
        ''' <summary>
        ''' GetAssetComplianceItems has the same signature, taking a SupplierContactID and returning
        ''' Byte(). Only the name separates operator items from asset items.
        ''' </summary>
        Public Function GetOperatorComplianceItems(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetOperatorComplianceItems
            Return MyBase.Channel.GetOperatorComplianceItems(SupplierContactID)
        End Function
        
        Public Function GetOperatorComplianceItemsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetOperatorComplianceItemsAsync
            Return MyBase.Channel.GetOperatorComplianceItemsAsync(SupplierContactID)
        End Function
        
        Public Function GetAssetComplianceItems(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetAssetComplianceItems
            Return MyBase.Channel.GetAssetComplianceItems(SupplierContactID)
        End Function
        
        Public Function GetAssetComplianceItemsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAssetComplianceItemsAsync
            Return MyBase.Channel.GetAssetComplianceItemsAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Unlike most date ranges in this contract, DateFrom and DateTo are String here. Their
        ''' format is chosen by the caller and is not checked.
        ''' </summary>
        Public Function GetTransportByContactID(ByVal SupplierContactID As Integer, ByVal DateFrom As String, ByVal DateTo As String) As Byte() Implements WCF.IService1.GetTransportByContactID
            ' Formatting a Date with ToString uses the current culture, so the same Date can give
            ' differently ordered text on machines with different regional settings. An explicit
            ' pattern with the invariant culture gives the same text everywhere.
            Return MyBase.Channel.GetTransportByContactID(SupplierContactID, DateFrom, DateTo)
        End Function
        
        Public Function GetTransportByContactIDAsync(ByVal SupplierContactID As Integer, ByVal DateFrom As String, ByVal DateTo As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetTransportByContactIDAsync
            Return MyBase.Channel.GetTransportByContactIDAsync(SupplierContactID, DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' ID is an Integer here, while SubmitTransport takes TransportID as a String, so a value
        ''' moved between them must be converted.
        ''' </summary>
        Public Function GetTransportInfoByID(ByVal ID As Integer) As Byte() Implements WCF.IService1.GetTransportInfoByID
            Return MyBase.Channel.GetTransportInfoByID(ID)
        End Function
        
        Public Function GetTransportInfoByIDAsync(ByVal ID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetTransportInfoByIDAsync
            Return MyBase.Channel.GetTransportInfoByIDAsync(ID)
        End Function
        
        ''' <summary>
        ''' Both arguments are Strings, TransportID first and the JSON second. Reversing them
        ''' compiles and sends the JSON in the ID field.
        ''' </summary>
        Public Function SubmitTransport(ByVal TransportID As String, ByVal TransportJSON As String) As Boolean Implements WCF.IService1.SubmitTransport
            Return MyBase.Channel.SubmitTransport(TransportID, TransportJSON)
        End Function
        
        Public Function SubmitTransportAsync(ByVal TransportID As String, ByVal TransportJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.SubmitTransportAsync
            Return MyBase.Channel.SubmitTransportAsync(TransportID, TransportJSON)
        End Function
        
        ''' <summary>
        ''' The count is an Integer taken straight from the reply. A value of 0 is a genuine answer,
        ''' while a failed call throws instead of returning anything, so 0 never signals an error
        ''' here.
        ''' </summary>
        Public Function GetOperatorComplianceExpiryCount(ByVal SupplierContactID As Integer) As Integer Implements WCF.IService1.GetOperatorComplianceExpiryCount
            Return MyBase.Channel.GetOperatorComplianceExpiryCount(SupplierContactID)
        End Function
        
        Public Function GetOperatorComplianceExpiryCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.GetOperatorComplianceExpiryCountAsync
            Return MyBase.Channel.GetOperatorComplianceExpiryCountAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' BookingID is a plain Integer, as in the other booking lookups. The payment data comes
        ''' back as one Byte() that this class leaves undecoded.
        ''' </summary>
        Public Function GetJobPaymentInformation(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetJobPaymentInformation
            Return MyBase.Channel.GetJobPaymentInformation(BookingID)
        End Function
        
        Public Function GetJobPaymentInformationAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobPaymentInformationAsync
            Return MyBase.Channel.GetJobPaymentInformationAsync(BookingID)
        End Function
        
        Public Function GetJobByBookingID_v2(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetJobByBookingID_v2
            Return MyBase.Channel.GetJobByBookingID_v2(BookingID)
        End Function
        
        Public Function GetJobByBookingID_v2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobByBookingID_v2Async
            Return MyBase.Channel.GetJobByBookingID_v2Async(BookingID)
        End Function
        
        Public Function PO_GetJobByID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.PO_GetJobByID
            Return MyBase.Channel.PO_GetJobByID(BookingID)
        End Function
        
        Public Function PO_GetJobByIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobByIDAsync
            Return MyBase.Channel.PO_GetJobByIDAsync(BookingID)
        End Function
        
        Public Function PO_GetJobByBookingID_v2(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.PO_GetJobByBookingID_v2
            Return MyBase.Channel.PO_GetJobByBookingID_v2(BookingID)
        End Function
        
        Public Function PO_GetJobByBookingID_v2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobByBookingID_v2Async
            Return MyBase.Channel.PO_GetJobByBookingID_v2Async(BookingID)
        End Function
        
        ''' <summary>
        ''' This returns a CustomerContactVerification data contract rather than the Byte() used by
        ''' most lookups.
        ''' </summary>
        Public Function PO_GetCustomerContactByID(ByVal CustomerContactID As Integer) As CustomerContactVerification Implements WCF.IService1.PO_GetCustomerContactByID
            ' GetCustomerContact takes the same kind of Integer ID but returns a different data
            ' contract, CustomerContact, so code written for one result type has to be adapted for
            ' the other.
            Return MyBase.Channel.PO_GetCustomerContactByID(CustomerContactID)
        End Function
        
        Public Function PO_GetCustomerContactByIDAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of CustomerContactVerification) Implements WCF.IService1.PO_GetCustomerContactByIDAsync
            Return MyBase.Channel.PO_GetCustomerContactByIDAsync(CustomerContactID)
        End Function
        
        ''' <summary>
        ''' The Boolean is the service's answer for CustomerContactID at the time of the reply. A
        ''' later change at the service is only seen by calling again.
        ''' </summary>
        Public Function VerifyContactByID(ByVal CustomerContactID As Integer) As Boolean Implements WCF.IService1.VerifyContactByID
            Return MyBase.Channel.VerifyContactByID(CustomerContactID)
        End Function
        
        Public Function VerifyContactByIDAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.VerifyContactByIDAsync
            Return MyBase.Channel.VerifyContactByIDAsync(CustomerContactID)
        End Function
        
        Public Function AH_GetJobByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.AH_GetJobByBookingID
            Return MyBase.Channel.AH_GetJobByBookingID(BookingID)
        End Function
        
        Public Function AH_GetJobByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetJobByBookingIDAsync
            Return MyBase.Channel.AH_GetJobByBookingIDAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' Mode, Status and Groups are free text that this code never checks.
        ''' </summary>
        Public Function AH_GetJobDataForCalendar(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal Status As String, ByVal Groups As String) As Byte() Implements WCF.IService1.AH_GetJobDataForCalendar
            ' FromDate and Todate are Date values, followed by Mode, Status and Groups as three
            ' adjacent Strings, so a swap among the last three compiles and is sent as given.
            Return MyBase.Channel.AH_GetJobDataForCalendar(FromDate, Todate, Mode, Status, Groups)
        End Function
        
        Public Function AH_GetJobDataForCalendarAsync(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal Status As String, ByVal Groups As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetJobDataForCalendarAsync
            Return MyBase.Channel.AH_GetJobDataForCalendarAsync(FromDate, Todate, Mode, Status, Groups)
        End Function
        
        ''' <summary>
        ''' FormData goes in as one String and the reply comes back as one String. Any structure in
        ''' either is agreed between the caller and the service, not by this class.
        ''' </summary>
        Public Function APP_CreateDocketFromFormData(ByVal FormData As String) As String Implements WCF.IService1.APP_CreateDocketFromFormData
            Return MyBase.Channel.APP_CreateDocketFromFormData(FormData)
        End Function
        
        Public Function APP_CreateDocketFromFormDataAsync(ByVal FormData As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.APP_CreateDocketFromFormDataAsync
            Return MyBase.Channel.APP_CreateDocketFromFormDataAsync(FormData)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a String, while most parameterless lookups in this class
        ''' return Byte(), so the two kinds of result need different handling.
        ''' </summary>
        Public Function FORMS_GetJotFormIDs() As String Implements WCF.IService1.FORMS_GetJotFormIDs
            Return MyBase.Channel.FORMS_GetJotFormIDs
        End Function
        
        Public Function FORMS_GetJotFormIDsAsync() As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.FORMS_GetJotFormIDsAsync
            Return MyBase.Channel.FORMS_GetJotFormIDsAsync
        End Function
        
        ''' <summary>
        ''' Parameterless like the other list lookups. The reply is one Byte() for the caller to
        ''' decode.
        ''' </summary>
        Public Function ST_GetListOfAllocateUsers() As Byte() Implements WCF.IService1.ST_GetListOfAllocateUsers
            Return MyBase.Channel.ST_GetListOfAllocateUsers
        End Function
        
        Public Function ST_GetListOfAllocateUsersAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.ST_GetListOfAllocateUsersAsync
            Return MyBase.Channel.ST_GetListOfAllocateUsersAsync
        End Function
        
        ''' <summary>
        ''' GetJobByBookingID, GetJobByBookingID_v2, PO_GetJobByID, PO_GetJobByBookingID_v2 and
        ''' AH_GetJobByBookingID all take one Integer and return Byte(). They remain separate
        ''' operations whose results need not share a layout.
        ''' </summary>
        Public Function GetJobByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetJobByBookingID
            Return MyBase.Channel.GetJobByBookingID(BookingID)
        End Function
        
        Public Function GetJobByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobByBookingIDAsync
            Return MyBase.Channel.GetJobByBookingIDAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' value is an Integer and the reply is a String. Any formatting of the number inside the
        ''' reply is done by the service, not here.
        ''' </summary>
        Public Function GetData(ByVal value As Integer) As String Implements WCF.IService1.GetData
            Return MyBase.Channel.GetData(value)
        End Function
        
        Public Function GetDataAsync(ByVal value As Integer) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.GetDataAsync
            Return MyBase.Channel.GetDataAsync(value)
        End Function
        
        ''' <summary>
        ''' JobDate carries its time of day. A value from Now includes the current hours and
        ''' minutes, while one from Today is at midnight, and each is sent exactly as it is.
        ''' </summary>
        Public Function GetJobsByDate(ByVal JobDate As Date) As Byte() Implements WCF.IService1.GetJobsByDate
            Return MyBase.Channel.GetJobsByDate(JobDate)
        End Function
        
        Public Function GetJobsByDateAsync(ByVal JobDate As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobsByDateAsync
            Return MyBase.Channel.GetJobsByDateAsync(JobDate)
        End Function
        
        ''' <summary>
        ''' GetJobsByDateWeb and AH_GetJobsByDate have the same (Date, Date) signature. They are
        ''' separate operations, and calling one in place of the other compiles.
        ''' </summary>
        Public Function GetJobsByDateWeb(ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.GetJobsByDateWeb
            Return MyBase.Channel.GetJobsByDateWeb(DateFrom, DateTo)
        End Function
        
        Public Function GetJobsByDateWebAsync(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJobsByDateWebAsync
            Return MyBase.Channel.GetJobsByDateWebAsync(DateFrom, DateTo)
        End Function
        
        Public Function AH_GetJobsByDate(ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.AH_GetJobsByDate
            Return MyBase.Channel.AH_GetJobsByDate(DateFrom, DateTo)
        End Function
        
        Public Function AH_GetJobsByDateAsync(ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetJobsByDateAsync
            Return MyBase.Channel.AH_GetJobsByDateAsync(DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' BookingID comes first and SupplierID second, both Integer.
        ''' AH_GetAvailableSupplierAssetsMode2 takes BookingID alone.
        ''' </summary>
        Public Function AH_GetAvailableSupplierOperatorsMode2(ByVal BookingID As Integer, ByVal SupplierID As Integer) As Byte() Implements WCF.IService1.AH_GetAvailableSupplierOperatorsMode2
            Return MyBase.Channel.AH_GetAvailableSupplierOperatorsMode2(BookingID, SupplierID)
        End Function
        
        Public Function AH_GetAvailableSupplierOperatorsMode2Async(ByVal BookingID As Integer, ByVal SupplierID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetAvailableSupplierOperatorsMode2Async
            Return MyBase.Channel.AH_GetAvailableSupplierOperatorsMode2Async(BookingID, SupplierID)
        End Function
        
        ''' <summary>
        ''' Type is an Integer passed as given. AH_AllocateCrew and AH_AllocateOtherWorker also take
        ''' a Type, and nothing here ties together the values used by the three.
        ''' </summary>
        Public Function AH_GetCrewListing(ByVal BookingID As Integer, ByVal Type As Integer) As Byte() Implements WCF.IService1.AH_GetCrewListing
            Return MyBase.Channel.AH_GetCrewListing(BookingID, Type)
        End Function
        
        Public Function AH_GetCrewListingAsync(ByVal BookingID As Integer, ByVal Type As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetCrewListingAsync
            Return MyBase.Channel.AH_GetCrewListingAsync(BookingID, Type)
        End Function
        
        ''' <summary>
        ''' BookingID, Type and SupplierContactID are three Integers, so any order of them compiles
        ''' and sends each value under another name. The Boolean reply is returned unchanged.
        ''' </summary>
        Public Function AH_AllocateOtherWorker(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.AH_AllocateOtherWorker
            Return MyBase.Channel.AH_AllocateOtherWorker(BookingID, Type, SupplierContactID)
        End Function
        
        Public Function AH_AllocateOtherWorkerAsync(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_AllocateOtherWorkerAsync
            Return MyBase.Channel.AH_AllocateOtherWorkerAsync(BookingID, Type, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' This shares its signature with AH_AllocateOtherWorker. Type is an Integer passed
        ''' straight through, and no range is checked here.
        ''' </summary>
        Public Function AH_AllocateCrew(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.AH_AllocateCrew
            Return MyBase.Channel.AH_AllocateCrew(BookingID, Type, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Starting this twice for the same BookingID before the first task completes sends two
        ''' allocation requests, because each call starts its own request as soon as it is made.
        ''' </summary>
        Public Function AH_AllocateCrewAsync(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_AllocateCrewAsync
            Return MyBase.Channel.AH_AllocateCrewAsync(BookingID, Type, SupplierContactID)
        End Function
        
        Public Function AH_GetAvailableSupplierAssetsMode2(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.AH_GetAvailableSupplierAssetsMode2
            Return MyBase.Channel.AH_GetAvailableSupplierAssetsMode2(BookingID)
        End Function
        
        Public Function AH_GetAvailableSupplierAssetsMode2Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetAvailableSupplierAssetsMode2Async
            Return MyBase.Channel.AH_GetAvailableSupplierAssetsMode2Async(BookingID)
        End Function
        
        Public Function AH_GetAvailableSuppliersMode1(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.AH_GetAvailableSuppliersMode1
            Return MyBase.Channel.AH_GetAvailableSuppliersMode1(BookingID)
        End Function
        
        Public Function AH_GetAvailableSuppliersMode1Async(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.AH_GetAvailableSuppliersMode1Async
            Return MyBase.Channel.AH_GetAvailableSuppliersMode1Async(BookingID)
        End Function
        
        ''' <summary>
        ''' DateFrom and DateTo are passed as text here, while AH_GetJobsByDate takes Date values.
        ''' Strings escape the Kind handling of Date, so the text itself must be unambiguous.
        ''' </summary>
        Public Function AH_ExtendJob(ByVal BookingiD As Integer, ByVal DateFrom As String, ByVal DateTo As String) As Boolean Implements WCF.IService1.AH_ExtendJob
            ' The Boolean reply is returned unchanged. If the call times out, it is unknown on the
            ' client whether the job was extended, and calling again sends a second request.
            Return MyBase.Channel.AH_ExtendJob(BookingiD, DateFrom, DateTo)
        End Function
        
        Public Function AH_ExtendJobAsync(ByVal BookingiD As Integer, ByVal DateFrom As String, ByVal DateTo As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_ExtendJobAsync
            Return MyBase.Channel.AH_ExtendJobAsync(BookingiD, DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' Each call is a new request, so calling this twice for the same BookingID sends the
        ''' request twice; no repeat is suppressed on this side.
        ''' </summary>
        Public Function AH_SendJobDetails(ByVal BookingID As Integer) As Boolean Implements WCF.IService1.AH_SendJobDetails
            Return MyBase.Channel.AH_SendJobDetails(BookingID)
        End Function
        
        Public Function AH_SendJobDetailsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_SendJobDetailsAsync
            Return MyBase.Channel.AH_SendJobDetailsAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' Mode1 takes only a contact, while Mode2 adds SupplierMachineID. They are separate
        ''' operations, not overloads of one call.
        ''' </summary>
        Public Function AH_UpdateBookingMode1(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.AH_UpdateBookingMode1
            ' BookingiD and SupplierContactID are adjacent Integers, so reversing them compiles
            ' and updates a different pair.
            Return MyBase.Channel.AH_UpdateBookingMode1(BookingiD, SupplierContactID)
        End Function
        
        Public Function AH_UpdateBookingMode1Async(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_UpdateBookingMode1Async
            Return MyBase.Channel.AH_UpdateBookingMode1Async(BookingiD, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' The order here is BookingiD, SupplierContactID, SupplierMachineID, while
        ''' PO_UpdateJobForAssetOperator takes the machine ID before the contact ID. Reusing that
        ''' member's argument order here swaps the two IDs with no compile error.
        ''' </summary>
        Public Function AH_UpdateBookingMode2(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer, ByVal SupplierMachineID As Integer) As Boolean Implements WCF.IService1.AH_UpdateBookingMode2
            Return MyBase.Channel.AH_UpdateBookingMode2(BookingiD, SupplierContactID, SupplierMachineID)
        End Function
        
        Public Function AH_UpdateBookingMode2Async(ByVal BookingiD As Integer, ByVal SupplierContactID As Integer, ByVal SupplierMachineID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.AH_UpdateBookingMode2Async
            Return MyBase.Channel.AH_UpdateBookingMode2Async(BookingiD, SupplierContactID, SupplierMachineID)
        End Function
        
        ''' <summary>
        ''' PO_GetJobsBySupplier, PO_GetSupplierPayments and PO_GetJobRequestsByContactID share this
        ''' (Integer, Date, Date) signature, so calling the wrong one compiles. Each Date goes
        ''' through the Kind handling described at GetDocketsByOperator.
        ''' </summary>
        Public Function PO_GetJobsByContactIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.PO_GetJobsByContactIDAndDate
            Return MyBase.Channel.PO_GetJobsByContactIDAndDate(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetJobsByContactIDAndDateAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobsByContactIDAndDateAsync
            Return MyBase.Channel.PO_GetJobsByContactIDAndDateAsync(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetSupplierMachine(ByVal SupplierMachineID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierMachine
            Return MyBase.Channel.PO_GetSupplierMachine(SupplierMachineID)
        End Function
        
        Public Function PO_GetSupplierMachineAsync(ByVal SupplierMachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierMachineAsync
            Return MyBase.Channel.PO_GetSupplierMachineAsync(SupplierMachineID)
        End Function
        
        ''' <summary>
        ''' Email takes the place of a user name here. The reply is a Byte(), like the other
        ''' two-String credential calls, whereas LoginUser replies with a String.
        ''' </summary>
        Public Function CLI_LoginContact(ByVal Email As String, ByVal Password As String) As Byte() Implements WCF.IService1.CLI_LoginContact
            Return MyBase.Channel.CLI_LoginContact(Email, Password)
        End Function
        
        Public Function CLI_LoginContactAsync(ByVal Email As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.CLI_LoginContactAsync
            Return MyBase.Channel.CLI_LoginContactAsync(Email, Password)
        End Function
        
        ''' <summary>
        ''' Every parameter here is a String, including CustomerID and ContactID, even though other
        ''' members take customer and contact IDs as Integer.
        ''' </summary>
        Public Function CLI_GetJobs(ByVal DateFrom As String, ByVal DateTo As String, ByVal CustomerID As String, ByVal ContactID As String) As Byte() Implements WCF.IService1.CLI_GetJobs
            ' CustomerID and ContactID are adjacent Strings, as are DateFrom and DateTo, so a swap
            ' inside either pair compiles and is sent as given. The date text follows whatever
            ' format the caller produced.
            Return MyBase.Channel.CLI_GetJobs(DateFrom, DateTo, CustomerID, ContactID)
        End Function
        
        Public Function CLI_GetJobsAsync(ByVal DateFrom As String, ByVal DateTo As String, ByVal CustomerID As String, ByVal ContactID As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.CLI_GetJobsAsync
            Return MyBase.Channel.CLI_GetJobsAsync(DateFrom, DateTo, CustomerID, ContactID)
        End Function
        
        ''' <summary>
        ''' Takes no arguments. The whole reply is one Byte() for the caller to decode.
        ''' </summary>
        Public Function CLI_GetAvailability() As Byte() Implements WCF.IService1.CLI_GetAvailability
            Return MyBase.Channel.CLI_GetAvailability
        End Function
        
        Public Function CLI_GetAvailabilityAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.CLI_GetAvailabilityAsync
            Return MyBase.Channel.CLI_GetAvailabilityAsync
        End Function
        
        ''' <summary>
        ''' PO_GetSupplierAssets, PO_GetSupplierAssetsPending and PO_GetSupplierOperatorsPending
        ''' each take one Integer ContactID and return Byte(), so only the operation name separates
        ''' them.
        ''' </summary>
        Public Function PO_GetSupplierAssets(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierAssets
            Return MyBase.Channel.PO_GetSupplierAssets(ContactID)
        End Function
        
        Public Function PO_GetSupplierAssetsAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierAssetsAsync
            Return MyBase.Channel.PO_GetSupplierAssetsAsync(ContactID)
        End Function
        
        Public Function PO_GetSupplierAssetsPending(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierAssetsPending
            Return MyBase.Channel.PO_GetSupplierAssetsPending(ContactID)
        End Function
        
        Public Function PO_GetSupplierAssetsPendingAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierAssetsPendingAsync
            Return MyBase.Channel.PO_GetSupplierAssetsPendingAsync(ContactID)
        End Function
        
        Public Function PO_GetSupplierOperatorsPending(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetSupplierOperatorsPending
            Return MyBase.Channel.PO_GetSupplierOperatorsPending(ContactID)
        End Function
        
        Public Function PO_GetSupplierOperatorsPendingAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSupplierOperatorsPendingAsync
            Return MyBase.Channel.PO_GetSupplierOperatorsPendingAsync(ContactID)
        End Function
        
        Public Function PO_GetJobsBySupplier(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.PO_GetJobsBySupplier
            Return MyBase.Channel.PO_GetJobsBySupplier(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetJobsBySupplierAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobsBySupplierAsync
            Return MyBase.Channel.PO_GetJobsBySupplierAsync(ContactID, DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' UserID travels beside SearchTerm. The difference between Nothing and "" noted at
        ''' GetSuppliersBySearch applies to SearchTerm here as well.
        ''' </summary>
        Public Function GetQuoteSearch(ByVal UserID As Integer, ByVal SearchTerm As String) As Byte() Implements WCF.IService1.GetQuoteSearch
            Return MyBase.Channel.GetQuoteSearch(UserID, SearchTerm)
        End Function
        
        Public Function GetQuoteSearchAsync(ByVal UserID As Integer, ByVal SearchTerm As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetQuoteSearchAsync
            Return MyBase.Channel.GetQuoteSearchAsync(UserID, SearchTerm)
        End Function
        
        ''' <summary>
        ''' This is keyed by an Integer BookingID, while SubmitJSA takes jobid as a String, so an ID
        ''' moved between them must be converted.
        ''' </summary>
        Public Function GetJSASteps(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetJSASteps
            Return MyBase.Channel.GetJSASteps(BookingID)
        End Function
        
        Public Function GetJSAStepsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJSAStepsAsync
            Return MyBase.Channel.GetJSAStepsAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' DatasetType is free text sent as given, and the service decides which values it accepts.
        ''' </summary>
        Public Function GetJotFormData(ByVal DatasetType As String) As Byte() Implements WCF.IService1.GetJotFormData
            Return MyBase.Channel.GetJotFormData(DatasetType)
        End Function
        
        Public Function GetJotFormDataAsync(ByVal DatasetType As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetJotFormDataAsync
            Return MyBase.Channel.GetJotFormDataAsync(DatasetType)
        End Function
        
        ''' <summary>
        ''' SupplierContactID is the only input, so the answer depends entirely on data held by the
        ''' service.
        ''' </summary>
        Public Function CheckOperatorLicence(ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.CheckOperatorLicence
            Return MyBase.Channel.CheckOperatorLicence(SupplierContactID)
        End Function
        
        Public Function CheckOperatorLicenceAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CheckOperatorLicenceAsync
            Return MyBase.Channel.CheckOperatorLicenceAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' If a BookingSMSID for ArchiveOperatorNotification is taken from this reply, the caller
        ''' has to decode the Byte() itself.
        ''' </summary>
        Public Function GetOperatorNotifications(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetOperatorNotifications
            Return MyBase.Channel.GetOperatorNotifications(SupplierContactID)
        End Function
        
        Public Function GetOperatorNotificationsAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetOperatorNotificationsAsync
            Return MyBase.Channel.GetOperatorNotificationsAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Reading this count and ResetOperatorNotificationCount are separate calls. Anything that
        ''' changes the count between them is not covered by either call.
        ''' </summary>
        Public Function GetOperatorNotificationCount(ByVal SupplierContactID As Integer) As Integer Implements WCF.IService1.GetOperatorNotificationCount
            ' The Integer is returned exactly as it was sent. A negative value would pass through
            ' unchanged, so any assumption about its range belongs in the caller.
            Return MyBase.Channel.GetOperatorNotificationCount(SupplierContactID)
        End Function
        
        Public Function GetOperatorNotificationCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.GetOperatorNotificationCountAsync
            Return MyBase.Channel.GetOperatorNotificationCountAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Rating is passed without any range check.
        ''' </summary>
        Public Function PO_RateOperator(ByVal BookingID As Integer, ByVal Rating As Integer, ByVal Feedback As String) As Boolean Implements WCF.IService1.PO_RateOperator
            ' Feedback is free text of any length, sent in the same message as BookingID and
            ' Rating, so a very long text counts against the message size limit.
            Return MyBase.Channel.PO_RateOperator(BookingID, Rating, Feedback)
        End Function
        
        Public Function PO_RateOperatorAsync(ByVal BookingID As Integer, ByVal Rating As Integer, ByVal Feedback As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_RateOperatorAsync
            Return MyBase.Channel.PO_RateOperatorAsync(BookingID, Rating, Feedback)
        End Function
        
        ''' <summary>
        ''' PO_RemovePendingOperator takes a SupplierOperatorConfigVerifyID instead. Both are plain
        ''' Integers, so passing one kind of ID to the other call compiles.
        ''' </summary>
        Public Function PO_RemovePendingAsset(ByVal SupplierMachineConfigVerifyID As Integer) As Boolean Implements WCF.IService1.PO_RemovePendingAsset
            Return MyBase.Channel.PO_RemovePendingAsset(SupplierMachineConfigVerifyID)
        End Function
        
        Public Function PO_RemovePendingAssetAsync(ByVal SupplierMachineConfigVerifyID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_RemovePendingAssetAsync
            Return MyBase.Channel.PO_RemovePendingAssetAsync(SupplierMachineConfigVerifyID)
        End Function
        
        Public Function PO_RemovePendingOperator(ByVal SupplierOperatorConfigVerifyID As Integer) As Boolean Implements WCF.IService1.PO_RemovePendingOperator
            Return MyBase.Channel.PO_RemovePendingOperator(SupplierOperatorConfigVerifyID)
        End Function
        
        Public Function PO_RemovePendingOperatorAsync(ByVal SupplierOperatorConfigVerifyID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_RemovePendingOperatorAsync
            Return MyBase.Channel.PO_RemovePendingOperatorAsync(SupplierOperatorConfigVerifyID)
        End Function
        
        ''' <summary>
        ''' Type is passed through without any check, and Password is sent as plain text under the
        ''' same binding rules as the login calls.
        ''' </summary>
        Public Function PO_ChangePassword(ByVal UserID As Integer, ByVal Password As String, ByVal Type As Integer) As Boolean Implements WCF.IService1.PO_ChangePassword
            ' UserID and Type are both Integer, with Password between them, so exchanging UserID
            ' and Type compiles and sends each value under the other name. The Boolean reply is
            ' returned unchanged.
            Return MyBase.Channel.PO_ChangePassword(UserID, Password, Type)
        End Function
        
        Public Function PO_ChangePasswordAsync(ByVal UserID As Integer, ByVal Password As String, ByVal Type As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_ChangePasswordAsync
            Return MyBase.Channel.PO_ChangePasswordAsync(UserID, Password, Type)
        End Function
        
        ''' <summary>
        ''' This returns only a Boolean, not the new count, so a caller that needs the count
        ''' afterwards has to call GetOperatorNotificationCount again.
        ''' </summary>
        Public Function ResetOperatorNotificationCount(ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.ResetOperatorNotificationCount
            Return MyBase.Channel.ResetOperatorNotificationCount(SupplierContactID)
        End Function
        
        Public Function ResetOperatorNotificationCountAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.ResetOperatorNotificationCountAsync
            Return MyBase.Channel.ResetOperatorNotificationCountAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' BookingSMSID is a key of its own, separate from the BookingID taken elsewhere. Both are
        ''' plain Integers, so mixing them compiles.
        ''' </summary>
        Public Function ArchiveOperatorNotification(ByVal BookingSMSID As Integer) As Boolean Implements WCF.IService1.ArchiveOperatorNotification
            Return MyBase.Channel.ArchiveOperatorNotification(BookingSMSID)
        End Function
        
        Public Function ArchiveOperatorNotificationAsync(ByVal BookingSMSID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.ArchiveOperatorNotificationAsync
            Return MyBase.Channel.ArchiveOperatorNotificationAsync(BookingSMSID)
        End Function
        
        ''' <summary>
        ''' SupplierMachineID and UserID are both Integer and come before the JSON.
        ''' PO_UpdateSupplierOperator has the same shape with SupplierContactID first, so calling
        ''' the wrong one compiles.
        ''' </summary>
        Public Function PO_UpdateSupplierAsset(ByVal SupplierMachineID As Integer, ByVal UserID As Integer, ByVal MachineConfigJSON As String) As Boolean Implements WCF.IService1.PO_UpdateSupplierAsset
            Return MyBase.Channel.PO_UpdateSupplierAsset(SupplierMachineID, UserID, MachineConfigJSON)
        End Function
        
        Public Function PO_UpdateSupplierAssetAsync(ByVal SupplierMachineID As Integer, ByVal UserID As Integer, ByVal MachineConfigJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_UpdateSupplierAssetAsync
            Return MyBase.Channel.PO_UpdateSupplierAssetAsync(SupplierMachineID, UserID, MachineConfigJSON)
        End Function
        
        Public Function PO_UpdateSupplierOperator(ByVal SupplierContactID As Integer, ByVal UserID As Integer, ByVal OperatorConfigJSON As String) As Boolean Implements WCF.IService1.PO_UpdateSupplierOperator
            Return MyBase.Channel.PO_UpdateSupplierOperator(SupplierContactID, UserID, OperatorConfigJSON)
        End Function
        
        Public Function PO_UpdateSupplierOperatorAsync(ByVal SupplierContactID As Integer, ByVal UserID As Integer, ByVal OperatorConfigJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_UpdateSupplierOperatorAsync
            Return MyBase.Channel.PO_UpdateSupplierOperatorAsync(SupplierContactID, UserID, OperatorConfigJSON)
        End Function
        
        ''' <summary>
        ''' DocketID is the only input, and each call is a fresh request, so a retry after a timeout
        ''' can send the resend request twice.
        ''' </summary>
        Public Function EmergencyResend(ByVal DocketID As Integer) As Boolean Implements WCF.IService1.EmergencyResend
            Return MyBase.Channel.EmergencyResend(DocketID)
        End Function
        
        Public Function EmergencyResendAsync(ByVal DocketID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.EmergencyResendAsync
            Return MyBase.Channel.EmergencyResendAsync(DocketID)
        End Function
        
        ''' <summary>
        ''' BookingID is a Long here, while GetWHSList and most booking members take Integer.
        ''' </summary>
        Public Function GetWHSPDF(ByVal WHSIDs As String, ByVal BookingID As Long) As String Implements WCF.IService1.GetWHSPDF
            ' The reply is a String, while GetDocketPDF replies with Byte(). The two PDF members
            ' hand back different kinds of result, and neither is decoded here.
            Return MyBase.Channel.GetWHSPDF(WHSIDs, BookingID)
        End Function
        
        Public Function GetWHSPDFAsync(ByVal WHSIDs As String, ByVal BookingID As Long) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.GetWHSPDFAsync
            Return MyBase.Channel.GetWHSPDFAsync(WHSIDs, BookingID)
        End Function
        
        ''' <summary>
        ''' With the default text encoding the Byte() crosses as base64. A 300,000-byte document
        ''' therefore needs 400,000 characters in the reply, far above the default receive limit of
        ''' 65,536 bytes.
        ''' </summary>
        Public Function GetDocketPDF(ByVal DocketID As Integer) As Byte() Implements WCF.IService1.GetDocketPDF
            Return MyBase.Channel.GetDocketPDF(DocketID)
        End Function
        
        Public Function GetDocketPDFAsync(ByVal DocketID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetDocketPDFAsync
            Return MyBase.Channel.GetDocketPDFAsync(DocketID)
        End Function
        
        ''' <summary>
        ''' ClientID is sent as given, and the String reply is the whole result, with no separate
        ''' success flag.
        ''' </summary>
        Public Function ValidateClientID(ByVal ClientID As String) As String Implements WCF.IService1.ValidateClientID
            Return MyBase.Channel.ValidateClientID(ClientID)
        End Function
        
        Public Function ValidateClientIDAsync(ByVal ClientID As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.ValidateClientIDAsync
            Return MyBase.Channel.ValidateClientIDAsync(ClientID)
        End Function
        
        ''' <summary>
        ''' The whole image string travels inside a single message and counts against the receiving
        ''' side's message size limit. At one byte or more per character, a 100,000-character string
        ''' alone is larger than the 65,536-byte default.
        ''' </summary>
        Public Function SubmitPreStartImage(ByVal JobID As Integer, ByVal PicString As String) As Boolean Implements WCF.IService1.SubmitPreStartImage
            ' If PicString holds base64 image data, it uses four characters for every three bytes,
            ' so a 75,000-byte picture becomes 100,000 characters before any other part of the
            ' message is counted.
            Return MyBase.Channel.SubmitPreStartImage(JobID, PicString)
        End Function
        
        Public Function SubmitPreStartImageAsync(ByVal JobID As Integer, ByVal PicString As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.SubmitPreStartImageAsync
            ' The send timeout covers the whole exchange, sending the image as well as waiting for
            ' the reply. A large PicString on a slow link can therefore fault this task with a
            ' timeout even when the service responds promptly.
            Return MyBase.Channel.SubmitPreStartImageAsync(JobID, PicString)
        End Function
        
        ''' <summary>
        ''' Photo travels in the same message as JobID, so it is bound by the same message size
        ''' limit as SubmitPreStartImage.
        ''' </summary>
        Public Function SaveSitePhoto(ByVal JobID As Integer, ByVal Photo As String) As Boolean Implements WCF.IService1.SaveSitePhoto
            Return MyBase.Channel.SaveSitePhoto(JobID, Photo)
        End Function
        
        Public Function SaveSitePhotoAsync(ByVal JobID As Integer, ByVal Photo As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.SaveSitePhotoAsync
            Return MyBase.Channel.SaveSitePhotoAsync(JobID, Photo)
        End Function
        
        ''' <summary>
        ''' JobID and CustomerID are String here even though most job IDs are Integer elsewhere. A
        ''' timeout does not prove that the copy was not made.
        ''' </summary>
        Public Function DuplicatJob(ByVal JobID As String, ByVal CustomerID As String) As Integer Implements WCF.IService1.DuplicatJob
            ' JobID and CustomerID are adjacent Strings, so swapping them compiles and requests
            ' the copy under the wrong keys. The Integer reply is returned unchanged.
            Return MyBase.Channel.DuplicatJob(JobID, CustomerID)
        End Function
        
        Public Function DuplicatJobAsync(ByVal JobID As String, ByVal CustomerID As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.DuplicatJobAsync
            Return MyBase.Channel.DuplicatJobAsync(JobID, CustomerID)
        End Function
        
        ''' <summary>
        ''' This check and a later docket submission are independent calls. A True or False here
        ''' describes the state only at the moment the service replied.
        ''' </summary>
        Public Function CheckDocketSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.CheckDocketSubmitted
            ' JobID comes before SupplierContactID, and both are Integer, so reversing them
            ' compiles and asks about a different pair.
            Return MyBase.Channel.CheckDocketSubmitted(JobID, SupplierContactID)
        End Function
        
        Public Function CheckDocketSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CheckDocketSubmittedAsync
            Return MyBase.Channel.CheckDocketSubmittedAsync(JobID, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Mode is an Integer that is not range-checked here.
        ''' </summary>
        Public Function GetAvailableAssetsBySupplier(ByVal SupplierID As Integer, ByVal SearchDate As Date, ByVal Mode As Integer) As Byte() Implements WCF.IService1.GetAvailableAssetsBySupplier
            ' SearchDate is a Date and goes through the Kind handling described at
            ' GetDocketsByOperator, while GetTransportByContactID and AH_ExtendJob take their
            ' dates as text.
            Return MyBase.Channel.GetAvailableAssetsBySupplier(SupplierID, SearchDate, Mode)
        End Function
        
        Public Function GetAvailableAssetsBySupplierAsync(ByVal SupplierID As Integer, ByVal SearchDate As Date, ByVal Mode As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAvailableAssetsBySupplierAsync
            Return MyBase.Channel.GetAvailableAssetsBySupplierAsync(SupplierID, SearchDate, Mode)
        End Function
        
        ''' <summary>
        ''' This is keyed by BookingID, while GetWebDocket is keyed by a docket ID. Both are
        ''' Integer, so passing one where the other belongs compiles.
        ''' </summary>
        Public Function GetWebDocketByBookingID(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetWebDocketByBookingID
            Return MyBase.Channel.GetWebDocketByBookingID(BookingID)
        End Function
        
        Public Function GetWebDocketByBookingIDAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetWebDocketByBookingIDAsync
            Return MyBase.Channel.GetWebDocketByBookingIDAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' sourceTypeID comes before sourceID. Both are Integer, so a swap compiles and asks about
        ''' a different item.
        ''' </summary>
        Public Function GetFilesForItem(ByVal sourceTypeID As Integer, ByVal sourceID As Integer) As Byte() Implements WCF.IService1.GetFilesForItem
            Return MyBase.Channel.GetFilesForItem(sourceTypeID, sourceID)
        End Function
        
        Public Function GetFilesForItemAsync(ByVal sourceTypeID As Integer, ByVal sourceID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetFilesForItemAsync
            Return MyBase.Channel.GetFilesForItemAsync(sourceTypeID, sourceID)
        End Function
        
        ''' <summary>
        ''' This returns a Byte() for the caller to decode, while GetCustomerContact and
        ''' PO_GetCustomerContactByID return data contracts.
        ''' </summary>
        Public Function GetCustomerContactByJobID(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetCustomerContactByJobID
            Return MyBase.Channel.GetCustomerContactByJobID(JobID)
        End Function
        
        Public Function GetCustomerContactByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCustomerContactByJobIDAsync
            Return MyBase.Channel.GetCustomerContactByJobIDAsync(JobID)
        End Function
        
        ''' <summary>
        ''' This takes a UserID, not a CustomerID. Both are Integer, so the compiler does not catch
        ''' one passed in place of the other.
        ''' </summary>
        Public Function PO_GetContacts(ByVal UserID As Integer) As Byte() Implements WCF.IService1.PO_GetContacts
            Return MyBase.Channel.PO_GetContacts(UserID)
        End Function
        
        Public Function PO_GetContactsAsync(ByVal UserID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetContactsAsync
            Return MyBase.Channel.PO_GetContactsAsync(UserID)
        End Function
        
        Public Function GetWebDocket(ByVal DocektID As Integer) As Byte() Implements WCF.IService1.GetWebDocket
            Return MyBase.Channel.GetWebDocket(DocektID)
        End Function
        
        Public Function GetWebDocketAsync(ByVal DocektID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetWebDocketAsync
            Return MyBase.Channel.GetWebDocketAsync(DocektID)
        End Function
        
        ''' <summary>
        ''' ImageData goes into the same message as the contact details, so a large image can push
        ''' the whole call over the message size limit. In that case the call fails and no part of
        ''' it is stored.
        ''' </summary>
        Public Function SubmitDBYD(ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal ImageData As String) As Integer Implements WCF.IService1.SubmitDBYD
            ' JobID and SupplierContactID are adjacent Integers, and ContactName and ContactNumber
            ' are adjacent Strings, so a swap within either pair compiles and is sent as given.
            Return MyBase.Channel.SubmitDBYD(JobID, SupplierContactID, ContactName, ContactNumber, ImageData)
        End Function
        
        Public Function SubmitDBYDAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal ImageData As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitDBYDAsync
            Return MyBase.Channel.SubmitDBYDAsync(JobID, SupplierContactID, ContactName, ContactNumber, ImageData)
        End Function
        
        ''' <summary>
        ''' This takes the same first fifteen String parameters as SubmitJob, in the same order,
        ''' followed by Mobilenumber and Emailaddress. Every argument is text, so nothing here
        ''' checks that JobID, MachineID or the time fields hold numbers or times. A swapped pair
        ''' compiles and is sent as given.
        ''' </summary>
        Public Function RequestDocketSignature(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String, ByVal Mobilenumber As String, ByVal Emailaddress As String) As Integer Implements WCF.IService1.RequestDocketSignature
            ' Signature travels in full inside this message together with the other sixteen
            ' values, so its length counts against the receiving side's message size limit.
            Return MyBase.Channel.RequestDocketSignature(JobID, SupplierContactID, MachineID, Started, Finished, Lunch, TravelTime, PONumber, WorkDescription, Attachements, DumpSites, ContactName, ContactEmail, Signature, Tolls, Mobilenumber, Emailaddress)
        End Function
        
        Public Function RequestDocketSignatureAsync(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String, ByVal Mobilenumber As String, ByVal Emailaddress As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.RequestDocketSignatureAsync
            Return MyBase.Channel.RequestDocketSignatureAsync(JobID, SupplierContactID, MachineID, Started, Finished, Lunch, TravelTime, PONumber, WorkDescription, Attachements, DumpSites, ContactName, ContactEmail, Signature, Tolls, Mobilenumber, Emailaddress)
        End Function
        
        ''' <summary>
        ''' SubmitLinkedJob and SubmitCraneJob both take a parameter named craneJSON but are
        ''' different operations. The JSON is passed as an opaque String, and nothing here parses or
        ''' checks it.
        ''' </summary>
        Public Function SubmitLinkedJob(ByVal craneJSON As String) As Integer Implements WCF.IService1.SubmitLinkedJob
            ' The Integer reply comes straight from the service, and what 0 or a negative value
            ' means is defined there.
            Return MyBase.Channel.SubmitLinkedJob(craneJSON)
        End Function
        
        Public Function SubmitLinkedJobAsync(ByVal craneJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitLinkedJobAsync
            Return MyBase.Channel.SubmitLinkedJobAsync(craneJSON)
        End Function
        
        ''' <summary>
        ''' This has the same String-in, Integer-out shape as SubmitLinkedJob and SubmitMass, so
        ''' calling the wrong one compiles.
        ''' </summary>
        Public Function SubmitCraneJob(ByVal craneJSON As String) As Integer Implements WCF.IService1.SubmitCraneJob
            Return MyBase.Channel.SubmitCraneJob(craneJSON)
        End Function
        
        Public Function SubmitCraneJobAsync(ByVal craneJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitCraneJobAsync
            Return MyBase.Channel.SubmitCraneJobAsync(craneJSON)
        End Function
        
        ''' <summary>
        ''' All fifteen parameters are String, so two swapped arguments still compile and reach the
        ''' service in the wrong fields. Passing them by name prevents that. The order matches the
        ''' first fifteen parameters of RequestDocketSignature. If this call times out on the
        ''' client, the service may still have run it, so repeating it can submit the same work
        ''' twice.
        ''' </summary>
        Public Function SubmitJob(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String) As Integer Implements WCF.IService1.SubmitJob
            ' Started, Finished, Lunch and TravelTime are text. Their format, including the time
            ' separator and whether a twelve- or twenty-four-hour clock is used, is whatever the
            ' caller produced under its culture.
            Return MyBase.Channel.SubmitJob(JobID, SupplierContactID, MachineID, Started, Finished, Lunch, TravelTime, PONumber, WorkDescription, Attachements, DumpSites, ContactName, ContactEmail, Signature, Tolls)
        End Function
        
        Public Function SubmitJobAsync(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String, ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String, ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitJobAsync
            Return MyBase.Channel.SubmitJobAsync(JobID, SupplierContactID, MachineID, Started, Finished, Lunch, TravelTime, PONumber, WorkDescription, Attachements, DumpSites, ContactName, ContactEmail, Signature, Tolls)
        End Function
        
        Public Function GetSettings() As Byte() Implements WCF.IService1.GetSettings
            Return MyBase.Channel.GetSettings
        End Function
        
        Public Function GetSettingsAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSettingsAsync
            Return MyBase.Channel.GetSettingsAsync
        End Function
        
        ''' <summary>
        ''' This has exactly the same signature as PO_UpdateCustomerContact but maps to a different
        ''' IService1 operation. Calling one in place of the other compiles without warning.
        ''' </summary>
        Public Function UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer Implements WCF.IService1.UpdateCustomerContact
            ' ContactName, ContactNumber, Email, Position and Password are five adjacent Strings.
            ' A swap among them compiles and sends, for instance, the email in the phone number
            ' field.
            Return MyBase.Channel.UpdateCustomerContact(CustomerContactID, ContactName, ContactNumber, Email, Position, Password)
        End Function
        
        Public Function UpdateCustomerContactAsync(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.UpdateCustomerContactAsync
            Return MyBase.Channel.UpdateCustomerContactAsync(CustomerContactID, ContactName, ContactNumber, Email, Position, Password)
        End Function
        
        Public Function PO_UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer Implements WCF.IService1.PO_UpdateCustomerContact
            Return MyBase.Channel.PO_UpdateCustomerContact(CustomerContactID, ContactName, ContactNumber, Email, Position, Password)
        End Function
        
        Public Function PO_UpdateCustomerContactAsync(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.PO_UpdateCustomerContactAsync
            Return MyBase.Channel.PO_UpdateCustomerContactAsync(CustomerContactID, ContactName, ContactNumber, Email, Position, Password)
        End Function
        
        ''' <summary>
        ''' The Boolean reply carries no ID for the new site, so a caller that needs one has to look
        ''' it up with a later call.
        ''' </summary>
        Public Function PO_AddCustomerSite(ByVal ContactID As Integer, ByVal SiteJSON As String) As Boolean Implements WCF.IService1.PO_AddCustomerSite
            Return MyBase.Channel.PO_AddCustomerSite(ContactID, SiteJSON)
        End Function
        
        Public Function PO_AddCustomerSiteAsync(ByVal ContactID As Integer, ByVal SiteJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_AddCustomerSiteAsync
            Return MyBase.Channel.PO_AddCustomerSiteAsync(ContactID, SiteJSON)
        End Function
        
        ''' <summary>
        ''' AH_CreateJob, AH_EditJob and AH_UpdateJob share one signature, so picking the wrong one
        ''' compiles. A timed-out create may still have run at the service, so repeating it can
        ''' create the job twice.
        ''' </summary>
        Public Function AH_CreateJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer Implements WCF.IService1.AH_CreateJob
            ' The Integer results of AH_CreateJob, AH_EditJob and AH_UpdateJob look alike, so the
            ' result alone does not show which of the three operations ran.
            Return MyBase.Channel.AH_CreateJob(UserID, JobJSON)
        End Function
        
        Public Function AH_CreateJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.AH_CreateJobAsync
            ' Starting this twice before the first task completes sends two create requests,
            ' because each call starts its own request as soon as it is made.
            Return MyBase.Channel.AH_CreateJobAsync(UserID, JobJSON)
        End Function
        
        Public Function AH_EditJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer Implements WCF.IService1.AH_EditJob
            Return MyBase.Channel.AH_EditJob(UserID, JobJSON)
        End Function
        
        Public Function AH_EditJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.AH_EditJobAsync
            Return MyBase.Channel.AH_EditJobAsync(UserID, JobJSON)
        End Function
        
        Public Function AH_UpdateJob(ByVal UserID As Integer, ByVal JobJSON As String) As Integer Implements WCF.IService1.AH_UpdateJob
            Return MyBase.Channel.AH_UpdateJob(UserID, JobJSON)
        End Function
        
        Public Function AH_UpdateJobAsync(ByVal UserID As Integer, ByVal JobJSON As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.AH_UpdateJobAsync
            Return MyBase.Channel.AH_UpdateJobAsync(UserID, JobJSON)
        End Function
        
        ''' <summary>
        ''' ContactID is the one Integer beside four Strings. Unlike PO_UpdateCustomerContact, no
        ''' Password is sent, and the reply is a Boolean rather than an Integer.
        ''' </summary>
        Public Function PO_AddCustomerContact(ByVal ContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String) As Boolean Implements WCF.IService1.PO_AddCustomerContact
            Return MyBase.Channel.PO_AddCustomerContact(ContactID, ContactName, ContactNumber, Email, Position)
        End Function
        
        Public Function PO_AddCustomerContactAsync(ByVal ContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_AddCustomerContactAsync
            Return MyBase.Channel.PO_AddCustomerContactAsync(ContactID, ContactName, ContactNumber, Email, Position)
        End Function
        
        ''' <summary>
        ''' The same rules as GetCustomer apply: a Nothing reply is possible, and absent members
        ''' keep their defaults.
        ''' </summary>
        Public Function GetCustomerContact(ByVal CustomerContactID As Integer) As CustomerContact Implements WCF.IService1.GetCustomerContact
            Return MyBase.Channel.GetCustomerContact(CustomerContactID)
        End Function
        
        Public Function GetCustomerContactAsync(ByVal CustomerContactID As Integer) As System.Threading.Tasks.Task(Of CustomerContact) Implements WCF.IService1.GetCustomerContactAsync
            Return MyBase.Channel.GetCustomerContactAsync(CustomerContactID)
        End Function
        
        Public Function GetCustomerNotes(ByVal CustomerID As Integer) As Byte() Implements WCF.IService1.GetCustomerNotes
            Return MyBase.Channel.GetCustomerNotes(CustomerID)
        End Function
        
        Public Function GetCustomerNotesAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetCustomerNotesAsync
            Return MyBase.Channel.GetCustomerNotesAsync(CustomerID)
        End Function
        
        ''' <summary>
        ''' GetEquipmentListing and GetServiceSchedule both take a SupplierContactID and return
        ''' Byte(), while GetServiceScheduleInstructions takes a JobID instead.
        ''' </summary>
        Public Function GetEquipmentListing(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetEquipmentListing
            Return MyBase.Channel.GetEquipmentListing(SupplierContactID)
        End Function
        
        Public Function GetEquipmentListingAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetEquipmentListingAsync
            Return MyBase.Channel.GetEquipmentListingAsync(SupplierContactID)
        End Function
        
        Public Function GetServiceSchedule(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.GetServiceSchedule
            Return MyBase.Channel.GetServiceSchedule(SupplierContactID)
        End Function
        
        Public Function GetServiceScheduleAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetServiceScheduleAsync
            Return MyBase.Channel.GetServiceScheduleAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' This takes only a JobID, while CompleteService takes a single JSON String, so any job
        ''' identity the completion needs has to be inside that text.
        ''' </summary>
        Public Function StartService(ByVal JobID As Integer) As Boolean Implements WCF.IService1.StartService
            Return MyBase.Channel.StartService(JobID)
        End Function
        
        Public Function StartServiceAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.StartServiceAsync
            Return MyBase.Channel.StartServiceAsync(JobID)
        End Function
        
        Public Function CompleteService(ByVal ServiceJSON As String) As Boolean Implements WCF.IService1.CompleteService
            Return MyBase.Channel.CompleteService(ServiceJSON)
        End Function
        
        Public Function CompleteServiceAsync(ByVal ServiceJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CompleteServiceAsync
            Return MyBase.Channel.CompleteServiceAsync(ServiceJSON)
        End Function
        
        ''' <summary>
        ''' RequestJSON is the only argument, the text is sent as given, and the reply is a Boolean.
        ''' </summary>
        Public Function RequestMaintenance(ByVal RequestJSON As String) As Boolean Implements WCF.IService1.RequestMaintenance
            Return MyBase.Channel.RequestMaintenance(RequestJSON)
        End Function
        
        Public Function RequestMaintenanceAsync(ByVal RequestJSON As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.RequestMaintenanceAsync
            Return MyBase.Channel.RequestMaintenanceAsync(RequestJSON)
        End Function
        
        Public Function GetServiceScheduleInstructions(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetServiceScheduleInstructions
            Return MyBase.Channel.GetServiceScheduleInstructions(JobID)
        End Function
        
        Public Function GetServiceScheduleInstructionsAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetServiceScheduleInstructionsAsync
            Return MyBase.Channel.GetServiceScheduleInstructionsAsync(JobID)
        End Function
        
        ''' <summary>
        ''' This takes a String AssetID, while QR_GetAssetInformation takes an Integer
        ''' SupplierMachineConfigID.
        ''' </summary>
        Public Function GetAssetByQRCode(ByVal AssetID As String) As Byte() Implements WCF.IService1.GetAssetByQRCode
            ' AssetID is text, so leading zeros and letters are kept exactly. Turning a numeric 7
            ' into text gives "7", which is not the same String as "007".
            Return MyBase.Channel.GetAssetByQRCode(AssetID)
        End Function
        
        Public Function GetAssetByQRCodeAsync(ByVal AssetID As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAssetByQRCodeAsync
            Return MyBase.Channel.GetAssetByQRCodeAsync(AssetID)
        End Function
        
        ''' <summary>
        ''' This check and SubmitDBYD are separate round trips, with the same check-then-act gap as
        ''' the docket and prestart checks.
        ''' </summary>
        Public Function CheckDBYDSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.CheckDBYDSubmitted
            ' The arguments are JobID then SupplierContactID, the same pair, in the same order,
            ' that SubmitDBYD takes first.
            Return MyBase.Channel.CheckDBYDSubmitted(JobID, SupplierContactID)
        End Function
        
        Public Function CheckDBYDSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CheckDBYDSubmittedAsync
            Return MyBase.Channel.CheckDBYDSubmittedAsync(JobID, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' This is keyed by JobID only, while SubmitDBYD and CheckDBYDSubmitted also take a
        ''' SupplierContactID.
        ''' </summary>
        Public Function GetDBYD(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetDBYD
            Return MyBase.Channel.GetDBYD(JobID)
        End Function
        
        Public Function GetDBYDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetDBYDAsync
            Return MyBase.Channel.GetDBYDAsync(JobID)
        End Function
        
        ''' <summary>
        ''' LoginUser returns a String, while the other credential operations with the same two
        ''' String parameters return Byte(). The results are not interchangeable.
        ''' </summary>
        Public Function LoginUser(ByVal Username As String, ByVal Password As String) As String Implements WCF.IService1.LoginUser
            ' The String reply is the whole result, and any success marker inside it is defined by
            ' the service.
            Return MyBase.Channel.LoginUser(Username, Password)
        End Function
        
        Public Function LoginUserAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.LoginUserAsync
            Return MyBase.Channel.LoginUserAsync(Username, Password)
        End Function
        
        ''' <summary>
        ''' Parameterless. GetPreStartQuestionsByJobID and GetPreStartQuestionsByMachineID each take
        ''' one Integer key, and the three replies are separate Byte() results.
        ''' </summary>
        Public Function GetPreStartQuestions() As Byte() Implements WCF.IService1.GetPreStartQuestions
            Return MyBase.Channel.GetPreStartQuestions
        End Function
        
        Public Function GetPreStartQuestionsAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartQuestionsAsync
            Return MyBase.Channel.GetPreStartQuestionsAsync
        End Function
        
        Public Function GetPreStartQuestionsByJobID(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetPreStartQuestionsByJobID
            Return MyBase.Channel.GetPreStartQuestionsByJobID(JobID)
        End Function
        
        Public Function GetPreStartQuestionsByJobIDAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartQuestionsByJobIDAsync
            Return MyBase.Channel.GetPreStartQuestionsByJobIDAsync(JobID)
        End Function
        
        Public Function GetPreStartQuestionsByMachineID(ByVal MachineID As Integer) As Byte() Implements WCF.IService1.GetPreStartQuestionsByMachineID
            Return MyBase.Channel.GetPreStartQuestionsByMachineID(MachineID)
        End Function
        
        Public Function GetPreStartQuestionsByMachineIDAsync(ByVal MachineID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartQuestionsByMachineIDAsync
            Return MyBase.Channel.GetPreStartQuestionsByMachineIDAsync(MachineID)
        End Function
        
        ''' <summary>
        ''' Checking whether a prestart exists and then submitting one are two separate round trips.
        ''' Nothing here makes the pair atomic, so two clients can both see False and both submit.
        ''' </summary>
        Public Function CheckPreStartSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean Implements WCF.IService1.CheckPreStartSubmitted
            ' JobID comes before SupplierContactID, matching the order that SubmitPreStartV2 uses
            ' right after its Questions argument.
            Return MyBase.Channel.CheckPreStartSubmitted(JobID, SupplierContactID)
        End Function
        
        Public Function CheckPreStartSubmittedAsync(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.CheckPreStartSubmittedAsync
            Return MyBase.Channel.CheckPreStartSubmittedAsync(JobID, SupplierContactID)
        End Function
        
        ''' <summary>
        ''' Each of Pic1, Pic2 and Pic3 is sent in full in the same message, so their lengths add up
        ''' against one message size limit. Three 30,000-character images already need more than
        ''' 90,000 bytes, which is above the 65,536-byte default.
        ''' </summary>
        Public Function SubmitPreStartV2(ByVal Questions As String, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal Fault As String, ByVal Reported As String, ByVal Pic1 As String, ByVal Pic2 As String, ByVal Pic3 As String, ByVal MachineHours As String) As Integer Implements WCF.IService1.SubmitPreStartV2
            ' Fault and Reported are adjacent Strings, as are Pic1, Pic2 and Pic3, so a swap
            ' within either group compiles and is sent as given.
            Return MyBase.Channel.SubmitPreStartV2(Questions, JobID, SupplierContactID, Fault, Reported, Pic1, Pic2, Pic3, MachineHours)
        End Function
        
        Public Function SubmitPreStartV2Async(ByVal Questions As String, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal Fault As String, ByVal Reported As String, ByVal Pic1 As String, ByVal Pic2 As String, ByVal Pic3 As String, ByVal MachineHours As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitPreStartV2Async
            ' Strings are immutable, so the caller can reuse its picture variables as soon as this
            ' returns without affecting the request.
            Return MyBase.Channel.SubmitPreStartV2Async(Questions, JobID, SupplierContactID, Fault, Reported, Pic1, Pic2, Pic3, MachineHours)
        End Function
        
        ''' <summary>
        ''' Everything travels in one prestartPOST String here, while SubmitPreStartV2 takes its
        ''' fields as separate arguments; both reply with an Integer.
        ''' </summary>
        Public Function SubmitPreStart(ByVal prestartPOST As String) As Integer Implements WCF.IService1.SubmitPreStart
            Return MyBase.Channel.SubmitPreStart(prestartPOST)
        End Function
        
        Public Function SubmitPreStartAsync(ByVal prestartPOST As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitPreStartAsync
            Return MyBase.Channel.SubmitPreStartAsync(prestartPOST)
        End Function
        
        ''' <summary>
        ''' jobid, starttime, finishtime and duration are Strings, and signature and signature2 sit
        ''' side by side, so a swap compiles. SubmitJSAv2 sends everything as one jsaPOST String
        ''' instead.
        ''' </summary>
        Public Function SubmitJSA(ByVal stepresponses As String, ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, ByVal signature As String, ByVal signature2 As String) As Integer Implements WCF.IService1.SubmitJSA
            Return MyBase.Channel.SubmitJSA(stepresponses, jobid, starttime, finishtime, duration, signature, signature2)
        End Function
        
        Public Function SubmitJSAAsync(ByVal stepresponses As String, ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, ByVal signature As String, ByVal signature2 As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitJSAAsync
            Return MyBase.Channel.SubmitJSAAsync(stepresponses, jobid, starttime, finishtime, duration, signature, signature2)
        End Function
        
        Public Function SubmitJSAv2(ByVal jsaPOST As String) As Integer Implements WCF.IService1.SubmitJSAv2
            Return MyBase.Channel.SubmitJSAv2(jsaPOST)
        End Function
        
        Public Function SubmitJSAv2Async(ByVal jsaPOST As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitJSAv2Async
            Return MyBase.Channel.SubmitJSAv2Async(jsaPOST)
        End Function
        
        ''' <summary>
        ''' SubmitCartageDocket and SubmitJobDocket share the String-in, Integer-out shape and the
        ''' parameter name docketPOST, so calling the wrong one compiles.
        ''' </summary>
        Public Function SubmitCartageDocket(ByVal docketPOST As String) As Integer Implements WCF.IService1.SubmitCartageDocket
            Return MyBase.Channel.SubmitCartageDocket(docketPOST)
        End Function
        
        Public Function SubmitCartageDocketAsync(ByVal docketPOST As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitCartageDocketAsync
            Return MyBase.Channel.SubmitCartageDocketAsync(docketPOST)
        End Function
        
        Public Function SubmitJobDocket(ByVal docketPOST As String) As Integer Implements WCF.IService1.SubmitJobDocket
            Return MyBase.Channel.SubmitJobDocket(docketPOST)
        End Function
        
        Public Function SubmitJobDocketAsync(ByVal docketPOST As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.SubmitJobDocketAsync
            Return MyBase.Channel.SubmitJobDocketAsync(docketPOST)
        End Function
        
        ''' <summary>
        ''' GetPreStartAnswers and GetPreStartFaults both take a JobID and return Byte(). They are
        ''' separate requests, so a caller that needs both makes two round trips.
        ''' </summary>
        Public Function GetPreStartAnswers(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetPreStartAnswers
            Return MyBase.Channel.GetPreStartAnswers(JobID)
        End Function
        
        Public Function GetPreStartAnswersAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartAnswersAsync
            Return MyBase.Channel.GetPreStartAnswersAsync(JobID)
        End Function
        
        Public Function GetPreStartFaults(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetPreStartFaults
            Return MyBase.Channel.GetPreStartFaults(JobID)
        End Function
        
        Public Function GetPreStartFaultsAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetPreStartFaultsAsync
            Return MyBase.Channel.GetPreStartFaultsAsync(JobID)
        End Function
        
        ''' <summary>
        ''' JobID is an Integer here, while GetWHSPDF takes BookingID as a Long and LogWHS takes
        ''' jobID as a String.
        ''' </summary>
        Public Function GetWHSList(ByVal JobID As Integer) As Byte() Implements WCF.IService1.GetWHSList
            Return MyBase.Channel.GetWHSList(JobID)
        End Function
        
        Public Function GetWHSListAsync(ByVal JobID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetWHSListAsync
            Return MyBase.Channel.GetWHSListAsync(JobID)
        End Function
        
        ''' <summary>
        ''' CustomerID here and SiteAddressID in the site lookups below are both Integer, so passing
        ''' one in place of the other compiles.
        ''' </summary>
        Public Function GetSiteAddressList(ByVal CustomerID As Integer) As Byte() Implements WCF.IService1.GetSiteAddressList
            Return MyBase.Channel.GetSiteAddressList(CustomerID)
        End Function
        
        Public Function GetSiteAddressListAsync(ByVal CustomerID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSiteAddressListAsync
            Return MyBase.Channel.GetSiteAddressListAsync(CustomerID)
        End Function
        
        ''' <summary>
        ''' There is no filter argument, so the whole result comes back in one Byte() reply.
        ''' </summary>
        Public Function GetAllSites() As Byte() Implements WCF.IService1.GetAllSites
            Return MyBase.Channel.GetAllSites
        End Function
        
        Public Function GetAllSitesAsync() As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetAllSitesAsync
            Return MyBase.Channel.GetAllSitesAsync
        End Function
        
        ''' <summary>
        ''' GetSiteActivityCodes, GetSiteCostCodes and GetSiteAllowances each take a SiteAddressID
        ''' and return Byte(), so only the operation name separates them.
        ''' </summary>
        Public Function GetSiteActivityCodes(ByVal SiteAddressID As Integer) As Byte() Implements WCF.IService1.GetSiteActivityCodes
            Return MyBase.Channel.GetSiteActivityCodes(SiteAddressID)
        End Function
        
        Public Function GetSiteActivityCodesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSiteActivityCodesAsync
            Return MyBase.Channel.GetSiteActivityCodesAsync(SiteAddressID)
        End Function
        
        Public Function GetSiteCostCodes(ByVal SiteAddressID As Integer) As Byte() Implements WCF.IService1.GetSiteCostCodes
            Return MyBase.Channel.GetSiteCostCodes(SiteAddressID)
        End Function
        
        Public Function GetSiteCostCodesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSiteCostCodesAsync
            Return MyBase.Channel.GetSiteCostCodesAsync(SiteAddressID)
        End Function
        
        ''' <summary>
        ''' Coordinates cross as text, so the caller's formatting decides the decimal separator.
        ''' Under a culture such as de-DE, ToString turns -33.8688 into "-33,8688", while formatting
        ''' with the invariant culture keeps the point.
        ''' </summary>
        Public Function UpdateDocketGeoLocation(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As Boolean Implements WCF.IService1.UpdateDocketGeoLocation
            ' GPSLat comes before GPSLong and both are Strings, so reversing them compiles and
            ' sends a latitude as a longitude.
            Return MyBase.Channel.UpdateDocketGeoLocation(DocketID, GPSLat, GPSLong)
        End Function
        
        Public Function UpdateDocketGeoLocationAsync(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.UpdateDocketGeoLocationAsync
            Return MyBase.Channel.UpdateDocketGeoLocationAsync(DocketID, GPSLat, GPSLong)
        End Function
        
        Public Function GetSiteAllowances(ByVal SiteAddressID As Integer) As Byte() Implements WCF.IService1.GetSiteAllowances
            Return MyBase.Channel.GetSiteAllowances(SiteAddressID)
        End Function
        
        Public Function GetSiteAllowancesAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetSiteAllowancesAsync
            Return MyBase.Channel.GetSiteAllowancesAsync(SiteAddressID)
        End Function
        
        ''' <summary>
        ''' QR_GetAssetInformation and QR_GetOperatorInformation each take one Integer, so passing
        ''' an operator's SupplierContactID to the asset call compiles.
        ''' </summary>
        Public Function QR_GetAssetInformation(ByVal SupplierMachineConfigID As Integer) As Byte() Implements WCF.IService1.QR_GetAssetInformation
            Return MyBase.Channel.QR_GetAssetInformation(SupplierMachineConfigID)
        End Function
        
        Public Function QR_GetAssetInformationAsync(ByVal SupplierMachineConfigID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.QR_GetAssetInformationAsync
            Return MyBase.Channel.QR_GetAssetInformationAsync(SupplierMachineConfigID)
        End Function
        
        Public Function QR_GetOperatorInformation(ByVal SupplierContactID As Integer) As Byte() Implements WCF.IService1.QR_GetOperatorInformation
            Return MyBase.Channel.QR_GetOperatorInformation(SupplierContactID)
        End Function
        
        Public Function QR_GetOperatorInformationAsync(ByVal SupplierContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.QR_GetOperatorInformationAsync
            Return MyBase.Channel.QR_GetOperatorInformationAsync(SupplierContactID)
        End Function
        
        ''' <summary>
        ''' This replies with a Boolean, while SubmitCartageDocket and SubmitJobDocket reply with an
        ''' Integer.
        ''' </summary>
        Public Function SubmitTimesheet(ByVal TimesheetPost As String) As Boolean Implements WCF.IService1.SubmitTimesheet
            Return MyBase.Channel.SubmitTimesheet(TimesheetPost)
        End Function
        
        Public Function SubmitTimesheetAsync(ByVal TimesheetPost As String) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.SubmitTimesheetAsync
            Return MyBase.Channel.SubmitTimesheetAsync(TimesheetPost)
        End Function
        
        Public Function PO_GetSiteAddressByContactID(ByVal ContactID As Integer) As Byte() Implements WCF.IService1.PO_GetSiteAddressByContactID
            Return MyBase.Channel.PO_GetSiteAddressByContactID(ContactID)
        End Function
        
        Public Function PO_GetSiteAddressByContactIDAsync(ByVal ContactID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetSiteAddressByContactIDAsync
            Return MyBase.Channel.PO_GetSiteAddressByContactIDAsync(ContactID)
        End Function
        
        Public Function PO_GetJobRequestsByContactID(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As Byte() Implements WCF.IService1.PO_GetJobRequestsByContactID
            Return MyBase.Channel.PO_GetJobRequestsByContactID(ContactID, DateFrom, DateTo)
        End Function
        
        Public Function PO_GetJobRequestsByContactIDAsync(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobRequestsByContactIDAsync
            Return MyBase.Channel.PO_GetJobRequestsByContactIDAsync(ContactID, DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' JobRequestID is a key of its own, separate from BookingID and JobID, although all three
        ''' are plain Integers.
        ''' </summary>
        Public Function PO_GetJobRequestByID(ByVal JobRequestID As Integer) As Byte() Implements WCF.IService1.PO_GetJobRequestByID
            Return MyBase.Channel.PO_GetJobRequestByID(JobRequestID)
        End Function
        
        Public Function PO_GetJobRequestByIDAsync(ByVal JobRequestID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_GetJobRequestByIDAsync
            Return MyBase.Channel.PO_GetJobRequestByIDAsync(JobRequestID)
        End Function
        
        ''' <summary>
        ''' The Boolean reply is returned as it arrives, and a retry after a timeout sends the
        ''' removal again.
        ''' </summary>
        Public Function PO_RemoveJobRequestByID(ByVal JobRequestID As Integer) As Boolean Implements WCF.IService1.PO_RemoveJobRequestByID
            Return MyBase.Channel.PO_RemoveJobRequestByID(JobRequestID)
        End Function
        
        Public Function PO_RemoveJobRequestByIDAsync(ByVal JobRequestID As Integer) As System.Threading.Tasks.Task(Of Boolean) Implements WCF.IService1.PO_RemoveJobRequestByIDAsync
            Return MyBase.Channel.PO_RemoveJobRequestByIDAsync(JobRequestID)
        End Function
        
        ''' <summary>
        ''' The SiteAddress reply follows the same rules as the other data-contract results: it can
        ''' be Nothing, and absent members keep their defaults.
        ''' </summary>
        Public Function GetSiteAddress(ByVal SiteAddressID As Integer) As SiteAddress Implements WCF.IService1.GetSiteAddress
            ' SaveSiteAddress replies with an Integer, so a value from it can be passed here
            ' without conversion, unlike RequestJob, which takes _siteAddressID as a String.
            Return MyBase.Channel.GetSiteAddress(SiteAddressID)
        End Function
        
        Public Function GetSiteAddressAsync(ByVal SiteAddressID As Integer) As System.Threading.Tasks.Task(Of SiteAddress) Implements WCF.IService1.GetSiteAddressAsync
            Return MyBase.Channel.GetSiteAddressAsync(SiteAddressID)
        End Function
        
        Public Function GetBookingAttachments(ByVal BookingID As Integer) As Byte() Implements WCF.IService1.GetBookingAttachments
            Return MyBase.Channel.GetBookingAttachments(BookingID)
        End Function
        
        Public Function GetBookingAttachmentsAsync(ByVal BookingID As Integer) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.GetBookingAttachmentsAsync
            Return MyBase.Channel.GetBookingAttachmentsAsync(BookingID)
        End Function
        
        ''' <summary>
        ''' ValidateCredentials, PO_ValidateCustomerCredentials, ValidateSupplier,
        ''' ValidateSupplierCredentials, PO_ValidateSupplierCredentials and CLI_LoginContact all
        ''' take two Strings and return Byte(). They are still distinct service operations, so
        ''' calling the wrong one compiles.
        ''' </summary>
        Public Function PO_ValidateCustomerCredentials(ByVal Username As String, ByVal Password As String) As Byte() Implements WCF.IService1.PO_ValidateCustomerCredentials
            ' Username and Password are adjacent Strings, so reversing them compiles and sends the
            ' password in the user-name field.
            Return MyBase.Channel.PO_ValidateCustomerCredentials(Username, Password)
        End Function
        
        Public Function PO_ValidateCustomerCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_ValidateCustomerCredentialsAsync
            Return MyBase.Channel.PO_ValidateCustomerCredentialsAsync(Username, Password)
        End Function
        
        Public Function ValidateSupplier(ByVal Username As String, ByVal Password As String) As Byte() Implements WCF.IService1.ValidateSupplier
            Return MyBase.Channel.ValidateSupplier(Username, Password)
        End Function
        
        Public Function ValidateSupplierAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.ValidateSupplierAsync
            Return MyBase.Channel.ValidateSupplierAsync(Username, Password)
        End Function
        
        Public Function ValidateSupplierCredentials(ByVal Username As String, ByVal Password As String) As Byte() Implements WCF.IService1.ValidateSupplierCredentials
            Return MyBase.Channel.ValidateSupplierCredentials(Username, Password)
        End Function
        
        Public Function ValidateSupplierCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.ValidateSupplierCredentialsAsync
            Return MyBase.Channel.ValidateSupplierCredentialsAsync(Username, Password)
        End Function
        
        Public Function PO_ValidateSupplierCredentials(ByVal Username As String, ByVal Password As String) As Byte() Implements WCF.IService1.PO_ValidateSupplierCredentials
            Return MyBase.Channel.PO_ValidateSupplierCredentials(Username, Password)
        End Function
        
        Public Function PO_ValidateSupplierCredentialsAsync(ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of Byte()) Implements WCF.IService1.PO_ValidateSupplierCredentialsAsync
            Return MyBase.Channel.PO_ValidateSupplierCredentialsAsync(Username, Password)
        End Function
        
        ''' <summary>
        ''' This takes no arguments.
        ''' </summary>
        Public Function PO_AddSupplierMachineConfigVerify() As String Implements WCF.IService1.PO_AddSupplierMachineConfigVerify
            ' With no arguments, every call sends an identical request, so the String reply is the
            ' only thing that tells one call from another.
            Return MyBase.Channel.PO_AddSupplierMachineConfigVerify
        End Function
        
        Public Function PO_AddSupplierMachineConfigVerifyAsync() As System.Threading.Tasks.Task(Of String) Implements WCF.IService1.PO_AddSupplierMachineConfigVerifyAsync
            Return MyBase.Channel.PO_AddSupplierMachineConfigVerifyAsync
        End Function
        
        ''' <summary>
        ''' All fourteen parameters are String, including _date, _time, _estDur and _siteAddressID.
        ''' Their format is whatever the caller produces, and nothing here parses or checks them. A
        ''' swapped pair of arguments compiles, so passing them by name is safer.
        ''' </summary>
        Public Function RequestJob(ByVal _customerID As String, ByVal _date As String, ByVal _time As String, ByVal _estDur As String, ByVal _rentType As String, ByVal _machineID As String, ByVal _no As String, ByVal _address As String, ByVal _suburb As String, ByVal _notes As String, ByVal _requestBy As String, ByVal _siteAddressID As String, ByVal _ponumber As String, ByVal attachments As String) As Integer Implements WCF.IService1.RequestJob
            ' _customerID, _machineID and _siteAddressID are Strings, so Integer IDs must be
            ' converted first. Integer.ToString without a format gives plain digits, so 12345
            ' becomes "12345".
            Return MyBase.Channel.RequestJob(_customerID, _date, _time, _estDur, _rentType, _machineID, _no, _address, _suburb, _notes, _requestBy, _siteAddressID, _ponumber, attachments)
        End Function
        
        Public Function RequestJobAsync(ByVal _customerID As String, ByVal _date As String, ByVal _time As String, ByVal _estDur As String, ByVal _rentType As String, ByVal _machineID As String, ByVal _no As String, ByVal _address As String, ByVal _suburb As String, ByVal _notes As String, ByVal _requestBy As String, ByVal _siteAddressID As String, ByVal _ponumber As String, ByVal attachments As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.RequestJobAsync
            Return MyBase.Channel.RequestJobAsync(_customerID, _date, _time, _estDur, _rentType, _machineID, _no, _address, _suburb, _notes, _requestBy, _siteAddressID, _ponumber, attachments)
        End Function
        
        ''' <summary>
        ''' machineID is an Integer here, but the RequestJob path above passes _machineID as a
        ''' String. The two request operations are separate, and their arguments are not
        ''' interchangeable.
        ''' </summary>
        Public Function JobWebRequest(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineID As Integer, ByVal attachments As String, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As Integer Implements WCF.IService1.JobWebRequest
            ' customerContactID and machineID are the only Integers. commencementDate, startTime,
            ' duration and durationType are adjacent Strings, so a swap among them compiles.
            Return MyBase.Channel.JobWebRequest(customerContactID, commencementDate, startTime, duration, durationType, machineID, attachments, jobaddress, poNumber, jobNotes)
        End Function
        
        Public Function JobWebRequestAsync(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineID As Integer, ByVal attachments As String, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.JobWebRequestAsync
            Return MyBase.Channel.JobWebRequestAsync(customerContactID, commencementDate, startTime, duration, durationType, machineID, attachments, jobaddress, poNumber, jobNotes)
        End Function
        
        ''' <summary>
        ''' An array argument keeps its element order on the wire. Nothing and an empty array
        ''' serialize differently, as a nil element and as an element with no items, so the service
        ''' can tell them apart. This overload takes several MachineAttachments values, while
        ''' JobWebRequest takes a single machineID and one attachments string.
        ''' </summary>
        Public Function PO_JobWebRequestMulti(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineattachments() As WCF.MachineAttachments, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As Integer Implements WCF.IService1.PO_JobWebRequestMulti
            ' A Nothing entry inside machineattachments is sent as a nil item rather than dropped,
            ' so the service receives as many items as the array holds.
            Return MyBase.Channel.PO_JobWebRequestMulti(customerContactID, commencementDate, startTime, duration, durationType, machineattachments, jobaddress, poNumber, jobNotes)
        End Function
        
        Public Function PO_JobWebRequestMultiAsync(ByVal customerContactID As Integer, ByVal commencementDate As String, ByVal startTime As String, ByVal duration As String, ByVal durationType As String, ByVal machineattachments() As WCF.MachineAttachments, ByVal jobaddress As String, ByVal poNumber As String, ByVal jobNotes As String) As System.Threading.Tasks.Task(Of Integer) Implements WCF.IService1.PO_JobWebRequestMultiAsync
            Return MyBase.Channel.PO_JobWebRequestMultiAsync(customerContactID, commencementDate, startTime, duration, durationType, machineattachments, jobaddress, poNumber, jobNotes)
        End Function
    End Class
End Namespace
