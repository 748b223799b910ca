' Holds one machine-to-attachment link as a plain object and wraps the MachineAttachment stored
' procedures that select, insert, update and delete such links. Reads either come back as a raw
' DataSet or are turned into objects by the DataRow constructor, which maps columns by name onto
' the properties. Writes take the field values as separate arguments rather than an object. They
' build SqlParameter arrays and run the procedure through SqlHelper with the shared connection
' string. Every shared method catches exceptions, logs them through Errors.LogError.Write, and
' signals failure by returning Nothing or -1 instead of throwing.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class MachineAttachment
    Private m_MachineAttachmentID As Int32 = 0
    Private m_MachineID As Int32 = 0
    Private m_AttachmentID As Int32 = 0
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Holds the row version bytes read from the UpdateVer column or handed back by
    ''' InsertMachineAttachment, and stays Nothing until one of those sets it.
    ''' </summary>
    Private m_UpdateVer As Byte() = Nothing
    Private m_isDefault As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(MachineAttachmentID As Int32, MachineID As Int32, AttachmentID As Int32, LastUpdated As DateTime, UpdatedBy As Int32, UpdateVer As Byte(), isDefault As Boolean)
        Me.MachineAttachmentID = MachineAttachmentID
        Me.MachineID = MachineID
        Me.AttachmentID = AttachmentID
        Me.LastUpdated = LastUpdated
        Me.UpdatedBy = UpdatedBy
        Me.UpdateVer = UpdateVer
        Me.isDefault = isDefault
    End Sub

    ''' <summary>
    ''' Maps a row from the select procedures by column name, so the row must carry all seven
    ''' columns or the lookup throws. Without Option Strict each value is converted implicitly, so a
    ''' DBNull in any column except isDefault raises an exception.
    ''' </summary>
    Public Sub New(Data As DataRow)
        MachineAttachmentID = Data("MachineAttachmentID")
        MachineID = Data("MachineID")
        AttachmentID = Data("AttachmentID")
        LastUpdated = Data("LastUpdated")
        UpdatedBy = Data("UpdatedBy")
        UpdateVer = Data("UpdateVer")
        ' isDefault is the only column allowed to be null, and a null is read as False instead of
        ' throwing.
        If DBNull.Value.Equals(Data("isDefault")) = False Then
            isDefault = Data("isDefault")
        Else
            isDefault = False
        End If
    End Sub

#Region "Shared Methods"
    ''' <summary>
    ''' Returns the result of MachineAttachment_SelectAll unconverted. On any exception the error is
    ''' logged and Nothing is returned, so callers must test for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllMachineAttachment() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll")

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Converts every row of the first result table into an object, so a query with no rows gives
    ''' an empty list. Any failure, including a row the DataRow constructor cannot convert, logs the
    ''' error and gives Nothing, and rows already built are discarded.
    ''' </summary>
    Public Shared Function SelectAllAsListMachineAttachment() As List(Of MachineAttachment)
        Dim returnValue As New List(Of MachineAttachment)
        Try
            Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_SelectAll")
            For Each dr As DataRow In ds.Tables(0).Rows
                returnValue.Add(New MachineAttachment(dr))
            Next
            Return returnValue
        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    Public Shared Function SelectMachineAttachment(MachineAttachmentID As Int32) As MachineAttachment

        Dim paramArr(0) As SqlParameter

        paramArr(0) = New SqlParameter("@MachineAttachmentID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineAttachmentID

        Try
          Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_Select", paramArr)

          ' Each of these checks returns Nothing for an ID with no matching row. Only the first
          ' row is used if the procedure returns more than one.
          If ds Is Nothing Then Return Nothing
          If ds.Tables.Count < 1 Then Return Nothing
          If ds.Tables(0).Rows.Count < 1 Then Return Nothing

          Return New MachineAttachment(ds.Tables(0).Rows(0))

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends every column, including the key, as an input parameter. It returns 0 when the call
    ''' raises no exception and -1 after a logged failure. The scalar result is discarded, so 0 does
    ''' not show that any row actually changed.
    ''' </summary>
    Public Shared Function UpdateMachineAttachment(MachineAttachmentID As Int32, MachineID As Int32, AttachmentID As Int32, LastUpdated As DateTime, UpdatedBy As Int32, UpdateVer As Byte(), isDefault As Boolean) As Int32

        Dim paramArr(6) As SqlParameter

        paramArr(0) = New SqlParameter("@MachineAttachmentID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineAttachmentID

        paramArr(1) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = MachineID

        paramArr(2) = New SqlParameter("@AttachmentID", SqlDbType.Int)
        paramArr(2).Direction = ParameterDirection.Input
        paramArr(2).Value = AttachmentID

        paramArr(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        paramArr(3).Direction = ParameterDirection.Input
        paramArr(3).Value = LastUpdated

        paramArr(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        paramArr(4).Direction = ParameterDirection.Input
        paramArr(4).Value = UpdatedBy

        ' Timestamp is SQL Server's rowversion type, fixed at 8 bytes; the caller passes the
        ' UpdateVer last read for this row.
        paramArr(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        paramArr(5).Direction = ParameterDirection.Input
        paramArr(5).Value = UpdateVer

        paramArr(6) = New SqlParameter("@isDefault", SqlDbType.Bit)
        paramArr(6).Direction = ParameterDirection.Input
        paramArr(6).Value = isDefault

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_Update", paramArr)
            Return 0

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Deletes one link by key and sends the 8-byte UpdateVer with it. Like Update, it returns 0
    ''' for any call that does not throw and -1 after logging a failure.
    ''' </summary>
    Public Shared Function DeleteMachineAttachment(MachineAttachmentID As Int32, UpdateVer As Byte()) As Int32

        Dim paramArr(1) As SqlParameter

        paramArr(0) = New SqlParameter("@MachineAttachmentID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineAttachmentID

        paramArr(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_Delete", paramArr)
            Return 0

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Unlike Update, this method hands the new key and row version back through the two ByRef
    ''' arguments, which are bound to InputOutput parameters. It returns 0 on success and -1 after
    ''' logging a failure. A failure during the procedure call leaves both ByRef arguments as they
    ''' were.
    ''' </summary>
    Public Shared Function InsertMachineAttachment(MachineID As Int32, AttachmentID As Int32, LastUpdated As DateTime, UpdatedBy As Int32, ByRef UpdateVer As Byte(), ByRef MachineAttachmentID As Int32, isDefault As Boolean) As Int32

        Dim paramArr(6) As SqlParameter

        paramArr(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        paramArr(0).Direction = ParameterDirection.Input
        paramArr(0).Value = MachineID

        paramArr(1) = New SqlParameter("@AttachmentID", SqlDbType.Int)
        paramArr(1).Direction = ParameterDirection.Input
        paramArr(1).Value = AttachmentID

        paramArr(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime)
        paramArr(2).Direction = ParameterDirection.Input
        paramArr(2).Value = LastUpdated

        paramArr(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        paramArr(3).Direction = ParameterDirection.Input
        paramArr(3).Value = UpdatedBy

        paramArr(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        paramArr(4).Direction = ParameterDirection.InputOutput
        paramArr(4).Value = UpdateVer

        paramArr(5) = New SqlParameter("@MachineAttachmentID", SqlDbType.Int)
        paramArr(5).Direction = ParameterDirection.InputOutput
        paramArr(5).Value = MachineAttachmentID

        paramArr(6) = New SqlParameter("@isDefault", SqlDbType.Bit)
        paramArr(6).Direction = ParameterDirection.Input
        paramArr(6).Value = isDefault

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "MachineAttachment_Insert", paramArr)
            ' Output values exist only after execution, so they are copied back to the ByRef
            ' arguments here. MachineAttachmentID relies on an implicit conversion from the
            ' parameter's Object value.
            UpdateVer = paramArr(4).Value
            MachineAttachmentID = paramArr(5).Value
            Return 0

        Catch ex As Exception
            'Log the exception and cleanup
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)

        End Try

        Return -1

    End Function

#End Region

#Region "Public Properties"

    Public Property MachineAttachmentID() As Int32
        Get
            Return m_MachineAttachmentID
        End Get
        Set(Value As Int32)
            m_MachineAttachmentID = Value
        End Set
    End Property

    Public Property MachineID() As Int32
        Get
            Return m_MachineID
        End Get
        Set(Value As Int32)
            m_MachineID = Value
        End Set
    End Property

    Public Property AttachmentID() As Int32
        Get
            Return m_AttachmentID
        End Get
        Set(Value As Int32)
            m_AttachmentID = Value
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

    Public Property UpdatedBy() As Int32
        Get
            Return m_UpdatedBy
        End Get
        Set(Value As Int32)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

    Public Property isDefault() As Boolean
        Get
            Return m_isDefault
        End Get
        Set(Value As Boolean)
            m_isDefault = Value
        End Set
    End Property

#End Region

End Class
End Namespace
