Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports Braletix.Library
Imports System.Data.SqlClient

Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports OneSignal.RestAPIv3.Client
Imports OneSignal.RestAPIv3.Client.Resources.Notifications

Partial Public Class Data : Implements IService1

#Region "PORTAL OPERATOR"

    ''' <summary>
    ''' Service operations for the portal and job handling; most pass their arguments to one
    ''' data-access call and adapt the result. Reads that get a DataSet return it through
    ''' Utils.CompressDataSet when its first table has rows, and otherwise return a compressed empty
    ''' DataSet named EMPTY, so a client can tell "no rows" apart from a null reply. Writes return
    ''' the data layer's Boolean or Integer and, when wrapped in Try, log through m_log and return
    ''' False, 0 or Nothing. This first one maps row 0 into a CustomerContactVerification, or
    ''' returns Nothing when there is no row. A DBNull column makes the casts throw, and nothing
    ''' here catches that.
    ''' </summary>
    Public Function PO_GetCustomerContactByID(CustomerContactID As Integer) As CustomerContactVerification Implements IService1.PO_GetCustomerContactByID
        Dim ds As DataSet = DAL.webExtended.GetCustomerContactByID(CustomerContactID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return New CustomerContactVerification(CustomerContactID, CStr(ds.Tables(0).Rows(0).Item("ContactName")),
                                                           CStr(ds.Tables(0).Rows(0).Item("Phone")),
                                                           CStr(ds.Tables(0).Rows(0).Item("Email")),
                                                           CStr(ds.Tables(0).Rows(0).Item("Position")),
                                                           CStr(ds.Tables(0).Rows(0).Item("CustomerName")),
                                                           CBool(ds.Tables(0).Rows(0).Item("IsAdministrator")),
                                                           CStr(ds.Tables(0).Rows(0).Item("Password")), 1)
            Else
                Return Nothing
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A compressed DataSet comes back on both paths. The EMPTY DataSet has no tables, so a caller
    ''' has to check the table count before it reads Tables(0). There is no Try, so an exception
    ''' from the data layer, or from Tables(0) on a DataSet with no tables, goes straight to the
    ''' service host.
    ''' </summary>
    Public Function PO_GetJobsByContactIDAndDate(ContactID As Integer, DateFrom As Date, DateTo As Date) As Byte() Implements IService1.PO_GetJobsByContactIDAndDate
        Dim ds As DataSet = DAL.webExtended.GetJobsByContactIDAndDate(ContactID, DateFrom, DateTo)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        ' New DataSet("EMPTY") holds no tables, only the name, and that name is all that sets it
        ' apart from a real result after decompression.
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This follows the same compress-or-EMPTY pattern as the date-range job query, keyed by one
    ''' booking ID. Only the first table's row count decides the outcome, so any further tables are
    ''' dropped whenever the first one is empty.
    ''' </summary>
    Public Function PO_GetJobByBookingID_v2(BookingID As Integer) As Byte() Implements IService1.PO_GetJobByBookingID_v2
        Dim ds As DataSet = DAL.webExtended.GetJobDetailsByBookingID(BookingID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' The Boolean comes straight from the data layer. A thrown exception is logged and also
    ''' reported as False, so the caller cannot tell a failure from a False result.
    ''' </summary>
    Public Function PO_RateOperator(BookingID As Integer, Rating As Integer, Feedback As String) As Boolean Implements IService1.PO_RateOperator
        Try
            Return Braletix.Library.DAL.webExtended.RateOperator(BookingID, Rating, Feedback)
        Catch ex As Exception
            m_log.Error("RateOperator :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The pending record's ID is passed through unchanged. An exception is logged under this
    ''' operation's name and returned as False.
    ''' </summary>
    Public Function PO_RemovePendingAsset(SupplierMachineConfigVerifyID As Integer) As Boolean Implements IService1.PO_RemovePendingAsset
        Try
            Return DAL.webExtended.RemovePendingSupplierAsset(SupplierMachineConfigVerifyID)
        Catch ex As Exception
            m_log.Error("PO_RemovePendingAsset :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This is the operator counterpart of the pending-asset removal and handles errors the same
    ''' way.
    ''' </summary>
    Public Function PO_RemovePendingOperator(SupplierOperatorConfigVerifyID As Integer) As Boolean Implements IService1.PO_RemovePendingOperator
        Try
            Return DAL.webExtended.RemovePendingSupplierOperator(SupplierOperatorConfigVerifyID)
        Catch ex As Exception
            m_log.Error("PO_RemovePendingOperator :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only UserID and Password reach ChangeCustomerContactPassword. Its Boolean is returned, and
    ''' any exception becomes False after logging.
    ''' </summary>
    Public Function PO_ChangePassword(UserID As Integer, Password As String, Type As Integer) As Boolean Implements IService1.PO_ChangePassword
        Try
            Return DAL.webExtended.ChangeCustomerContactPassword(UserID, Password)
        Catch ex As Exception
            m_log.Error("PO_ChangePassword :: ", ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This goes through DAL.ClientApp rather than DAL.webExtended. The JSON string is forwarded
    ''' unparsed, so its shape is whatever UpdateSupplierAsset expects.
    ''' </summary>
    Public Function PO_UpdateSupplierAsset(SupplierMachineID As Integer, UserID As Integer, MachineConfigJSON As String) As Boolean Implements IService1.PO_UpdateSupplierAsset
        Try
            Return DAL.ClientApp.UpdateSupplierAsset(SupplierMachineID, UserID, MachineConfigJSON)
        Catch ex As Exception
            m_log.Error("PO_UpdateSupplierAsset :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This is the operator counterpart of the asset update: the contact ID, the acting user and
    ''' the config JSON pass through unchanged.
    ''' </summary>
    Public Function PO_UpdateSupplierOperator(SupplierContactID As Integer, UserID As Integer, OperatorConfigJSON As String) As Boolean Implements IService1.PO_UpdateSupplierOperator
        Try
            Return DAL.webExtended.UpdateSupplierOperator(SupplierContactID, UserID, OperatorConfigJSON)
        Catch ex As Exception
            m_log.Error("PO_UpdateSupplierOperator :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True is passed to SelectAllMachine_NameAndId, and what that flag selects is decided there.
    ''' There is no Try, so errors reach the host.
    ''' </summary>
    Public Function PO_GetMachines() As Byte() Implements IService1.PO_GetMachines
        Dim ds As DataSet = DAL.MachineExtended.SelectAllMachine_NameAndId(True)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This read is wrapped in Try, so a failure returns Nothing instead of a byte array. Callers
    ''' must therefore handle three outcomes: data, EMPTY or Nothing.
    ''' </summary>
    Public Function PO_GetMachineAttachments(MachineID As Integer) As Byte() Implements IService1.PO_GetMachineAttachments
        Try
            Dim ds As DataSet = DAL.MachineAttachmentExtended.SelectAllMachineByMachineIDWithName(MachineID)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        Catch ex As Exception
            m_log.Error("GetMachineAttachments :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function PO_JobWebRequestMulti(customerContactID As Integer, commencementDate As String, startTime As String, duration As String,
                                 durationType As String, machineattachments As List(Of MachineAttachments),
                                 jobaddress As String, poNumber As String, jobNotes As String) As Integer Implements IService1.PO_JobWebRequestMulti
        Try
            Return 1
        Catch ex As Exception
            m_log.Error("JobWebRequest ERROR :: ", ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The result is an Integer passed through from the data layer. Because a caught exception also
    ''' returns 0, a 0 cannot be told apart from a failure.
    ''' </summary>
    Public Function PO_UpdateCustomerContact(CustomerContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String, Password As String) As Integer Implements IService1.PO_UpdateCustomerContact
        Try
            Return DAL.webExtended.UpdateCustomerContact(CustomerContactID, ContactName, ContactNumber, Email, Position, Password)
        Catch ex As Exception
            m_log.Error("UpdateCustomerContact :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ContactID goes first to SaveCustomerContact, together with the new contact's details. The
    ''' Boolean result is returned unchanged.
    ''' </summary>
    Public Function PO_AddCustomerContact(ContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String) As Boolean Implements IService1.PO_AddCustomerContact
        Try
            Return DAL.webExtended.SaveCustomerContact(ContactID, ContactName, ContactNumber, Email, Position)
        Catch ex As Exception
            m_log.Error("PO_AddCustomerContact :: ", ex)
            Return False
        End Try
    End Function


    Public Function PO_AddCustomerSite(ContactID As Integer, SiteJSON As String) As Boolean Implements IService1.PO_AddCustomerSite
        Try
            ' The full site JSON is written to the info log as received.
            m_log.Info("PO_AddCustomerSite :: JSON :: " & SiteJSON)
        Catch ex As Exception
            m_log.Error("PO_AddCustomerSite :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like the other Try-wrapped reads, this returns Nothing on an exception, not an EMPTY set.
    ''' </summary>
    Public Function PO_GetSiteAddressByContactID(ContactID As Integer) As Byte() Implements IService1.PO_GetSiteAddressByContactID
        Try
            Dim ds As DataSet = DAL.webExtended.SelectSiteAddressByContactID(ContactID)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        Catch ex As Exception
            m_log.Error("GetSiteAddressByContactID :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' DateFrom and DateTo arrive as Date values, so no text parsing happens here. Whether the
    ''' range is inclusive is decided in GetJobRequestsFromPortal.
    ''' </summary>
    Public Function PO_GetJobRequestsByContactID(ContactID As Integer, DateFrom As Date, DateTo As Date) As Byte() Implements IService1.PO_GetJobRequestsByContactID
        Try
            Dim ds As DataSet = DAL.webExtended.GetJobRequestsFromPortal(ContactID, DateFrom, DateTo)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        Catch ex As Exception
            m_log.Error("PO_GetJobRequestsContactID :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A single job request is looked up by its ID. A miss yields EMPTY, and an exception yields
    ''' Nothing.
    ''' </summary>
    Public Function PO_GetJobRequestByID(JobRequestID As Integer) As Byte() Implements IService1.PO_GetJobRequestByID
        Try
            Dim ds As DataSet = DAL.webExtended.GetJobRequestByID(JobRequestID)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        Catch ex As Exception
            m_log.Error("PO_GetJobRequestByID :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' In a Boolean function, Return Nothing yields False, the same value a failed removal from the
    ''' data layer would give.
    ''' </summary>
    Public Function PO_RemoveJobRequestByID(JobRequestID As Integer) As Boolean Implements IService1.PO_RemoveJobRequestByID
        Try
            Return DAL.webExtended.RemoveJobRequestByID(JobRequestID)
        Catch ex As Exception
            m_log.Error("PO_RemoveJobRequestByID :: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' This uses the same compress-or-EMPTY flow. With no Try, a data-layer exception is not logged
    ''' here.
    ''' </summary>
    Public Function PO_GetSupplierAssets(ContactID As Integer) As Byte() Implements IService1.PO_GetSupplierAssets
        Dim ds As DataSet = DAL.webExtended.GetSupplierAssets(ContactID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This is the pending list for the same contact, returned in the same way as the non-pending
    ''' asset list above.
    ''' </summary>
    Public Function PO_GetSupplierAssetsPending(ContactID As Integer) As Byte() Implements IService1.PO_GetSupplierAssetsPending
        Dim ds As DataSet = DAL.webExtended.GetSupplierAssetsPending(ContactID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function


    ''' <summary>
    ''' This is the operator version of the pending query, with identical empty and error handling.
    ''' </summary>
    Public Function PO_GetSupplierOperatorsPending(ContactID As Integer) As Byte() Implements IService1.PO_GetSupplierOperatorsPending
        Dim ds As DataSet = DAL.webExtended.GetSupplierOperatorsPending(ContactID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This is the supplier-side counterpart of the contact job query. Whether DateTo is included
    ''' is decided in GetJobsBySupplierIDAndDate.
    ''' </summary>
    Public Function PO_GetJobsBySupplier(ContactID As Integer, DateFrom As Date, DateTo As Date) As Byte() Implements IService1.PO_GetJobsBySupplier
        Dim ds As DataSet = DAL.webExtended.GetJobsBySupplierIDAndDate(ContactID, DateFrom, DateTo)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' Operators are looked up by ContactID and returned compressed, or EMPTY when the first table
    ''' has no rows.
    ''' </summary>
    Public Function PO_GetOperatorsBySupplier(ContactID As Integer) As Byte() Implements IService1.PO_GetOperatorsBySupplier
        Dim ds As DataSet = DAL.webExtended.GetSupplierOperators(ContactID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' Makes feed the model lookup: a MakeID taken from this list is the key PO_GetModels expects.
    ''' </summary>
    Public Function PO_GetMakes() As Byte() Implements IService1.PO_GetMakes
        Dim ds As DataSet = DAL.webExtended.GetMakes()
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' Models are filtered by the MakeID passed in. An unknown MakeID simply yields EMPTY.
    ''' </summary>
    Public Function PO_GetModels(MakeID As Integer) As Byte() Implements IService1.PO_GetModels
        Dim ds As DataSet = DAL.webExtended.GetModels(MakeID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' The listing is keyed by JobID, and the data layer builds it. Only the first table's row
    ''' count is checked.
    ''' </summary>
    Public Function PO_GetSupplierAssetListingByJobID(JobID As Integer) As Byte() Implements IService1.PO_GetSupplierAssetListingByJobID
        Dim ds As DataSet = DAL.webExtended.GetSupplierAssetListingByJobID(JobID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This is the operator listing for the same JobID and follows the same pattern as the asset
    ''' listing.
    ''' </summary>
    Public Function PO_GetSupplierOperatorListingByJobID(JobID As Integer) As Byte() Implements IService1.PO_GetSupplierOperatorListingByJobID
        Dim ds As DataSet = DAL.webExtended.GetSupplierOperatorListingByJobID(JobID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' There is no Try. Unlike most write operations here, an exception is neither logged nor
    ''' turned into False; it propagates to the caller.
    ''' </summary>
    Public Function PO_UpdateJobForAssetOperator(JobID As Integer, SupplierMachineID As Integer, SupplierContactID As Integer) As Boolean Implements IService1.PO_UpdateJobForAssetOperator
        Return DAL.webExtended.UpdateJobForAssetOperator(JobID, SupplierMachineID, SupplierContactID)
    End Function

    ''' <summary>
    ''' The contacts query returns a DataTable rather than a DataSet, so it is wrapped before
    ''' compression.
    ''' </summary>
    Public Function PO_GetCustomerContacts(CustomerID As Integer) As Byte() Implements IService1.PO_GetCustomerContacts
        Dim dt As DataTable = DAL.CustomerExtended.SelectAllCustomerContactsByCustomer(CustomerID, 0)
        If dt IsNot Nothing Then
            If dt.Rows.count > 0 Then
                ' A DataSet built without a name gets the default name NewDataSet, so a hit comes
                ' back as NewDataSet and a miss as EMPTY.
                Dim ds As DataSet = New DataSet()
                ' Copy gives a table with no parent DataSet. Tables.Add throws for a table that
                ' already belongs to another DataSet.
                ds.Tables.Add(dt.Copy())
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' VerifyID is passed with the config ID, and GetAssetConfiguration decides how the two pick
    ''' the record.
    ''' </summary>
    Public Function PO_GetAssetConfiguration(SupplierMachineConfigID As Integer, VerifyID As Integer) As Byte() Implements IService1.PO_GetAssetConfiguration
        Dim ds As DataSet = DAL.webExtended.GetAssetConfiguration(SupplierMachineConfigID, VerifyID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' This is the operator configuration lookup, with the same two-key call and the same empty
    ''' handling as the asset version.
    ''' </summary>
    Public Function PO_GetOperatorConfiguration(SupplierContactID As Integer, VerifyID As Integer) As Byte() Implements IService1.PO_GetOperatorConfiguration
        Dim ds As DataSet = DAL.webExtended.GetOperatorConfiguration(SupplierContactID, VerifyID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' The supplier is looked up by username and password, and any matching rows come back
    ''' compressed. A miss is logged as not validated and returned as EMPTY.
    ''' </summary>
    Public Function PO_ValidateSupplierCredentials(Username As String, Password As String) As Byte() Implements IService1.PO_ValidateSupplierCredentials
        Try
            ' Only the username is written to the log; the password is not.
            m_log.Info("Validating Supplier Credentials: " & Username)
            Dim ds As DataSet = DAL.webExtended.ValidateOperatorCredentialsPortal(Username, Password)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If
            m_log.Info("Credentials Not Validated")
            Dim ds_empty = New DataSet("EMPTY")
            Return Utils.CompressDataSet(ds_empty)
        Catch ex As Exception
            ' The Catch has no Return, so the function falls through and returns Nothing for
            ' Byte().
            m_log.Error("ValidateSupplierCredentials :: ", ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Reads every row of the Attachment table over a direct SqlConnection and reports only whether
    ''' any came back: "GOT DATA", "GOT NOTHING", or the exception's message.
    ''' </summary>
    Public Function PO_AddSupplierMachineConfigVerify() As String Implements IService1.PO_AddSupplierMachineConfigVerify
        Dim FILE_NAME As String = "C:\CP365\"
        Dim connectionString As String = Braletix.Library.Utils.ConnectionString
        Dim sqlQuery As String = "select * from Attachment"

        Dim ds As DataSet = New DataSet()
        m_log.Info("Start")
        connectionString = Braletix.Library.Utils.ConnectionString
        sqlQuery = "select * from Attachment"

        ' The connection is created outside Try so that Finally can dispose it on every path,
        ' including the early Returns inside Try.
        Dim connection As SqlConnection = New SqlConnection(connectionString)
        Dim ds_empty = New DataSet("EMPTY")
        Try
            connection.Open()
            Dim da As SqlDataAdapter = New SqlDataAdapter(sqlQuery, connection)
            Dim builder As SqlCommandBuilder = New SqlCommandBuilder(da)

            ' Fill leaves an already open connection open, so the connection stays open until
            ' Dispose runs in Finally.
            da.Fill(ds)
            m_log.[Error]("Processing")
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.count > 0 Then
                    Return "GOT DATA"
                End If
            End If
            Return "GOT NOTHING"
        Catch ex As Exception
            m_log.Error("AddSupplierMachineConfigVerify :: ", ex)
            ' The exception text itself is returned to the caller as the result string.
            Return ex.Message
        Finally
            connection.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Cancels a booking with doCancelBooking, passing -1 for two IDs, False, the Cancel option and
    ''' an empty string. It succeeds only when the tuple's first item matches the job ID.
    ''' </summary>
    Function AH_CancelJob(ByVal jobID As Integer) As Boolean Implements IService1.AH_CancelJob
        Try
            m_log.Info("AH_CancelJob :: BookingID :: " & CStr(jobID))

            Dim OperatorCancellationReason As Integer = 0
            Dim returnvalue As Tuple(Of String, String) = DAL.BookingExtended.doCancelBooking(jobID, -1, -1, False, Braletix.Library.DAL.BookingExtended.CancelBookingOptions.Cancel, "")

            ' Item1 is a String compared with an Integer, and VB converts it for the =. So "123"
            ' matches jobID 123, while a non-numeric string throws InvalidCastException, which the
            ' Catch turns into False.
            If returnvalue.Item1 IsNot Nothing AndAlso returnvalue.Item1 = jobID Then
                ' The cancellation message goes out only after the ID matches. A cancel that
                ' returns another ID sends nothing and returns False.
                SendCancellationMessage(jobID)
                Return True
            End If

            Return False
        Catch ex As Exception
            m_log.Error("AH_CancelJob :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The raw job JSON is logged in full before the update. UpdateJob's Integer is returned, and 0
    ''' stands for a caught exception.
    ''' </summary>
    Public Function AH_EditJob(UserID As Integer, JobJSON As String) As Integer Implements IService1.AH_EditJob
        Try
            m_log.Info("AH_EditJob :: USER ID :: " & UserID.ToString())
            m_log.Info("AH_EditJob :: JOB JSON :: " & JobJSON)
            Return DAL.webExtended.UpdateJob(JobJSON, UserID)
        Catch ex As Exception
            m_log.Error("AH_EditJob :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' CreateJob's Integer is returned as is. A caught exception returns 0, so 0 is never a usable
    ''' result here.
    ''' </summary>
    Public Function AH_CreateJob(UserID As Integer, JobJSON As String) As Integer Implements IService1.AH_CreateJob
        Try
            m_log.Info("AH_CreateJob :: USER ID :: " & UserID.ToString())
            m_log.Info("AH_CreateJob :: JOB JSON :: " & JobJSON)
            Return DAL.webExtended.CreateJob(JobJSON, UserID)
        Catch ex As Exception
            m_log.Error("AH_CreateJob :: ", ex)
            Return 0
        End Try
    End Function

    Public Function AH_UpdateJob(UserID As Integer, JobJSON As String) As Integer Implements IService1.AH_UpdateJob
        Try
            m_log.Info("AH_UpdateJob :: USER ID :: " & UserID.ToString())
            m_log.Info("AH_UpdateJob :: JOB JSON :: " & JobJSON)

            ' UpdateJob's result is not returned. The method reports 1 whenever UpdateJob does not
            ' throw, and 0 otherwise.
            Dim jobID As Integer = DAL.webExtended.UpdateJob(JobJSON, UserID)
            Return 1
        Catch ex As Exception
            m_log.Error("AH_UpdateJob :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sends the new-booking message for a booking to its supplier contact. Push-only contacts get
    ''' a push sent and logged here; every other preference is handed to the data layer's own send.
    ''' </summary>
    Public Function AH_SendJobDetails(BookingID As Integer) As Boolean Implements IService1.AH_SendJobDetails
        Try
            m_log.Info("AH_SendJobDetails :: Booking ID :: " & CStr(BookingID))

            ' Neither lookup is checked for Nothing. A missing booking or contact throws a
            ' NullReferenceException, which the Catch turns into False.
            Dim booking As DAL.Booking = Braletix.Library.DAL.Booking.SelectBooking(BookingID)
            Dim sc As DAL.SupplierContact = DAL.SupplierContact.SelectSupplierContact(booking.SupplierContactID)
            Dim result As String = "OK"

            Dim cellPhoneNumber As String = ""

            ' Spaces are stripped, so "0412 345 678" becomes "0412345678". The result is the push
            ' target and is also used as both the mailbox name and the address of the log record.
            cellPhoneNumber = sc.ContactNumber.Replace(" ", "").Trim()
            Dim body As String = Braletix.Library.DAL.BookingSMSExtended.GetSMSMessage(DAL.SystemSettingsExtended.BookingMessage.New_Booking, BookingID, False, False, "")

            ' This message record is built on both paths, but only the push path saves it, as the
            ' log entry for that send.
            Dim msg As New Braletix.Library.MyMessage
            msg.BookingIDs = BookingID.ToString()
            msg.SupplierContactID = booking.SupplierContactID
            msg.SentTo = New List(Of MimeKit.MailboxAddress)
            msg.SentTo.Add(New MimeKit.MailboxAddress(cellPhoneNumber, cellPhoneNumber))
            msg.Content = body
            msg.isSent = False
            msg.EmailSubject = "Braletix - Job Notification"
            msg.SentFrom = New MimeKit.MailboxAddress("Remote", "Remote")
            ' On the push path, result stays "OK", so this branch returns True unless the send or
            ' the log save throws.
            If sc.Preference = Braletix.Library.DAL.OperatorComunicationPreference.PUSHNotificationOnly Then
                Utils.SendOneSignalMessage(cellPhoneNumber, body)

                DAL.BookingSMSExtended.saveSentResult(msg, "Sent Via Remote", Braletix.Library.SMSUtils.SMSLogMsgType.Push, Date.Now)

            Else
                ' Here only an exact "OK" from the data layer counts as success; any other string
                ' returns False.
                result = DAL.webExtended.AH_SendJobDetails(BookingID)
            End If
            Return result = "OK"
        Catch ex As Exception
            m_log.Error("AH_SendJobDetails :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The booking and supplier contact IDs are logged, then passed to the mode 1 update, whose
    ''' Boolean is returned.
    ''' </summary>
    Function AH_UpdateBookingMode1(BookingiD As Integer, SupplierContactID As Integer) As Boolean Implements IService1.AH_UpdateBookingMode1
        Try
            m_log.Info("AH_UpdateBookingMode1 :: Booking ID :: " & CStr(BookingiD))
            m_log.Info("AH_UpdateBookingMode1 :: Supplier Contact ID :: " & CStr(SupplierContactID))
            Return DAL.webExtended.AH_UpdateJobMode1(BookingiD, SupplierContactID)
        Catch ex As Exception
            m_log.Error("AH_UpdateBookingMode1 :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mode 2 differs from mode 1 only in also passing a supplier machine ID.
    ''' </summary>
    Function AH_UpdateBookingMode2(BookingiD As Integer, SupplierContactID As Integer, SupplierMachineID As Integer) As Boolean Implements IService1.AH_UpdateBookingMode2
        Try
            m_log.Info("AH_UpdateBookingMode2 :: Booking ID :: " & CStr(BookingiD))
            m_log.Info("AH_UpdateBookingMode2 :: Supplier Contact ID :: " & CStr(SupplierContactID))
            m_log.Info("AH_UpdateBookingMode2 :: Supplier Machine ID :: " & CStr(SupplierMachineID))
            Return DAL.webExtended.AH_UpdateJobMode2(BookingiD, SupplierContactID, SupplierMachineID)
        Catch ex As Exception
            m_log.Error("AH_UpdateBookingMode2 :: ", ex)
            Return False
        End Try
    End Function

    Function AH_ExtendJob(BookingiD As Integer, DateFrom As String, DateTo As String) As Boolean Implements IService1.AH_ExtendJob
        Try
            m_log.Info("AH_ExtendJob :: BOOKING ID :: " & CStr(BookingiD))
            m_log.Info("AH_ExtendJob :: FROM :: " & DateFrom)
            m_log.Info("AH_ExtendJob :: TO :: " & DateTo)
            ' Input must match d/M/yyyy, where day and month may have one or two digits. It is
            ' rewritten as yyyy-MM-dd so that the CDate calls below parse it the same way under
            ' any server culture.
            DateFrom = Date.ParseExact(DateFrom, "d/M/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")
            DateTo = Date.ParseExact(DateTo, "d/M/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")
            ' Lists every day from DateFrom to DateTo inclusive. A span where To minus From is 2
            ' days gives Range(0, 3) and offsets 0, 1 and 2. If DateTo is one day before DateFrom
            ' the count is 0 and the array is empty; any earlier DateTo makes the count negative,
            ' Range throws, and the method returns False.
            Dim extendedDates As Date() = Enumerable.Range(0, (CDate(DateTo) - CDate(DateFrom)).Days + 1).Select(Function(day) CDate(DateFrom).AddDays(day)).ToArray()
            ' ExtendJob's outcome is not inspected, so True means only that no exception was
            ' raised.
            DAL.BookingExtended.ExtendJob(DAL.Booking.SelectBooking(BookingiD), extendedDates, True)
            Return True
        Catch ex As Exception
            m_log.Error("AH_ExtendJob :: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Available operators are looked up by booking and supplier. A first table with no rows yields
    ''' EMPTY.
    ''' </summary>
    Function AH_GetAvailableSupplierOperatorsMode2(BookingiD As Integer, SupplierID As Integer) As Byte() Implements IService1.AH_GetAvailableSupplierOperatorsMode2
        Dim ds As DataSet = DAL.webExtended.AH_GetAvailableSupplierOperatorsMode2(BookingiD, SupplierID)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' Type is forwarded to GetCrewListing, and the list comes back compressed or as EMPTY.
    ''' </summary>
    Public Function AH_GetCrewListing(BookingiD As Integer, Type As Integer) As Byte() Implements IService1.AH_GetCrewListing
        Dim ds As DataSet = DAL.webExtended.GetCrewListing(BookingiD, Type)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.count > 0 Then
                Return Utils.CompressDataSet(ds)
            End If
        End If
        Dim ds_empty = New DataSet("EMPTY")
        Return Utils.CompressDataSet(ds_empty)
    End Function

    ''' <summary>
    ''' The booking, Type and supplier contact are forwarded to AllocateCrew. An exception is logged
    ''' and reported as False.
    ''' </summary>
    Public Function AH_AllocateCrew(BookingiD As Integer, Type As Integer, SupplierContactID As Integer) As Boolean Implements IService1.AH_AllocateCrew
        Try
            Return DAL.webExtended.AllocateCrew(BookingiD, Type, SupplierContactID)
        Catch ex As Exception
            m_log.Error("AH_AllocateCrew :: ", ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This has the same three arguments and error handling as the crew allocation, but calls
    ''' AllocateOtherWorker.
    ''' </summary>
    Public Function AH_AllocateOtherWorker(BookingiD As Integer, Type As Integer, SupplierContactID As Integer) As Boolean Implements IService1.AH_AllocateOtherWorker
        Try
            Return DAL.webExtended.AllocateOtherWorker(BookingiD, Type, SupplierContactID)
        Catch ex As Exception
            m_log.Error("AH_AllocateOtherWorker :: ", ex)
            Return False
        End Try
    End Function


#End Region


End Class
