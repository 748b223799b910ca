' Maps one bulk-job record between SQL Server stored procedures and an in-memory object. Reads run
' a stored procedure into a DataSet and pass each DataRow to the row constructor, which copies the
' columns into private fields and keeps the field defaults wherever a column is DBNull. Writes go
' the other way: the shared insert, update and delete methods take every value as a separate
' argument, wrap each one in a typed SqlParameter and run the procedure through SqlHelper, so an
' edited instance is saved only by passing its properties back in. Every data-access method
' catches its own exceptions and reports failure by returning Nothing or -1 instead of throwing;
' only insert and update log the error.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils
Namespace DAL
''' <summary>
''' This class represents the properities and methods of a BulkJob.
''' </summary>
Public Class BulkJob
#Region "Variables"
    ''' <summary>
    ''' Each field starts at the value that a DBNull or missing column leaves behind: 0, False or an
    ''' empty string, so readers never see Nothing unless a caller assigns it.
    ''' </summary>
    Private m_BulkJobID As Long = 0
    Private m_CustomerID As Integer = 0
    ''' <summary>
    ''' Nothing for a DateTime is the type's default, DateTime.MinValue (midnight, year 1), not a
    ''' null reference; the row constructor keeps it for DBNull dates, so callers can compare
    ''' against DateTime.MinValue to detect an unset date.
    ''' </summary>
    Private m_DateCreated As DateTime = Nothing
    Private m_AddedBy As Integer = 0
    Private m_BookingTime As DateTime = Nothing
    Private m_StartDate As DateTime = Nothing
    Private m_EndDate As DateTime = Nothing
    Private m_EstDuration As Double = 0
    Private m_isJobOrdreRequired As Boolean = False
    Private m_WorkOrderNumber As String = ""
    Private m_PaymentTypeID As Integer = 0
    Private m_InternalJobNumber As String = ""
    Private m_SiteAddressID As Integer = 0
    Private m_IsLot As Boolean = False
    Private m_StreetNum As String = ""
    Private m_StreetName As String = ""
    Private m_StreetType As String = ""
    Private m_Suburb As String = ""
    Private m_State As Integer = 0
    Private m_UBDRef As String = ""
    Private m_SMSExtraInformation As String = ""
    Private m_Notes As String = ""
    Private m_UpdatedBy As Integer = 0
    Private m_DateModified As DateTime = Nothing
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves every field at its default; callers then fill the object through the properties.
    ''' </summary>
    Public Sub New()
        'Just provides a default constructor
    End Sub
    ''' <summary>
    ''' Copies each argument into its field without validation, in the same order that UpdateBulkJob
    ''' takes them; a string passed as Nothing is stored as Nothing, not as the empty-string
    ''' default.
    ''' </summary>
    Public Sub New(ByVal BulkJobID As Long, ByVal CustomerID As Integer, ByVal DateCreated As DateTime, ByVal AddedBy As Integer, ByVal BookingTime As DateTime, ByVal StartDate As DateTime, ByVal EndDate As DateTime, ByVal EstDuration As Double, ByVal isJobOrdreRequired As Boolean, ByVal WorkOrderNumber As String, ByVal PaymentTypeID As Integer, ByVal InternalJobNumber As String, ByVal SiteAddressID As Integer, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal SMSExtraInformation As String, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal DateModified As DateTime)
        m_BulkJobID = BulkJobID
        m_CustomerID = CustomerID
        m_DateCreated = DateCreated
        m_AddedBy = AddedBy
        m_BookingTime = BookingTime
        m_StartDate = StartDate
        m_EndDate = EndDate
        m_EstDuration = EstDuration
        m_isJobOrdreRequired = isJobOrdreRequired
        m_WorkOrderNumber = WorkOrderNumber
        m_PaymentTypeID = PaymentTypeID
        m_InternalJobNumber = InternalJobNumber
        m_SiteAddressID = SiteAddressID
        m_IsLot = IsLot
        m_StreetNum = StreetNum
        m_StreetName = StreetName
        m_StreetType = StreetType
        m_Suburb = Suburb
        m_State = State
        m_UBDRef = UBDRef
        m_SMSExtraInformation = SMSExtraInformation
        m_Notes = Notes
        m_UpdatedBy = UpdatedBy
        m_DateModified = DateModified
    End Sub
    ''' <summary>
    ''' Builds an object from one result row. The row must contain every column named below, because
    ''' the DataRow indexer throws for an unknown column name.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' These first three columns are read without a DBNull check, so a NULL in any of them
        ' makes the conversion throw out of the constructor; inside the select methods that
        ' exception is caught and turned into a Nothing result.
        m_BulkJobID = Data("BulkJobID")
        m_CustomerID = Data("CustomerID")
        m_DateCreated = Data("DateCreated")
        ' Every remaining column is guarded the same way: DBNull keeps the field default. For
        ' example, a NULL PaymentTypeID leaves 0, which InsertBulkJob turns back into NULL,
        ' whereas UpdateBulkJob sends it as 0.
        If Not TypeOf Data("AddedBy") Is DBNull Then
            m_AddedBy = Data("AddedBy")
        End If
        ' A NULL date stays DateTime.MinValue. That value is below the start of the SQL datetime
        ' range (year 1753), so passing it unchanged to UpdateBulkJob or InsertBulkJob makes the
        ' call throw and return -1.
        If Not TypeOf Data("BookingTime") Is DBNull Then
            m_BookingTime = Data("BookingTime")
        End If
        If Not TypeOf Data("StartDate") Is DBNull Then
            m_StartDate = Data("StartDate")
        End If
        If Not TypeOf Data("EndDate") Is DBNull Then
            m_EndDate = Data("EndDate")
        End If
        If Not TypeOf Data("EstDuration") Is DBNull Then
            m_EstDuration = Data("EstDuration")
        End If
        If Not TypeOf Data("isJobOrdreRequired") Is DBNull Then
            m_isJobOrdreRequired = Data("isJobOrdreRequired")
        End If
        If Not TypeOf Data("WorkOrderNumber") Is DBNull Then
            m_WorkOrderNumber = Data("WorkOrderNumber")
        End If
        If Not TypeOf Data("PaymentTypeID") Is DBNull Then
            m_PaymentTypeID = Data("PaymentTypeID")
        End If
        If Not TypeOf Data("InternalJobNumber") Is DBNull Then
            m_InternalJobNumber = Data("InternalJobNumber")
        End If
        If Not TypeOf Data("SiteAddressID") Is DBNull Then
            m_SiteAddressID = Data("SiteAddressID")
        End If
        If Not TypeOf Data("IsLot") Is DBNull Then
            m_IsLot = Data("IsLot")
        End If
        If Not TypeOf Data("StreetNum") Is DBNull Then
            m_StreetNum = Data("StreetNum")
        End If
        If Not TypeOf Data("StreetName") Is DBNull Then
            m_StreetName = Data("StreetName")
        End If
        If Not TypeOf Data("StreetType") Is DBNull Then
            m_StreetType = Data("StreetType")
        End If
        If Not TypeOf Data("Suburb") Is DBNull Then
            m_Suburb = Data("Suburb")
        End If
        If Not TypeOf Data("State") Is DBNull Then
            m_State = Data("State")
        End If
        If Not TypeOf Data("UBDRef") Is DBNull Then
            m_UBDRef = Data("UBDRef")
        End If
        If Not TypeOf Data("SMSExtraInformation") Is DBNull Then
            m_SMSExtraInformation = Data("SMSExtraInformation")
        End If
        If Not TypeOf Data("Notes") Is DBNull Then
            m_Notes = Data("Notes")
        End If
        If Not TypeOf Data("UpdatedBy") Is DBNull Then
            m_UpdatedBy = Data("UpdatedBy")
        End If
        If Not TypeOf Data("DateModified") Is DBNull Then
            m_DateModified = Data("DateModified")
        End If
    End Sub
#End Region

#Region "Shared Methods"
    ''' <summary>
    ''' Returns the raw DataSet from the select-all procedure. Any exception is swallowed without
    ''' logging and yields Nothing, so Nothing means failure, while an empty table means no rows.
    ''' </summary>
    Public Shared Function SelectAllBulkJob() As DataSet
        Try
            ' Nothing as the parameter array sends no parameters to the procedure.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BulkJob_SelectAll", Nothing)
        Catch ex As Exception
            'Quash
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Converts each row of the first result table into a BulkJob. No rows gives an empty list, but
    ''' any failure, including a single row with a NULL in a required column, discards the rows
    ''' built so far and returns Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListBulkJob() As List(Of BulkJob)
        Dim l As New List(Of BulkJob)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BulkJob_SelectAll", Nothing)
            ' If the DataSet is Nothing or has no tables, the resulting exception is caught and
            ' the method returns Nothing.
            For Each dr As DataRow In ds.Tables(0).Rows
                l.Add(New BulkJob(dr))
            Next
            Return l
        Catch ex As Exception
            'Quash
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the job with the given ID, or Nothing when it is not found or when any error occurs;
    ''' the caller cannot tell these two cases apart.
    ''' </summary>
    Public Shared Function SelectBulkJob(ByVal BulkJobID As Long) As BulkJob
        Dim params(0) As SqlParameter
        ' BigInt with size 8 matches the 64-bit Long key.
        params(0) = New SqlParameter("@BulkJobID", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BulkJobID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BulkJob_Select", params)
            ' These three guards turn a missing DataSet, a missing table or an empty table into
            ' Nothing without raising an exception.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count() < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count() < 1 Then Return Nothing
            ' Only the first row is used if the procedure returns more than one.
            Return New BulkJob(ds.Tables(0).Rows(0))
        Catch ex As Exception
            'Quash
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Overwrites every column of the row with the given values, so a caller changing one field
    ''' must pass all the current values back in. Returns 0 when the procedure ran without an
    ''' exception and -1 otherwise.
    ''' </summary>
    Public Shared Function UpdateBulkJob(ByVal BulkJobID As Long, ByVal CustomerID As Integer, ByVal DateCreated As DateTime, ByVal AddedBy As Integer, ByVal BookingTime As DateTime, ByVal StartDate As DateTime, ByVal EndDate As DateTime, ByVal EstDuration As Double, ByVal isJobOrdreRequired As Boolean, ByVal WorkOrderNumber As String, ByVal PaymentTypeID As Integer, ByVal InternalJobNumber As String, ByVal SiteAddressID As Integer, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal SMSExtraInformation As String, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal DateModified As DateTime) As Integer
        ' Twenty-four parameters, indices 0 to 23. Each name must match the stored procedure's
        ' parameter name, and each index must be filled before execution, or the array holds a
        ' Nothing entry.
        Dim params(23) As SqlParameter
        params(0) = New SqlParameter("@BulkJobID", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BulkJobID
        params(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID
        params(2) = New SqlParameter("@DateCreated", SqlDbType.DateTime, 8)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DateCreated
        params(3) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = AddedBy
        params(4) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = BookingTime
        params(5) = New SqlParameter("@StartDate", SqlDbType.DateTime, 8)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = StartDate
        params(6) = New SqlParameter("@EndDate", SqlDbType.DateTime, 8)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = EndDate
        params(7) = New SqlParameter("@EstDuration", SqlDbType.Float, 8)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = EstDuration
        params(8) = New SqlParameter("@isJobOrdreRequired", SqlDbType.Bit, 1)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = isJobOrdreRequired
        ' For string parameters, Size caps how much is sent. For example, a 25-character work
        ' order number is sent as its first 20 characters.
        params(9) = New SqlParameter("@WorkOrderNumber", SqlDbType.NVarChar, 20)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = WorkOrderNumber
        params(10) = New SqlParameter("@PaymentTypeID", SqlDbType.Int, 4)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = PaymentTypeID
        ' VarChar is non-Unicode, unlike the NVarChar parameters around it, so characters outside
        ' the database code page may not survive.
        params(11) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar, 20)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = InternalJobNumber
        params(12) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = SiteAddressID
        params(13) = New SqlParameter("@IsLot", SqlDbType.Bit, 1)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = IsLot
        params(14) = New SqlParameter("@StreetNum", SqlDbType.NVarChar, 15)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = StreetNum
        params(15) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = StreetName
        params(16) = New SqlParameter("@StreetType", SqlDbType.Char, 10)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = StreetType
        params(17) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 100)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = Suburb
        ' Unlike InsertBulkJob, this method sends State, PaymentTypeID and SiteAddressID exactly
        ' as given, so 0 is written as 0 rather than NULL.
        params(18) = New SqlParameter("@State", SqlDbType.Int, 4)
        params(18).Direction = ParameterDirection.Input
        params(18).Value = State
        params(19) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
        params(19).Direction = ParameterDirection.Input
        params(19).Value = UBDRef
        params(20) = New SqlParameter("@SMSExtraInformation", SqlDbType.NVarChar, 255)
        params(20).Direction = ParameterDirection.Input
        params(20).Value = SMSExtraInformation
        params(21) = New SqlParameter("@Notes", SqlDbType.NVarChar, 1024)
        params(21).Direction = ParameterDirection.Input
        params(21).Value = Notes
        params(22) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        params(22).Direction = ParameterDirection.Input
        params(22).Value = UpdatedBy
        params(23) = New SqlParameter("@DateModified", SqlDbType.DateTime, 8)
        params(23).Direction = ParameterDirection.Input
        params(23).Value = DateModified
        Try
            ' The scalar result is discarded. The method returns 0 whenever no exception is
            ' raised, whether or not a row with that ID existed.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BulkJob_Update", params)
            Return (0)
        Catch ex As Exception
            'Quash
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        ' Reached only after an exception has been logged.
        Return (-1)
    End Function
    ''' <summary>
    ''' Deletes by ID and returns 0 whenever the procedure runs without an exception, even if no row
    ''' matched. Failures are swallowed without logging and return -1.
    ''' </summary>
    Public Shared Function DeleteBulkJob(ByVal BulkJobID As Long) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BulkJobID", SqlDbType.BigInt, 8)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BulkJobID
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BulkJob_Delete", params)
            Return (0)
        Catch ex As Exception
            'Quash
        End Try
        Return (-1)
    End Function
    ''' <summary>
    ''' Inserts a new job and passes the new key back through the ByRef BulkJobID argument. The
    ''' caller's incoming value is sent as well, because the parameter is InputOutput. Returns 0 on
    ''' success and -1 after logging on failure.
    ''' </summary>
    Public Shared Function InsertBulkJob(ByVal CustomerID As Integer, ByVal DateCreated As DateTime, ByVal AddedBy As Integer, ByVal BookingTime As DateTime, ByVal StartDate As DateTime, ByVal EndDate As DateTime, ByVal EstDuration As Double, ByVal isJobOrdreRequired As Boolean, ByVal WorkOrderNumber As String, ByVal PaymentTypeID As Integer, ByVal InternalJobNumber As String, ByVal SiteAddressID As Integer, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal SMSExtraInformation As String, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal DateModified As DateTime, ByRef BulkJobID As Long) As Integer
        Dim params(23) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        params(1) = New SqlParameter("@DateCreated", SqlDbType.DateTime, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DateCreated
        params(2) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = AddedBy
        params(3) = New SqlParameter("@BookingTime", SqlDbType.DateTime, 8)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = BookingTime
        params(4) = New SqlParameter("@StartDate", SqlDbType.DateTime, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = StartDate
        params(5) = New SqlParameter("@EndDate", SqlDbType.DateTime, 8)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = EndDate
        params(6) = New SqlParameter("@EstDuration", SqlDbType.Float, 8)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = EstDuration
        params(7) = New SqlParameter("@isJobOrdreRequired", SqlDbType.Bit, 1)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = isJobOrdreRequired
        params(8) = New SqlParameter("@WorkOrderNumber", SqlDbType.NVarChar, 20)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = WorkOrderNumber
        params(9) = New SqlParameter("@PaymentTypeID", SqlDbType.Int, 4)
        params(9).Direction = ParameterDirection.Input
        ' Zero or negative IDs are sent as NULL. For example, PaymentTypeID 0 stores NULL, while 3
        ' stores 3; this lets callers leave an optional lookup unset by passing the field default.
        If PaymentTypeID > 0 Then
            params(9).Value = PaymentTypeID
        Else
            params(9).Value = DBNull.Value
        End If
        params(10) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar, 20)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = InternalJobNumber
        params(11) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        params(11).Direction = ParameterDirection.Input
        ' Same rule as PaymentTypeID: a SiteAddressID of 0 or less is stored as NULL.
        If SiteAddressID > 0 Then
            params(11).Value = SiteAddressID
        Else
            params(11).Value = DBNull.Value
        End If
        params(12) = New SqlParameter("@IsLot", SqlDbType.Bit, 1)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = IsLot
        params(13) = New SqlParameter("@StreetNum", SqlDbType.NVarChar, 15)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = StreetNum
        params(14) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = StreetName
        params(15) = New SqlParameter("@StreetType", SqlDbType.Char, 10)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = StreetType
        params(16) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 100)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = Suburb
        params(17) = New SqlParameter("@State", SqlDbType.Int, 4)
        params(17).Direction = ParameterDirection.Input
        ' Same rule for State: 0, the field default, becomes NULL.
        If State > 0 Then
            params(17).Value = State
        Else
            params(17).Value = DBNull.Value
        End If
        params(18) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
        params(18).Direction = ParameterDirection.Input
        params(18).Value = UBDRef
        params(19) = New SqlParameter("@SMSExtraInformation", SqlDbType.NVarChar, 255)
        params(19).Direction = ParameterDirection.Input
        params(19).Value = SMSExtraInformation
        params(20) = New SqlParameter("@Notes", SqlDbType.NVarChar, 1024)
        params(20).Direction = ParameterDirection.Input
        params(20).Value = Notes
        params(21) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        params(21).Direction = ParameterDirection.Input
        params(21).Value = UpdatedBy
        params(22) = New SqlParameter("@DateModified", SqlDbType.DateTime, 8)
        params(22).Direction = ParameterDirection.Input
        params(22).Value = DateModified
        ' Last in the array and InputOutput, so the procedure can both receive the caller's value
        ' and return the key it generated.
        params(23) = New SqlParameter("@BulkJobID", SqlDbType.BigInt, 8)
        params(23).Direction = ParameterDirection.InputOutput
        params(23).Value = BulkJobID
        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BulkJob_Insert", params)
            ' Read only after the procedure has run. Assigning to the ByRef argument updates the
            ' caller's variable. If the value comes back as DBNull, the conversion to Long throws,
            ' is logged, and the method returns -1.
            BulkJobID = params(23).Value
            ' Zero signals success; the new key travels only through BulkJobID, not through the
            ' return value.
            Return (0)
        Catch ex As Exception
            'Quash
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        ' Reached only after a logged exception; BulkJobID then keeps whatever value it held
        ' before the failing step.
        Return (-1)
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each property reads and writes its field directly, with no validation or database work;
    ''' changes are saved only when they are passed to UpdateBulkJob or InsertBulkJob.
    ''' </summary>
    Public Property BulkJobID() As Long
        Get
            Return m_BulkJobID
        End Get
        Set(ByVal Value As Long)
            m_BulkJobID = Value
        End Set
    End Property
    Public Property CustomerID() As Integer
        Get
            Return m_CustomerID
        End Get
        Set(ByVal Value As Integer)
            m_CustomerID = Value
        End Set
    End Property
    Public Property DateCreated() As DateTime
        Get
            Return m_DateCreated
        End Get
        Set(ByVal Value As DateTime)
            m_DateCreated = Value
        End Set
    End Property
    Public Property AddedBy() As Integer
        Get
            Return m_AddedBy
        End Get
        Set(ByVal Value As Integer)
            m_AddedBy = Value
        End Set
    End Property
    Public Property BookingTime() As DateTime
        Get
            Return m_BookingTime
        End Get
        Set(ByVal Value As DateTime)
            m_BookingTime = Value
        End Set
    End Property
    Public Property StartDate() As DateTime
        Get
            Return m_StartDate
        End Get
        Set(ByVal Value As DateTime)
            m_StartDate = Value
        End Set
    End Property
    Public Property EndDate() As DateTime
        Get
            Return m_EndDate
        End Get
        Set(ByVal Value As DateTime)
            m_EndDate = Value
        End Set
    End Property
    Public Property EstDuration() As Double
        Get
            Return m_EstDuration
        End Get
        Set(ByVal Value As Double)
            m_EstDuration = Value
        End Set
    End Property
    Public Property isJobOrdreRequired() As Boolean
        Get
            Return m_isJobOrdreRequired
        End Get
        Set(ByVal Value As Boolean)
            m_isJobOrdreRequired = Value
        End Set
    End Property
    Public Property WorkOrderNumber() As String
        Get
            Return m_WorkOrderNumber
        End Get
        Set(ByVal Value As String)
            m_WorkOrderNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' 0 is the default when the column was NULL and is the value that InsertBulkJob converts back
    ''' to NULL.
    ''' </summary>
    Public Property PaymentTypeID() As Integer
        Get
            Return m_PaymentTypeID
        End Get
        Set(ByVal Value As Integer)
            m_PaymentTypeID = Value
        End Set
    End Property
    Public Property InternalJobNumber() As String
        Get
            Return m_InternalJobNumber
        End Get
        Set(ByVal Value As String)
            m_InternalJobNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same 0-means-NULL rule in InsertBulkJob as PaymentTypeID.
    ''' </summary>
    Public Property SiteAddressID() As Integer
        Get
            Return m_SiteAddressID
        End Get
        Set(ByVal Value As Integer)
            m_SiteAddressID = Value
        End Set
    End Property
    Public Property IsLot() As Boolean
        Get
            Return m_IsLot
        End Get
        Set(ByVal Value As Boolean)
            m_IsLot = Value
        End Set
    End Property
    Public Property StreetNum() As String
        Get
            Return m_StreetNum
        End Get
        Set(ByVal Value As String)
            m_StreetNum = Value
        End Set
    End Property
    Public Property StreetName() As String
        Get
            Return m_StreetName
        End Get
        Set(ByVal Value As String)
            m_StreetName = Value
        End Set
    End Property
    Public Property StreetType() As String
        Get
            Return m_StreetType
        End Get
        Set(ByVal Value As String)
            m_StreetType = Value
        End Set
    End Property
    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(ByVal Value As String)
            m_Suburb = Value
        End Set
    End Property
    ''' <summary>
    ''' Also uses the 0-means-NULL rule on insert; UpdateBulkJob writes 0 as 0.
    ''' </summary>
    Public Property State() As Integer
        Get
            Return m_State
        End Get
        Set(ByVal Value As Integer)
            m_State = Value
        End Set
    End Property
    Public Property UBDRef() As String
        Get
            Return m_UBDRef
        End Get
        Set(ByVal Value As String)
            m_UBDRef = Value
        End Set
    End Property
    Public Property SMSExtraInformation() As String
        Get
            Return m_SMSExtraInformation
        End Get
        Set(ByVal Value As String)
            m_SMSExtraInformation = Value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
        End Set
    End Property
    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property
    ''' <summary>
    ''' Not stamped automatically: UpdateBulkJob and InsertBulkJob store whatever value the caller
    ''' supplies, including DateTime.MinValue, which makes those calls fail.
    ''' </summary>
    Public Property DateModified() As DateTime
        Get
            Return m_DateModified
        End Get
        Set(ByVal Value As DateTime)
            m_DateModified = Value
        End Set
    End Property
#End Region

End Class
End Namespace
