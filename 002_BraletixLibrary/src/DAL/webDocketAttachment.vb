' Maps one docket-attachment row between SQL Server stored procedures and a plain in-memory
' object, using the Data Access Application Block's SqlHelper and the shared
' Utils.ConnectionString. Each shared method builds a typed SqlParameter array, runs one
' procedure, and either turns returned rows into objects through the DataRow constructor or
' reports the outcome as 0 for success and -1 for failure. Every database call sits in a Try block
' that discards the exception, so callers learn of failure only from a Nothing result or a -1
' code. Instances hold no connection and keep no state between calls.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class webDocketAttachment
    '
    ' Primary SQL Select Procedure: webDocketAttachment_Select
    ' Insert SQL Procedure: webDocketAttachment_Insert
    ' Delete SQL Procedure: webDocketAttachment_Delete
    ' Update SQL Procedure: webDocketAttachment_Update
    '
    Private m_DocketAttachmentID As Integer = 0
    ''' <summary>
    ''' These defaults of zero, False and empty string are what a caller sees on an object built by
    ''' the empty constructor.
    ''' </summary>
    Private m_DocketID As Integer = 0
    Private m_AttachmentID As Integer = 0
    Private m_Units As Double = 0
    Private m_IsCore As Boolean = False
    Private m_AttachmentName As String = ""
    Private m_Abbreviation As String = ""

    Public Sub New()
    End Sub
    Public Sub New(DocketAttachmentID As Integer, DocketID As Integer, AttachmentID As Integer, Units As Double, IsCore As Boolean, AttachmentName As String, Abbreviation As String)
        m_DocketAttachmentID = DocketAttachmentID
        m_DocketID = DocketID
        m_AttachmentID = AttachmentID
        m_Units = Units
        m_IsCore = IsCore
        m_AttachmentName = AttachmentName
        m_Abbreviation = Abbreviation
    End Sub
    ''' <summary>
    ''' Reads each column by name and converts the boxed value to the field's type; a row missing
    ''' any of the seven columns raises ArgumentException, which the select methods catch and turn
    ''' into Nothing.
    ''' </summary>
    Public Sub New(Data As DataRow)
        m_DocketAttachmentID = Data("DocketAttachmentID")
        m_DocketID = Data("DocketID")
        m_AttachmentID = Data("AttachmentID")
        m_Units = Data("Units")
        m_IsCore = Data("IsCore")
        m_AttachmentName = Data("AttachmentName")
        m_Abbreviation = Data("Abbreviation")
    End Sub
    Public Shared Function SelectAllwebDocketAttachment() As DataSet
        Try
            ' Returns the raw DataSet with no parameters sent; any failure yields Nothing rather
            ' than an empty set.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_SelectAll", Nothing)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Unlike the method above, this one wraps each row in an object. An empty result table gives
    ''' an empty list, but a failed call gives Nothing, so callers must check for both.
    ''' </summary>
    Public Shared Function SelectAllAsListwebDocketAttachment() As List(Of webDocketAttachment)
        Dim lst As New List(Of webDocketAttachment)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_SelectAll", Nothing)
            ' Only the first table is read; a Nothing dataset makes this line throw, which lands
            ' in the catch and returns Nothing.
            For Each dr As DataRow In ds.Tables(0).Rows
                lst.Add(New webDocketAttachment(dr))
            Next
            Return lst
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Shared Function SelectwebDocketAttachment(DocketAttachmentID As Integer) As webDocketAttachment
        ' SqlParameter(0) declares a one-element array because VB array bounds are upper indexes;
        ' size 4 matches the four-byte Int key.
        Dim [paramArray] As SqlParameter() = New SqlParameter(0) _
        {
                New SqlParameter("@DocketAttachmentID", SqlDbType.Int, 4)
        }
        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketAttachmentID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_Select", [paramArray])
            ' These three guards make "no such key" a plain Nothing: a missing dataset, no table
            ' or no rows each return without throwing.
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            ' If the procedure returns several rows for the key, only the first is used.
            Return New webDocketAttachment(ds.Tables(0).Rows(0))
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Shared Function UpdatewebDocketAttachment(DocketAttachmentID As Integer, DocketID As Integer, AttachmentID As Integer, Units As Double, IsCore As Boolean, AttachmentName As String, Abbreviation As String) As Integer
        ' Seven parameters (upper bound 6), one per property; the NVarChar sizes of 255 and 20 cap
        ' how much of AttachmentName and Abbreviation is sent.
        Dim [ParamArray]() As SqlParameter = New SqlParameter(6) _
        {
            New SqlParameter("@DocketAttachmentID", SqlDbType.Int, 4),
            New SqlParameter("@DocketID", SqlDbType.Int, 4),
            New SqlParameter("@AttachmentID", SqlDbType.Int, 4),
            New SqlParameter("@Units", SqlDbType.Float, 8),
            New SqlParameter("@IsCore", SqlDbType.Bit, 1),
            New SqlParameter("@AttachmentName", SqlDbType.NVarChar, 255),
            New SqlParameter("@Abbreviation", SqlDbType.NVarChar, 20)
           }

        [ParamArray](0).Direction = ParameterDirection.Input
        [ParamArray](0).Value = DocketAttachmentID
        [ParamArray](1).Direction = ParameterDirection.Input
        [ParamArray](1).Value = DocketID
        [ParamArray](2).Direction = ParameterDirection.Input
        [ParamArray](2).Value = AttachmentID
        [ParamArray](3).Direction = ParameterDirection.Input
        [ParamArray](3).Value = Units
        [ParamArray](4).Direction = ParameterDirection.Input
        [ParamArray](4).Value = IsCore
        [ParamArray](5).Direction = ParameterDirection.Input
        [ParamArray](5).Value = AttachmentName
        [ParamArray](6).Direction = ParameterDirection.Input
        [ParamArray](6).Value = Abbreviation

        Try
            ' The scalar result is ignored; success means only that no exception was raised, so an
            ' update matching no row still returns 0.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_Update", [ParamArray])
            ' primary key is an identity and therefore cannot be updated
            Return 0
        Catch ex As Exception
        End Try
        ' Reached only when the call threw; the result is a status code, not a row count.
        Return -1
    End Function
    Public Shared Function DeletewebDocketAttachment(DocketAttachmentID As Integer) As Integer
        Dim [paramArray] As SqlParameter() = New SqlParameter(0) _
        {
                New SqlParameter("@DocketAttachmentID", SqlDbType.Int, 4)
        }
        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketAttachmentID

        Try
            ' As with update, a key that matches nothing still returns 0, because only an
            ' exception counts as failure.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_Delete", [paramArray])
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' The new key comes back through the ByRef DocketAttachmentID, leaving the return value free
    ''' for the same 0 or -1 status used by update and delete.
    ''' </summary>
    Public Shared Function InsertwebDocketAttachment(DocketID As Integer, AttachmentID As Integer, Units As Double, IsCore As Boolean, AttachmentName As String, Abbreviation As String, ByRef DocketAttachmentID As Integer) As Integer
        Dim [paramArray] As SqlParameter() = New SqlParameter(6) _
        {
            New SqlParameter("@DocketID", SqlDbType.Int, 4),
            New SqlParameter("@AttachmentID", SqlDbType.Int, 4),
            New SqlParameter("@Units", SqlDbType.Float, 8),
            New SqlParameter("@IsCore", SqlDbType.Bit, 1),
            New SqlParameter("@AttachmentName", SqlDbType.NVarChar, 255),
            New SqlParameter("@Abbreviation", SqlDbType.NVarChar, 20),
            New SqlParameter("@DocketAttachmentID", SqlDbType.Int, 4)
        }

        [paramArray](0).Direction = ParameterDirection.Input
        [paramArray](0).Value = DocketID
        [paramArray](1).Direction = ParameterDirection.Input
        [paramArray](1).Value = AttachmentID
        [paramArray](2).Direction = ParameterDirection.Input
        [paramArray](2).Value = Units
        [paramArray](3).Direction = ParameterDirection.Input
        [paramArray](3).Value = IsCore
        [paramArray](4).Direction = ParameterDirection.Input
        [paramArray](4).Value = AttachmentName
        [paramArray](5).Direction = ParameterDirection.Input
        [paramArray](5).Value = Abbreviation
        ' InputOutput sends the caller's incoming value and lets the procedure write a value back
        ' into this same parameter.
        [paramArray](6).Direction = ParameterDirection.InputOutput
        [paramArray](6).Value = DocketAttachmentID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "webDocketAttachment_Insert", [paramArray])
            ' Index 6 must keep pointing at @DocketAttachmentID. For example, if the procedure
            ' sets it to 57, the caller's variable becomes 57 and the method returns 0; on an
            ' exception this line is skipped and the variable keeps what the caller passed.
            DocketAttachmentID = [paramArray](6).Value
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function

    Public Property DocketAttachmentID() As Integer
        Get
            Return m_DocketAttachmentID
        End Get
        Set(value As Integer)
            m_DocketAttachmentID = value
        End Set
    End Property

    Public Property DocketID() As Integer
        Get
            Return m_DocketID
        End Get
        Set(value As Integer)
            m_DocketID = value
        End Set
    End Property

    Public Property AttachmentID() As Integer
        Get
            Return m_AttachmentID
        End Get
        Set(value As Integer)
            m_AttachmentID = value
        End Set
    End Property

    Public Property Units() As Double
        Get
            Return m_Units
        End Get
        Set(value As Double)
            m_Units = value
        End Set
    End Property

    Public Property IsCore() As Boolean
        Get
            Return m_IsCore
        End Get
        Set(value As Boolean)
            m_IsCore = value
        End Set
    End Property

    Public Property AttachmentName() As String
        Get
            Return m_AttachmentName
        End Get
        Set(value As String)
            m_AttachmentName = value
        End Set
    End Property

    Public Property Abbreviation() As String
        Get
            Return m_Abbreviation
        End Get
        Set(value As String)
            m_Abbreviation = value
        End Set
    End Property
End Class
End Namespace
