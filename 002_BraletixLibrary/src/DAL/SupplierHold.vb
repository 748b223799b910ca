' Represents one supplier hold (job, supplier, optional operator and machine, hold date, the user
' who added it, and a reason) and wraps the stored procedures that read, insert, re-word, delete,
' place and move holds. Objects come from one of three constructors: empty, from explicit values,
' or from a DataRow whose nullable columns become 0 or "". The Shared methods each fill a
' SqlParameter array, run a named procedure through SqlHelper on the shared connection string, and
' return the first result table or a fixed success value. Insert sends operator and machine IDs of
' 0 or less as DBNull, and the DataRow constructor reads DBNull back as 0, so 0 round-trips as
' "none". Exceptions always reach the caller; no method here swallows them.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Data.SqlClient
Namespace DAL
Public Class SupplierHold

    ''' <summary>
    ''' Zero until a constructor or the property sets it. SupplierHold_Insert returns the
    ''' database-assigned ID through its ByRef argument, not into this field.
    ''' </summary>
    Private m_SupplierHoldID As Int32 = 0
    Private m_JobID As Int32 = 0
    Private m_SupplierID As Int32 = 0
    Private m_OperatorID As Int32 = 0
    ''' <summary>
    ''' For both OperatorID and SupplierMachineID, 0 stands for "none". The DataRow constructor maps
    ''' DBNull to 0, and SupplierHold_Insert maps any value of 0 or less to DBNull.
    ''' </summary>
    Private m_SupplierMachineID As Int32 = 0
    ''' <summary>
    ''' Has no initializer, so the parameterless constructor leaves it at DateTime.MinValue.
    ''' </summary>
    Private m_HoldDate As DateTime
    Private m_AddedBy As Int32 = 0
    ''' <summary>
    ''' Starts as "" rather than Nothing, so callers can read Reason without a null check.
    ''' </summary>
    Private m_Reason As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores every value exactly as given. No 0-to-null mapping happens here; that only happens
    ''' when the values are passed to SupplierHold_Insert.
    ''' </summary>
    Public Sub New(ByVal SupplierHoldID As Int32, ByVal JobID As Int32, ByVal SupplierID As Int32, ByVal OperatorID As Int32, ByVal SupplierMachineID As Int32, ByVal HoldDate As DateTime, ByVal AddedBy As Int32, ByVal Reason As String)
        m_SupplierHoldID = SupplierHoldID
        m_JobID = JobID
        m_SupplierID = SupplierID
        m_OperatorID = OperatorID
        m_SupplierMachineID = SupplierMachineID
        m_HoldDate = HoldDate
        m_AddedBy = AddedBy
        m_Reason = Reason
    End Sub

    ''' <summary>
    ''' Reason, OperatorID and SupplierMachineID may be DBNull; Reason becomes "" and the IDs become 0.
    ''' A DBNull in any other column makes CType throw.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_SupplierHoldID = CType(Data("SupplierHoldID"), Int32)
        m_JobID = CType(Data("JobID"), Int32)
        m_SupplierID = CType(Data("SupplierID"), Int32)
        ' The DBNull test must come before CType, because CType on DBNull throws. For example, a
        ' row with OperatorID NULL gives 0, and a row with 15 gives 15.
        m_OperatorID = If(System.DBNull.Value.Equals(Data("OperatorID")), 0, CType(Data("OperatorID"), Int32))
        m_SupplierMachineID = If(System.DBNull.Value.Equals(Data("SupplierMachineID")), 0, CType(Data("SupplierMachineID"), Int32))
        m_HoldDate = CType(Data("HoldDate"), DateTime)
        m_AddedBy = CType(Data("AddedBy"), Int32)
        If Not System.DBNull.Value.Equals(Data("Reason")) Then
            m_Reason = Data("Reason").ToString()
        Else
            m_Reason = ""
        End If

    End Sub

    ''' <summary>
    ''' Returns only the first table produced by the procedure. Its columns are whatever
    ''' SupplierHold_SelectByBookingID selects, not the fields of this class.
    ''' </summary>
    Public Shared Function getBookingSupplierOnHold(ByVal BookingID As Integer) As DataTable
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = BookingID

        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_SelectByBookingID", ParamsDB).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Has no Try block, so any SQL error reaches the caller directly. The reason is typed as
    ''' NVarChar with a declared size of 2000.
    ''' </summary>
    Public Shared Sub ChangeReason(ByVal SupplierHoldID As Int32, ByVal reason As String)
        Dim ParamsDB(1) As SqlParameter

        ParamsDB(0) = New SqlParameter("@SupplierHoldID", SqlDbType.Int, 4)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = SupplierHoldID

        ParamsDB(1) = New SqlParameter("@Reason", SqlDbType.NVarChar, 2000)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = reason

        SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_ChangeReason", ParamsDB)
    End Sub
    ''' <summary>
    ''' FilterDate is sent with its time part unchanged. Any matching by whole day is done inside
    ''' the stored procedure, not here.
    ''' </summary>
    Public Shared Function getAllSupplierOnHoldByDate(ByVal FilterDate As DateTime) As DataTable
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@FilterDate", SqlDbType.DateTime)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = FilterDate

        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_SelectAllByDate", ParamsDB).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The whole list goes to the procedure as one VarChar value, for example "12,15,20". Because
    ''' no size is given, the parameter size is taken from the value, and splitting the list is left
    ''' to the procedure.
    ''' </summary>
    Public Shared Function getAllSupplierOnHoldByBookingIDs(ByVal BookingIDsSeparatedByComma As String) As DataTable
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@BookingIDS", SqlDbType.VarChar)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = BookingIDsSeparatedByComma

        Try
            Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_SelectByBookingIDS", ParamsDB).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the holds tied to a booking in one procedure call. Nothing is returned, so the
    ''' caller cannot tell how many rows were removed.
    ''' </summary>
    Public Shared Sub DeleteSupplierHoldByBookingID(ByVal BookingID As Integer)
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = BookingID

        Try
            SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_DeleteByBookingID", ParamsDB)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns 0 only on success. A failure throws instead, so callers never see any other return
    ''' value. The scalar result of the procedure is discarded.
    ''' </summary>
    Public Shared Function DeleteSupplierHold(ByVal SupplierHoldID As Int32) As Int32
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@SupplierHoldID", SqlDbType.Int, 4)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = SupplierHoldID

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_Delete", ParamsDB)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'Function for inserting a records into the SupplierHold table
    Public Shared Function SupplierHold_Insert(ByVal JobID As Int32, ByVal SupplierID As Int32, ByVal OperatorID As Int32, ByVal SupplierMachineID As Int32, ByVal HoldDate As DateTime, ByVal AddedBy As Int32, ByRef SupplierHoldID As Int32, ByVal Reason As String) As Int32
        ' Eight parameters occupy slots 0 to 7. Slot 6 is read back after the call, so reordering
        ' the slots means changing the index used after ExecuteScalar as well.
        Dim ParamsDB(7) As SqlParameter

        ParamsDB(0) = New SqlParameter("@JobID", SqlDbType.Int, 4)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = JobID

        ParamsDB(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = SupplierID

        ParamsDB(2) = New SqlParameter("@OperatorID", SqlDbType.Int)
        ParamsDB(2).Direction = ParameterDirection.Input
        ' An OperatorID of 0 or below is sent as NULL: 0 gives NULL, while 7 gives 7.
        If OperatorID > 0 Then
            ParamsDB(2).Value = OperatorID
        Else
            ParamsDB(2).Value = System.DBNull.Value
        End If

        ParamsDB(3) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        ParamsDB(3).Direction = ParameterDirection.Input
        ' The same rule as OperatorID applies: a SupplierMachineID of 0 or below is stored as
        ' NULL.
        If SupplierMachineID > 0 Then
            ParamsDB(3).Value = SupplierMachineID
        Else
            ParamsDB(3).Value = System.DBNull.Value
        End If

        ParamsDB(4) = New SqlParameter("@HoldDate", SqlDbType.DateTime)
        ParamsDB(4).Direction = ParameterDirection.Input
        ParamsDB(4).Value = HoldDate

        ParamsDB(5) = New SqlParameter("@AddedBy", SqlDbType.Int)
        ParamsDB(5).Direction = ParameterDirection.Input
        ParamsDB(5).Value = AddedBy

        ParamsDB(6) = New SqlParameter("@SupplierHoldID", SqlDbType.Int)
        ' InputOutput lets the procedure write the new hold's ID. Whatever value the caller passed
        ' in is also sent as input.
        ParamsDB(6).Direction = ParameterDirection.InputOutput
        ParamsDB(6).Value = SupplierHoldID

        ParamsDB(7) = New SqlParameter("@Reason", SqlDbType.NVarChar, 2000)
        ParamsDB(7).Direction = ParameterDirection.Input
        ParamsDB(7).Value = Reason

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_Insert", ParamsDB)
            ' Reads the output after the procedure runs and assigns it to the caller's variable
            ' through ByRef. CInt throws if the procedure left the value as DBNull.
            SupplierHoldID = CInt(ParamsDB(6).Value)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the procedure completes; a failure throws rather than returning False.
    ''' </summary>
    Public Shared Function SupplierHold_PlaceSupplierToBooking(ByVal SupplierHoldID As Integer) As Boolean
        Dim ParamsDB(0) As SqlParameter

        ParamsDB(0) = New SqlParameter("@SupplierHoldID", SqlDbType.Int)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = SupplierHoldID

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_PlaceOnBooking", ParamsDB)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' MovedIDs is one comma-separated VarChar string whose size is taken from the value. The
    ''' procedure alone decides how to split it and what to do with BookingID.
    ''' </summary>
    Public Shared Function SupplierHold_MoveSupplierOnHoldsToABookingID(ByVal BookingID As Integer, ByVal MovedSupplierIDSeparatedByComma As String) As Boolean
        Dim ParamsDB(1) As SqlParameter

        ParamsDB(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = BookingID

        ParamsDB(1) = New SqlParameter("@MovedIDs", SqlDbType.VarChar)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = MovedSupplierIDSeparatedByComma

        Try
            SqlHelper.ExecuteScalar(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "SupplierHold_Move", ParamsDB)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Properties"

    ''' <summary>
    ''' All properties are plain field accessors with no validation. Changing them writes nothing to
    ''' the database, because only the Shared methods touch storage.
    ''' </summary>
    Public Property SupplierHoldID() As Int32
        Get
            Return m_SupplierHoldID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierHoldID = Value
        End Set
    End Property

    Public Property JobID() As Int32
        Get
            Return m_JobID
        End Get
        Set(ByVal Value As Int32)
            m_JobID = Value
        End Set
    End Property

    Public Property SupplierID() As Int32
        Get
            Return m_SupplierID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierID = Value
        End Set
    End Property

    Public Property OperatorID() As Int32
        Get
            Return m_OperatorID
        End Get
        Set(ByVal Value As Int32)
            m_OperatorID = Value
        End Set
    End Property

    Public Property SupplierMachineID() As Int32
        Get
            Return m_SupplierMachineID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierMachineID = Value
        End Set
    End Property

    Public Property HoldDate() As DateTime
        Get
            Return m_HoldDate
        End Get
        Set(ByVal Value As DateTime)
            m_HoldDate = Value
        End Set
    End Property

    Public Property AddedBy() As Int32
        Get
            Return m_AddedBy
        End Get
        Set(ByVal Value As Int32)
            m_AddedBy = Value
        End Set
    End Property

    Public Property Reason() As String
        Get
            Return m_Reason
        End Get
        Set(value As String)
            m_Reason = value
        End Set
    End Property
#End Region

End Class
End Namespace
