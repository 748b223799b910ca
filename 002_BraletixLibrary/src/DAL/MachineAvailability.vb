' Holds one machine availability record for a supplier machine configuration, and provides shared
' methods that run stored procedures through SqlHelper against Utils.ConnectionString. The read
' methods turn result rows into instances through the DataRow constructor. They catch any
' exception, log it with LogError.Write and return Nothing. Delete and save have no handler, so
' their exceptions reach the caller. Saving takes a reason id and a start and end date instead of
' an instance, so an object read here is never written back as it stands.
Imports System
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    ''' <summary>
    ''' The fields start at 0, String.Empty, DateTime.MinValue, False or Nothing, so an object from
    ''' the default constructor carries ID 0 until a caller sets it.
    ''' </summary>
    Public Class MachineAvailability

        ' Private member variables
        Private m_MachineAvailabilityID As Integer = 0
        Private m_SupplierID As Integer = 0
        Private m_SupplierMachineConfigID As Integer = 0
        Private m_Description As String = String.Empty
        Private m_SelectedDate As DateTime = DateTime.MinValue
        Private m_IsAvailable As Boolean = False
        Private m_LastUpdated As DateTime = DateTime.MinValue
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Byte array read from the UpdateVer column, and Nothing until a row or a caller supplies
        ''' it.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing

        ' Default Constructor - Create Empty Object
        Public Sub New()
        End Sub

        ' Alternative Constructor - create object and init
        Public Sub New(MachineAvailabilityID As Integer, SupplierID As Integer, SupplierMachineConfigID As Integer, Description As String, SelectedDate As DateTime,
                       IsAvailable As Boolean, LastUpdated As DateTime, UpdatedBy As Integer, UpdateVer() As Byte)
            ' Each value goes through its property setter, and the UpdateVer array reference is
            ' stored as given rather than copied.
            Me.MachineAvailabilityID = MachineAvailabilityID
            Me.SupplierID = SupplierID
            Me.SupplierMachineConfigID = SupplierMachineConfigID
            Me.Description = Description
            Me.SelectedDate = SelectedDate
            Me.IsAvailable = IsAvailable
            Me.LastUpdated = LastUpdated
            Me.UpdatedBy = UpdatedBy
            Me.UpdateVer = UpdateVer
        End Sub

        ' Alternative Constructor - create object and init from data row
        Public Sub New(Data As DataRow)
            ' Every column except Description is cast with CType. A DBNull in any of them raises
            ' InvalidCastException, and a missing column name makes the DataRow indexer throw.
            Me.MachineAvailabilityID = CType(Data("MachineAvailabilityID"), Integer)
            Me.SupplierID = CType(Data("SupplierID"), Integer)
            Me.SupplierMachineConfigID = CType(Data("SupplierMachineConfigID"), Integer)
            ' Description is the only column checked for DBNull. When it is null, the field keeps
            ' its String.Empty default.
            If Not TypeOf Data("Description") Is DBNull Then
                Me.Description = CType(Data("Description"), String)
            End If
            Me.SelectedDate = CType(Data("SelectedDate"), DateTime)
            Me.IsAvailable = CType(Data("IsAvailable"), Boolean)
            Me.LastUpdated = CType(Data("LastUpdated"), DateTime)
            Me.UpdatedBy = CType(Data("UpdatedBy"), Integer)
            Me.UpdateVer = CType(Data("UpdateVer"), Byte())
        End Sub

        Public Shared Function SelectAllMachineAvailability() As DataSet
            Try
                ' Returns the raw DataSet. On failure it writes the message plus stack trace to
                ' the log and returns Nothing, so callers must test for Nothing before using
                ' Tables.
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAvailability_SelectAll")
            Catch ex As Exception
                LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        Public Shared Function SelectAllAsListMachineAvailability() As List(Of MachineAvailability)
            Dim o As New List(Of MachineAvailability)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAvailability_SelectAll")
                ' Tables(0) is read without checks. A Nothing DataSet or one with no tables
                ' throws, the handler below turns that into Nothing, and zero rows yields an empty
                ' list instead.
                For Each row As DataRow In ds.Tables(0).Rows
                    o.Add(New MachineAvailability(row))
                Next
                Return o
            Catch ex As Exception
                LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        Public Shared Function SelectMachineAvailability(MachineAvailabilityID As Integer) As MachineAvailability
            ' Params(0) gives a one-element array, because VB array bounds are upper indexes.
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@MachineAvailabilityID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineAvailabilityID

            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAvailability_Select", Params)
                ' These three guards return Nothing for a missing DataSet, no table or no row. An
                ' ID with no matching row therefore looks the same to the caller as a failed
                ' query, except that only the failure is logged.
                If ds Is Nothing Then Return Nothing
                If ds.Tables.Count < 1 Then Return Nothing
                If ds.Tables(0).Rows.Count < 1 Then Return Nothing
                ' When the procedure returns several rows, only the first becomes an object.
                Return New MachineAvailability(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        Public Shared Sub DeleteMachineAvailability(MachineAvailabilityID As Integer)
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@MachineAvailabilityID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = MachineAvailabilityID
            ' There is no Try here, so SQL errors propagate to the caller, and the scalar result
            ' is discarded.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAvailability_Delete", Params)
        End Sub

        Public Shared Sub saveMachineAvailability(SupplierID As Integer, SupplierMachineConfigID As Integer, Description As String, IsAvailable As Boolean, UpdatedBy As Integer, ReasonId As Integer, StartDate As Date, EndDate As Date)
            ' Params(7) allocates eight slots, indexes 0 to 7, one per procedure argument.
            Dim Params(7) As SqlParameter
            Params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = SupplierID
            Params(1) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SupplierMachineConfigID
            ' An input string longer than the declared size of 255 is cut to 255 characters when
            ' the parameter is sent.
            Params(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = Description
            Params(3) = New SqlParameter("@IsAvailable", SqlDbType.Bit, 0)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = IsAvailable
            Params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = UpdatedBy
            Params(5) = New SqlParameter("@ReasonId", SqlDbType.Int, 0)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = ReasonId
            ' SQL datetime starts in 1753, so passing Date.MinValue or another earlier date fails
            ' when the command runs. How the StartDate to EndDate range maps to stored rows is up
            ' to MachineAvailability_Insert.
            Params(6) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            Params(6).Direction = ParameterDirection.Input
            Params(6).Value = StartDate
            Params(7) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            Params(7).Direction = ParameterDirection.Input
            Params(7).Value = EndDate
            ' The insert runs as a non-query with no output parameters, so the caller gets no new
            ' ID or row version back.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAvailability_Insert", Params)
        End Sub

        ' Public Properties

        Public Property MachineAvailabilityID() As Integer
            Get
                Return m_MachineAvailabilityID
            End Get
            Set(Value As Integer)
                m_MachineAvailabilityID = Value
            End Set
        End Property

        Public Property SupplierID() As Integer
            Get
                Return m_SupplierID
            End Get
            Set(Value As Integer)
                m_SupplierID = Value
            End Set
        End Property

        Public Property SupplierMachineConfigID() As Integer
            Get
                Return m_SupplierMachineConfigID
            End Get
            Set(Value As Integer)
                m_SupplierMachineConfigID = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(Value As String)
                m_Description = Value
            End Set
        End Property

        Public Property SelectedDate() As DateTime
            Get
                Return m_SelectedDate
            End Get
            Set(Value As DateTime)
                m_SelectedDate = Value
            End Set
        End Property

        Public Property IsAvailable() As Boolean
            Get
                Return m_IsAvailable
            End Get
            Set(Value As Boolean)
                m_IsAvailable = Value
            End Set
        End Property

        Public Property LastUpdated() As DateTime
            Get
                Return m_LastUpdated
            End Get
            Set(Value As DateTime)
                m_LastUpdated = Value
            End Set
        End Property

        Public Property UpdatedBy() As Integer
            Get
                Return m_UpdatedBy
            End Get
            Set(Value As Integer)
                m_UpdatedBy = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the stored array itself, so changes a caller makes to its bytes
        ''' change this object's UpdateVer as well.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property

    End Class

End Namespace
