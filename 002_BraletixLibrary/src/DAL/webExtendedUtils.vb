' Gathers docket and image lookups for a booking, together with several plain data shapes that are
' exchanged as JSON. webExtendedUtils sends every lookup to spShowWebDocket with a @mode string
' and the booking ID, and returns the first result table. createSiteAddressModel, BookingData and
' UpdateJobData carry site and job details, mostly through properties whose JSON names are fixed
' by attributes. UpdateJobData also keeps several Date-typed fields out of JSON entirely.
' TimeSheetFromFormData holds per-employee hour figures, and JotAttachmentResponse pairs a
' response code with a list of JotAttachment entries that describe files by name, type, URL and
' size.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json

Namespace DAL

Public Class webExtendedUtils

    ''' <summary>
    ''' Uses prestart_image mode; only the first result table is returned, and any further tables
    ''' from the procedure are discarded.
    ''' </summary>
    Public Shared Function getPrestartImages(bookingId As Long) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "prestart_image"}
        arParams(1) = New SqlParameter("@bookingId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = bookingId}

        ' SqlHelper receives a connection string rather than a shared open connection, so each
        ' lookup stands alone and the methods can be called in any order.
        getPrestartImages = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spShowWebDocket", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' Uses tip_image mode with the same two-parameter shape as getPrestartImages.
    ''' </summary>
    Public Shared Function getTipImages(bookingId As Long) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "tip_image"}
        arParams(1) = New SqlParameter("@bookingId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = bookingId}

        getTipImages = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spShowWebDocket", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' Uses site_photo mode for the booking's site photos.
    ''' </summary>
    Public Shared Function getSitePhotos(bookingId As Long) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "site_photo"}
        arParams(1) = New SqlParameter("@bookingId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = bookingId}

        getSitePhotos = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spShowWebDocket", arParams).Tables(0)

    End Function

    ''' <summary>
    ''' Uses show_primary_docket mode and pairs with getLinkedWebdocket, which asks the same
    ''' procedure for show_linked_docket on the same booking ID.
    ''' </summary>
    Public Shared Function getPrimaryWebdocket(bookingId As Long) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "show_primary_docket"}
        arParams(1) = New SqlParameter("@bookingId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = bookingId}

        getPrimaryWebdocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spShowWebDocket", arParams).Tables(0)

    End Function

    Public Shared Function getLinkedWebdocket(bookingId As Long) As DataTable

        Dim arParams(1) As SqlClient.SqlParameter
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar) With {.Direction = ParameterDirection.Input, .Value = "show_linked_docket"}
        arParams(1) = New SqlParameter("@bookingId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Input, .Value = bookingId}

        getLinkedWebdocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spShowWebDocket", arParams).Tables(0)

    End Function

End Class

''' <summary>
''' Site address record in which every property is a plain get/set over a private field, and each
''' JSON name equals its property name, so Json.NET reads and writes exactly these keys.
''' </summary>
Public Class createSiteAddressModel
    Private mId As Long

    <JsonProperty("Id")>
    Public Property Id() As Long
        Get
            Return mId
        End Get
        Set(value As Long)
            mId = value
        End Set
    End Property

    Private mName As String
    <JsonProperty("Name")>
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property

    Private mJobId As Long
    <JsonProperty("JobId")>
    Public Property JobId() As Long
        Get
            Return mJobId
        End Get
        Set(value As Long)
            mJobId = value
        End Set
    End Property

    Private mIsLot As Boolean
    <JsonProperty("IsLot")>
    Public Property IsLot() As Boolean
        Get
            Return mIsLot
        End Get
        Set(value As Boolean)
            mIsLot = value
        End Set
    End Property

    Private mIsCorner As Boolean
    <JsonProperty("IsCorner")>
    Public Property IsCorner() As Boolean
        Get
            Return mIsCorner
        End Get
        Set(value As Boolean)
            mIsCorner = value
        End Set
    End Property

    Private mAutoAdd As Boolean
    <JsonProperty("AutoAdd")>
    Public Property AutoAdd() As Boolean
        Get
            Return mAutoAdd
        End Get
        Set(value As Boolean)
            mAutoAdd = value
        End Set
    End Property

    Private mStreetNumber As String
    <JsonProperty("StreetNumber")>
    Public Property StreetNumber() As String
        Get
            Return mStreetNumber
        End Get
        Set(value As String)
            mStreetNumber = value
        End Set
    End Property

    Private mStreetName As String
    <JsonProperty("StreetName")>
    Public Property StreetName() As String
        Get
            Return mStreetName
        End Get
        Set(value As String)
            mStreetName = value
        End Set
    End Property

    Private mStreetType As String
    <JsonProperty("StreetType")>
    Public Property StreetType() As String
        Get
            Return mStreetType
        End Get
        Set(value As String)
            mStreetType = value
        End Set
    End Property

    Private mSuburb As String
    <JsonProperty("Suburb")>
    Public Property Suburb() As String
        Get
            Return mSuburb
        End Get
        Set(value As String)
            mSuburb = value
        End Set
    End Property

    ''' <summary>
    ''' State is a non-nullable Integer here, so a missing JSON value leaves it at 0, whereas
    ''' BookingData uses Integer? for the same key.
    ''' </summary>
    Private mState As Integer
    <JsonProperty("State")>
    Public Property State() As Integer
        Get
            Return mState
        End Get
        Set(value As Integer)
            mState = value
        End Set
    End Property

    Private mUBDRef As String
    <JsonProperty("UBDRef")>
    Public Property UBDRef() As String
        Get
            Return mUBDRef
        End Get
        Set(value As String)
            mUBDRef = value
        End Set
    End Property

    Private mPostCode As String
    <JsonProperty("PostCode")>
    Public Property PostCode() As String
        Get
            Return mPostCode
        End Get
        Set(value As String)
            mPostCode = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps the travel time exact; the JSON key follows the property's spelling as it
    ''' stands, so a payload must use that same spelling to fill it.
    ''' </summary>
    Private mEstmiatedTravelTime As Decimal
    <JsonProperty("EstmiatedTravelTime")>
    Public Property EstmiatedTravelTime() As Decimal
        Get
            Return mEstmiatedTravelTime
        End Get
        Set(value As Decimal)
            mEstmiatedTravelTime = value
        End Set
    End Property

    Private mNotes As String
    <JsonProperty("Notes")>
    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(value As String)
            mNotes = value
        End Set
    End Property

End Class


''' <summary>
''' Booking payload in which most string fields start as empty strings and several integers start at
''' 0, so a key absent from the incoming JSON reads as "" or 0 rather than Nothing.
''' </summary>
Public Class BookingData
    Public Property IsCraneJob As Boolean
    Public Property CustomerID As Integer
    ''' <summary>
    ''' Customer and CustomerID are separate values, and only Customer has its JSON name fixed by an
    ''' attribute.
    ''' </summary>
    Private mCustomer As Integer = 0
    <JsonProperty("Customer")>
    Public Property Customer() As Integer
        Get
            Return mCustomer
        End Get
        Set(value As Integer)
            mCustomer = value
        End Set
    End Property
    Public Property CustomerContactID As Integer
    Private mContact As Integer = 0
    <JsonProperty("Contact")>
    Public Property Contact() As Integer
        Get
            Return mContact
        End Get
        Set(value As Integer)
            mContact = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a missing duration stays Nothing instead of 0, which lets callers tell an unset
    ''' estimate from a zero one.
    ''' </summary>
    Private mEstDuration As Decimal?
    <JsonProperty("EstDuration")>
    Public Property EstDuration() As Decimal?
        Get

            Return mEstDuration
        End Get
        Set(value As Decimal?)
            mEstDuration = value
        End Set
    End Property

    ''' <summary>
    ''' The JSON key is Date while the property is BookingDate, so this attribute alone ties the two
    ''' together; changing the name would stop incoming Date values from landing here.
    ''' </summary>
    Private mDate As String = ""
    <JsonProperty("Date")>
    Public Property BookingDate() As String
        Get

            Return mDate
        End Get
        Set(value As String)
            mDate = value
        End Set
    End Property

    Private mTime As String = ""

    ''' <summary>
    ''' As with BookingDate, the attribute maps the JSON key Time onto BookingTime.
    ''' </summary>
    <JsonProperty("Time")>
    Public Property BookingTime() As String
        Get

            Return mTime
        End Get
        Set(value As String)
            mTime = value
        End Set
    End Property

    Private mEndDate As String = ""
    <JsonProperty("EndDate")>
    Public Property EndDate() As String
        Get
            Return mEndDate
        End Get
        Set(value As String)
            mEndDate = value
        End Set
    End Property

    Private mMachineId As Integer = 0
    <JsonProperty("MachineId")>
    Public Property MachineId() As Integer
        Get
            Return mMachineId
        End Get
        Set(value As Integer)
            mMachineId = value

        End Set
    End Property

    ''' <summary>
    ''' Joins the attachment IDs with commas, so a list of 3, 7 and 12 gives "3,7,12"; a Nothing or
    ''' empty list gives an empty string, so this property never returns Nothing.
    ''' </summary>
    ReadOnly Property AttachmentAslIst As String
        Get
            If (mAttachments Is Nothing OrElse mAttachments.Count = 0) Then
                Return ""
            End If
            Return String.Join(",", mAttachments.ToArray())
        End Get
    End Property

    ''' <summary>
    ''' Has no initializer, so Attachments stays Nothing until it is set, which is why
    ''' AttachmentAslIst checks for Nothing first.
    ''' </summary>
    Private mAttachments As List(Of Integer)
    <JsonProperty("Attachments")>
    Public Property Attachments As List(Of Integer)
        Get
            Return mAttachments
        End Get
        Set(value As List(Of Integer))
            mAttachments = value
        End Set
    End Property

    Private mPONumber As String = ""
    <JsonProperty("PONumber")>
    Public Property PONumber() As String
        Get
            Return mPONumber
        End Get
        Set(value As String)
            mPONumber = value
        End Set
    End Property

    Private mNotes As String = ""
    <JsonProperty("Notes")>
    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(value As String)
            mNotes = value
        End Set
    End Property

    Private mJobNotes As String = ""
    <JsonProperty("JobNotes")>
    Public Property JobNotes() As String
        Get
            Return mJobNotes
        End Get
        Set(value As String)
            mJobNotes = value
        End Set
    End Property

    Private mSmsExtraInformation As String = ""

    <JsonProperty("SmsExtraInformation")>
    Public Property SmsExtraInformation() As String
        Get
            Return mSmsExtraInformation
        End Get
        Set(value As String)
            mSmsExtraInformation = value
        End Set
    End Property

    ''' <summary>
    ''' SiteId and State are nullable, so an absent site or state stays Nothing, while the address
    ''' strings around them default to empty.
    ''' </summary>
    Private mSiteId As Integer?
    <JsonProperty("SiteId")>
    Public Property SiteId() As Integer?
        Get
            Return mSiteId
        End Get
        Set(value As Integer?)
            mSiteId = value
        End Set
    End Property

    Private mStreetNumber As String = ""
    <JsonProperty("StreetNumber")>
    Public Property StreetNumber() As String
        Get
            Return mStreetNumber
        End Get
        Set(value As String)
            mStreetNumber = value
        End Set
    End Property

    Public Property TravelOption As Integer

    Private mStreetName As String = ""
    <JsonProperty("StreetName")>
    Public Property StreetName() As String
        Get
            Return mStreetName
        End Get
        Set(value As String)
            mStreetName = value
        End Set
    End Property

    Private mStreetType As String = ""
    <JsonProperty("StreetType")>
    Public Property StreetType() As String
        Get
            Return mStreetType
        End Get
        Set(value As String)
            mStreetType = value
        End Set
    End Property

    Private mSuburb As String = ""
    <JsonProperty("Suburb")>
    Public Property Suburb() As String
        Get
            Return mSuburb
        End Get
        Set(value As String)
            mSuburb = value
        End Set
    End Property

    Private mState As Integer?
    <JsonProperty("State")>
    Public Property State() As Integer?
        Get
            Return mState
        End Get
        Set(value As Integer?)
            mState = value
        End Set
    End Property

    Private mIsNightShift As Boolean = False
    <JsonProperty("IsNightShift")>
    Public Property IsNightShift() As Boolean
        Get
            Return mIsNightShift
        End Get
        Set(value As Boolean)
            mIsNightShift = value
        End Set
    End Property

    Private mHireType As Integer
    <JsonProperty("HireType")>
    Public Property HireType() As Integer
        Get
            Return mHireType
        End Get
        Set(value As Integer)
            mHireType = value
        End Set
    End Property

    ''' <summary>
    ''' A nested list of strings with no initializer, so it stays Nothing unless the JSON supplies
    ''' it.
    ''' </summary>
    Public Property WorkerTypes As List(Of List(Of String))
End Class

''' <summary>
''' Job update payload that mostly uses strings, even for IDs such as CustomerID, MachineId and
''' SiteId, so any numeric parsing falls to the code that consumes it.
''' </summary>
Public Class UpdateJobData

    Public Property AssetType As String
    Public Property CustomerContactID As String
    Public Property CustomerID As String
    Public Property EstDuration As Decimal
    Public Property IsCraneJob As Boolean
    Public Property JobId As Long
    Public Property Customer As String
    Public Property CustomerOrderNumber As String
    Public Property InternalJobNumber As String
    Public Property JobNotes As String
    Public Property SmsExtraInformation As String
    ''' <summary>
    ''' JsonIgnore keeps JobDate, BookingDate and BookingStartTime out of both serialization and
    ''' deserialization, and the JSON Date and StartTime keys map to daate and StartTime instead, so
    ''' the ignored fields must be filled in code.
    ''' </summary>
    <JsonIgnore>
    Public Property JobDate As String
    <JsonProperty("Date")>
    Public Property daate As String

    <JsonIgnore>
    Public Property BookingDate As Date
    <JsonProperty("StartTime")>
    Public Property StartTime As String
    <JsonIgnore>
    Public Property BookingStartTime As Date
    Public Property MachineId As String
    Public Property Attachments As List(Of Integer)
    Private mPONumber As String
    <JsonProperty("PONumber")>
    Public Property PONumber() As String
        Get
            Return mPONumber
        End Get
        Set(value As String)
            mPONumber = value
        End Set
    End Property

    Public Property Notes As String
    Public Property SiteId As String

    Public Property StreetNumber As String
    Public Property StreetName As String
    Public Property StreetType As String
    Public Property Suburb As String
    Public Property State As Integer
    Public Property JobType As Boolean
    ''' <summary>
    ''' TravelOption is nullable here, whereas BookingData declares it as a plain Integer that
    ''' defaults to 0.
    ''' </summary>
    Public Property TravelOption As Integer?
    Public Property JobAddress As String
    Public Property JobContacts As String

    ''' <summary>
    ''' Defaults to False when the JSON omits the key.
    ''' </summary>
    Public Property IsNightShift As Boolean = False

    Public Property HireType As Integer
End Class

''' <summary>
''' Hours, breaks and travel are Decimal, so fractional values such as 7.5 are held exactly.
''' </summary>
Public Class TimeSheetFromFormData
    Public Property EmployeeName As String
    Public Property Hours As Decimal
    Public Property Breaks As Decimal
    Public Property Travel As Decimal
End Class

''' <summary>
''' responseCode is a Short, so a JSON code outside -32768 to 32767 cannot be deserialized into it.
''' </summary>
Public Class JotAttachmentResponse
    Public Property responseCode As Short
    Public Property content As List(Of JotAttachment)
End Class

''' <summary>
''' Every field, size included, is a string, so a size arrives as text and must be parsed before any
''' arithmetic.
''' </summary>
Public Class JotAttachment
    Public Property submission_id As String
    Public Property name As String
    Public Property type As String
    Public Property url As String
    Public Property size As String
End Class
End Namespace
