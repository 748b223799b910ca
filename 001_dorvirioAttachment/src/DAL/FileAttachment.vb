Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    ''' <summary>
    ''' One attachment record, the shared settings every attachment call reads, and the calls that
    ''' save, read and delete a record (save_FileAttachment, FileAttachment_Select,
    ''' FileAttachment_Delete).
    ''' </summary>
    Public Class FileAttachment

        ''' <summary>
        ''' These shared settings are read by every database call here, so g_ConnectionString must
        ''' be set before any save, select or delete.
        ''' </summary>
        Public Shared g_ConnectionString As String = ""
        Public Shared g_AttachmentLocation As String = ""
        Public Shared g_UserID As Integer = 0
        Public Shared g_ClientId As String = ""
        ''' <summary>
        ''' The default limit is 5 read together with FileSizeType.MB.
        ''' </summary>
        Public Shared AllowedFileSize As Decimal = 5
        Public Shared AllowedFileSizeType As FileSizeType = FileSizeType.MB

        ''' <summary>
        ''' The file explorer's search result.
        ''' </summary>
        Public Class FileDetails
            Inherits DataTable
        End Class

        ''' <summary>
        ''' A value of 0 marks a record not stored yet, as the dialog returns for a pending file.
        ''' </summary>
        Public Property FileAttachmentId As Long
        Public Property SourceType As SourceType
        Public Property SourceId As Long
        Public Property Name As String = ""
        Public Property Description As String = ""
        ''' <summary>
        ''' This defaults to the construction time; the DataRow constructor keeps that default when
        ''' the column is DBNull.
        ''' </summary>
        Public Property AttachDate As Date = DateTime.Now
        Public Property isArchive As Boolean
        ''' <summary>
        ''' The local file of a record not stored yet (FileAttachmentId 0).
        ''' </summary>
        Public Property FullSourceFile As String = ""
        Public Property isViewable As Boolean = True
        Public Property SizeInKB As Decimal
        Public Property documentType As DocumentType = DocumentType.NA

        Public Sub New()
        End Sub

        ''' <summary>
        ''' FileAttachmentId, SourceType and SourceId are assigned directly, so the row must hold
        ''' non-null values for them. Name and Description go through ToString, so DBNull becomes
        ''' "".
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            FileAttachmentId = Data("FileAttachmentId")
            SourceType = Data("SourceType")
            SourceId = Data("SourceId")
            Name = Data("Name").ToString()
            Description = Data("Description").ToString()
            ' These three columns must exist but may be DBNull, in which case the property
            ' defaults stay.
            If Not DBNull.Value.Equals(Data("AttachDate")) Then AttachDate = Data("AttachDate")
            If Not DBNull.Value.Equals(Data("isArchive")) Then isArchive = Data("isArchive")
            If Not DBNull.Value.Equals(Data("isViewable")) Then isViewable = Data("isViewable")
            ' SizeInKB and documentType are optional columns: a row from a result without them
            ' still loads, keeping 0 and DocumentType.NA.
            If Data.Table.Columns.Contains("SizeInKB") AndAlso Not DBNull.Value.Equals(Data("SizeInKB")) Then SizeInKB = Data("SizeInKB")
            If Data.Table.Columns.Contains("documentType") AndAlso Not DBNull.Value.Equals(Data("documentType")) Then documentType = Data("documentType")
        End Sub

        ''' <summary>
        ''' Inserts the record when Id is 0, else updates it, and returns the record's id.
        ''' </summary>
        Public Shared Function save_FileAttachment(ByVal Id As Long, ByVal SourceType As SourceType, ByVal SourceId As Long, ByVal Name As String, ByVal Description As String, ByVal userId As Integer, ByVal isViewable As Boolean, ByVal documentType As DocumentType, ByVal AddToInvoice As Boolean, ByVal isSignable As Boolean, ByVal SizeInKB As Decimal) As Integer
            ' params(10) declares eleven elements, indexes 0 to 10, one for each procedure
            ' parameter below.
            Dim params(10) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Value = Id
            params(1) = New SqlParameter("@SourceType", SqlDbType.Int)
            ' Enum values go in as their integer values, matching the Int parameter type.
            params(1).Value = SourceType
            params(2) = New SqlParameter("@SourceId", SqlDbType.BigInt)
            params(2).Value = SourceId
            params(3) = New SqlParameter("@Name", SqlDbType.NVarChar)
            params(3).Value = Name
            params(4) = New SqlParameter("@Description", SqlDbType.NVarChar)
            params(4).Value = Description
            params(5) = New SqlParameter("@userId", SqlDbType.Int)
            params(5).Value = userId
            params(6) = New SqlParameter("@isViewable", SqlDbType.Bit)
            params(6).Value = isViewable
            params(7) = New SqlParameter("@documentType", SqlDbType.Int)
            params(7).Value = documentType
            params(8) = New SqlParameter("@AddToInvoice", SqlDbType.Bit)
            params(8).Value = AddToInvoice
            params(9) = New SqlParameter("@isSignable", SqlDbType.Bit)
            params(9).Value = isSignable
            params(10) = New SqlParameter("@SizeInKB", SqlDbType.Decimal)
            params(10).Value = SizeInKB
            ' The id is read from the "id" column of the first row of the first returned table, so
            ' a result with no row throws. It is returned as Integer although Id is passed as
            ' Long.
            Return SqlHelper.ExecuteDataset(g_ConnectionString, CommandType.StoredProcedure, "save_FileAttachment", params).Tables(0).Rows(0)("id")
        End Function

        ''' <summary>
        ''' Nothing when no record has this id.
        ''' </summary>
        Public Shared Function SelectFileAttachment(ByVal FileAttachmentId As Long) As FileAttachment
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@FileAttachmentId", SqlDbType.BigInt)
            params(0).Value = FileAttachmentId
            Dim ds As DataSet = SqlHelper.ExecuteDataset(g_ConnectionString, CommandType.StoredProcedure, "FileAttachment_Select", params)
            ' Only the first row is used when the procedure returns several.
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Return New FileAttachment(ds.Tables(0).Rows(0))
        End Function

        ''' <summary>
        ''' The dialog calls this to remove a record whose file copy failed; no result is read back.
        ''' </summary>
        Public Shared Sub DeleteFileAttachment(ByVal FileAttachmentId As Long)
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@FileAttachmentId", SqlDbType.BigInt)
            params(0).Value = FileAttachmentId
            SqlHelper.ExecuteNonQuery(g_ConnectionString, CommandType.StoredProcedure, "FileAttachment_Delete", params)
        End Sub

    End Class

End Namespace
