' Maps one estimation record between database rows and an in-memory object, and runs the select,
' insert, update and delete stored procedures for it through SqlHelper. Every shared method builds
' its SqlParameter array, executes against Utils.ConnectionString and rethrows any exception
' unchanged. Reading methods turn each DataRow into an Estimation through the DataRow constructor,
' which turns nulls in the optional columns into 0, 0.0 or "". Insert and update send a
' LoadingMachineID of zero or less as NULL, so a NULL column read back as 0 is written back as
' NULL again.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL
Public Class Estimation
#Region " Class Member Declarations "
    Private m_EstimationID As Integer = 0
    Private m_EstimatioNumber As Integer = 0
    ''' <summary>
    ''' Nothing for a Date is DateTime.MinValue, not a null, so a default-constructed object carries
    ''' that value until it is set.
    ''' </summary>
    Private m_LastUpdated As Date = Nothing
    Private m_UpdatedBy As Integer = 0 'Foreign Key
    Private m_DateAdded As Date = Nothing
    Private m_AddedBy As Integer = 0 'Foreign Key
    ''' <summary>
    ''' No initializer is needed here, since an Integer field already starts at 0 like its
    ''' neighbours.
    ''' </summary>
    Private m_MachineID As Integer
    Private m_HourlyRate As Double = 0.0
    Private m_Capacity As Double = 0.0
    Private m_SpecialInstruction As String = ""
    Private m_LoadingMachineID As Integer = 0
