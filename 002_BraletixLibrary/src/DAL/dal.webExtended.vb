' Rebuilds a stored PDF attachment by appending freshly generated sections, and records submitted
' worker data through stored procedures. SubmitSWMSWorkActivity saves a work-activity record, then
' calls webSignedDocument_AppendPDF, which builds two section PDFs: the SWMS work activity and the
' signed document. Each section comes from a process template or from a report export, and is
' tagged with a bookmark. AppendPDF then downloads the attachment, uses RemoveBookmark to drop
' pages tagged by earlier runs, appends the new sections, uploads the result and deletes the
' temporary files. GlobalApp.Settings, GlobalApp.ActiveConnection and the static configuration
' fields on FileAttachment are shared state that must be filled before any attachment call. The
' remaining methods save leave requests and job confirmations, and query JSA asset data.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.ApplicationBlocks.Data
Imports System.Collections.Generic
Imports System.Globalization
Imports _dorvirio.Attachment
Imports ExcelDataReader
Imports LumenWorks.Framework.IO.Csv
Imports Braletix.Library.Errors
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.Pdf
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports _dorvirio.Attachment.DAL
Imports System.Security.Cryptography
Imports DevExpress.XtraReports.Parameters
Imports Braletix.Library.DAL.CMS


Namespace DAL

    Partial Public Class webExtended

        ''' <summary>
        ''' Finds every bookmark with the given title and, for each one, deletes the page its
        ''' destination points at and then the bookmark itself; only that single target page is
        ''' removed per bookmark.
        ''' </summary>
        Private Shared Sub RemoveBookmark(processor As PdfDocumentProcessor, BOOKMARK As String)
            ' ToArray takes a snapshot of the matches, so the document's bookmark collection can
            ' be changed inside the loop without disturbing the enumeration.
            Dim bookmarks = processor.Document.Bookmarks _
                                 .Where(Function(b) b.Title = BOOKMARK) _
                                 .ToArray()

            If bookmarks IsNot Nothing AndAlso bookmarks.Count > 0 Then
                ' Walks the matches from the last one back to the first.
                For i = bookmarks.Count - 1 To 0 Step -1
                    Dim bkm = bookmarks(i)
                    'remove from page
                    Try
                        ' The CType throws when the destination is not a PdfXYZDestination; the
                        ' empty Catch swallows that, so the page stays but the bookmark is still
                        ' removed in the next block.
                        Dim pageIndex As Integer = CType(bkm.Destination, PdfXYZDestination).PageIndex
                        processor.Document.Pages.RemoveAt(pageIndex)
                    Catch ex As Exception

                    End Try
                    ' remove bookmark
                    Try
                        ' A failed removal is also swallowed, so one bad bookmark never stops the
                        ' rest of the loop.
                        processor.Document.Bookmarks.Remove(bkm)
                    Catch ex As Exception

                    End Try
                Next
            End If
        End Sub

        ''' <summary>
        ''' Zero or negative IDs return at once; every failure inside is logged and never reaches
        ''' the caller.
        ''' </summary>
        Public Shared Sub webSignedDocument_AppendPDF(ByVal FileAttachmentID As Integer)
            Try
                If Not FileAttachmentID > 0 Then Return

                ' Settings are loaded lazily once and kept in global shared state for later calls.
                If GlobalApp.Settings Is Nothing Then GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
                Dim g_ClientID As String = GlobalApp.Settings.ClientID

                ' A connection is created only when none exists; otherwise the active connection's
                ' client ID overrides the one taken from settings.
                If GlobalApp.ActiveConnection Is Nothing Then
                    GlobalApp.ActiveConnection = New BraletixConnection
                    GlobalApp.ActiveConnection.ConnectionString = ConnectionString
                    GlobalApp.ActiveConnection.isSelected = True
                    GlobalApp.ActiveConnection.ClientID = GlobalApp.Settings.ClientID
                Else
                    g_ClientID = GlobalApp.ActiveConnection.ClientID
                End If

                ' These static fields configure the attachment library and must be set before
                ' SelectFileAttachment, downloadFile and SaveToFileSystem run; the user ID is
                ' fixed at 1.
                _dorvirio.Attachment.DAL.FileAttachment.g_AttachmentLocation = GlobalApp.Settings.AttachmentLocation
                _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = ConnectionString
                _dorvirio.Attachment.DAL.FileAttachment.g_UserID = 1
                _dorvirio.Attachment.DAL.FileAttachment.g_ClientId = g_ClientID

                Dim att As _dorvirio.Attachment.DAL.FileAttachment = _dorvirio.Attachment.DAL.FileAttachment.SelectFileAttachment(FileAttachmentID)

                If att Is Nothing Then
                    LogError.Write(String.Format("process_webSignedDocument_AppendPDF ERROR :: {0} NOT FOUND", FileAttachmentID))
                    Return
                End If

                ' An empty path means there was no data or generation failed; that is only logged.
                ' A non-empty path that is missing on disk aborts the whole append.
                Dim objectPath As String = webSignedDocument_generateSWMSWorkActivity(FileAttachmentID)
                If objectPath.Length = 0 Then
                    LogError.Write("webSignedDocument_generateSWMSWorkActivity -->NO SWMSWorkActivity PDF appended")
                Else
                    If Not File.Exists(objectPath) Then
                        LogError.Write(String.Format("{0} NOT FOUND", objectPath))
                        Return
                    End If
                End If

                ' Same rule for the signed-document section, generated after the SWMS section.
                Dim signedDocumentPath As String = webSignedDocument_generateSignedPDF(FileAttachmentID)
                If signedDocumentPath.Length = 0 Then
                    LogError.Write("webSignedDocument_AppendPDF -->NO SignedDocument PDF appended")
                Else
                    If Not File.Exists(signedDocumentPath) Then
                        LogError.Write(String.Format("{0} NOT FOUND", signedDocumentPath))
                        Return
                    End If
                End If

                ' With neither section available, the stored attachment is left untouched.
                If objectPath.Length = 0 And signedDocumentPath.Length = 0 Then
                    LogError.Write("webSignedDocument_AppendPDF -->NO PDF appended. Exit")
                    Return
                End If

                ' downloadFile yields either a local file path or a message beginning with
                ' "Error", so all three checks below must pass before the file is used.
                Dim resultPath As String = _dorvirio.Attachment.Utils.downloadFile(att.SourceId, att.Name, att.SourceType, GlobalApp.Settings.FileLocationType, AddressOf LogError.Write)
                If resultPath.Length > 0 AndAlso Not resultPath.StartsWith("Error") AndAlso File.Exists(resultPath) Then

                    Dim ext As String = Path.GetExtension(resultPath).ToLower().Trim

                    ' Only PDFs can be merged; any other extension is logged and left as is.
                    Select Case ext
                        Case ".pdf"
                            Using processor As New PdfDocumentProcessor
                                ' Loaded with the detach flag so the document lives in memory and
                                ' SaveDocument can overwrite the same path afterwards.
                                processor.LoadDocument(resultPath, True)

                                ' Pages tagged by a previous run are removed first, so repeated
                                ' submissions replace the earlier sections instead of stacking
                                ' copies.
                                RemoveBookmark(processor, "SIGNED_BY")
                                RemoveBookmark(processor, "SWMSWorkActivity")

                                ' Append order is SWMS section first, then the signed document,
                                ' both after the original pages.
                                If objectPath.Length > 0 Then
                                    processor.AppendDocument(objectPath)
                                End If

                                If signedDocumentPath.Length > 0 Then
                                    processor.AppendDocument(signedDocumentPath)
                                End If
                                ' Overwrites the downloaded local copy, which is then uploaded
                                ' under the attachment's original name and source.
                                processor.SaveDocument(resultPath)
                            End Using

                            Try

                                _dorvirio.Attachment.Utils.SaveToFileSystem(resultPath, att.Name, att.SourceId, att.SourceType, GlobalApp.Settings.FileLocationType, AddressOf LogError.Write, "", False, "")

                                Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF OK: {0} is coppied to the server.", resultPath))

                                ' Xóa file tạm thời được tạo ra.
                                Try
                                    ' Each delete has its own Try, so one locked file does not
                                    ' skip the other deletions or count as a failed append.
                                    If Not String.IsNullOrWhiteSpace(objectPath) AndAlso File.Exists(objectPath) Then
                                        File.Delete(objectPath)
                                        Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP: Deleted temp file {0}", objectPath))
                                    End If
                                Catch ex_del_swms As Exception
                                    Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP ERROR deleting appended PDF: {0}", ex_del_swms.Message))
                                End Try

                                Try
                                    If Not String.IsNullOrWhiteSpace(signedDocumentPath) AndAlso File.Exists(signedDocumentPath) Then
                                        File.Delete(signedDocumentPath)
                                        Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP: Deleted temp file {0}", signedDocumentPath))
                                    End If
                                Catch ex_del_signed As Exception
                                    Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP ERROR deleting appended PDF: {0}", ex_del_signed.Message))
                                End Try

                                ' The downloaded copy is deleted only when its directory path
                                ' contains a separator followed by "TMP", case-insensitive; a
                                ' folder ending in \tmp or \tmp2 matches, while \files does not,
                                ' so files outside such folders are kept.
                                Try
                                    If Not String.IsNullOrWhiteSpace(resultPath) AndAlso File.Exists(resultPath) Then
                                        Dim tempDir As String = Path.GetDirectoryName(resultPath)
                                        If Not String.IsNullOrWhiteSpace(tempDir) Then
                                            Dim tmpFolderPattern As String = Path.DirectorySeparatorChar & "TMP"

                                            If tempDir.IndexOf(tmpFolderPattern, StringComparison.OrdinalIgnoreCase) >= 0 OrElse tempDir.EndsWith(tmpFolderPattern, StringComparison.OrdinalIgnoreCase) Then
                                                File.Delete(resultPath)
                                                Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP: Deleted temp file {0}", resultPath))
                                            End If
                                        End If
                                    End If
                                Catch ex_del_orig As Exception
                                    Library.Errors.LogError.Write(String.Format("webSignedDocument_AppendPDF CLEANUP ERROR deleting original PDF: {0}", ex_del_orig.Message))
                                End Try
                            Catch ex As Exception
                                LogError.Write("webSignedDocument_AppendPDF ERROR: " + ex.Message)
                            End Try

                        Case Else
                            LogError.Write(String.Format("webSignedDocument_AppendPDF ERROR: {0} is not supported", ext))

                    End Select
                Else
                    LogError.Write("webSignedDocument_AppendPDF ERROR :: " + resultPath)
                End If
            Catch ex As Exception
                ' Catches everything else, including failures from the generators' callers and the
                ' attachment library, and logs it with the stack trace.
                LogError.Write("webSignedDocument_AppendPDF ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
            End Try

        End Sub

        ''' <summary>
        ''' Returns the path of a signed-document PDF tagged with a SIGNED_BY bookmark, or an empty
        ''' string when there are no rows or anything fails.
        ''' </summary>
        Private Shared Function webSignedDocument_generateSignedPDF(ByVal FileAttachmentID As Integer) As String
            Try
                Dim dt As DataTable = webSignedDocument.getWebSignedDocument(FileAttachmentID)
                If dt.Rows.Count = 0 Then
                    Return ""
                End If
                Dim ObjectPath As String = ""
                ' The template branch runs when the row has a positive SignOffTemplateId or a
                ' template exists for ID 0; a DBNull in that column makes CInt throw, which ends
                ' in the Catch and an empty result.
                If (CInt(dt.Rows(0)("SignOffTemplateId")) > 0 OrElse ProcessTemplateUtils.isHasSignOffTemplate(0)) Then
                    ObjectPath = ProcessTemplateFunctions.procesSignOffTemplate(FileAttachmentID)
                    ' The template processor reports failure as a string with the "ERROR:" prefix
                    ' instead of throwing.
                    If ObjectPath.Length > 0 AndAlso ObjectPath.StartsWith("ERROR:") Then
                        LogError.Write(String.Format("webSignedDocument_generateSignedPDF ERROR :: {0}", ObjectPath))
                        Return String.Empty
                    End If

                    Using processor As New PdfDocumentProcessor
                        processor.LoadDocument(ObjectPath, True)

                        Dim bookmarks = processor.Document.Bookmarks _
                                            .Where(Function(b) b.Title = "SIGNED_BY") _
                                            .ToArray()

                        ' The bookmark is added only if missing; it targets the top-left of page
                        ' one at zoom 1, which is the page RemoveBookmark deletes on the next
                        ' append. A document with no pages throws on Pages(0) and yields an empty
                        ' result.
                        If bookmarks.Count = 0 Then

                            Dim firstPage As PdfPage = processor.Document.Pages(0)
                            ' Create a bookmark and specify its properties.
                            Dim myBookmark As New PdfBookmark()
                            myBookmark.Title = "SIGNED_BY"
                            myBookmark.Destination = New PdfXYZDestination(firstPage, 0, 0, 1)

                            ' Add the bookmark to the PDF document.
                            processor.Document.Bookmarks.Add(myBookmark)

                        End If


                        processor.SaveDocument(ObjectPath)
                    End Using

                Else
                    ' Report fallback uses a fixed temp name per attachment, e.g.
                    ' SignedDocument_42.pdf; any earlier export with that name is deleted first.
                    ObjectPath = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("SignedDocument_{0}.pdf", FileAttachmentID))
                    If File.Exists(ObjectPath) Then
                        File.Delete(ObjectPath)
                    End If
                    ' The report is bound to the same DataTable that decided the branch.
                    Using report As New rptwebSignedDocument(FileAttachmentID)
                        report.DataSource = dt
                        report.DataMember = dt.TableName
                        report.CreateDocument()
                        report.ExportToPdf(ObjectPath, Nothing)
                    End Using

                    Using processor As New PdfDocumentProcessor
                        processor.LoadDocument(ObjectPath, True)

                        ' Instead of adding a bookmark, the first bookmark from the report export
                        ' is renamed; if the export produced none, the file carries no SIGNED_BY
                        ' tag.
                        If processor.Document.Bookmarks.Count > 0 Then
                            processor.Document.Bookmarks(0).Title = "SIGNED_BY"
                        End If

                        processor.SaveDocument(ObjectPath)
                    End Using
                End If

                Return ObjectPath
            Catch ex As Exception
                LogError.Write(String.Format("webSignedDocument_generateSignedPDF ERROR :: {0}", ex.Message), ex)
            End Try
            ' Reached only after an exception has been logged.
            Return String.Empty
        End Function

        ''' <summary>
        ''' Mirrors the signed-document generator with the SWMSWorkActivity bookmark, the TemplateId
        ''' column and a template lookup by the attachment ID instead of 0.
        ''' </summary>
        Private Shared Function webSignedDocument_generateSWMSWorkActivity(ByVal FileAttachmentID As Integer) As String
            Try

                Dim dt As DataTable = SWMSWorkActivity.getSWMSWorkActivity(FileAttachmentID)
                If dt.Rows.Count = 0 Then
                    Return ""
                End If
                Dim ObjectPath As String = ""
                ' A DBNull TemplateId throws in CInt and ends in the Catch with an empty result.
                If (CInt(dt.Rows(0)("TemplateId")) > 0 OrElse ProcessTemplateUtils.isHasSWMSWorkActivityTemplate(FileAttachmentID)) Then
                    ObjectPath = ProcessTemplateFunctions.procesSWMSWorkActivityTemplate(FileAttachmentID)
                    If ObjectPath.Length > 0 AndAlso ObjectPath.StartsWith("ERROR:") Then
                        LogError.Write(String.Format("webSignedDocument_generateSWMSWorkActivity ERROR :: {0}", ObjectPath))
                        Return String.Empty
                    End If

                    Using processor As New PdfDocumentProcessor
                        processor.LoadDocument(ObjectPath, True)

                        Dim bookmarks = processor.Document.Bookmarks _
                                            .Where(Function(b) b.Title = "SWMSWorkActivity") _
                                            .ToArray()

                        If bookmarks.Count = 0 Then

                            ' Page one is tagged so a later append can strip this section again.
                            Dim firstPage As PdfPage = processor.Document.Pages(0)
                            ' Create a bookmark and specify its properties.
                            Dim myBookmark As New PdfBookmark()
                            myBookmark.Title = "SWMSWorkActivity"
                            myBookmark.Destination = New PdfXYZDestination(firstPage, 0, 0, 1)

                            ' Add the bookmark to the PDF document.
                            processor.Document.Bookmarks.Add(myBookmark)

                        End If


                        processor.SaveDocument(ObjectPath)
                    End Using

                Else
                    ' Fixed per-attachment temp name, e.g. SWMSWorkActivity_42.pdf, cleared before
                    ' exporting.
                    ObjectPath = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("SWMSWorkActivity_{0}.pdf", FileAttachmentID))
                    If File.Exists(ObjectPath) Then
                        File.Delete(ObjectPath)
                    End If
                    Using report As New rptWebSWMSWorkActivity(FileAttachmentID)
                        report.DataSource = dt
                        report.DataMember = dt.TableName
                        report.CreateDocument()
                        report.ExportToPdf(ObjectPath, Nothing)
                    End Using

                    Using processor As New PdfDocumentProcessor
                        processor.LoadDocument(ObjectPath, True)

                        ' Without any bookmark from the export, no SWMSWorkActivity tag exists on
                        ' this file.
                        If processor.Document.Bookmarks.Count > 0 Then
                            processor.Document.Bookmarks(0).Title = "SWMSWorkActivity"
                        End If

                        processor.SaveDocument(ObjectPath)
                    End Using
                End If

                Return ObjectPath
            Catch ex As Exception
                LogError.Write(String.Format("webSignedDocument_generateSWMSWorkActivity ERROR :: {0}", ex.Message), ex)
            End Try
            Return String.Empty
        End Function

        ''' <summary>
        ''' Returns True once the record is saved, even if the PDF append that follows fails,
        ''' because AppendPDF logs its own errors. Returns False when the JSON yields nothing or an
        ''' exception occurs.
        ''' </summary>
        Public Shared Function SubmitSWMSWorkActivity(ByVal SWMSWorkActivityJSON As String) As Boolean
            Try
                If GlobalApp.Settings Is Nothing Then GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
                Dim objSWMSWorkActivity = JsonConvert.DeserializeObject(Of SWMSWorkActivity)(SWMSWorkActivityJSON)
                If objSWMSWorkActivity IsNot Nothing Then

                    Dim submissionDate As DateTime
                    ' TryParse uses the current culture; an unparsable or empty date falls back to
                    ' the server's local time.
                    If DateTime.TryParse(objSWMSWorkActivity.submissionDate, submissionDate) = False Then
                        submissionDate = DateTime.Now
                    End If

                    ' VB array bounds are inclusive, so (7) holds the eight parameters 0 to 7.
                    Dim parameters(7) As SqlParameter
                    parameters(0) = New SqlParameter("@FileAttachmentID", SqlDbType.Int)
                    parameters(0).Value = objSWMSWorkActivity.FileAttachmentID

                    parameters(1) = New SqlParameter("@WorkActivity", SqlDbType.VarChar)
                    parameters(1).Value = objSWMSWorkActivity.WorkActivity

                    parameters(2) = New SqlParameter("@PotentialHazardAndRisks", SqlDbType.VarChar)
                    parameters(2).Value = objSWMSWorkActivity.PotentialHazardAndRisks

                    parameters(3) = New SqlParameter("@RiskClass", SqlDbType.VarChar)
                    parameters(3).Value = objSWMSWorkActivity.RiskClass

                    parameters(4) = New SqlParameter("@HazardAndRiskControlMeasures", SqlDbType.VarChar)
                    parameters(4).Value = objSWMSWorkActivity.HazardAndRiskControlMeasures

                    parameters(5) = New SqlParameter("@ResidualRisk", SqlDbType.VarChar)
                    parameters(5).Value = objSWMSWorkActivity.ResidualRisk

                    parameters(6) = New SqlParameter("@PersonResponsible", SqlDbType.VarChar)
                    parameters(6).Value = objSWMSWorkActivity.PersonResponsible

                    parameters(7) = New SqlParameter("@SubmissionDate", SqlDbType.DateTime)
                    parameters(7).Value = submissionDate

                    ' The record must be saved before the append, since the SWMS generator reads
                    ' it back by attachment ID.
                    SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "save_webSWMSWorkActivity", parameters)


                    ' attach
                    webSignedDocument_AppendPDF(objSWMSWorkActivity.FileAttachmentID)

                    Return True
                End If

            Catch ex As Exception
                LogError.Write("SubmitSWMSWorkActivity ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
                Return False
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Returns the new row's Id, -1 on any exception, or 0 when the JSON deserializes to
        ''' Nothing.
        ''' </summary>
        Public Shared Function SubmitLeaveRequest(ByVal JSONString As String) As Int32
            Try
                If GlobalApp.Settings Is Nothing Then
                    GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
                End If
                Dim leaveRequest = JsonConvert.DeserializeObject(Of LeaveRequest)(JSONString)
                If leaveRequest IsNot Nothing Then
                    ' IIf evaluates both branches, so Substring(0, 10) runs even when startTime is
                    ' empty and startDate must have at least ten characters. With startTime
                    ' "08:30" the result is the yyyy-MM-dd part of startDate followed by "
                    ' 08:30:00.000"; with no time, startDate must already match the format below.
                    Dim startTime As String = IIf(String.IsNullOrEmpty(leaveRequest.startTime), leaveRequest.startDate, leaveRequest.startDate.Substring(0, 10) & " " & leaveRequest.startTime & ":00.000")
                    Dim endTime As String = IIf(String.IsNullOrEmpty(leaveRequest.endTime), leaveRequest.endDate, leaveRequest.endDate.Substring(0, 10) & " " & leaveRequest.endTime & ":00.000")
                    Dim format = "yyyy-MM-dd HH:mm:ss.fff"
                    ' ParseExact with the invariant culture throws on any other shape, which ends
                    ' as -1.
                    Dim newStartDate As DateTime = DateTime.ParseExact(startTime, format, CultureInfo.InvariantCulture)
                    Dim newEndDate As DateTime = DateTime.ParseExact(endTime, format, CultureInfo.InvariantCulture)

                    ' Bounds 0 to 8 give nine parameters.
                    Dim parameters(8) As SqlParameter
                    parameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                    parameters(0).Direction = ParameterDirection.Input
                    parameters(0).Value = leaveRequest.supplierContactID

                    parameters(1) = New SqlParameter("@startDate", SqlDbType.DateTime)
                    parameters(1).Direction = ParameterDirection.Input
                    parameters(1).Value = newStartDate

                    parameters(2) = New SqlParameter("@endDate", SqlDbType.DateTime)
                    parameters(2).Direction = ParameterDirection.Input
                    parameters(2).Value = newEndDate

                    parameters(3) = New SqlParameter("@reasonId", SqlDbType.Int)
                    parameters(3).Direction = ParameterDirection.Input
                    parameters(3).Value = leaveRequest.reason

                    parameters(4) = New SqlParameter("@Notes", SqlDbType.NVarChar)
                    parameters(4).Direction = ParameterDirection.Input
                    ' A null note is sent as an empty string rather than NULL.
                    parameters(4).Value = If(leaveRequest.notes, "")

                    parameters(5) = New SqlParameter("@image1", SqlDbType.NVarChar)
                    parameters(5).Direction = ParameterDirection.Input
                    ' Null or empty images are sent as SQL NULL; the same rule applies to image2
                    ' to image4.
                    If leaveRequest.image1 IsNot Nothing AndAlso leaveRequest.image1.Length > 0 Then
                        parameters(5).Value = leaveRequest.image1
                    Else
                        parameters(5).Value = DBNull.Value
                    End If

                    parameters(6) = New SqlParameter("@image2", SqlDbType.NVarChar)
                    parameters(6).Direction = ParameterDirection.Input
                    If leaveRequest.image2 IsNot Nothing AndAlso leaveRequest.image2.Length > 0 Then
                        parameters(6).Value = leaveRequest.image2
                    Else
                        parameters(6).Value = DBNull.Value
                    End If

                    parameters(7) = New SqlParameter("@image3", SqlDbType.NVarChar)
                    parameters(7).Direction = ParameterDirection.Input
                    If leaveRequest.image3 IsNot Nothing AndAlso leaveRequest.image3.Length > 0 Then
                        parameters(7).Value = leaveRequest.image3
                    Else
                        parameters(7).Value = DBNull.Value
                    End If

                    parameters(8) = New SqlParameter("@image4", SqlDbType.NVarChar)
                    parameters(8).Direction = ParameterDirection.Input
                    If leaveRequest.image4 IsNot Nothing AndAlso leaveRequest.image4.Length > 0 Then
                        parameters(8).Value = leaveRequest.image4
                    Else
                        parameters(8).Value = DBNull.Value
                    End If

                    ' Takes Id from the first row of the first result table and converts it to
                    ' Int32; an empty result throws and returns -1.
                    Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_LeaveRequest", parameters).Tables(0).Rows(0)("Id")
                End If
            Catch ex As Exception
                LogError.Write("SubmitPreStart ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
                Return -1
            End Try
            Return 0
        End Function

        Public Shared Function confirmJobEachWorker(ByVal JSONString As String) As Boolean
            Try
                Dim objConfirmJob = JsonConvert.DeserializeObject(Of ConfirmJob)(JSONString)
                If objConfirmJob IsNot Nothing Then

                    Dim parameters(2) As SqlParameter
                    parameters(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                    parameters(0).Direction = ParameterDirection.Input
                    parameters(0).Value = objConfirmJob.supplierContactID

                    parameters(1) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                    parameters(1).Direction = ParameterDirection.Input
                    parameters(1).Value = objConfirmJob.jobID

                    parameters(2) = New SqlParameter("@Status", SqlDbType.SmallInt)
                    parameters(2).Direction = ParameterDirection.Input
                    parameters(2).Value = objConfirmJob.status

                    SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "save_confirmJobEachWorker", parameters)

                    Return True
                End If
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return False
        End Function

        Public Shared Function JSAScreen_GetAssetBySupplier(ByVal supplierId As Integer) As DataTable
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "Assets"
            parameters(1) = New SqlParameter("@supplierId", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = supplierId

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spJSA", parameters)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The "assetids" mode narrows the supplier's assets by MachineID.
        ''' </summary>
        Public Shared Function JSAScreen_GetAssetIDS(ByVal supplierId As Integer, ByVal MachineID As Integer) As DataTable
            Dim parameters(2) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "assetids"
            parameters(1) = New SqlParameter("@supplierId", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = supplierId
            parameters(2) = New SqlParameter("@MachineID", SqlDbType.Int)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = MachineID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spJSA", parameters)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The "search" mode filters by supplier, machine configuration, machine and the date
        ''' range, passing the dates to the procedure unchanged.
        ''' </summary>
        Public Shared Function JSAScreen_Search(ByVal SupplierID As Integer, ByVal SupplierMachineConfigID As Integer, ByVal MachineID As Integer, ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataTable
            Dim parameters(5) As SqlParameter
            parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "search"
            parameters(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = SupplierID
            parameters(2) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = SupplierMachineConfigID
            parameters(3) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = fromDate
            parameters(4) = New SqlParameter("@toDate", SqlDbType.DateTime)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = toDate
            parameters(5) = New SqlParameter("@MachineID", SqlDbType.Int)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = MachineID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spJSA", parameters)
            Return ds.Tables(0)
        End Function
    End Class

End Namespace
