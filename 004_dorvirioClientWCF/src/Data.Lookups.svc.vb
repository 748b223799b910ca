Imports Braletix.Library.DAL

Partial Public Class Data
    Implements IService1

    ''' <summary>
    ''' Creates a booking from string fields sent by the client and returns its ID. The new
    ''' BookingID is returned on success. -1 means no customer has _customerID. -3 means
    ''' CreateBooking reported failure or some step threw, including a failed conversion of a date,
    ''' time, duration or ID.
    ''' </summary>
    Public Function RequestJob(_customerID As String, _date As String, _time As String, _estDur As String, _rentType As String, _machineID As String, _no As String, _address As String, _suburb As String, _notes As String, _requestBy As String, _siteAddressID As String, _ponumber As String, _attachments As String) As Integer Implements IService1.RequestJob
        Try
            '' File Array
            Dim attachmentArray As Byte() = {}
            Dim i As Integer = 0

            Dim bookingJobMode As BookingExtended.JobMode = BookingExtended.JobMode.OpenBooking
            Dim rentalType As BookingExtended.RentalTypeEnum = BookingExtended.RentalTypeEnum.Ongoing
            ' SortDate is parsed from _date alone, while BookDate joins _date and _time with a
            ' space. Both use CDate under the server's current culture, so a time CDate cannot
            ' read throws and yields -3.
            Dim SortDate As Date = CDate(_date)
            Dim BookDate As Date = CDate(_date + " " + _time)

            ' "1" selects Ongoing and "2" selects FixedTerm. Any other value keeps the Ongoing
            ' default set above.
            Select Case _rentType
                Case "1"
                    rentalType = BookingExtended.RentalTypeEnum.Ongoing
                Case "2"
                    rentalType = BookingExtended.RentalTypeEnum.FixedTerm
            End Select

            Dim cust = Customer.SelectCustomer(CInt(_customerID))

            If Not cust Is Nothing Then
                Dim BookingID As Integer
                ' The booking is created in OpenBooking mode with an empty attachment byte array;
                ' file references travel in _attachments as a string. _estDur is parsed with
                ' Double.Parse, and _requestBy is passed for both user arguments. BookingID is
                ' read after the call only when it reports success.
                Dim CreatedOK As Boolean = Utils.CreateBooking(False, String.Empty, CInt(_customerID), cust.CustomerAbbreviation, -1, -1, String.Empty, _ponumber, String.Empty, BookDate, SortDate, _
                                               False, _no, _address, _
                                               "ST", _suburb, 1, String.Empty, -1, _
                                               Double.Parse(_estDur), 0, 1, String.Empty, _
                                               -1, String.Empty, _notes, False, False, _
                                               False, False, False, Now(), CInt(_requestBy), attachmentArray, Now(), CInt(_requestBy), -1, CInt(rentalType), _
                                               String.Empty, False, -1, _
                                               CStr(-1), bookingJobMode, BookingID, CInt(_machineID), _attachments, CInt(_siteAddressID))

                If CreatedOK Then
                    Return BookingID
                End If
                Return -3
            Else
                Return -1
            End If

        Catch ex As Exception
            m_log.Error("RequestJob :: ", ex)
            Return -3
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns the attachments DataSet compressed when table 0 has rows, and a compressed "EMPTY"
    ''' DataSet otherwise. There is no Try here, so an exception from the lookup, or a DataSet with
    ''' no tables, propagates out of the operation instead of returning Nothing.
    ''' </summary>
    Public Function GetBookingAttachments(BookingID As Integer) As Byte() Implements IService1.GetBookingAttachments
        Dim ds As DataSet = BookingExtended.SelectAllBookingAttachmentsByBookingID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    ''' <summary>
    ''' Uses the same reply shape as GetBookingAttachments. Exceptions propagate to the caller.
    ''' </summary>
    Public Function GetSuppliers() As Byte() Implements IService1.GetSuppliers
        Dim ds As DataSet = SupplierExtended.SelectAllSuppliers_NameAndId()
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    ''' <summary>
    ''' SupplierID arrives as an Object and is converted with CInt, so a value that cannot convert
    ''' throws. Both branches return result, so an unknown supplier gives Nothing.
    ''' </summary>
    Public Function GetSupplier(SupplierID As Object) As Supplier Implements IService1.GetSupplier
        Dim result As Supplier = Supplier.SelectSupplier(CInt(SupplierID))
        If Not result Is Nothing Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Passes 0 and False to the active-customer lookup. Uses the same reply shape as
    ''' GetBookingAttachments.
    ''' </summary>
    Public Function GetCustomers() As Byte() Implements IService1.GetCustomers
        Dim ds As DataSet = CustomerExtended.SelectAllActiveCustomers_NameAndID(0, False)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    ''' <summary>
    ''' Both branches return result, so an unknown customer gives Nothing.
    ''' </summary>
    Public Function GetCustomer(CustomerID As Integer) As Customer Implements IService1.GetCustomer
        Dim result As Customer = Customer.SelectCustomer(CustomerID)
        If Not result Is Nothing Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    Public Function GetSuppliersBySearch(SearchTerm As String) As Byte() Implements IService1.GetSuppliersBySearch
        ' Leading and trailing spaces are removed before the search, so " crane " and "crane"
        ' search the same text.
        Dim ds As DataSet = webExtended.GetSupplierBySearch(LTrim(RTrim(SearchTerm)))
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetCustomersBySearch(SearchTerm As String) As Byte() Implements IService1.GetCustomersBySearch
        ' Applies the same trimming as the supplier search before the customer lookup runs.
        Dim ds As DataSet = webExtended.GetCustomerBySearch(LTrim(RTrim(SearchTerm)))
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this returns an unnamed DataSet. With rows it holds a copy of the
    ''' contacts table; without rows it has no tables at all rather than being named "EMPTY".
    ''' </summary>
    Public Function GetCustomerContacts(CustomerID As Integer) As Byte() Implements IService1.GetCustomerContacts
        Dim dt As DataTable = CustomerExtended.SelectAllCustomerContactsByCustomer(CustomerID, 0)
        Dim ds As New DataSet()
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                ' Adding a copy leaves dt untouched and avoids the exception ADO.NET raises when a
                ' table already owned by another DataSet is added.
                Dim tableCopy As DataTable = dt.Copy()
                ds.Tables.Add(tableCopy)
            End If
        End If
        Return Utils.CompressDataSet(ds)
    End Function

    ''' <summary>
    ''' Uses the same reply shape as GetBookingAttachments, with no exception handling.
    ''' </summary>
    Public Function GetMaterialList() As Byte() Implements IService1.GetMaterialList
        Dim ds As DataSet = MaterialType.SelectAllMaterialType()
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetCartageTrucks() As Byte() Implements IService1.GetCartageTrucks
        ' The three Boolean flags are passed as written. Uses the same reply shape as
        ' GetBookingAttachments.
        Dim ds As DataSet = Machine.Estimation_SelectAllMachineByType(True, False, False)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetAttachmentsForWeb(MachineID As Integer) As Byte() Implements IService1.GetAttachmentsForWeb
        ' MachineID is passed unchanged. Uses the same reply shape as GetBookingAttachments.
        Dim ds As DataSet = webExtended.SelectAllAttachmentsForWeb(MachineID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetAssetTypesForWeb() As Byte() Implements IService1.GetAssetTypesForWeb
        Dim ds As DataSet = webExtended.SelectAllAssetTypesForWeb()
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetJobsByDate(JobDate As Date) As Byte() Implements IService1.GetJobsByDate
        ' JobDate is passed as a Date. Uses the same reply shape as GetBookingAttachments.
        Dim ds As DataSet = BookingExtended.SelectAllBookingByDate(JobDate)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetJobsByDateWeb(DateFrom As Date, DateTo As Date) As Byte() Implements IService1.GetJobsByDateWeb
        ' The from and to dates are passed unchanged to the web lookup. Uses the same reply shape.
        Dim ds As DataSet = webExtended.GetJobsByDate(DateFrom, DateTo)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetPreStartByMachineID(SupplierMachineID As Integer) As Byte() Implements IService1.GetPreStartByMachineID
        ' Uses the same reply shape as GetBookingAttachments. Exceptions propagate to the caller.
        Dim ds As DataSet = webExtended.GetPreStartsByMachineID(SupplierMachineID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetAssetComplianceByMachineID(SupplierMachineID As Integer) As Byte() Implements IService1.GetAssetComplianceByMachineID
        Dim ds As DataSet = webExtended.GetAssetComplianceByMachineID(SupplierMachineID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetPreStartByBookingID(BookingID As Integer) As Byte() Implements IService1.GetPreStartByBookingID
        Dim ds As DataSet = webExtended.GetPreStartByBookingID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetOperatorProfile(SupplierContactID As Integer) As Byte() Implements IService1.GetOperatorProfile
        ' Uses the same reply shape as GetBookingAttachments. Exceptions propagate to the caller.
        Dim ds As DataSet = webExtended.SelectOperatorProfile(SupplierContactID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetPortfolioTypes() As Byte() Implements IService1.GetPortfolioTypes
        Dim ds As DataSet = webExtended.SelectPortfolioTypes()
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetOperatorComplianceItemByID(OperatorPortfolioID As Integer) As Byte() Implements IService1.GetOperatorComplianceItemByID
        ' Uses the same reply shape as GetBookingAttachments, keyed by OperatorPortfolioID.
        Dim ds As DataSet = webExtended.SelectOperatorComplianceItem(OperatorPortfolioID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetOperatorComplianceAttachmentsByID(OperatorPortfolioID As Integer) As Byte() Implements IService1.GetOperatorComplianceAttachmentsByID
        Dim ds As DataSet = webExtended.SelectOperatorComplianceAttachments(OperatorPortfolioID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetOperatorComplianceItems(SupplierContactID As Integer) As Byte() Implements IService1.GetOperatorComplianceItems
        ' Uses the same reply shape as GetBookingAttachments, keyed by SupplierContactID.
        Dim ds As DataSet = webExtended.SelectAllOperatorComplianceItems(SupplierContactID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetAssetComplianceItems(SupplierContactID As Integer) As Byte() Implements IService1.GetAssetComplianceItems
        Dim ds As DataSet = webExtended.SelectAllAssetComplianceItems(SupplierContactID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetTransportByContactID(SupplierContactID As Integer, DateFrom As String, DateTo As String) As Byte() Implements IService1.GetTransportByContactID
        ' DateFrom and DateTo arrive as strings and are converted with CDate under the current
        ' culture. Because there is no Try, an unparsable string throws out of the operation.
        Dim ds As DataSet = webExtended.GetTransportByContactIDAndDate(SupplierContactID, CDate(DateFrom), CDate(DateTo))
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetTransportInfoByID(ID As Integer) As Byte() Implements IService1.GetTransportInfoByID
        Dim ds As DataSet = webExtended.GetTransportInfoByID(ID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function SubmitTermsAndConditions(TermsAndConditionsJSON As String) As Integer Implements IService1.SubmitTermsAndConditions
        Try
            m_log.Info("SUBMIT TERMS AND CONDITIONS :: " & TermsAndConditionsJSON)
            Return 1
        Catch ex As Exception
            m_log.Error("SUBMIT TERMS AND CONDITIONS :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The JSON is logged before the Try, and TransportID is converted with CLng inside it. A
    ''' non-numeric ID is therefore logged at Info level and returns False, like any other failure.
    ''' </summary>
    Public Function SubmitTransport(TransportID As String, TransportJSON As String) As Boolean Implements IService1.SubmitTransport
        m_log.Info("TRANSPORT JSON :: " & TransportJSON)
        Try
            Return webExtended.SubmitTransport(TransportJSON, CLng(TransportID))
        Catch ex As Exception
            m_log.Info("TRANSPORT ERROR :: " & ex.ToString())
        End Try
        Return False
    End Function

    Public Function GetOperatorComplianceExpiryCount(SupplierContactID As Integer) As Integer Implements IService1.GetOperatorComplianceExpiryCount
        ' Passes the count through with no exception handling.
        Return webExtended.SelectOperatorComplianceItemsExpired(SupplierContactID)
    End Function

    Public Function GetJobPaymentInformation(BookingID As Integer) As Byte() Implements IService1.GetJobPaymentInformation
        ' Uses the same reply shape as GetBookingAttachments, keyed by BookingID.
        Dim ds As DataSet = webExtended.SelectPaymentInformationByBookingID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetJobByBookingID(BookingID As Integer) As Byte() Implements IService1.GetJobByBookingID
        Dim ds As DataSet = webExtended.SelectAllBookingByBookingID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function GetJobByBookingID_v2(BookingID As Integer) As Byte() Implements IService1.GetJobByBookingID_v2
        ' Uses the same reply shape as GetBookingAttachments, with a different DAL query from
        ' GetJobByBookingID.
        Dim ds As DataSet = webExtended.GetJobDetailsByBookingID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    ''' <summary>
    ''' When nothing is found, this replies with a "DEBUG" DataSet holding a one-row Debug table
    ''' instead of "EMPTY". It distinguishes three cases: Nothing from the DAL, a DataSet with zero
    ''' tables, and a first table with zero rows. The last case also echoes BookingID and
    ''' SupplierContactID as columns. Checking Tables.Count before Tables(0) means a DataSet with no
    ''' tables does not throw. Only a first table with rows returns the real data.
    ''' </summary>
    Public Function GetJobByIDv2_WithSupplierContactID(BookingID As Integer, supplierContactID As Integer) As Byte() Implements IService1.GetJobByIDv2_WithSupplierContactID
        Dim ds As DataSet = webExtended.GetJobDetailsByBookingID_WithSupplierContactID(BookingID, supplierContactID)
        If ds Is Nothing Then
            Dim debugDs As New DataSet("DEBUG")
            Dim debugTable As New DataTable("Debug")
            debugTable.Columns.Add("Message")
            debugTable.Rows.Add("DAL returned Nothing")
            debugDs.Tables.Add(debugTable)
            Return Utils.CompressDataSet(debugDs)
        ElseIf ds.Tables.Count = 0 Then
            Dim debugDs As New DataSet("DEBUG")
            Dim debugTable As New DataTable("Debug")
            debugTable.Columns.Add("Message")
            debugTable.Rows.Add("DAL returned dataset with zero tables")
            debugDs.Tables.Add(debugTable)
            Return Utils.CompressDataSet(debugDs)
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            Dim debugDs As New DataSet("DEBUG")
            Dim debugTable As New DataTable("Debug")
            debugTable.Columns.Add("Message")
            debugTable.Columns.Add("BookingID")
            debugTable.Columns.Add("SupplierContactID")
            debugTable.Rows.Add("DAL returned table 0 with zero rows", BookingID, supplierContactID)
            debugDs.Tables.Add(debugTable)
            Return Utils.CompressDataSet(debugDs)
        Else
            Return Utils.CompressDataSet(ds)
        End If
    End Function

    Public Function PO_GetJobByID(BookingID As Integer) As Byte() Implements IService1.PO_GetJobByID
        ' Uses the same reply shape as GetBookingAttachments, with no exception handling.
        Dim ds As DataSet = webExtended.GetJobByID(BookingID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim emptyDs As New DataSet("EMPTY")
        Return Utils.CompressDataSet(emptyDs)
    End Function

    Public Function VerifyContactByID(CustomerContactID As Integer) As Boolean Implements IService1.VerifyContactByID
        ' Returns True when the contact lookup yields an object and False when it yields Nothing.
        Return webExtended.GetCustomerContactByID(CustomerContactID) IsNot Nothing
    End Function

    ''' <summary>
    ''' Returns the login DataSet compressed when table 0 has rows, and "EMPTY" otherwise. Only the
    ''' username is logged. On an exception the error is logged and the function reaches End
    ''' Function with no Return, so it yields Nothing, the default value for Byte().
    ''' </summary>
    Public Function ValidateCredentials(Username As String, Password As String) As Byte() Implements IService1.ValidateCredentials
        Try
            m_log.Info("Validating Credentials: " & Username)
            Dim userExt As New UserExtended()
            Dim ds As DataSet = userExt.UserLoginWeb(Username, Password)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("ValidateCredentials :: ", ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as ValidateCredentials but uses ValidateOperatorCredentials. A
    ''' rejected login is logged before the "EMPTY" reply, and an exception yields Nothing by
    ''' default.
    ''' </summary>
    Public Function ValidateSupplierCredentials(Username As String, Password As String) As Byte() Implements IService1.ValidateSupplierCredentials
        Try
            m_log.Info("Validating Supplier Credentials: " & Username)
            Dim ds As DataSet = webExtended.ValidateOperatorCredentials(Username, Password)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            m_log.Info("Credentials Not Validated")
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("ValidateSupplierCredentials :: ", ex)
        Finally

        End Try
    End Function

    Public Function GetFilesForItem(sourceTypeID As Integer, sourceID As Integer) As Byte() Implements IService1.GetFilesForItem
        Try
            m_log.Info("Getting Files: " & sourceTypeID & " & " & sourceID)
        Catch ex As Exception
            m_log.Error("GetFilesForItem :: ", ex)
        Finally

        End Try
    End Function

    Public Function ValidateSupplier(Username As String, Password As String) As Byte() Implements IService1.ValidateSupplier
        Try
            m_log.Info("Validating Supplier Credentials: " & Username)
            ' Follows the same flow with ValidateSupplierCredentials, which is a different DAL
            ' call from the one in ValidateSupplierCredentials above.
            Dim ds As DataSet = webExtended.ValidateSupplierCredentials(Username, Password)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            m_log.Info("Credentials Not Validated")
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("ValidateSupplierCredentials :: ", ex)
        Finally

        End Try
    End Function

    Public Function GetSystemSettings() As Byte() Implements IService1.GetSystemSettings
        ' The settings DataSet is compressed with no check for Nothing or for empty tables.
        Dim ds As DataSet = SystemSettingsExtended.SelectForMobile()
        Return Utils.CompressDataSet(ds)
    End Function

    ''' <summary>
    ''' Mutates and returns the same instance. When BoolValue is True, "Suffix" is appended, so
    ''' "abc" becomes "abcSuffix" and a Nothing StringValue becomes "Suffix", because &amp;= treats
    ''' Nothing as empty. A Nothing composite throws ArgumentNullException.
    ''' </summary>
    Public Function GetDataUsingDataContract(composite As CompositeType) As CompositeType Implements IService1.GetDataUsingDataContract
        If composite Is Nothing Then
            Throw New ArgumentNullException("composite")
        End If
        If composite.BoolValue Then
            composite.StringValue &= "Suffix"
        End If
        Return composite
    End Function

    Public Function GetServiceSchedule(SupplierContactID As Integer) As Byte() Implements IService1.GetServiceSchedule
        ' Unlike the unguarded lookups, an exception here is logged and returned as Nothing rather
        ' than propagated.
        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetServiceSchedule(SupplierContactID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("GetServiceSchedule :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function GetServiceScheduleInstructions(JobID As Integer) As Byte() Implements IService1.GetServiceScheduleInstructions
        Try
            ' Uses the same reply shape as GetServiceSchedule, keyed by JobID.
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetServiceScheduleInstructions(JobID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("GetServiceScheduleInstructions :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True once StartService returns without throwing. Any exception is logged and
    ''' returned as False.
    ''' </summary>
    Public Function StartService(JobID As Integer) As Boolean Implements IService1.StartService
        Try
            Braletix.Library.DAL.webExtended.StartService(JobID)
            Return True
        Catch ex As Exception
            m_log.Error("StartService :: ", ex)
            Return False
        End Try
    End Function

    Public Function CompleteService(ServiceJSON As String) As Boolean Implements IService1.CompleteService
        Try
            m_log.Error("SERVICE JSON :: " & ServiceJSON)
            ' Success requires CompleteService to return a value above 0. Zero or a negative
            ' result gives False.
            If Braletix.Library.DAL.webExtended.CompleteService(ServiceJSON) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            m_log.Error("CompleteService :: ", ex)
            Return False
        End Try
    End Function

    Public Function RequestMaintenance(RequestJSON As String) As Boolean Implements IService1.RequestMaintenance
        Try
            m_log.Error("REQUEST JSON :: " & RequestJSON)
            ' The Boolean from RequestMaintenace decides the reply. Exceptions give False.
            If Braletix.Library.DAL.webExtended.RequestMaintenace(RequestJSON) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            m_log.Error("REQUEST JSON :: ", ex)
            Return False
        End Try
    End Function

    Public Function CLI_LoginContact(Email As String, Password As String) As Byte() Implements IService1.CLI_LoginContact
        Try
            ' Uses the usual reply shape, returning Nothing after a logged exception.
            Dim ds As DataSet = ClientApp.LoginContact(Email, Password)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("CLI_LoginUser :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function CLI_GetJobs(DateFrom As String, DateTo As String, CustomerID As String, ContactID As String) As Byte() Implements IService1.CLI_GetJobs
        Try
            ' CustomerID and ContactID are converted with CInt inside the Try, so a non-numeric
            ' value is logged and returns Nothing. DateFrom and DateTo pass through as strings.
            Dim ds As DataSet = ClientApp.GetJobs(DateFrom, DateTo, CInt(CustomerID), CInt(ContactID))
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("CLI_GetJobs :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function CLI_GetAvailability() As Byte() Implements IService1.CLI_GetAvailability
        Try
            ' Returns the DataSet from ClientApp.GetNotifications in the usual reply shape.
            Dim ds As DataSet = ClientApp.GetNotifications()
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("CLI_GetAvailability :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function PO_GetSupplierMachine(SupplierMachineID As Integer) As Byte() Implements IService1.PO_GetSupplierMachine
        Try
            ' Uses the usual reply shape, returning Nothing after a logged exception.
            Dim ds As DataSet = webExtended.GetSupplierMachineInfo(SupplierMachineID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("PO_GetSupplierMachine :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function PO_ValidateCustomerCredentials(Username As String, Password As String) As Byte() Implements IService1.PO_ValidateCustomerCredentials
        Try
            m_log.Info("Validating Customer Credentials: " & Username)
            Dim ds As DataSet = webExtended.ValidateCustomerCredentials(Username, Password)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            m_log.Info("Credentials Not Validated")
            Dim emptyDs As New DataSet("EMPTY")
            Return Utils.CompressDataSet(emptyDs)
        Catch ex As Exception
            m_log.Error("ValidateCustomerCredentials :: ", ex)
        End Try
        ' This line is reached only after an exception, because both paths inside the Try return.
        Return Nothing
    End Function

End Class
