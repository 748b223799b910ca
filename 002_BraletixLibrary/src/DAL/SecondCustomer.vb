' Maps one row of the SecondCustomer table to an object and wraps the stored procedures that list,
' read, insert, update and delete those rows. Reads go through the DataRow constructor, which
' turns NULL columns into the field defaults, so an instance holds empty strings, zeros and
' DateTime.MinValue instead of DBNull. Writes are shared functions that take each column as a
' separate argument rather than an instance, so saving an object means passing its property values
' back one by one. CustomerContactID is 0 for "no link" in memory and NULL in the database, and
' the constructor and both write functions translate between the two. Failure handling differs
' between calls: some return Nothing or -1, while others let the exception reach the caller.
Imports Braletix.Library.Errors
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
''' <summary>
''' An instance only holds one row's values and never touches the database itself; the shared
''' members do the database work through SqlHelper, using Utils.ConnectionString for every call.
''' </summary>
Public Class SecondCustomer
    ''' <summary>
    ''' Stays 0 unless a constructor or the property sets it; the shared write functions read only
    ''' their arguments, never this field.
    ''' </summary>
    Private m_SecondCustomerID As Int32 = 0
    Private m_BookingID As Int32 = 0
    Private m_CustomerID As Int32 = 0
    ''' <summary>
    ''' String fields start as empty text, so a NULL column read by the DataRow constructor leaves
    ''' "" here rather than Nothing.
    ''' </summary>
    Private m_CustomerOrderNum As String = ""
    Private m_DocketNum As String = ""
    Private m_InvNum As String = ""
    Private m_SiteAddressID As Int32 = 0
    Private m_IsLot As Boolean = False
    Private m_StreetNum As String = ""
    Private m_StreetName As String = ""
    Private m_StreetType As String = ""
    Private m_Suburb As String = ""
    ''' <summary>
    ''' Held as an integer key, not a name; 0 is what a NULL State column leaves behind.
    ''' </summary>
    Private m_State As Int32 = 0
    Private m_UBDRef As String = ""
    Private m_AddedBy As Int32 = 0
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives DateTime.MinValue, which this field keeps when the
    ''' object comes from the default constructor.
    ''' </summary>
    Private m_DateAdded As DateTime = Nothing
    Private m_ModifiedBy As Int32 = 0
    ''' <summary>
    ''' A NULL DateModified column leaves DateTime.MinValue here; in VB, comparing this value with
    ''' Nothing is the same as comparing it with DateTime.MinValue.
    ''' </summary>
    Private m_DateModified As DateTime = Nothing
    ''' <summary>
    ''' 0 means no contact link; both write functions send NULL for any value of 0 or below.
    ''' </summary>
    Private m_CustomerContactID As Integer = 0

    ' ----------------------------------------------------
    ' Default constructor
    ' ----------------------------------------------------
    Public Sub New()
    End Sub

    ' ----------------------------------------------------
    ' Constructor based on initial property values.
    ' ----------------------------------------------------
    Public Sub New( _
            ByVal SecondCustomerID As Int32, _
            ByVal BookingID As Int32, _
            ByVal CustomerID As Int32, _
            ByVal CustomerOrderNum As String, _
            ByVal DocketNum As String, _
            ByVal InvNum As String, _
            ByVal SiteAddressID As Int32, _
            ByVal IsLot As Boolean, _
            ByVal StreetNum As String, _
            ByVal StreetName As String, _
            ByVal StreetType As String, _
            ByVal Suburb As String, _
            ByVal State As Int32, _
            ByVal UBDRef As String, _
            ByVal AddedBy As Int32, _
            ByVal DateAdded As DateTime, _
            ByVal ModifiedBy As Int32, _
            ByVal DateModified As DateTime, _
            ByVal CustomerContactID As Integer)

        ' Copies the arguments as given, with no checks, so an instance built here can hold
        ' Nothing strings, which the DataRow constructor never produces.
        m_SecondCustomerID = SecondCustomerID
        m_BookingID = BookingID
        m_CustomerID = CustomerID
        m_CustomerOrderNum = CustomerOrderNum
        m_DocketNum = DocketNum
        m_InvNum = InvNum
        m_SiteAddressID = SiteAddressID
        m_IsLot = IsLot
        m_StreetNum = StreetNum
        m_StreetName = StreetName
        m_StreetType = StreetType
        m_Suburb = Suburb
        m_State = State
        m_UBDRef = UBDRef
        m_AddedBy = AddedBy
        m_DateAdded = DateAdded
        m_ModifiedBy = ModifiedBy
        m_DateModified = DateModified
        ' new: link to dumpsite Supplier ID
        m_CustomerContactID = CustomerContactID
    End Sub

    ' ----------------------------------------------------
    ' Constructor based on DataRow
    ' ----------------------------------------------------
    Public Sub New(ByVal Data As DataRow)
        ' Required columns are read without a DBNull check. A NULL in SecondCustomerID, BookingID,
        ' CustomerID, IsLot, AddedBy or DateAdded makes the implicit conversion throw, so no
        ' object is built. A column name missing from the row throws as well.
        m_SecondCustomerID = Data("SecondCustomerID")
        m_BookingID = Data("BookingID")
        m_CustomerID = Data("CustomerID")
        ' Optional columns are assigned only when they are not DBNull, so a NULL keeps the default
        ' set at the field's declaration. For example, a NULL Suburb gives "" and a NULL State
        ' gives 0.
        If Not TypeOf Data("CustomerOrderNum") Is DBNull Then _
            m_CustomerOrderNum = Data("CustomerOrderNum")
        If Not TypeOf Data("DocketNum") Is DBNull Then _
            m_DocketNum = Data("DocketNum")
        If Not TypeOf Data("InvNum") Is DBNull Then _
            m_InvNum = Data("InvNum")
        If Not TypeOf Data("SiteAddressID") Is DBNull Then _
            m_SiteAddressID = Data("SiteAddressID")
        m_IsLot = Data("IsLot")
        If Not TypeOf Data("StreetNum") Is DBNull Then _
            m_StreetNum = Data("StreetNum")
        If Not TypeOf Data("StreetName") Is DBNull Then _
            m_StreetName = Data("StreetName")
        If Not TypeOf Data("StreetType") Is DBNull Then _
            m_StreetType = Data("StreetType")
        If Not TypeOf Data("Suburb") Is DBNull Then _
            m_Suburb = Data("Suburb")
        If Not TypeOf Data("State") Is DBNull Then _
            m_State = Data("State")
        If Not TypeOf Data("UBDRef") Is DBNull Then _
            m_UBDRef = Data("UBDRef")
        m_AddedBy = Data("AddedBy")
        m_DateAdded = Data("DateAdded")
        If Not TypeOf Data("ModifiedBy") Is DBNull Then _
            m_ModifiedBy = Data("ModifiedBy")
        If Not TypeOf Data("DateModified") Is DBNull Then _
            m_DateModified = Data("DateModified")

        ' new: link to dumpsite Supplier ID
        m_CustomerContactID = 0
        ' DBNull.Value.Equals is true only for DBNull. A NULL column therefore leaves the 0 set
        ' just above, and the write functions turn that 0 back into NULL, so the link survives a
        ' read and write unchanged.
        If Not System.DBNull.Value.Equals(Data("CustomerContactID")) Then
            m_CustomerContactID = Data("CustomerContactID")
        End If
    End Sub

    ''' <summary>
    ''' Returns everything SecondCustomer_SelectAll produces. Any exception, including a connection
    ''' failure, is discarded and Nothing is returned, so a successful call is the only way to get a
    ''' DataSet back.
    ''' </summary>
    Public Shared Function SelectAllSecondCustomer() As DataSet
        Try

            ' Execute the command
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString,
                    CommandType.StoredProcedure, "SecondCustomer_SelectAll", Nothing)

        Catch
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Uses the same procedure as SelectAllSecondCustomer but has no Try, so database errors reach
    ''' the caller. Each row of the first table becomes one object through the DataRow constructor,
    ''' in the order the procedure returns them.
    ''' </summary>
    Public Shared Function SelectAllAsListSecondCustomer() As List(Of SecondCustomer)
        Dim SecondCustomers As List(Of SecondCustomer) = New List(Of SecondCustomer)
        Dim SecondCustomerData As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString,
                                                                     CommandType.StoredProcedure,
                                                                     "SecondCustomer_SelectAll", Nothing)
        ' No rows give an empty list. One row with NULL in a required column stops the loop,
        ' and the whole call then throws, not returning the rows already read.
        For Each row As DataRow In SecondCustomerData.Tables(0).Rows
            SecondCustomers.Add(New SecondCustomer(row))
        Next

        Return SecondCustomers
    End Function

    ''' <summary>
    ''' Looks up one row by its ID. If the procedure returns several rows, only the first is turned
    ''' into an object.
    ''' </summary>
    Public Shared Function SelectSecondCustomer(ByVal SecondCustomerID As Int32) As SecondCustomer
        ' Create Instance of Connection and Command Object
        Dim Params(0) As SqlClient.SqlParameter
        ' Size 4 is the byte width of SQL int; every Int parameter in this class uses the same
        ' pattern.
        Params(0) = New SqlClient.SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SecondCustomerID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, _
                "SecondCustomer_Select", Params)
        ' Nothing covers a missing result, no table and no matching row alike; a failed call throws.
        If ds Is Nothing Then Return Nothing
        If ds.Tables.Count < 1 Then Return Nothing
        If ds.Tables(0).Rows.Count < 1 Then Return Nothing
        Return New SecondCustomer(ds.Tables(0).Rows(0))
    End Function

    ''' <summary>
    ''' Sends all nineteen values to SecondCustomer_Update on every call, with no way to send only
    ''' the changed columns. It returns 0 when the procedure ran and -1 when anything threw, and the
    ''' exception itself is discarded.
    ''' </summary>
    Public Shared Function UpdateSecondCustomer( _
            ByVal SecondCustomerID As Int32, _
            ByVal BookingID As Int32, _
            ByVal CustomerID As Int32, _
            ByVal CustomerOrderNum As String, _
            ByVal DocketNum As String, _
            ByVal InvNum As String, _
            ByVal SiteAddressID As Int32, _
            ByVal IsLot As Boolean, _
            ByVal StreetNum As String, _
            ByVal StreetName As String, _
            ByVal StreetType As String, _
            ByVal Suburb As String, _
            ByVal State As Int32, _
            ByVal UBDRef As String, _
            ByVal AddedBy As Int32, _
            ByVal DateAdded As DateTime, _
            ByVal ModifiedBy As Int32, _
            ByVal DateModified As DateTime, _
            ByVal CustomerContactID As Integer _
            ) As Int32
        ' Create Instance of Connection and Command Object
        Dim Params(18) As SqlClient.SqlParameter

        ' SecondCustomerID
        Params(0) = New SqlClient.SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SecondCustomerID

        ' BookingID
        Params(1) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = BookingID

        ' CustomerID
        Params(2) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.Int, 4)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = CustomerID

        ' CustomerOrderNum
        Params(3) = New SqlClient.SqlParameter("@CustomerOrderNum", SqlDbType.NVarChar, 40)
        Params(3).Direction = ParameterDirection.Input
        ' The size given on the parameter above caps how much variable-length input is sent. An
        ' order number longer than 40 characters is cut to 40 before it reaches the server rather
        ' than being rejected here. The 20-character text parameters below work the same way.
        Params(3).Value = CustomerOrderNum

        ' DocketNum
        Params(4) = New SqlClient.SqlParameter("@DocketNum", SqlDbType.NVarChar, 20)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = DocketNum

        ' InvNum
        Params(5) = New SqlClient.SqlParameter("@InvNum", SqlDbType.NVarChar, 20)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = InvNum

        ' SiteAddressID
        Params(6) = New SqlClient.SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = SiteAddressID

        ' IsLot
        Params(7) = New SqlClient.SqlParameter("@IsLot", SqlDbType.Bit, 1)
        Params(7).Direction = ParameterDirection.Input
        ' A Boolean maps to bit, so True is sent as 1 and False as 0.
        Params(7).Value = IsLot

        ' StreetNum
        Params(8) = New SqlClient.SqlParameter("@StreetNum", SqlDbType.NVarChar, 20)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = StreetNum

        ' StreetName
        Params(9) = New SqlClient.SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
        Params(9).Direction = ParameterDirection.Input
        ' StreetName is the only text parameter allowed 255 characters; the other street and
        ' reference fields stop at 20.
        Params(9).Value = StreetName

        ' StreetType
        Params(10) = New SqlClient.SqlParameter("@StreetType", SqlDbType.NVarChar, 20)
        Params(10).Direction = ParameterDirection.Input
        Params(10).Value = StreetType

        ' Suburb
        Params(11) = New SqlClient.SqlParameter("@Suburb", SqlDbType.NVarChar, 20)
        Params(11).Direction = ParameterDirection.Input
        Params(11).Value = Suburb

        ' State
        Params(12) = New SqlClient.SqlParameter("@State", SqlDbType.Int, 4)
        Params(12).Direction = ParameterDirection.Input
        Params(12).Value = State

        ' UBDRef
        Params(13) = New SqlClient.SqlParameter("@UBDRef", SqlDbType.NVarChar, 20)
        Params(13).Direction = ParameterDirection.Input
        Params(13).Value = UBDRef

        ' AddedBy
        Params(14) = New SqlClient.SqlParameter("@AddedBy", SqlDbType.Int, 4)
        Params(14).Direction = ParameterDirection.Input
        Params(14).Value = AddedBy

        ' DateAdded
        Params(15) = New SqlClient.SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        Params(15).Direction = ParameterDirection.Input
        Params(15).Value = DateAdded

        ' ModifiedBy
        Params(16) = New SqlClient.SqlParameter("@ModifiedBy", SqlDbType.Int, 4)
        Params(16).Direction = ParameterDirection.Input
        Params(16).Value = ModifiedBy

        ' DateModified
        Params(17) = New SqlClient.SqlParameter("@DateModified", SqlDbType.DateTime, 8)
        Params(17).Direction = ParameterDirection.Input
        Params(17).Value = DateModified

        ' new: link this booking to the dumpsite supplier ID
        Params(18) = New SqlClient.SqlParameter("@CustomerContactID", SqlDbType.Int)
        Params(18).Direction = ParameterDirection.Input
        ' Worked example: 17 is sent as 17, while 0 or -3 is sent as NULL. A row read with a NULL
        ' link and written back therefore keeps NULL.
        If CustomerContactID > 0 Then
            Params(18).Value = CustomerContactID
        Else
            Params(18).Value = DBNull.Value
        End If

        Try
            ' Execute the command
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, _
                   "SecondCustomer_Update", Params)

            ' ExecuteScalar's result is ignored, so reaching this line means only that no
            ' exception was raised, not that a row matched SecondCustomerID.
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Removes one row by ID and returns 0 if the procedure ran or -1 if anything threw. The
    ''' affected-row count is never checked, so an unknown ID also returns 0.
    ''' </summary>
    Public Shared Function DeleteSecondCustomer(ByVal SecondCustomerID As Int32) As Int32
        ' Create Instance of Connection and Command Object
        Dim Params(0) As SqlClient.SqlParameter

        ' SecondCustomerID
        Params(0) = New SqlClient.SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = SecondCustomerID

        Try
            ' Execute the command
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,
                   "SecondCustomer_Delete", Params)
            Return 0
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Inserts a row and hands the new ID back through the ByRef SecondCustomerID argument. Unlike
    ''' Update and Delete, it has no Try: a failure throws to the caller, and a successful call
    ''' always returns 0, so the useful result is the ByRef value.
    ''' </summary>
    Public Shared Function InsertSecondCustomer( _
            ByVal BookingID As Int32, _
            ByVal CustomerID As Int32, _
            ByVal CustomerOrderNum As String, _
            ByVal DocketNum As String, _
            ByVal InvNum As String, _
            ByVal SiteAddressID As Int32, _
            ByVal IsLot As Boolean, _
            ByVal StreetNum As String, _
            ByVal StreetName As String, _
            ByVal StreetType As String, _
            ByVal Suburb As String, _
            ByVal State As Int32, _
            ByVal UBDRef As String, _
            ByVal AddedBy As Int32, _
            ByVal DateAdded As DateTime, _
            ByVal ModifiedBy As Int32, _
            ByVal DateModified As DateTime, _
            ByRef SecondCustomerID As Int32, _
            ByVal CustomerContactID As Integer _
            ) As Int32
        ' Create Instance of Connection and Command Object
        Dim Params(18) As SqlClient.SqlParameter

        ' BookingID
        Params(0) = New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = BookingID

        ' CustomerID
        Params(1) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = CustomerID

        ' CustomerOrderNum
        Params(2) = New SqlClient.SqlParameter("@CustomerOrderNum", SqlDbType.NVarChar, 40)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = CustomerOrderNum

        ' DocketNum
        Params(3) = New SqlClient.SqlParameter("@DocketNum", SqlDbType.NVarChar, 20)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = DocketNum

        ' InvNum
        Params(4) = New SqlClient.SqlParameter("@InvNum", SqlDbType.NVarChar, 20)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = InvNum

        ' SiteAddressID
        Params(5) = New SqlClient.SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = SiteAddressID

        ' IsLot
        Params(6) = New SqlClient.SqlParameter("@IsLot", SqlDbType.Bit, 1)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = IsLot

        ' StreetNum
        Params(7) = New SqlClient.SqlParameter("@StreetNum", SqlDbType.NVarChar, 20)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = StreetNum

        ' StreetName
        Params(8) = New SqlClient.SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = StreetName

        ' StreetType
        Params(9) = New SqlClient.SqlParameter("@StreetType", SqlDbType.NVarChar, 20)
        Params(9).Direction = ParameterDirection.Input
        Params(9).Value = StreetType

        ' Suburb
        Params(10) = New SqlClient.SqlParameter("@Suburb", SqlDbType.NVarChar, 20)
        Params(10).Direction = ParameterDirection.Input
        Params(10).Value = Suburb

        ' State
        Params(11) = New SqlClient.SqlParameter("@State", SqlDbType.Int, 4)
        Params(11).Direction = ParameterDirection.Input
        Params(11).Value = State

        ' UBDRef
        Params(12) = New SqlClient.SqlParameter("@UBDRef", SqlDbType.NVarChar, 20)
        Params(12).Direction = ParameterDirection.Input
        Params(12).Value = UBDRef

        ' AddedBy
        Params(13) = New SqlClient.SqlParameter("@AddedBy", SqlDbType.Int, 4)
        Params(13).Direction = ParameterDirection.Input
        Params(13).Value = AddedBy

        ' DateAdded
        Params(14) = New SqlClient.SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        Params(14).Direction = ParameterDirection.Input
        Params(14).Value = DateAdded

        ' ModifiedBy
        Params(15) = New SqlClient.SqlParameter("@ModifiedBy", SqlDbType.Int, 4)
        Params(15).Direction = ParameterDirection.Input
        Params(15).Value = ModifiedBy

        ' DateModified
        Params(16) = New SqlClient.SqlParameter("@DateModified", SqlDbType.DateTime, 8)
        Params(16).Direction = ParameterDirection.Input
        Params(16).Value = DateModified

        ' SecondCustomerID
        Params(17) = New SqlClient.SqlParameter("@SecondCustomerID", SqlDbType.Int, 4)
        ' InputOutput lets the procedure write the new ID into this parameter, and the caller's
        ' current value is also sent in as input.
        Params(17).Direction = ParameterDirection.InputOutput
        Params(17).Value = SecondCustomerID

        ' CustomerContactID
        Params(18) = New SqlClient.SqlParameter("@CustomerContactID", SqlDbType.Int)
        Params(18).Direction = ParameterDirection.Input
        ' Same rule as in UpdateSecondCustomer: only positive IDs are sent, and anything else
        ' becomes NULL.
        If CustomerContactID > 0 Then
            Params(18).Value = CustomerContactID
        Else
            Params(18).Value = DBNull.Value
        End If

        ' Execute the command
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,
               "SecondCustomer_Insert", Params)
        ' Output values are filled in only after the command has run, so this read must stay after
        ' ExecuteScalar. The assignment from Object to Int32 relies on implicit conversion.
        SecondCustomerID = Params(17).Value
        Return 0
    End Function

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property SecondCustomerID() As Int32
        Get
            ' Properties are plain get and set over the fields, with no checks and no database
            ' access. A change is saved only when its value is passed to UpdateSecondCustomer or
            ' InsertSecondCustomer.
            Return m_SecondCustomerID
        End Get
        Set(ByVal Value As Int32)
            m_SecondCustomerID = Value
        End Set
    End Property


    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property BookingID() As Int32
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Int32)
            m_BookingID = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    '' new: field to store the link between this booking and the dumpsite supplier
    Public Property CustomerContactID() As Integer
        Get
            ' Holds 0 for no link. Setting a negative value has the same effect on save as 0,
            ' because the write functions send NULL for both.
            Return m_CustomerContactID
        End Get
        Set(ByVal Value As Integer)
            m_CustomerContactID = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property CustomerID() As Int32
        Get
            Return m_CustomerID
        End Get
        Set(ByVal Value As Int32)
            m_CustomerID = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property CustomerOrderNum() As String
        Get
            Return m_CustomerOrderNum
        End Get
        Set(ByVal Value As String)
            m_CustomerOrderNum = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property DocketNum() As String
        Get
            Return m_DocketNum
        End Get
        Set(ByVal Value As String)
            m_DocketNum = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property InvNum() As String
        Get
            Return m_InvNum
        End Get
        Set(ByVal Value As String)
            m_InvNum = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property SiteAddressID() As Int32
        Get
            Return m_SiteAddressID
        End Get
        Set(ByVal Value As Int32)
            m_SiteAddressID = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property IsLot() As Boolean
        Get
            Return m_IsLot
        End Get
        Set(ByVal Value As Boolean)
            m_IsLot = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property StreetNum() As String
        Get
            Return m_StreetNum
        End Get
        Set(ByVal Value As String)
            m_StreetNum = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property StreetName() As String
        Get
            Return m_StreetName
        End Get
        Set(ByVal Value As String)
            m_StreetName = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property StreetType() As String
        Get
            Return m_StreetType
        End Get
        Set(ByVal Value As String)
            m_StreetType = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(ByVal Value As String)
            m_Suburb = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property State() As Int32
        Get
            ' Returns the integer key only; a NULL State column shows up here as 0.
            Return m_State
        End Get
        Set(ByVal Value As Int32)
            m_State = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property UBDRef() As String
        Get
            Return m_UBDRef
        End Get
        Set(ByVal Value As String)
            m_UBDRef = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property AddedBy() As Int32
        Get
            Return m_AddedBy
        End Get
        Set(ByVal Value As Int32)
            m_AddedBy = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property DateAdded() As DateTime
        Get
            ' Returns DateTime.MinValue for an object built with the default constructor whose
            ' DateAdded was never set.
            Return m_DateAdded
        End Get
        Set(ByVal Value As DateTime)
            m_DateAdded = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property ModifiedBy() As Int32
        Get
            Return m_ModifiedBy
        End Get
        Set(ByVal Value As Int32)
            m_ModifiedBy = Value
        End Set
    End Property

    ' ----------------------------------------------------
    ' Property: Stored as part of this object's state
    ' ----------------------------------------------------
    Public Property DateModified() As DateTime
        Get
            ' Also DateTime.MinValue when the row's DateModified column was NULL.
            Return m_DateModified
        End Get
        Set(ByVal Value As DateTime)
            m_DateModified = Value
        End Set
    End Property

End Class
End Namespace