#End Region
#Region " Constructors "
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies every value straight into its field with no validation, in the same order as the
    ''' parameters of UpdateEstimation.
    ''' </summary>
    Public Sub New(ByVal EstimationID As Integer, ByVal EstimatioNumber As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal DateAdded As Date, ByVal AddedBy As Integer, ByVal MachineID As Integer, ByVal HourlyRate As Double, ByVal Capacity As Double, ByVal SpecialInstruction As String, ByVal LoadingMachineID As Integer)
        m_EstimationID = EstimationID
        m_EstimatioNumber = EstimatioNumber
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_DateAdded = DateAdded
        m_AddedBy = AddedBy
        m_MachineID = MachineID
        m_HourlyRate = HourlyRate
        m_Capacity = Capacity
        m_SpecialInstruction = SpecialInstruction
        m_LoadingMachineID = LoadingMachineID
    End Sub
    ''' <summary>
    ''' Every column name looked up here must exist in the row, or Item throws. The first six
    ''' columns are treated as required, and CInt or CDate of a DBNull throws. The last five map
    ''' DBNull to a default value: for example, a row with MachineID NULL and HourlyRate 45.5 yields
    ''' MachineID 0 and HourlyRate 45.5.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_EstimationID = CInt(Data.Item("EstimationID"))
        m_EstimatioNumber = CInt(Data.Item("EstimatioNumber"))
        m_LastUpdated = CDate(Data.Item("LastUpdated"))
        m_UpdatedBy = CInt(Data.Item("UpdatedBy"))
        m_DateAdded = CDate(Data.Item("DateAdded"))
        m_AddedBy = CInt(Data.Item("AddedBy"))

        ' DBNull.Value.Equals is checked before converting, because CInt(DBNull.Value) would raise
        ' an InvalidCastException.
        If Not DBNull.Value.Equals(Data.Item("MachineID")) Then
            m_MachineID = CInt(Data.Item("MachineID"))
        Else
            m_MachineID = 0
        End If

        If Not DBNull.Value.Equals(Data.Item("HourlyRate")) Then
            m_HourlyRate = CDbl(Data.Item("HourlyRate"))
        Else
            m_HourlyRate = 0.0
        End If

        If Not DBNull.Value.Equals(Data.Item("Capacity")) Then
            m_Capacity = CDbl(Data.Item("Capacity"))
        Else
            m_Capacity = 0.0
        End If

        If Not DBNull.Value.Equals(Data.Item("SpecialInstruction")) Then
            m_SpecialInstruction = Data.Item("SpecialInstruction").ToString()
        Else
            m_SpecialInstruction = ""
        End If
        ' A NULL here becomes 0, and the insert and update methods turn 0 back into NULL.
        If Not DBNull.Value.Equals(Data.Item("LoadingMachineID")) Then
            m_LoadingMachineID = CInt(Data.Item("LoadingMachineID"))
        Else
            m_LoadingMachineID = 0
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Returns the raw DataSet from Estimation_SelectAll, with no parameters (Nothing), for callers
    ''' that bind tables directly.
    ''' </summary>
    Public Shared Function SelectAllEstimation() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, _
                "Estimation_SelectAll", Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the same procedure as SelectAllEstimation but materialises each row of the first table
    ''' as an Estimation. A result with no rows gives an empty list, not Nothing. The procedure must
    ''' return at least one table.
    ''' </summary>
    Public Shared Function SelectAllAsListEstimation() As List(Of Estimation)
        Dim CurrentList As New List(Of Estimation)
        Dim Data As DataSet
        Try
            Data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, _
                "Estimation_SelectAll", Nothing)

            For Each r As DataRow In Data.Tables(0).Rows
                CurrentList.Add(New Estimation(r))
            Next

            Return CurrentList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no DataSet, no table or no row. When several rows come back,
    ''' only the first is used.
    ''' </summary>
    Public Shared Function SelectEstimation(ByVal EstimationID As Integer) As Estimation
        Dim Data As DataSet
        Dim Params(0) As SqlParameter

        ' The Integer argument is sent as a BigInt, which widens it without loss.
        Params(0) = New SqlParameter("@EstimationID", SqlDbType.BigInt)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = EstimationID

        Try
            Data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, _
              "Estimation_Select", Params)

            If Data Is Nothing Then Return Nothing
            If Data.Tables.Count < 1 Then Return Nothing
            If Data.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New Estimation(Data.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function UpdateEstimation(ByVal EstimationID As Integer, ByVal EstimatioNumber As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal DateAdded As Date, ByVal AddedBy As Integer, ByVal CartageTruckMachineID As Integer, ByVal HourlyRate As Double, ByVal Capacity As Double, ByVal SpecialInstruction As String, ByVal LoadingMachineID As Integer) As Integer
        Dim Params(10) As SqlParameter

        Params(0) = New SqlParameter("@EstimationID", SqlDbType.BigInt, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = EstimationID
        Params(1) = New SqlParameter("@EstimatioNumber", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = EstimatioNumber
        Params(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = LastUpdated
        Params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = UpdatedBy
        Params(4) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = DateAdded
        Params(5) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = AddedBy
        Params(6) = New SqlParameter("@MachineID", SqlDbType.Int)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = CartageTruckMachineID
        ' HourlyRate and Capacity are Doubles passed as Decimal parameters, so the provider
        ' converts them to the procedure's decimal type.
        Params(7) = New SqlParameter("@HourlyRate", SqlDbType.Decimal)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = HourlyRate
        Params(8) = New SqlParameter("@Capacity", SqlDbType.Decimal)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = Capacity

        ' No size is given, so the parameter size comes from the string's length.
        Params(9) = New SqlParameter("@SpecialInstruction", SqlDbType.NVarChar)
        Params(9).Direction = ParameterDirection.Input
        Params(9).Value = SpecialInstruction

        Params(10) = New SqlParameter("@LoadingMachineID", SqlDbType.Int)
        Params(10).Direction = ParameterDirection.Input
        ' Zero or less means no loading machine. For example, 0 is sent as NULL and 7 is sent as
        ' 7.
        If LoadingMachineID > 0 Then
            Params(10).Value = LoadingMachineID
        Else
            Params(10).Value = DBNull.Value
        End If

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, _
              "Estimation_Update", Params)

            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 on success whether or not a row with that ID existed.
    ''' </summary>
    Public Shared Function DeleteEstimation(ByVal EstimationID As Integer) As Integer
        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = EstimationID
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, _
              "Estimation_Delete", Params)

            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function InsertEstimation(ByVal EstimatioNumber As Integer, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal DateAdded As Date, ByVal AddedBy As Integer, ByRef EstimationID As Integer, ByVal CartageTruckMachineID As Integer, ByVal HourlyRate As Double, ByVal Capacity As Double, ByVal SpecialInstruction As String, ByVal LoadingMachineID As Integer) As Integer
        Dim Params(10) As SqlParameter

        Params(0) = New SqlParameter("@EstimatioNumber", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = EstimatioNumber
        Params(1) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = LastUpdated
        Params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = UpdatedBy
        Params(3) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = DateAdded
        Params(4) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = AddedBy
        ' InputOutput lets the procedure return the new key in this same parameter object, which
        ' is why Params(5) is read again after the call.
        Params(5) = New SqlParameter("@EstimationID", SqlDbType.BigInt, 4)
        Params(5).Direction = ParameterDirection.InputOutput
        Params(5).Value = EstimationID
        ' Unlike UpdateEstimation, which sends @MachineID as Int, this method sends it as BigInt.
        ' The Integer value widens to it.
        Params(6) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = CartageTruckMachineID
        Params(7) = New SqlParameter("@HourlyRate", SqlDbType.Decimal)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = HourlyRate
        Params(8) = New SqlParameter("@Capacity", SqlDbType.Decimal)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = Capacity
        Params(9) = New SqlParameter("@SpecialInstruction", SqlDbType.NVarChar)
        Params(9).Direction = ParameterDirection.Input
        Params(9).Value = SpecialInstruction


        Params(10) = New SqlParameter("@LoadingMachineID", SqlDbType.BigInt)
        Params(10).Direction = ParameterDirection.Input
        ' Same rule as in UpdateEstimation: a value of zero or less is stored as NULL.
        If LoadingMachineID > 0 Then
            Params(10).Value = LoadingMachineID
        Else
            Params(10).Value = DBNull.Value
        End If

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, _
             "Estimation_Insert", Params)

            ' This read must come after ExecuteScalar, because only then does Params(5).Value hold
            ' the output from the procedure.
            EstimationID = CInt(Params(5).Value)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#Region " Public Properties "
    ''' <summary>
    ''' Like every property below, this is a plain accessor with no validation. Changing it does not
    ''' persist anything; the value reaches the database only when passed to InsertEstimation or
    ''' UpdateEstimation.
    ''' </summary>
    Public Property LoadingMachineID() As Integer
        Get
            Return m_LoadingMachineID
        End Get
        Set(ByVal Value As Integer)
            m_LoadingMachineID = Value
        End Set
    End Property

    ''' <summary>
    ''' The DataRow constructor never leaves this as Nothing, but the setter accepts Nothing.
    ''' </summary>
    Public Property SpecialInstruction() As String
        Get
            Return m_SpecialInstruction
        End Get
        Set(ByVal Value As String)
            m_SpecialInstruction = Value
        End Set
    End Property
    Public Property HourlyRate() As Double
        Get
            Return m_HourlyRate
        End Get
        Set(ByVal Value As Double)
            m_HourlyRate = Value
        End Set
    End Property
    Public Property Capacity() As Double
        Get
            Return m_Capacity
        End Get
        Set(ByVal Value As Double)
            m_Capacity = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only changes the object. The stored key comes from the database, through the
    ''' ByRef argument of InsertEstimation.
    ''' </summary>
    Public Property EstimationID() As Integer
        Get
            Return m_EstimationID
        End Get
        Set(ByVal Value As Integer)
            m_EstimationID = Value
        End Set
    End Property
    ''' <summary>
    ''' This value is passed to the CartageTruckMachineID argument of the insert and update methods.
    ''' </summary>
    Public Property MachineID() As Integer
        Get
            Return m_MachineID
        End Get
        Set(ByVal Value As Integer)
            m_MachineID = Value
        End Set
    End Property

    Public Property EstimatioNumber() As Integer
        Get
            Return m_EstimatioNumber
        End Get
        Set(ByVal Value As Integer)
            m_EstimatioNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' The class never fills this in itself. Callers supply it when inserting or updating.
    ''' </summary>
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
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
    ''' Like LastUpdated, this defaults to DateTime.MinValue on a default-constructed object.
    ''' </summary>
    Public Property DateAdded() As Date
        Get
            Return m_DateAdded
        End Get
        Set(ByVal Value As Date)
            m_DateAdded = Value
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
#End Region
End Class
End Namespace
