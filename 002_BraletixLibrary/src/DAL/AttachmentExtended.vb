' Shared data-access calls for attachment records. Each call builds a SqlParameter array and runs
' a stored procedure through SqlHelper with the shared ConnectionString. Four of the five calls go
' to spAttachments and choose the operation with a @mode string; the machine-ID listing uses its
' own procedure. Nothing here catches exceptions, so database errors reach the caller unchanged,
' and the class holds no state between calls.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class AttachmentExtended

    ''' <summary>
    ''' Returns only the first result table from list mode. If the procedure returns no result set
    ''' at all, Tables(0) throws.
    ''' </summary>
    Public Shared Function getAllAttachments(ByVal AttachmentId As Integer) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 2000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "list"
        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AttachmentId
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spAttachments", params).Tables(0)
    End Function

    ''' <summary>
    ''' Reads AttachmentID from the first row only, so when names are duplicated the first row
    ''' returned wins. A return of 0 means no row matched.
    ''' </summary>
    Public Shared Function GetAttachmentIDFromName(ByVal name As String) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 2000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "get_id_by_name"
        params(1) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = name
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spAttachments", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0).Item("AttachmentID"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The row count from ExecuteNonQuery is discarded. The caller gets no result value and sees a
    ''' failure only as an exception.
    ''' </summary>
    Public Shared Sub canDelete(ByVal AttachmentId As Integer)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar, 2000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "can_delete"
        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AttachmentId
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spAttachments", params)
    End Sub

    ''' <summary>
    ''' MachineIDs travels as one string of up to 2000 characters, and splitting it is left to the
    ''' procedure. ExcludePricing defaults to False when omitted.
    ''' </summary>
    Public Shared Function Attachment_SelectAll_ByMachineIDS(ByVal MachineIDs As String, Optional ByVal ExcludePricing As Boolean = False) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@MachineIDs", SqlDbType.VarChar, 2000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineIDs
        params(1) = New SqlParameter("@ExcludePricing", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ExcludePricing
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Attachment_SelectAll_ByMachineIDS", params).Tables(0)
    End Function

    Public Shared Function AttachmentsWithSizesByMachineIDs(ByVal MachineIDs As String) As DataSet
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Ids", SqlDbType.VarChar, 2000)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MachineIDs
        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "AttachmentsWithSizeByMachineIDs"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spAttachments", params)
        ' Renaming needs at least two result sets; with fewer, Tables(1) throws. Callers read the
        ' two tables by the names Attachments and Sizes.
        ds.Tables(0).TableName = "Attachments"
        ds.Tables(1).TableName = "Sizes"
        Return ds
    End Function
End Class
End Namespace
