' Builds the in-memory table layout for booking grid rows and loads the SMS account settings the
' program sends messages with. GridExUtils has one shared factory that returns an empty, typed
' DataTable; callers fill and bind it, so each column name and type here is what those callers
' rely on. SMS reads one row of the SystemSetting table in its constructor and exposes the four
' values through read-write properties, which callers may override afterwards. A shared helper
' checks whether a user has a phone number on record.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Public Class GridExUtils
    ''' <summary>
    ''' Returns a new, empty table on each call, so callers can fill and change it without affecting
    ''' one another. Columns are added in a fixed order, which sets their ordinal positions; code
    ''' that reads columns by index rather than by name depends on that order, so new columns are
    ''' safest appended at the end. No primary key or constraints are set, so duplicate ID values
    ''' are accepted.
    ''' </summary>
    Public Shared Function GenerateBookingDataTableStructure() As DataTable
        ' The name "BookingTable" is carried into a DataSet when the table is added to one, and it
        ' names the elements when the table is written as XML.
        Dim dt As New DataTable("BookingTable")
        ' Each column is typed, so a value assigned to a row must convert to that type or the
        ' assignment throws. Columns accept DBNull by default, and a new row holds DBNull until it
        ' is filled.
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Day", GetType(String))
        dt.Columns.Add("Date", GetType(Date))
        dt.Columns.Add("Time", GetType(String))
        dt.Columns.Add("jobmode", GetType(Integer))
        dt.Columns.Add("Customer", GetType(String))
        dt.Columns.Add("CustInvoiceSchedule", GetType(String))
        dt.Columns.Add("CustomerType", GetType(String))
        dt.Columns.Add("CustomerID", GetType(String))
        ' CustomerID above is a string while SecondCustomerID is a Long, so code that compares
        ' customer IDs across the two columns must convert one side.
        dt.Columns.Add("SecondCustomerID", GetType(Long))
        dt.Columns.Add("EstDuration", GetType(Double))
        dt.Columns.Add("ActualDuration", GetType(Double))
        dt.Columns.Add("ConfirmedHours", GetType(Double))
        dt.Columns.Add("Contact", GetType(String))
        dt.Columns.Add("CustomerContactID", GetType(Long))
        dt.Columns.Add("Address", GetType(String))
        dt.Columns.Add("Suburb", GetType(String))
        dt.Columns.Add("FullAddress", GetType(String))
        dt.Columns.Add("Supplier", GetType(String))
        dt.Columns.Add("Operator", GetType(String))
        dt.Columns.Add("SupplierTypeId", GetType(Integer))
        dt.Columns.Add("Asset", GetType(String))
        dt.Columns.Add("AssetID", GetType(String))
        dt.Columns.Add("SupplierMachineId", GetType(Long))
        dt.Columns.Add("Machine", GetType(String))
        dt.Columns.Add("MachineID", GetType(Integer))
        dt.Columns.Add("Attachments", GetType(String))
        dt.Columns.Add("Notes", GetType(String))
        ' Boolean columns such as Cancelled have no default value, so CBool on a row that was
        ' never filled throws until a value is written.
        dt.Columns.Add("Cancelled", GetType(Boolean))
        dt.Columns.Add("PaymentName", GetType(String))
        ' CODColor, like CancelLineColor further down, is an Integer and not a Color, so a grid
        ' must turn the number into a colour itself.
        dt.Columns.Add("CODColor", GetType(Integer))
        dt.Columns.Add("DocketNum", GetType(String))
        dt.Columns.Add("InvNum", GetType(String))
        dt.Columns.Add("IsInvoiceReady", GetType(Boolean))
        dt.Columns.Add("SMSNotes", GetType(String))
        dt.Columns.Add("CustOrderNum", GetType(String))
        dt.Columns.Add("WorkOrderNumber", GetType(String))
        dt.Columns.Add("ToBeConfirmed", GetType(Boolean))
        dt.Columns.Add("RateType", GetType(String))
        ' Rate is stored as text, so sorting or summing on this column follows string rules unless
        ' the value is converted first.
        dt.Columns.Add("Rate", GetType(String))
        dt.Columns.Add("IsOffHire", GetType(Boolean))
        dt.Columns.Add("OffHireNumber", GetType(String))
        dt.Columns.Add("OffHireDate", GetType(Date))
        dt.Columns.Add("StoodDown", GetType(Boolean))
        dt.Columns.Add("StoodDownReason", GetType(String))
        dt.Columns.Add("PickedUp", GetType(Boolean))
        dt.Columns.Add("Delivered", GetType(Boolean))
        dt.Columns.Add("PUCarrier", GetType(String))
        dt.Columns.Add("PUDriver", GetType(String))
        dt.Columns.Add("DLCarrier", GetType(String))
        dt.Columns.Add("DLDriver", GetType(String))
        dt.Columns.Add("OffHiredBy", GetType(String))
        dt.Columns.Add("SiteAddressName", GetType(String))
        dt.Columns.Add("SiteAddressID", GetType(Integer))
        dt.Columns.Add("RentalType", GetType(String))
        dt.Columns.Add("CustomField1", GetType(String))
        dt.Columns.Add("CustomField2", GetType(String))
        dt.Columns.Add("CustomField3", GetType(String))
        dt.Columns.Add("CustomField4", GetType(String))
        dt.Columns.Add("CustomField5", GetType(String))
        dt.Columns.Add("CustomField6", GetType(String))
        dt.Columns.Add("CustomField7", GetType(String))
        dt.Columns.Add("CustomField8", GetType(String))
        dt.Columns.Add("CustomField9", GetType(String))
        dt.Columns.Add("CustomField10", GetType(String))
        dt.Columns.Add("InternalJobNumber", GetType(String))
        dt.Columns.Add("AddedByName", GetType(String))
        dt.Columns.Add("DateAdded", GetType(Date))
        dt.Columns.Add("UpdatedBy", GetType(String))
        dt.Columns.Add("LastUpdated", GetType(Date))
        dt.Columns.Add("DumpSiteAndMaterial", GetType(String))
        dt.Columns.Add("SecondCustomerName", GetType(String))
        dt.Columns.Add("isSingleLine", GetType(Boolean))
        dt.Columns.Add("TransportationRequired", GetType(Boolean))
        dt.Columns.Add("BookingTime", GetType(Date))
        dt.Columns.Add("AccountingID", GetType(String))
        dt.Columns.Add("Rego", GetType(String))
        dt.Columns.Add("countOnHold", GetType(Integer))
        ' ChargeList, BuyBackList, CartageList and UOMList are single string columns, so any list
        ' they carry must be packed into one string by the code that fills the row.
        dt.Columns.Add("ChargeList", GetType(String))
        dt.Columns.Add("BuyBackList", GetType(String))
        dt.Columns.Add("CartageList", GetType(String))
        dt.Columns.Add("UOMList", GetType(String))
        dt.Columns.Add("ContractType", GetType(String))
        dt.Columns.Add("CustomerOnHold", GetType(Boolean))
        dt.Columns.Add("isCOD", GetType(Boolean))
        dt.Columns.Add("BookingConfirmed", GetType(Boolean))
        dt.Columns.Add("AttachmentFileCount", GetType(Integer))
        dt.Columns.Add("isRecuringBooking", GetType(Boolean))
        ' FirstId, LastId, StartDate and EndDate are separate from the row's own ID and Date
        ' columns, and nothing here keeps them consistent with those.
        dt.Columns.Add("FirstId", GetType(Long))
        dt.Columns.Add("LastId", GetType(Long))
        dt.Columns.Add("StartDate", GetType(Date))
        dt.Columns.Add("EndDate", GetType(Date))
        dt.Columns.Add("CODCollected", GetType(Boolean))
        dt.Columns.Add("hasOtherWorker", GetType(Boolean))
        dt.Columns.Add("OtherWorkerTokens", GetType(String))
        dt.Columns.Add("OtherWorkerList", GetType(String))
        dt.Columns.Add("eMailCount", GetType(Integer))
        dt.Columns.Add("SMSCount", GetType(Integer))
        dt.Columns.Add("CanVasCount", GetType(Integer))
        dt.Columns.Add("PushCount", GetType(Integer))
        dt.Columns.Add("isWebDocket", GetType(Boolean))
        dt.Columns.Add("PaymentTypeID", GetType(Integer))
        dt.Columns.Add("SupplierID", GetType(Integer))
        dt.Columns.Add("WorkCompleted", GetType(Boolean))
        dt.Columns.Add("isJSA", GetType(Boolean))
        dt.Columns.Add("SecondUpJob", GetType(Boolean))
        dt.Columns.Add("PreStart", GetType(Boolean))
        dt.Columns.Add("PreStartNo", GetType(Boolean))
        dt.Columns.Add("CancelLineColor", GetType(Integer))
        dt.Columns.Add("SalesPersonCode", GetType(String))
        ' TruckJobHourlyPay and TruckJobHourlyCharge are Decimal, unlike the Double duration
        ' columns above, so sums of these values carry no binary rounding error.
        dt.Columns.Add("TruckJobHourlyPay", GetType(Decimal))
        dt.Columns.Add("TruckJobHourlyCharge", GetType(Decimal))
        dt.Columns.Add("TruckJobID", GetType(Long))
        dt.Columns.Add("UBDRef", GetType(String))
        dt.Columns.Add("CustomerEmailCount", GetType(Integer))
        dt.Columns.Add("CustomerSMSCount", GetType(Integer))
        dt.Columns.Add("TipEmailCount", GetType(Integer))
        dt.Columns.Add("TipSMSCount", GetType(Integer))
        dt.Columns.Add("OperatorEmailCount", GetType(Integer))
        dt.Columns.Add("OperatorSMSCount", GetType(Integer))
        dt.Columns.Add("OperatorCancelledSMSCount", GetType(Integer))
        dt.Columns.Add("SMSReplyConfirmed_operator", GetType(Boolean))
        dt.Columns.Add("SMSReplyConfirmed_customer", GetType(Boolean))
        dt.Columns.Add("SMSSentOK_operator", GetType(Boolean))
        dt.Columns.Add("SMSSentOK_customer", GetType(Boolean))
        dt.Columns.Add("isBlackFlag_operator", GetType(Boolean))
        dt.Columns.Add("CustomerEmailStatus", GetType(String))
        dt.Columns.Add("CustomerSMSStatus", GetType(String))
        dt.Columns.Add("SRECount", GetType(Integer))
        dt.Columns.Add("SRSCount", GetType(Integer))
        dt.Columns.Add("DeliveryAsset", GetType(String))
        dt.Columns.Add("PickupAsset", GetType(String))
        ' DepotTime holds a Date while DepotTimeS holds text; they are independent columns and
        ' nothing here keeps them in step.
        dt.Columns.Add("DepotTime", GetType(Date))
        dt.Columns.Add("DepotTimeS", GetType(String))
        dt.Columns.Add("TravelOption", GetType(String))
        dt.Columns.Add("isNightShift", GetType(Boolean))
        dt.Columns.Add("hasPortfolioExpired", GetType(Boolean))
        dt.Columns.Add("isDocketVerified", GetType(Boolean))
        dt.Columns.Add("isDocketChecked", GetType(Boolean))
        dt.Columns.Add("SupplierContactID", GetType(Long))
        dt.Columns.Add("SCECount", GetType(Integer))
        dt.Columns.Add("Labels", GetType(String))
        dt.Columns.Add("SiteAddressContactName", GetType(String))
        dt.Columns.Add("SiteAddressContactId", GetType(Long))
        dt.Columns.Add("isCraneJob", GetType(Boolean))
        dt.Columns.Add("DeclinedNote", GetType(String))
        dt.Columns.Add("isNotChargeable", GetType(Boolean))
        dt.Columns.Add("WorkDescription", GetType(String))
        dt.Columns.Add("LinkedMachines", GetType(String))
        dt.Columns.Add("DisplayOrder", GetType(Integer))
        dt.Columns.Add("Serial", GetType(String))
        dt.Columns.Add("AssetTags", GetType(String))
        ' The crane columns from here are mostly Integer, while Crane_isCraneSetupComplete,
        ' Crane_Silica and Crane_StartOnSite are Boolean, so tests on the Integer ones must
        ' compare numbers.
        dt.Columns.Add("RequirePaperWork", GetType(Integer))
        dt.Columns.Add("Crane_JobChecked", GetType(Integer))
        dt.Columns.Add("Crane_LiftingGearRequired", GetType(Integer))
        dt.Columns.Add("Crane_LiftStudyRequired", GetType(Integer))
        dt.Columns.Add("Crane_isCraneSetupComplete", GetType(Boolean))
        dt.Columns.Add("TrafficControlRequired", GetType(Integer))
        dt.Columns.Add("Crane_RequiredPaperWork_Fleet", GetType(Integer))
        dt.Columns.Add("Crane_FleetNotes", GetType(String))
        dt.Columns.Add("Crane_WorkingMode", GetType(Integer))
        dt.Columns.Add("Crane_Silica", GetType(Boolean))
        dt.Columns.Add("Crane_StartOnSite", GetType(Boolean))
        dt.Columns.Add("linkJobID", GetType(Integer))
        dt.Columns.Add("linkedJobsPrimary", GetType(Boolean))
        dt.Columns.Add("isTruckForward", GetType(Boolean))
        dt.Columns.Add("FinishTime", GetType(String))
        dt.Columns.Add("DownTime", GetType(Decimal))
        dt.Columns.Add("TravelTime", GetType(Decimal))
        dt.Columns.Add("HasSiteAllowance", GetType(Boolean))
        dt.Columns.Add("Icons", GetType(String))
        dt.Columns.Add("Flags", GetType(String))
        dt.Columns.Add("OperatorSMSValue", GetType(String))
        dt.Columns.Add("Depot", GetType(String))
        dt.Columns.Add("CancelledBy", GetType(String))
        dt.Columns.Add("CancelledReason", GetType(String))
        dt.Columns.Add("CancelledDate", GetType(DateTime))
        dt.Columns.Add("purchaseInvNum", GetType(String))
        dt.Columns.Add("SafetyNotes", GetType(String))
        dt.Columns.Add("issigned", GetType(Integer))
        dt.Columns.Add("invoiceSent", GetType(Boolean))
        dt.Columns.Add("LargestCraneSize", GetType(String))
        dt.Columns.Add("SupplierType", GetType(String))
        dt.Columns.Add("OperatorType", GetType(String))
        Return dt
    End Function
End Class

''' <summary>
''' Holds the SMS account settings, read from the database once, when an instance is created.
''' </summary>
Public Class SMS

    ''' <summary>
    ''' Set from the SMSAppID column; it stays Nothing when that column is DBNull or no settings row
    ''' exists.
    ''' </summary>
    Private _appId As String

    ''' <summary>
    ''' The provider id is filled from the SMSAccountID column, which has a different name from the
    ''' property.
    ''' </summary>
    Private m_SMSPassword As String
    Private m_ProviderId As String
    Private m_SMSUsername As String

    ''' <summary>
    ''' The properties only wrap the fields, so a value set here replaces the loaded one for this
    ''' instance only and is never written back to the database.
    ''' </summary>
    Public Property SMSPassword() As String
        Get
            Return m_SMSPassword
        End Get
        Set(value As String)
            m_SMSPassword = value
        End Set
    End Property

    Public Property ProviderId() As String
        Get
            Return m_ProviderId
        End Get
        Set(value As String)
            m_ProviderId = value
        End Set
    End Property

    Public Property SMSUsername() As String
        Get
            Return m_SMSUsername
        End Get
        Set(value As String)
            m_SMSUsername = value
        End Set
    End Property

    Public Property AppId() As String
        Get
            Return _appId
        End Get
        Set(value As String)
            _appId = value
        End Set
    End Property

    ''' <summary>
    ''' Every new instance runs a database query. If the query fails, the user sees a message box,
    ''' the instance is still created and its settings stay Nothing.
    ''' </summary>
    Sub New()

        getSettings()

    End Sub

    ''' <summary>
    ''' Returns False only when the query or the row reads throw; the constructor ignores the
    ''' result.
    ''' </summary>
    Private Function getSettings() As Boolean
        Try
            ' Only the first returned row of SystemSetting is used, and the trailing Nothing
            ' passes no parameters.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select SMSAppID, SMSAccountID, SMSUsername, SMSPassword from SystemSetting", Nothing)

            ' An empty result skips every assignment but still returns True, so True does not mean
            ' that settings were found.
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)

                ' Each column is checked for DBNull on its own, so one missing value leaves only
                ' its field untouched instead of failing the whole load.
                If Not System.DBNull.Value.Equals(dr("SMSAppID")) Then
                    _appId = dr("SMSAppID").ToString
                End If

                If Not System.DBNull.Value.Equals(dr("SMSAccountID")) Then
                    m_ProviderId = dr("SMSAccountID").ToString
                End If

                If Not System.DBNull.Value.Equals(dr("SMSPassword")) Then
                    m_SMSPassword = dr("SMSPassword").ToString
                End If

                If Not System.DBNull.Value.Equals(dr("SMSUsername")) Then
                    m_SMSUsername = dr("SMSUsername").ToString
                End If
            End If

            Return True
        Catch ex As Exception
            ' The error is logged before the modal message box, so it is recorded even while the
            ' dialog blocks.
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            MsgBox("Error loading SMS Account Settings!", MsgBoxStyle.Critical, "Braletix")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when UserExtended.getPhone gives a non-empty phone for the user; no SMS account
    ''' values are examined, and a phone made only of spaces still counts.
    ''' </summary>
    Public Shared Function CheckUserSMSCredentials(ByVal UserID As Integer) As Boolean
        Dim ph As String = Braletix.Library.DAL.UserExtended.getPhone(UserID)
        If ph Is Nothing OrElse ph.Length = 0 Then Return False
        Return True
    End Function

End Class
