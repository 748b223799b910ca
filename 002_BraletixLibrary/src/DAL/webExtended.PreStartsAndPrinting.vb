' Data access for settings, pre-start questions and answers, web dockets and operator ratings,
' each wrapping one stored procedure through SqlHelper and the shared Utils.ConnectionString, plus
' report printing and filing. The print methods fetch a multi-table DataSet, turn an optional
' signature in the first row into an image, name the five tables and pass both to a DevExpress
' report, which is then either exported to PDF or shown in a preview. CreatePreStartPDF builds a
' pre-start PDF from a template when the booking has one and from printPreStart otherwise, then
' stores it as a booking attachment and copies it to backup locations chosen by client ID.
' ServiceCreatePreStartPDF only produces the file, after replacing the shared connection string
' that every other method here reads. The dataset readers return Nothing on any exception.
Imports System.Data.SqlClient
Imports System.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Partial Public Class webExtended

    ''' <summary>
    ''' Runs webSetting_SelectAll with no parameters; on any exception the error is logged and
    ''' Nothing is returned, so callers must check for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function GetSettings() As DataSet
        Try
            GetSettings = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "webSetting_SelectAll")


        Catch ex As Exception
            Errors.LogError.Write(ex)
            GetSettings = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as GetSettings for the full question list: a failure is logged and yields
    ''' Nothing rather than an exception.
    ''' </summary>
    Public Shared Function GetPreStartQuestions() As DataSet
        Try
            GetPreStartQuestions = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartQuestions_SelectAll")


        Catch ex As Exception
            Errors.LogError.Write(ex)
            GetPreStartQuestions = Nothing
        End Try
    End Function

    Public Shared Function GetPreStartQuestionsByJobID(ByVal JobID As Integer) As DataSet

        Try

            ' Single-element parameter array (upper bound 0); the size of 0 has no effect for the
            ' fixed-width Int type.
            Dim _Param(0) As SqlParameter
            _Param(0) = New SqlParameter("@JobID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = JobID


            GetPreStartQuestionsByJobID = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartQuestions_SelectAll_ByJobID", _Param)


        Catch ex As Exception
            Errors.LogError.Write(ex)
            GetPreStartQuestionsByJobID = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Mirrors GetPreStartQuestionsByJobID, filtering by machine instead of job.
    ''' </summary>
    Public Shared Function GetPreStartQuestionsByMachineID(ByVal MachineID As Integer) As DataSet

        Try

            Dim _Param(0) As SqlParameter
            _Param(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = MachineID


            GetPreStartQuestionsByMachineID = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartQuestions_SelectAll_ByMachineID", _Param)


        Catch ex As Exception
            Errors.LogError.Write(ex)
            GetPreStartQuestionsByMachineID = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Failures here return Nothing without writing to the error log, unlike the question readers
    ''' above.
    ''' </summary>
    Public Shared Function GetWebDocketByID(ByVal DocketID As Integer) As DataSet
        Try
            Dim _Param(0) As SqlParameter
            _Param(0) = New SqlParameter("@DocketID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = DocketID

            GetWebDocketByID = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_WebDocekt_GetByDocketID", _Param)
        Catch ex As Exception
            GetWebDocketByID = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Stores a rating and free-text feedback for a booking; True is returned only when the
    ''' procedure runs without an exception, and any failure is logged with a fixed prefix and
    ''' returned as False.
    ''' </summary>
    Public Shared Function RateOperator(ByVal BookingID As Integer, ByVal Rating As Integer, ByVal Feedback As String) As Boolean
        Try
            Dim _Param(2) As SqlParameter
            _Param(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = BookingID

            _Param(1) = New SqlParameter("@Rating", SqlDbType.Int, 0)
            _Param(1).Direction = ParameterDirection.Input
            _Param(1).Value = Rating

            ' Feedback is declared as NVarChar with a size of 1024 characters.
            _Param(2) = New SqlParameter("@Feedback", SqlDbType.NVarChar, 1024)
            _Param(2).Direction = ParameterDirection.Input
            _Param(2).Value = Feedback


            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RateOperator", _Param)

            Return True
        Catch ex As Exception
            Errors.LogError.Write("RATE OPERATOR :: ERROR :: " + ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the docket for a booking, or Nothing on any exception, with nothing logged.
    ''' </summary>
    Public Shared Function GetWebDocketByBookingID(ByVal BookingID As Integer) As DataSet
        Try
            Dim _Param(0) As SqlParameter
            _Param(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = BookingID

            GetWebDocketByBookingID = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_WebDocket_GetByBookingID", _Param)
        Catch ex As Exception
            GetWebDocketByBookingID = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Answers are looked up by job ID; errors are swallowed and yield Nothing.
    ''' </summary>
    Public Shared Function GetPreStartAnswers(ByVal JobID As Integer) As DataSet
        Try
            Dim _Param(0) As SqlParameter
            _Param(0) = New SqlParameter("@JobID", SqlDbType.Int, 0)
            _Param(0).Direction = ParameterDirection.Input
            _Param(0).Value = JobID

            GetPreStartAnswers = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartAnswers_SelectByJobID", _Param)
        Catch ex As Exception
            GetPreStartAnswers = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the web docket summary report for a booking. PDF export happens only when exportPdf
    ''' is True and a non-empty file name is given, in which case that name is returned; otherwise
    ''' the report opens in a preview and the result is "". Exceptions are rethrown to the caller
    ''' rather than logged.
    ''' </summary>
    Public Shared Function PrintWebDocket(ByVal BookingId As Long, Optional exportPdf As Boolean = False, Optional exprotFileName As String = "") As String
        Try
            Dim _ds As DataSet = Nothing
            Dim _Parm(1) As SqlParameter
            _Parm(0) = New SqlParameter("@BookingId", SqlDbType.BigInt)
            _Parm(0).Direction = ParameterDirection.Input
            _Parm(0).Value = BookingId

            ' Mode is sent as the literal "print" alongside the booking key.
            _Parm(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            _Parm(1).Direction = ParameterDirection.Input
            _Parm(1).Value = "print"


            _ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", _Parm)

            Dim _img As Image = Nothing

            ' The signature comes only from the first row of the first table; an empty first table
            ' leaves the image as Nothing.
            If _ds.Tables(0).Rows.Count > 0 Then

                Dim _dr As DataRow = _ds.Tables(0).Rows(0)
                Dim _SignatureStr = ""

                ' A DBNull or whitespace-only Signature is treated as no signature.
                If Not (DBNull.Value.Equals(_dr("Signature"))) AndAlso _dr("Signature").ToString.Trim <> "" Then
                    _SignatureStr = _dr("Signature").ToString
                End If

                If _SignatureStr <> "" Then
                    ' A signature that fails to convert is ignored, so the report still renders
                    ' without an image instead of the whole print failing.
                    Try
                        _img = Utils.convertBased642Image(_SignatureStr)
                    Catch ex As Exception
                    End Try
                End If
            End If


            ' Names the five result sets before they reach the report; the procedure must return
            ' at least five tables, since a missing one throws here and aborts the print.
            _ds.Tables(0).TableName = "webDocket"
            _ds.Tables(1).TableName = "webDocketAttachment"
            _ds.Tables(2).TableName = "webPreStartQuestions"
            _ds.Tables(3).TableName = "webDocketDumpSite"
            _ds.Tables(4).TableName = "webDocketTolls"

            Dim rptWebDocketSummary As rptWebDocketSummary = New rptWebDocketSummary(_img, _ds)
            ' CreateDocument builds the pages before either export or preview uses them.
            rptWebDocketSummary.CreateDocument()

            ' Example: exportPdf True with an empty file name still falls through to the preview
            ' and returns "".
            If exportPdf AndAlso exprotFileName.Length > 0 Then
                rptWebDocketSummary.ExportToPdf(exprotFileName)
                Return exprotFileName
            Else
                rptWebDocketSummary.ShowPreview()
                Return ""
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same flow as PrintWebDocket against the rptPreStart procedure keyed by booking, but failures
    ''' are logged and returned as "" instead of rethrown, so a failure and a preview give the same
    ''' result.
    ''' </summary>
    Public Shared Function printPreStart(ByVal BookingID As Long, Optional exportPdf As Boolean = False, Optional exportFileName As String = "") As String
        Try
            Dim _ds As DataSet = Nothing
            Dim _Parm(1) As SqlParameter
            _Parm(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            _Parm(0).Direction = ParameterDirection.Input
            _Parm(0).Value = BookingID

            _Parm(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            _Parm(1).Direction = ParameterDirection.Input
            _Parm(1).Value = "print"


            _ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPreStart", _Parm)

            Dim _img As Image = Nothing

            If _ds.Tables(0).Rows.Count > 0 Then

                Dim _dr As DataRow = _ds.Tables(0).Rows(0)
                Dim _SignatureStr = ""

                If Not (DBNull.Value.Equals(_dr("Signature"))) AndAlso _dr("Signature").ToString.Trim <> "" Then
                    _SignatureStr = _dr("Signature").ToString
                End If

                If _SignatureStr <> "" Then
                    Try
                        _img = Utils.convertBased642Image(_SignatureStr)
                    Catch ex As Exception
                    End Try
                End If
            End If


            _ds.Tables(0).TableName = "webDocket"
            _ds.Tables(1).TableName = "webDocketAttachment"
            _ds.Tables(2).TableName = "webPreStartQuestions"
            _ds.Tables(3).TableName = "webDocketDumpSite"
            _ds.Tables(4).TableName = "webDocketTolls"

            Dim rptPreStart As rptPreStart = New rptPreStart(_img, _ds)
            rptPreStart.CreateDocument()

            If exportPdf AndAlso exportFileName.Length > 0 Then
                rptPreStart.ExportToPdf(exportFileName)
                Return exportFileName
            Else
                rptPreStart.ShowPreview()
                Return ""
            End If

        Catch ex As Exception
            Errors.LogError.Write("CREATE PRE START :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Matches printPreStart except that the same rptPreStart procedure receives a prestart
    ''' response ID with Mode "print_using_ResponseID" instead of a booking ID with "print".
    ''' </summary>
    Public Shared Function printPreStartUsingResponseID(ByVal PrestartResponseID As Long, Optional exportPdf As Boolean = False, Optional exportFileName As String = "") As String
        Try
            Dim _ds As DataSet = Nothing
            Dim _Parm(1) As SqlParameter
            _Parm(0) = New SqlParameter("@PrestartResponseID", SqlDbType.BigInt, 0)
            _Parm(0).Direction = ParameterDirection.Input
            _Parm(0).Value = PrestartResponseID

            _Parm(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            _Parm(1).Direction = ParameterDirection.Input
            _Parm(1).Value = "print_using_ResponseID"


            _ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPreStart", _Parm)

            Dim _img As Image = Nothing

            If _ds.Tables(0).Rows.Count > 0 Then

                Dim _dr As DataRow = _ds.Tables(0).Rows(0)
                Dim _SignatureStr = ""

                If Not (DBNull.Value.Equals(_dr("Signature"))) AndAlso _dr("Signature").ToString.Trim <> "" Then
                    _SignatureStr = _dr("Signature").ToString
                End If

                If _SignatureStr <> "" Then
                    Try
                        _img = Utils.convertBased642Image(_SignatureStr)
                    Catch ex As Exception
                    End Try
                End If
            End If


            _ds.Tables(0).TableName = "webDocket"
            _ds.Tables(1).TableName = "webDocketAttachment"
            _ds.Tables(2).TableName = "webPreStartQuestions"
            _ds.Tables(3).TableName = "webDocketDumpSite"
            _ds.Tables(4).TableName = "webDocketTolls"

            Dim rptPreStart As rptPreStart = New rptPreStart(_img, _ds)
            rptPreStart.CreateDocument()

            If exportPdf AndAlso exportFileName.Length > 0 Then
                rptPreStart.ExportToPdf(exportFileName)
                Return exportFileName
            Else
                rptPreStart.ShowPreview()
                Return ""
            End If

        Catch ex As Exception
            Errors.LogError.Write("CREATE PRE START :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Delegates directly to CreatePreStartPDF.
    ''' </summary>
    Public Shared Function ReturnPreStartFile(ByVal BookingID As Integer) As String
        Return CreatePreStartPDF(BookingID)
    End Function

    ''' <summary>
    ''' Produces the pre-start PDF for a booking and files it; returns the full path of the
    ''' generated file, or "" if anything outside the inner try blocks fails.
    ''' </summary>
    Public Shared Function CreatePreStartPDF(ByVal BookingID As Integer) As String
        Dim attachmentId As Integer = 0
        Try

            ' Settings are loaded once and kept in GlobalApp.Settings; their FileLocationType is
            ' needed by the save calls below.
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If

            ' The attachment library is pointed at this database and at its attachment location
            ' before any of its save methods are called.
            _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = Utils.ConnectionString
            _dorvirio.Attachment.DAL.FileAttachment.g_AttachmentLocation = _dorvirio.Attachment.DAL.FileAttachmentExtended.getFileLocation

            Dim _FileName As String = ""

            Dim _FileNameOnly As String
            ' A booking with a pre-start template uses the template; otherwise the built-in report
            ' is exported. Example: booking 42 without a template becomes "pre-42.pdf" in the temp
            ' folder, with the name first passed through Utils.EnsureFileNameDoesNotExist.
            If ProcessTemplateUtils.isHasPreStartTemplate(BookingID) Then
                _FileName = PreStartTemplate.processPreStartTemplate(BookingID, 0, False, False)
                _FileNameOnly = IO.Path.GetFileName(_FileName)
            Else
                Dim tmp As String = Utils.getTMPFolder
                _FileNameOnly = String.Format("pre-{0}.pdf", BookingID.ToString)
                Dim _FullFile = Utils.EnsureFileNameDoesNotExist(tmp, _FileNameOnly, True)
                _FileName = printPreStart(BookingID, True, _FullFile)
            End If

            ' The size is measured in KB for the attachment record saved below.
            Dim _FileSize As Decimal = _dorvirio.Attachment.Utils.SizeInKB(_FileName)

            ' The file is copied into attachment storage only if generation actually produced it.
            If IO.File.Exists(_FileName) Then
                _dorvirio.Attachment.Utils.SaveToFileSystem(_FileName, _FileNameOnly, BookingID, _dorvirio.Attachment.DAL.SourceType.Booking, GlobalApp.Settings.FileLocationType, AddressOf Errors.LogError.Write, "", False, "")
            End If

            Try

                ' Records the file as a Prestart document attached to the booking, starting from
                ' attachment ID 0; a failure here is swallowed so the backup copies below still
                ' run.
                attachmentId = _dorvirio.Attachment.DAL.FileAttachment.save_FileAttachment(attachmentId, _dorvirio.Attachment.DAL.SourceType.Booking, BookingID, _FileNameOnly, _FileNameOnly, 1, True, _dorvirio.Attachment.DAL.DocumentType.Prestart, False, 0, _FileSize)

            Catch ex As Exception

            End Try


            ' Backup copying depends on the client ID read from GetClientID; no rows leaves
            ' clientId as "", which passes both exclusion checks below.
            If IO.File.Exists(_FileName) Then

                Dim clientId As String = ""
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "GetClientID")
                If ds.Tables(0).Rows.Count > 0 Then

                    clientId = ds.Tables(0).Rows(0)("ClientID")
                End If
                Dim isC2C As Boolean = False
                ' isC2C is set when the client ID matches this literal and is passed to both
                ' backup saves.
                If clientId = "VALNERIA" Then
                    isC2C = True
                End If
                Try
                    ' write to the web backup folder server
                    Dim strWebBackupLoc As String = _dorvirio.Attachment.DAL.FileAttachmentExtended.getWebBackupLocation(1)

                    ' Backup location 1 receives a copy only when it is configured (non-empty) and
                    ' the client is not the one excluded here. Each backup has its own try block,
                    ' so one failed copy stops neither the other copy nor the return.
                    If strWebBackupLoc.Length > 0 And clientId <> "VALNERIA" Then
                        _dorvirio.Attachment.Utils.SaveToFileSystem(_FileName, _FileNameOnly, BookingID, _dorvirio.Attachment.DAL.SourceType.Booking, GlobalApp.Settings.FileLocationType, AddressOf Errors.LogError.Write, strWebBackupLoc, isC2C, "")
                    End If
                Catch ex As Exception

                End Try


                ' added for the multiple web backup location setting. if the client id is VALNERIA or RALBEMEX no need to copy to this location.
                Try
                    Dim strWebBackupLoc As String = _dorvirio.Attachment.DAL.FileAttachmentExtended.getWebBackupLocation(2)

                    ' Backup location 2 excludes two client IDs and has the same non-empty
                    ' requirement as location 1.
                    If strWebBackupLoc.Length > 0 And (clientId <> "RALBEMEX" And clientId <> "VALNERIA") Then
                        _dorvirio.Attachment.Utils.SaveToFileSystem(_FileName, _FileNameOnly, BookingID, _dorvirio.Attachment.DAL.SourceType.Booking, GlobalApp.Settings.FileLocationType, AddressOf Errors.LogError.Write, strWebBackupLoc, isC2C, "")
                    End If
                Catch ex As Exception

                End Try


            End If


            Return _FileName
        Catch ex As Exception
            Errors.LogError.Write("CREATE PRE START PDF ERROR :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Generates the pre-start file against the given connection string without recording an
    ''' attachment or making backup copies. It overwrites the shared Utils.ConnectionString, which
    ''' every other method in this class reads, so later calls in the same process use the new
    ''' value.
    ''' </summary>
    Public Shared Function ServiceCreatePreStartPDF(ByVal BookingID As Integer, ByVal ConnectionString As String) As String
        Try

            Utils.ConnectionString = ConnectionString
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If
            Console.WriteLine("Step 1")

            _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = ConnectionString
            _dorvirio.Attachment.DAL.FileAttachment.g_AttachmentLocation = _dorvirio.Attachment.DAL.FileAttachmentExtended.getFileLocation

            Dim _FileName As String = ""
            Dim _hasPreStart As Boolean = ProcessTemplateUtils.isHasPreStartTemplate(BookingID)

            Console.WriteLine("Step 2")
            ' Template errors are printed and rethrown; the outer catch then logs them and returns
            ' "".
            If (_hasPreStart) Then
                Console.WriteLine("Step 3 - BookingID: " & BookingID & ", hasTemplate: " & _hasPreStart, Nothing)
                Try
                    _FileName = PreStartTemplate.processPreStartTemplate(BookingID, 0, False, False)
                    Console.WriteLine(String.Format("{0}", _FileName))
                    ' The template path returns at once with the file the template processor
                    ' produced.
                    Return _FileName
                Catch exx As Exception
                    Console.WriteLine("processPreStartTemplate ERROR for BookingID " & BookingID & " :: " & exx.Message & vbCrLf & exx.StackTrace, exx)
                    Throw
                End Try

            Else
                Dim tmp As String = Utils.getTMPFolder
                Dim _FileNameOnly As String
                _FileNameOnly = String.Format("pre-{0}.pdf", BookingID.ToString)
                Dim _FullFile = Utils.EnsureFileNameDoesNotExist(tmp, _FileNameOnly, True)

                ' Non-template path: printPreStart logs its own failures and returns "", which is
                ' passed back unchanged.
                _FileName = printPreStart(BookingID, True, _FullFile)
            End If


            Return _FileName
        Catch ex As Exception
            Errors.LogError.Write("CREATE PRE START PDF ERROR :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads ClientID from the first row GetClientID returns, or "" when there are no rows;
    ''' database errors are not caught and reach the caller.
    ''' </summary>
    Public Shared Function getClientID() As String

        Dim _ClientID As String = ""
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "GetClientID")
        If ds.Tables(0).Rows.Count > 0 Then

            _ClientID = ds.Tables(0).Rows(0)("ClientID")
        End If


        Return _ClientID
    End Function

    ''' <summary>
    ''' Reads AttachmentLocation from the first systemsetting row with an inline query and returns
    ''' "" when the table is empty; exceptions reach the caller.
    ''' </summary>
    Public Shared Function getFileLocation() As String

        Dim _AttachmentLocation As String = ""
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select AttachmentLocation from systemsetting")
        If ds.Tables(0).Rows.Count > 0 Then

            _AttachmentLocation = ds.Tables(0).Rows(0)("AttachmentLocation")
        End If


        Return _AttachmentLocation
    End Function


End Class
End Namespace
