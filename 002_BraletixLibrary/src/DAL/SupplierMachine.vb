' Maps one SupplierMachine row, holding the IDs of a supplier, a machine and a supplier contact,
' to an object and wraps the SupplierMachine_* stored procedures through SqlHelper. The shared
' methods take plain values and build SqlParameter arrays. They call the procedures with
' ConnectionString. Reads come back as a DataSet, a list, or single objects built by the DataRow
' constructor. Most failures are passed to LogError.Write and turned into Nothing or -1, so
' callers check return values. UpdateVer carries the row's 8-byte Timestamp value: it is read on
' select, returned by insert and sent on delete.
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Fields start at 0, Date.MinValue and Nothing, so an object from the default constructor holds
''' these placeholders until its properties are set or a row fills them.
''' </summary>
Public Class SupplierMachine
    Private m_SupplierMachineID As Integer = 0
    Private m_SupplierID As Integer = 0
    Private m_MachineID As Integer = 0
    Private m_SupplierContactID As Integer = 0
    Private m_LastUpdated As Date = Date.MinValue
    Private m_UpdatedBy As Integer = 0
    Private m_UpdateVer() As Byte = Nothing

    ' Default constructor
    Public Sub New()
    End Sub

    ' Constructor taking all columns as inputs
    Public Sub New(ByVal SupplierMachineID As Integer, ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal SupplierContactID As Integer, ByVal LastUpdated As System.DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)

        m_SupplierMachineID = SupplierMachineID
        m_SupplierID = SupplierID
        m_MachineID = MachineID
        m_SupplierContactID = SupplierContactID
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer

    End Sub


    ' Constructor taking a datarow as input
    Public Sub New(ByVal Data As DataRow)

        ' Column names must match the procedures' result set exactly. Each Object value is
        ' converted implicitly, so a missing column or a DBNull in any of these columns throws and
        ' no object is built.
        m_SupplierMachineID = Data("SupplierMachineID")
        m_SupplierID = Data("SupplierID")
        m_MachineID = Data("MachineID")
        m_SupplierContactID = Data("SupplierContactID")
        m_LastUpdated = Data("LastUpdated")
        m_UpdatedBy = Data("UpdatedBy")
        m_UpdateVer = Data("UpdateVer")

    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from SupplierMachine_SelectAll for callers that read the tables
    ''' themselves.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachine() As DataSet
        Try
            ' Any exception is logged and returns Nothing instead of a DataSet.
            Return SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachine_SelectAll")
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses the same procedure as SelectAllSupplierMachine, but turns each row of the first table
    ''' into a SupplierMachine, and an empty table gives an empty list. A Nothing DataSet, a missing
    ''' table or one unconvertible row throws inside the Try, so the whole call returns Nothing
    ''' rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierMachine() As List(Of SupplierMachine)
        Dim list = New List(Of SupplierMachine)()
        Try
            Dim ds = SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachine_SelectAll")
            For Each dr As DataRow In ds.Tables(0).Rows
                list.Add(New SupplierMachine(dr))
            Next

            Return list
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds the single Int input for SupplierMachine_Select and turns the first returned row into
    ''' an object; an ID with no matching row, say 5, ends in the Rows.Count branch.
    ''' </summary>
    Public Shared Function SelectSupplierMachine(ByVal SupplierMachineID As Integer) As SupplierMachine
        Dim parameterVals(0) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachine_Select", parameterVals)

            ' Nothing covers no DataSet, no table, no row and any exception alike; an exception
            ' is logged. Only the first row is read.
            If ds Is Nothing Then
                Return Nothing
            ElseIf ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else

                Return New SupplierMachine(ds.Tables(0).Rows(0))

            End If
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sends the ID, the three link IDs and UpdatedBy to SupplierMachine_Update; LastUpdated and
    ''' UpdateVer are not sent. There is no Try here, so unlike the other methods, any exception
    ''' from SqlHelper reaches the caller instead of being logged.
    ''' </summary>
    Public Shared Sub UpdateSupplierMachine(ByVal SupplierMachineID As Integer, ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal SupplierContactID As Integer, ByVal UpdatedBy As Integer)
        Dim parameterVals(4) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineID
        parameterVals(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = SupplierID
        parameterVals(2) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        parameterVals(2).Direction = ParameterDirection.Input
        parameterVals(2).Value = MachineID
        parameterVals(3) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        parameterVals(3).Direction = ParameterDirection.Input
        parameterVals(3).Value = SupplierContactID
        parameterVals(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameterVals(4).Direction = ParameterDirection.Input
        parameterVals(4).Value = UpdatedBy

        ' ExecuteScalar's result is discarded; only the procedure's effect matters.
        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierMachine_Update", parameterVals)
    End Sub

    ''' <summary>
    ''' Returns 0 once SupplierMachine_Delete runs without an exception and -1 after logging one;
    ''' the caller's UpdateVer goes along with the ID as an 8-byte Timestamp input.
    ''' </summary>
    Public Shared Function DeleteSupplierMachine(ByVal SupplierMachineID As Integer, ByVal UpdateVer() As Byte) As Integer

        Dim parameterVals(1) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineID
        parameterVals(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = UpdateVer

        Try

            SqlHelper.ExecuteScalar((ConnectionString), CommandType.StoredProcedure, "SupplierMachine_Delete", parameterVals)
            Return 0

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' UpdateVer and SupplierMachineID are ByRef and sent as InputOutput, so what the caller passes
    ''' goes in and, on success, is replaced by the values the procedure sets. A caller passing
    ''' SupplierMachineID 0 reads the new row's ID from the same variable afterwards.
    ''' </summary>
    Public Shared Function InsertSupplierMachine(ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal SupplierContactID As Integer, ByVal LastUpdated As System.DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef SupplierMachineID As Integer) As Integer

        Dim parameterVals(6) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierID
        parameterVals(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = MachineID
        parameterVals(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        parameterVals(2).Direction = ParameterDirection.Input
        parameterVals(2).Value = SupplierContactID
        parameterVals(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parameterVals(3).Direction = ParameterDirection.Input
        parameterVals(3).Value = LastUpdated
        parameterVals(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameterVals(4).Direction = ParameterDirection.Input
        parameterVals(4).Value = UpdatedBy
        parameterVals(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameterVals(5).Direction = ParameterDirection.InputOutput
        parameterVals(5).Value = UpdateVer
        parameterVals(6) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        parameterVals(6).Direction = ParameterDirection.InputOutput
        parameterVals(6).Value = SupplierMachineID

        Try

            SqlHelper.ExecuteScalar((ConnectionString), CommandType.StoredProcedure, "SupplierMachine_Insert", parameterVals)
            ' UpdateVer is written back before the ID conversion, so if CInt throws, the caller's
            ' UpdateVer has already changed while -1 is returned and SupplierMachineID keeps its
            ' input value.
            UpdateVer = parameterVals(5).Value
            SupplierMachineID = CInt(parameterVals(6).Value)
            Return 0

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' The properties are plain get/set over the fields with no validation; setting them never
    ''' touches the database, which only the shared methods do.
    ''' </summary>
    Public Property SupplierMachineID() As Integer
        Get
            Return m_SupplierMachineID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineID = Value
        End Set
    End Property
    Public Property SupplierID() As Integer
        Get
            Return m_SupplierID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierID = Value
        End Set
    End Property
    Public Property MachineID() As Integer
        Get
            Return m_MachineID
        End Get
        Set(ByVal Value As Integer)
            m_MachineID = Value
        End Set
    End Property
    Public Property SupplierContactID() As Integer
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactID = Value
        End Set
    End Property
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
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

End Class
End Namespace
