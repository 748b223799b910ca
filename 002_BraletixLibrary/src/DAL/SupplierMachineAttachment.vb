' Maps a SupplierMachineAttachment row to an object and calls the SupplierMachineAttachment_*
' stored procedures through SqlHelper. The row pairs a SupplierMachine ID with an attachment ID
' and two flags, HasSizes and HasAllSizes. Reads go through the DataRow constructor, while writes
' take plain values rather than an instance, so a caller copies properties out into the shared
' methods. Every shared method catches exceptions, passes them to LogError.Write and signals
' failure with Nothing or -1. The 8-byte UpdateVer Timestamp is sent with each update and delete
' and handed back by insert.
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Fields default to 0, False, Date.MinValue and Nothing; a default-constructed instance keeps
''' these until set.
''' </summary>
Public Class SupplierMachineAttachment
    Private m_SupplierMachineAttachmentID As Integer = 0
    Private m_SupplierMachineID As Integer = 0
    Private m_AttachmentID As Integer = 0
    Private m_HasSizes As Boolean = False
    Private m_HasAllSizes As Boolean = False
    Private m_LastUpdated As Date = Date.MinValue
    Private m_UpdatedBy As Integer = 0
    Private m_UpdateVer() As Byte = Nothing

    ' Default constructor
    Public Sub New()
    End Sub

    ' Constructor taking all columns as inputs
    Public Sub New(ByVal SupplierMachineAttachmentID As Integer, ByVal SupplierMachineID As Integer, ByVal AttachmentID As Integer, ByVal HasSizes As System.Boolean, ByVal HasAllSizes As System.Boolean, ByVal LastUpdated As System.DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)

        m_SupplierMachineAttachmentID = SupplierMachineAttachmentID
        m_SupplierMachineID = SupplierMachineID
        m_AttachmentID = AttachmentID
        m_HasSizes = HasSizes
        m_HasAllSizes = HasAllSizes
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer

    End Sub


    ' Constructor taking a datarow as input
    Public Sub New(ByVal Data As DataRow)

        ' Each column value arrives as Object and is converted implicitly, including the Bit
        ' columns to Boolean. A DBNull or missing column throws; the select methods here catch
        ' that and return Nothing.
        m_SupplierMachineAttachmentID = Data("SupplierMachineAttachmentID")
        m_SupplierMachineID = Data("SupplierMachineID")
        m_AttachmentID = Data("AttachmentID")
        m_HasSizes = Data("HasSizes")
        m_HasAllSizes = Data("HasAllSizes")
        m_LastUpdated = Data("LastUpdated")
        m_UpdatedBy = Data("UpdatedBy")
        m_UpdateVer = Data("UpdateVer")

    End Sub

    ''' <summary>
    ''' Returns the SupplierMachineAttachment_SelectAll result as it is; Nothing means the call
    ''' threw and was logged.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineAttachment() As DataSet
        Try
            Return SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachineAttachment_SelectAll")
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converts every row of the first table, and zero rows give an empty list. A missing DataSet
    ''' or table, or one row that fails conversion, makes the whole result Nothing, so Nothing and
    ''' an empty list mean different things to a caller.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierMachineAttachment() As List(Of SupplierMachineAttachment)
        Dim list = New List(Of SupplierMachineAttachment)()
        Try
            Dim ds = SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachineAttachment_SelectAll")
            For Each dr As DataRow In ds.Tables(0).Rows
                list.Add(New SupplierMachineAttachment(dr))
            Next

            Return list
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fetches one row by ID via SupplierMachineAttachment_Select and builds the object from the
    ''' first row only; any further rows are ignored.
    ''' </summary>
    Public Shared Function SelectSupplierMachineAttachment(ByVal SupplierMachineAttachmentID As Integer) As SupplierMachineAttachment
        Dim parameterVals(0) As SqlParameter

        ' A size of 0 on the fixed-length Int, Bit and DateTime parameters lets the size come from
        ' the SqlDbType.
        parameterVals(0) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int, 0)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineAttachmentID

        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset((ConnectionString), CommandType.StoredProcedure, "SupplierMachineAttachment_Select", parameterVals)

            ' The three checks separate three cases: nothing returned, no result table and no
            ' matching row. All of them give Nothing, as a logged exception does, so a caller
            ' cannot tell a missing ID from a failure.
            If ds Is Nothing Then
                Return Nothing
            ElseIf ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Return New SupplierMachineAttachment(ds.Tables(0).Rows(0))
            End If
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Unlike UpdateSupplierMachine in SupplierMachine, this one also sends LastUpdated and
    ''' UpdateVer and returns 0 or -1. The result says only whether the call threw, not how many
    ''' rows changed.
    ''' </summary>
    Public Shared Function UpdateSupplierMachineAttachment(ByVal SupplierMachineAttachmentID As Integer, ByVal SupplierMachineID As Integer, ByVal AttachmentID As Integer, ByVal HasSizes As System.Boolean, ByVal HasAllSizes As System.Boolean, ByVal LastUpdated As System.DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer
        Dim parameterVals(7) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int, 0)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineAttachmentID
        parameterVals(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = SupplierMachineID
        parameterVals(2) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        parameterVals(2).Direction = ParameterDirection.Input
        parameterVals(2).Value = AttachmentID
        parameterVals(3) = New SqlParameter("@HasSizes", SqlDbType.Bit, 0)
        parameterVals(3).Direction = ParameterDirection.Input
        parameterVals(3).Value = HasSizes
        parameterVals(4) = New SqlParameter("@HasAllSizes", SqlDbType.Bit, 0)
        parameterVals(4).Direction = ParameterDirection.Input
        parameterVals(4).Value = HasAllSizes
        parameterVals(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        parameterVals(5).Direction = ParameterDirection.Input
        parameterVals(5).Value = LastUpdated
        parameterVals(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        parameterVals(6).Direction = ParameterDirection.Input
        parameterVals(6).Value = UpdatedBy
        parameterVals(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameterVals(7).Direction = ParameterDirection.Input
        parameterVals(7).Value = UpdateVer

        Try
            ' The scalar result is discarded; success means only that no exception occurred.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SupplierMachineAttachment_Update", parameterVals)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Deletes by ID, passing the caller's UpdateVer as an 8-byte Timestamp input; returns 0 when
    ''' the procedure runs and -1 after a logged exception.
    ''' </summary>
    Public Shared Function DeleteSupplierMachineAttachment(ByVal SupplierMachineAttachmentID As Integer, ByVal UpdateVer() As Byte) As Integer

        Dim parameterVals(1) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int, 0)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineAttachmentID
        parameterVals(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = UpdateVer

        Try

            SqlHelper.ExecuteScalar((ConnectionString), CommandType.StoredProcedure, "SupplierMachineAttachment_Delete", parameterVals)
            Return 0

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' The last two arguments are ByRef and InputOutput: their current values go in and, on
    ''' success, are replaced by what the procedure sets. A caller can pass
    ''' SupplierMachineAttachmentID 0 and read the new ID from the same variable. Returns 0 on
    ''' success or -1 after logging.
    ''' </summary>
    Public Shared Function InsertSupplierMachineAttachment(ByVal SupplierMachineID As Integer, ByVal AttachmentID As Integer, ByVal HasSizes As System.Boolean, ByVal HasAllSizes As System.Boolean, ByVal LastUpdated As System.DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef SupplierMachineAttachmentID As Integer) As Integer

        Dim parameterVals(7) As SqlParameter

        parameterVals(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
        parameterVals(0).Direction = ParameterDirection.Input
        parameterVals(0).Value = SupplierMachineID
        parameterVals(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        parameterVals(1).Direction = ParameterDirection.Input
        parameterVals(1).Value = AttachmentID
        parameterVals(2) = New SqlParameter("@HasSizes", SqlDbType.Bit, 0)
        parameterVals(2).Direction = ParameterDirection.Input
        parameterVals(2).Value = HasSizes
        parameterVals(3) = New SqlParameter("@HasAllSizes", SqlDbType.Bit, 0)
        parameterVals(3).Direction = ParameterDirection.Input
        parameterVals(3).Value = HasAllSizes
        parameterVals(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        parameterVals(4).Direction = ParameterDirection.Input
        parameterVals(4).Value = LastUpdated
        parameterVals(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        parameterVals(5).Direction = ParameterDirection.Input
        parameterVals(5).Value = UpdatedBy
        parameterVals(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameterVals(6).Direction = ParameterDirection.InputOutput
        parameterVals(6).Value = UpdateVer
        parameterVals(7) = New SqlParameter("@SupplierMachineAttachmentID", SqlDbType.Int, 0)
        parameterVals(7).Direction = ParameterDirection.InputOutput
        parameterVals(7).Value = SupplierMachineAttachmentID

        Try

            SqlHelper.ExecuteScalar((ConnectionString), CommandType.StoredProcedure, "SupplierMachineAttachment_Insert", parameterVals)
            ' Read-back happens only after ExecuteScalar completes. UpdateVer is assigned first,
            ' so a CInt failure on the ID returns -1 with the caller's UpdateVer already replaced.
            UpdateVer = parameterVals(6).Value
            SupplierMachineAttachmentID = CInt(parameterVals(7).Value)
            Return 0

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' The properties are plain get/set over the fields with no checks; they change only the
    ''' object, never the database.
    ''' </summary>
    Public Property SupplierMachineAttachmentID() As Integer
        Get
            Return m_SupplierMachineAttachmentID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineAttachmentID = Value
        End Set
    End Property
    Public Property SupplierMachineID() As Integer
        Get
            Return m_SupplierMachineID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierMachineID = Value
        End Set
    End Property
    Public Property AttachmentID() As Integer
        Get
            Return m_AttachmentID
        End Get
        Set(ByVal Value As Integer)
            m_AttachmentID = Value
        End Set
    End Property
    Public Property HasSizes() As Boolean
        Get
            Return m_HasSizes
        End Get
        Set(ByVal Value As Boolean)
            m_HasSizes = Value
        End Set
    End Property
    Public Property HasAllSizes() As Boolean
        Get
            Return m_HasAllSizes
        End Get
        Set(ByVal Value As Boolean)
            m_HasAllSizes = Value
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
