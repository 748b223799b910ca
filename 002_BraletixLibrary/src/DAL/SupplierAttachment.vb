' Maps rows of a supplier-to-attachment link table to SupplierAttachment objects and runs the
' stored procedures that list, fetch, update, delete and insert them through SqlHelper against
' Utils.ConnectionString. Reads go through the DataRow constructor, which expects every column to
' be present and non-null. Writes take plain values rather than an instance, so callers copy
' properties out themselves and pass back the row version they last read. Each shared method
' catches its own exception, passes it to Errors.LogError.Write and reports failure as Nothing or
' -1. SupplierAttachmentExtended adds a per-supplier query that hands back the raw DataSet.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

''' <summary>
''' Holds one link row's values. A default-constructed instance keeps the field defaults of 0,
''' DateTime.MinValue and Nothing until its properties are set.
''' </summary>
Public Class SupplierAttachment
#Region "Member Variables"
    Private m_SupplierAttachmentID As Int32 = 0
    Private m_SupplierID As Int32 = 0
    Private m_AttachmentID As Int32 = 0
    Private m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Nothing assigned to a DateTime gives DateTime.MinValue, not a null, so this field can never
    ''' be tested for Nothing.
    ''' </summary>
    Private m_LastUpdated As DateTime = Nothing
    ''' <summary>
    ''' Row version bytes from the UpdateVer column, which the update and delete procedures receive
    ''' as an 8-byte Timestamp parameter.
    ''' </summary>
    Private m_UpdateVer As Byte() = Nothing
#End Region

    Public Sub New()
    End Sub
    Public Sub New(ByVal SupplierAttachmentID As Int32, ByVal SupplierID As Int32, ByVal AttachmentID As Int32, ByVal UpdatedBy As Int32, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte())
        m_SupplierAttachmentID = SupplierAttachmentID
        m_SupplierID = SupplierID
        m_AttachmentID = AttachmentID
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
    End Sub
    ''' <summary>
    ''' Each CType is a direct cast, so a DBNull in any column throws InvalidCastException. The list
    ''' and single-row selects call this inside their Try, so such a row becomes a logged failure
    ''' and a Nothing result.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_SupplierAttachmentID = CType(Data("SupplierAttachmentID"), Int32)
        m_SupplierID = CType(Data("SupplierID"), Int32)
        m_AttachmentID = CType(Data("AttachmentID"), Int32)
        m_UpdatedBy = CType(Data("UpdatedBy"), Int32)
        m_LastUpdated = CType(Data("LastUpdated"), DateTime)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub
    ''' <summary>
    ''' Returns the procedure's DataSet as it is, which may hold zero rows. Nothing means the call
    ''' threw and the error was logged.
    ''' </summary>
    Public Shared Function SelectAllSupplierAttachment() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_SelectAll")
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds one object per row of the first table, and an empty result gives an empty list. A
    ''' Nothing DataSet, or any row that fails to convert, lands in the catch, so the caller gets
    ''' Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierAttachment() As List(Of SupplierAttachment)
        Dim lst As New List(Of SupplierAttachment)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_SelectAll")
            For Each dr As DataRow In ds.Tables(0).Rows
                lst.Add(New SupplierAttachment(dr))
            Next
            Return lst
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Only the first row is used. A missing DataSet, no table and no rows all return Nothing, just
    ''' as a logged error does, so Nothing does not tell "not found" apart from failure.
    ''' </summary>
    Public Shared Function SelectSupplierAttachment(ByVal SupplierAttachmentID As Int32) As SupplierAttachment
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@SupplierAttachmentID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAttachmentID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_Select", args)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SupplierAttachment(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Sends every column, including the row version previously read into UpdateVer. It returns 0
    ''' when the procedure ran without an exception and -1 after logging one. The procedure's scalar
    ''' result is discarded, so 0 says nothing about how many rows changed.
    ''' </summary>
    Public Shared Function UpdateSupplierAttachment(ByVal SupplierAttachmentID As Int32, ByVal SupplierID As Int32, ByVal AttachmentID As Int32, ByVal UpdatedBy As Int32, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte()) As Int32
        Dim args(5) As SqlParameter
        args(0) = New SqlParameter("@SupplierAttachmentID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAttachmentID
        args(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = SupplierID
        args(2) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = AttachmentID
        args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = UpdatedBy
        args(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = LastUpdated
        ' Timestamp with size 8 matches the 8-byte SQL Server rowversion type.
        args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_Update", args)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Deletes by key plus row version and follows the same 0 / -1 convention as the update.
    ''' </summary>
    Public Shared Function DeleteSupplierAttachment(ByVal SupplierAttachmentID As Int32, ByVal UpdateVer As Byte()) As Int32
        Dim args(1) As SqlParameter
        args(0) = New SqlParameter("@SupplierAttachmentID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAttachmentID
        args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_Delete", args)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' UpdateVer and SupplierAttachmentID are ByRef because their parameters are InputOutput. The
    ''' values the procedure writes back are copied into them after the call.
    ''' </summary>
    Public Shared Function InsertSupplierAttachment(ByVal SupplierID As Int32, ByVal AttachmentID As Int32, ByVal UpdatedBy As Int32, ByVal LastUpdated As DateTime, ByRef UpdateVer As Byte(), ByRef SupplierAttachmentID As Int32) As Int32
        Dim args(5) As SqlParameter
        args(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierID
        args(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = AttachmentID
        args(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = UpdatedBy
        args(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = LastUpdated
        args(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(4).Direction = ParameterDirection.InputOutput
        args(4).Value = UpdateVer
        args(5) = New SqlParameter("@SupplierAttachmentID", SqlDbType.Int, 0)
        args(5).Direction = ParameterDirection.InputOutput
        args(5).Value = SupplierAttachmentID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_Insert", args)
            ' Output values can only be read after ExecuteScalar returns. If that call throws,
            ' both ByRef arguments keep what the caller passed in and the method returns -1.
            UpdateVer = CType(args(4).Value, Byte())
            SupplierAttachmentID = CType(args(5).Value, Int32)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function

#Region " Properties "
    Public Property SupplierAttachmentID() As Int32
        Get
            Return m_SupplierAttachmentID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierAttachmentID = Value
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
    Public Property AttachmentID() As Int32
        Get
            Return m_AttachmentID
        End Get
        Set(ByVal Value As Int32)
            m_AttachmentID = Value
        End Set
    End Property
    Public Property UpdatedBy() As Int32
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Int32)
            m_UpdatedBy = Value
        End Set
    End Property
    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            m_LastUpdated = Value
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
#End Region

End Class

''' <summary>
''' Holds a query that goes beyond the basic row operations on SupplierAttachment.
''' </summary>
Public Class SupplierAttachmentExtended

    ''' <summary>
    ''' Unlike SelectAllSupplierAttachment, an empty result comes back as Nothing rather than as an
    ''' empty DataSet. Callers must therefore check for Nothing before reading Tables(0), and they
    ''' cannot tell "no attachments" from a logged error.
    ''' </summary>
    Public Shared Function SelectAllSuppliersAttachmentsBySupplier(ByVal SupplierID As Int32) As DataSet
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAttachment_SelectAll_BySupplierID", args)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

End Class
End Namespace
