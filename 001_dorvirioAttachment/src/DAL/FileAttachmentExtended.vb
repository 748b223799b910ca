' Shared data-access helpers for file attachments and related documents, each opening a fresh call
' through SqlHelper against FileAttachment.g_ConnectionString, with no state kept between calls
' and no required call order. Most methods target the stored procedure spFileAttachment and choose
' its operation with a literal @mode string, so one procedure serves reads, counts, flag toggles
' and field updates alike. Other methods call spCustomerType, spEmailAttachments, spBookingScreen,
' QuoteFunctions, spFileExplorer or two bulk and selection procedures, while the settings lookups
' run short inline SELECTs. Reads return the first result table, a value from its first row, or a
' list built from that row, and callers must handle the Nothing some readers return when no result
' set comes back.
Imports Microsoft.VisualBasic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    Public Class FileAttachmentExtended

        ''' <summary>
        ''' Passes the caller's mode unchanged to spCustomerType and returns the first result table,
        ''' or Nothing when the procedure yields no result set at all, so callers must test for
        ''' Nothing rather than for an empty table.
        ''' </summary>
        Public Shared Function getTemplates(ByVal mode As String) As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(0).Direction = ParameterDirection.Input
            paramCollection(0).Value = mode

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spCustomerType", paramCollection)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Same Nothing-on-no-result-set contract as getTemplates, but with a fixed mode of
        ''' "document_type" on spFileAttachment, so the procedure decides which rows count as
        ''' document types.
        ''' </summary>
        Public Shared Function getDocumentTypes() As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(0).Direction = ParameterDirection.Input
            paramCollection(0).Value = "document_type"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Ids travels as one VarChar value, so whatever list format the caller builds (for example
        ''' several booking ids joined into one string) is interpreted by the procedure under the
        ''' "booking_docket_prestart_invoice" mode, not here.
        ''' </summary>
        Public Shared Function Booking_PreStart_Invoice_dockets(ByVal Ids As String) As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            paramCollection(0).Value = Ids
            paramCollection(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(1).Value = "booking_docket_prestart_invoice"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads allowFileSize from the first row of the first table; the default of 10 applies
        ''' only when no result set is returned, whereas a result set with zero rows raises an
        ''' exception at Rows(0) instead of falling back.
        ''' </summary>
        Public Shared Function getFileAllowFileSize() As Integer
            Dim paramCollection(0) As SqlParameter
            paramCollection(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(0).Value = "allow_file_size"
            paramCollection(0).Direction = ParameterDirection.Input

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            If ds.Tables.Count > 0 Then
                Return CInt(ds.Tables(0).Rows(0)("allowFileSize"))
            Else
                Return 10
            End If
        End Function

        Public Shared Function getAttachmentFiles(ByVal sourceId As Long, ByVal sourceType As Integer, ByVal documentType As DocumentType) As DataTable
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@sourceId", SqlDbType.BigInt)
            paramCollection(0).Value = sourceId
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@sourceType", SqlDbType.Int)
            paramCollection(1).Value = sourceType
            paramCollection(1).Direction = ParameterDirection.Input

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "attachments"
            paramCollection(2).Direction = ParameterDirection.Input

            paramCollection(3) = New SqlParameter("@documentType", SqlDbType.Int)
            paramCollection(3).Value = documentType
            paramCollection(3).Direction = ParameterDirection.Input

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection).Tables(0)
        End Function

        ''' <summary>
        ''' InvoiceId is a Long but is placed in a VarChar parameter, so ADO.NET sends its text
        ''' form, for example 1042 becomes "1042"; the fixed mode "EmailInvoice" picks the branch of
        ''' spEmailAttachments, the procedure getEmailAttachments also calls with a caller-chosen
        ''' mode.
        ''' </summary>
        Public Shared Function emailInvoices(ByVal InvoiceId As Long) As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@InvoiceId", SqlDbType.VarChar)
            paramCollection(0).Value = InvoiceId
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            paramCollection(1).Value = "EmailInvoice"
            paramCollection(1).Direction = ParameterDirection.Input

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spEmailAttachments", paramCollection).Tables(0)
        End Function

        ''' <summary>
        ''' BookingIds is one VarChar string whose list format is parsed by spBookingScreen under
        ''' mode "get_PDF_attachments"; the first table is returned directly, so a missing result
        ''' set throws.
        ''' </summary>
        Public Shared Function getBookingPDFAttachments(ByVal BookingIds As String) As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            paramCollection(0).Value = BookingIds
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            paramCollection(1).Value = "get_PDF_attachments"
            paramCollection(1).Direction = ParameterDirection.Input

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spBookingScreen", paramCollection).Tables(0)
        End Function

        ''' <summary>
        ''' Picks one of two backup columns from the first webSetting row: only location = 2 selects
        ''' BackupLocation2, and every other value, such as 1, 0 or 3, reads BackupLocation1.
        ''' </summary>
        Public Shared Function getWebBackupLocation(ByVal location As Integer) As String
            Dim sqlSelect As String = "select top 1 isnull(BackupLocation1,'') as AttachmentLocation from webSetting"
            If location = 2 Then
                sqlSelect = "select top 1 isnull(BackupLocation2,'') as AttachmentLocation from webSetting"
            End If

            ' The parameter argument is Nothing because the text query has none; the only
            ' variation is which of two fixed SQL literals is chosen, so no caller text reaches
            ' the statement.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.Text, sqlSelect, Nothing)
            If ds.Tables(0).Rows.Count > 0 Then
                ' isnull in the query already turns a NULL column into an empty string, and
                ' appending "" also turns a DBNull into "" in Visual Basic before CStr, so the
                ' result is never DBNull.
                Return CStr(ds.Tables(0).Rows(0)("AttachmentLocation") & "")
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Same pattern as getWebBackupLocation but reading AttachmentLocation from systemsetting;
        ''' an empty settings table yields "" rather than Nothing.
        ''' </summary>
        Public Shared Function getFileLocation() As String
            Dim sqlSelect As String = "select top 1 isnull(AttachmentLocation,'') as AttachmentLocation from systemsetting"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.Text, sqlSelect, Nothing)
            If ds.Tables(0).Rows.Count > 0 Then
                Return CStr(ds.Tables(0).Rows(0)("AttachmentLocation") & "")
            Else
                Return ""
            End If
        End Function

        Public Shared Sub archiveFile(ByVal id As Long, ByVal isarchive As Boolean, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id

            paramCollection(1) = New SqlParameter("@bitfield", SqlDbType.Bit)
            paramCollection(1).Value = isarchive

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "archive"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        ''' <summary>
        ''' Returns the fileCount column of the first row for the given source, so the procedure
        ''' must always return at least one row, even when the count is zero; an empty table throws
        ''' at Rows(0).
        ''' </summary>
        Public Shared Function countAttachment(ByVal sourceId As Long, ByVal sourceType As Integer) As Integer
            Dim paramCollection(2) As SqlParameter
            paramCollection(0) = New SqlParameter("@sourceId", SqlDbType.BigInt)
            paramCollection(0).Value = sourceId

            paramCollection(1) = New SqlParameter("@sourceType", SqlDbType.Int)
            paramCollection(1).Value = sourceType

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "count"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            Return CInt(ds.Tables(0).Rows(0)("fileCount"))
        End Function

        Public Shared Sub updateAddToInvoice(ByVal id As Long, ByVal AddToInvoice As Boolean, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id

            paramCollection(1) = New SqlParameter("@bitfield", SqlDbType.Bit)
            paramCollection(1).Value = AddToInvoice

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "AddToInvoice"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        Public Shared Sub updateSignable(ByVal id As Long, ByVal isSignable As Boolean, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id

            paramCollection(1) = New SqlParameter("@bitfield", SqlDbType.Bit)
            paramCollection(1).Value = isSignable

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "isSignable"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        Public Shared Sub changeSignOffTemplate(ByVal Id As Long, ByVal TemplateId As Long, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = Id

            paramCollection(1) = New SqlParameter("@sourceId", SqlDbType.BigInt)
            paramCollection(1).Value = TemplateId

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "change_signoff_template"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        Public Shared Sub changeDocuementType(ByVal Id As Long, ByVal documentType As Integer, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = Id

            paramCollection(1) = New SqlParameter("@sourceId", SqlDbType.Int)
            paramCollection(1).Value = documentType

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "change_document_type"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        Public Shared Sub updateViewable(ByVal id As Long, ByVal isViewable As Boolean, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id

            paramCollection(1) = New SqlParameter("@bitfield", SqlDbType.Bit)
            paramCollection(1).Value = isViewable

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(2).Value = "isViewable"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        ''' <summary>
        ''' Unlike the other settings reads, the query has no isnull and no TOP 1, so the code takes
        ''' the first row returned and checks for DBNull itself; a missing row or NULL yields
        ''' String.Empty, otherwise the value is trimmed of surrounding spaces.
        ''' </summary>
        Public Shared Function getClientID() As String
            Dim sqlSelect As String = "SELECT ClientId FROM SystemSetting"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.Text, sqlSelect, Nothing)
            If ds.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("ClientId")) Then
                Return ds.Tables(0).Rows(0)("ClientId").ToString().Trim()
            End If
            Return String.Empty
        End Function

        Public Shared Sub UpdateFileSize(ByVal id As Long, ByVal SizeInKB As Decimal, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@SizeInKB", SqlDbType.Decimal)
            paramCollection(1).Direction = ParameterDirection.Input
            paramCollection(1).Value = SizeInKB

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar, 500)
            paramCollection(2).Direction = ParameterDirection.Input
            paramCollection(2).Value = "update_filesize"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Direction = ParameterDirection.Input
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        Public Shared Sub updateDescription(ByVal id As Long, ByVal description As String, ByVal userId As Integer)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = id
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@Description", SqlDbType.VarChar, 500)
            paramCollection(1).Direction = ParameterDirection.Input
            paramCollection(1).Value = description

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.VarChar, 500)
            paramCollection(2).Direction = ParameterDirection.Input
            paramCollection(2).Value = "update_desc"

            paramCollection(3) = New SqlParameter("@userId", SqlDbType.Int)
            paramCollection(3).Direction = ParameterDirection.Input
            paramCollection(3).Value = userId

            SqlHelper.ExecuteNonQuery(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
        End Sub

        ''' <summary>
        ''' Declared without an As clause, so the return type is Object; at run time it holds the
        ''' first table from QuoteFunctions in mode "documents" for the given quote id.
        ''' </summary>
        Public Shared Function getQuoteDocuments(ByVal QuoteId As Long)
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            paramCollection(0).Value = QuoteId
            paramCollection(0).Direction = ParameterDirection.Input

            paramCollection(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            paramCollection(1).Value = "documents"
            paramCollection(1).Direction = ParameterDirection.Input

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", paramCollection).Tables(0)
        End Function

        ''' <summary>
        ''' The caller chooses the spEmailAttachments branch through mode; the return type is
        ''' Object, holding the first table or Nothing when no result set comes back.
        ''' </summary>
        Public Shared Function getEmailAttachments(ByVal bookingID As Long, ByVal mode As String)
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@bookingID", SqlDbType.BigInt)
            paramCollection(0).Value = bookingID

            paramCollection(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(1).Value = mode

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spEmailAttachments", paramCollection)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Here the SourceType enum is sent as its integer value in an Int parameter, whereas
        ''' getDocFolder sends the enum's name as text, so the two procedure modes expect different
        ''' forms of the same value.
        ''' </summary>
        Public Shared Function getFilesToCopy(ByVal sourceId As Integer, ByVal Source As SourceType) As DataTable
            Dim paramCollection(2) As SqlParameter
            paramCollection(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            paramCollection(0).Direction = ParameterDirection.Input
            paramCollection(0).Value = "files_to_copy"

            paramCollection(1) = New SqlParameter("@SourceType", SqlDbType.Int)
            paramCollection(1).Direction = ParameterDirection.Input
            paramCollection(1).Value = Source

            paramCollection(2) = New SqlParameter("@sourceId", SqlDbType.Int)
            paramCollection(2).Direction = ParameterDirection.Input
            paramCollection(2).Value = sourceId

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            If ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Source.ToString() sends the enum member's name, for example a member named Booking is
        ''' sent as "Booking", so renaming an enum member changes what the "Folder" mode receives.
        ''' </summary>
        Public Shared Function getDocFolder(ByVal Source As SourceType, ByVal clientId As String, ByVal sourceId As Integer, ByVal UseMainFolderOnly As Boolean) As List(Of String)
            Dim paramCollection(3) As SqlParameter
            paramCollection(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            paramCollection(0).Direction = ParameterDirection.Input
            paramCollection(0).Value = "Folder"

            paramCollection(1) = New SqlParameter("@ClientId", SqlDbType.VarChar)
            paramCollection(1).Direction = ParameterDirection.Input
            paramCollection(1).Value = clientId

            paramCollection(2) = New SqlParameter("@SourceType", SqlDbType.VarChar)
            paramCollection(2).Direction = ParameterDirection.Input
            paramCollection(2).Value = Source.ToString()

            paramCollection(3) = New SqlParameter("@sourceId", SqlDbType.Int)
            paramCollection(3).Direction = ParameterDirection.Input
            paramCollection(3).Value = sourceId

            Dim ds As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileAttachment", paramCollection)
            Dim listFolder As New List(Of String)
            ' Only the first row is read, and it must exist, since an empty result throws here;
            ' column "folder" must always be present, while folder1 to folder6 are optional.
            Dim dr = ds.Tables(0).Rows(0)
            ' The main folder is added first and only when non-empty, so the list can be empty if
            ' the procedure returns a blank main folder.
            If dr("folder").ToString().Length > 0 Then
                listFolder.Add(dr("folder").ToString())
            End If

            ' With UseMainFolderOnly the list holds at most the main folder; otherwise extra
            ' folders are appended in the fixed order folder1 to folder6, skipping any column that
            ' is absent or blank, so a row with folder, folder2 and folder5 filled gives three
            ' entries in that order.
            If Not UseMainFolderOnly Then
                If ds.Tables(0).Columns.Contains("folder1") AndAlso dr("folder1").ToString().Length > 0 Then
                    listFolder.Add(dr("folder1").ToString())
                End If
                If ds.Tables(0).Columns.Contains("folder2") AndAlso dr("folder2").ToString().Length > 0 Then
                    listFolder.Add(dr("folder2").ToString())
                End If
                If ds.Tables(0).Columns.Contains("folder3") AndAlso dr("folder3").ToString().Length > 0 Then
                    listFolder.Add(dr("folder3").ToString())
                End If
                If ds.Tables(0).Columns.Contains("folder4") AndAlso dr("folder4").ToString().Length > 0 Then
                    listFolder.Add(dr("folder4").ToString())
                End If
                If ds.Tables(0).Columns.Contains("folder5") AndAlso dr("folder5").ToString().Length > 0 Then
                    listFolder.Add(dr("folder5").ToString())
                End If
                If ds.Tables(0).Columns.Contains("folder6") AndAlso dr("folder6").ToString().Length > 0 Then
                    listFolder.Add(dr("folder6").ToString())
                End If
            End If

            Return listFolder
        End Function

        ''' <summary>
        ''' Returns Nothing, not an empty list, when the procedure gives no rows, so callers must
        ''' test for Nothing before iterating.
        ''' </summary>
        Public Shared Function SelectAllAttachmentsByTypeAndBulkJobID(ByVal sourceType As SourceType, ByVal BulkJobID As Integer) As List(Of FileAttachment)
            Dim attachmentList As List(Of FileAttachment) = Nothing

            Try

                Dim paramCollection(1) As SqlParameter
                paramCollection(0) = New SqlParameter("@SourceType", SqlDbType.Int, 4)
                paramCollection(0).Value = sourceType

                paramCollection(1) = New SqlParameter("@BulkJobID", SqlDbType.Int, 4)
                paramCollection(1).Value = BulkJobID
                ' Each row is turned into a FileAttachment through its DataRow constructor while
                ' the DataSet is alive; the Using block then disposes the DataSet, so the returned
                ' list holds only the constructed objects.
                Using dataSet As DataSet = SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "BulkJob_RentalView_Attachments", paramCollection)
                    If dataSet IsNot Nothing Then
                        If dataSet.Tables(0) IsNot Nothing Then
                            If dataSet.Tables(0).Rows.Count > 0 Then
                                attachmentList = New List(Of FileAttachment)
                                For Each dataRow As DataRow In dataSet.Tables(0).Rows
                                    attachmentList.Add(New FileAttachment(dataRow))
                                Next
                            End If
                        End If
                    End If
                End Using
                Return attachmentList
            Catch ex As Exception
                ' Any exception from the query or from building a FileAttachment is raised again
                ' to the caller, so the method never returns a partial list.
                Throw ex
            End Try
        End Function

        Public Shared Function SelectAllAttachmentsByTypeAndID(ByVal sourceType As SourceType, ByVal sourceId As Integer, ByVal mode As Integer) As DataTable
            Dim paramCollection(2) As SqlParameter
            paramCollection(0) = New SqlParameter("@SourceType", SqlDbType.Int, 0)
            paramCollection(0).Value = sourceType

            paramCollection(1) = New SqlParameter("@SourceID", SqlDbType.Int, 0)
            paramCollection(1).Value = sourceId

            paramCollection(2) = New SqlParameter("@mode", SqlDbType.Int, 0)
            paramCollection(2).Value = mode

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "FileAttachment_SelectAll_BySourceTypeAndSourceID", paramCollection).Tables(0)
        End Function

        ''' <summary>
        ''' Builds the eleven search filters for spFileExplorer; the id-list filters are single
        ''' VarChar strings whose format the procedure parses, and refNo alone is sent as NVarChar.
        ''' </summary>
        Public Shared Function FileExpoler_Search(ByVal sourceType As Integer, ByVal status As Integer, ByVal fromDate As DateTime?, ByVal toDate As DateTime?, ByVal refNo As String, ByVal PortfolioType As Integer, ByVal SupplierIds As String, ByVal SupplierContactIds As String, ByVal CustomerIds As String, ByVal SupplierMachineIds As String) As DataTable
            Dim paramCollection(10) As SqlParameter
            paramCollection(0) = New SqlParameter("@sourceType", SqlDbType.Int, 0)
            paramCollection(0).Value = sourceType

            paramCollection(1) = New SqlParameter("@status", SqlDbType.Int, 0)
            paramCollection(1).Value = status

            ' A date without a value is sent as DBNull so the procedure receives SQL NULL, letting
            ' either end of the date range be open.
            paramCollection(2) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            If fromDate.HasValue Then
                paramCollection(2).Value = fromDate.Value
            Else
                paramCollection(2).Value = DBNull.Value
            End If

            paramCollection(3) = New SqlParameter("@toDate", SqlDbType.DateTime)
            If toDate.HasValue Then
                paramCollection(3).Value = toDate.Value
            Else
                paramCollection(3).Value = DBNull.Value
            End If

            paramCollection(4) = New SqlParameter("@refNo", SqlDbType.NVarChar)
            paramCollection(4).Value = refNo

            paramCollection(5) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(5).Value = "search"

            paramCollection(6) = New SqlParameter("@PortfolioType", SqlDbType.Int)
            paramCollection(6).Value = PortfolioType

            paramCollection(7) = New SqlParameter("@SupplierIds", SqlDbType.VarChar)
            paramCollection(7).Value = SupplierIds

            paramCollection(8) = New SqlParameter("@SupplierContactIds", SqlDbType.VarChar)
            paramCollection(8).Value = SupplierContactIds

            paramCollection(9) = New SqlParameter("@CustomerIds", SqlDbType.VarChar)
            paramCollection(9).Value = CustomerIds

            paramCollection(10) = New SqlParameter("@SupplierMachineIds", SqlDbType.VarChar)
            paramCollection(10).Value = SupplierMachineIds

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileExplorer", paramCollection).Tables(0)
        End Function

        Public Shared Function FileExpoler_List(ByVal mode As String, Optional ByVal Ids As String = "") As DataTable
            Dim paramCollection(1) As SqlParameter
            paramCollection(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            paramCollection(0).Value = mode

            paramCollection(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            paramCollection(1).Value = Ids

            Return SqlHelper.ExecuteDataset(FileAttachment.g_ConnectionString, CommandType.StoredProcedure, "spFileExplorer", paramCollection).Tables(0)
        End Function

    End Class
End Namespace
