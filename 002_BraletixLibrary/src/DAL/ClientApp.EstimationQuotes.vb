' Data-access routines for estimation quotes and a few web docket tables, all run against SQL
' Server through SqlHelper with parameterised commands. A mobile client first creates a quote
' header, which returns a "QuoteID|QuoteNumber" string, and then adds detail rows. Each detail
' insert looks up the header's address row, so the header must exist first. Quote numbers come
' from the internal job-number sequence plus the user's prefix, and the same prefix picks the
' per-quote folder under the configured Quote File Location. Quote PDFs are rendered from
' getPrintQuoteMobileData through rptQuoteMobile and are either kept in that folder or attached to
' an email. The remaining members delete, update or read docket and transport rows by ID.
Imports Braletix.Library.SMSUtils
Imports System.IO
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Braletix.Library.CommonENums
Imports Braletix.Library.Integration
Imports _dorvirio.Attachment

Namespace DAL
Partial Public Class ClientApp

    ''' <summary>
    ''' Creates a quote header for a mobile user and returns "QuoteID|QuoteNumber", e.g.
    ''' "1234|AB1001", which the caller splits on the pipe. Any failure is rethrown, so a bad
    ''' SiteAddressID or a failed address insert never produces a return string.
    ''' </summary>
    Public Shared Function InsertEstimationQuoteForMobile(ClientID As Integer,
                                                          ClientContactID As Integer, SiteAddressID As Integer,
                                                          ScopeOfWork As String, AddedBy As Integer,
                                                          Status As Integer, MachineID As Integer, LoadingMachineID As Integer) As String
        Dim ReturnValue As Long = 0
        Dim QuoteNumber As String = ""
        Try
            ' The number, with the user's prefix, is fetched before any validation.
            ' getEstimationQuoteNumber logs its own errors and can return an empty string, which
            ' is then stored as it is.
            QuoteNumber = webExtended.getEstimationQuoteNumber(AddedBy)

            Dim objSiteAddress As SiteAddress = SiteAddress.SelectSiteAddress(SiteAddressID)
            If objSiteAddress Is Nothing Then
                ' An unknown site stops the insert before any address or quote row is written.
                Throw New Exception("SiteAddress ID is invalid")
            End If

            Dim JobName As String = ""
            Dim FromAddressID As Long = 0
            ' Copies the site address into a new Address row. InsertAddress is expected to fill
            ' FromAddressID; a value of 0 or less aborts before the quote row is inserted.
            Address.InsertAddress(FromAddressID, objSiteAddress.StreetName, False, False, objSiteAddress.StreetNum, "", objSiteAddress.Suburb, objSiteAddress.State, objSiteAddress.StreetType, objSiteAddress.UBDRef, 0, 0, SiteAddressID, 0, "")
            If FromAddressID <= 0 Then
                Throw New Exception("Cannot create Address")
            End If
            ' The job name is taken from the site record, not from the caller.
            JobName = objSiteAddress.Name
            objSiteAddress = Nothing

            ' Indices 0 to 23 give 24 parameters for EstimationQuote_Insert. Fields the mobile
            ' client does not supply go as NULL or empty strings.
            Dim SQLparams(23) As SqlParameter

            SQLparams(0) = New SqlParameter("@QuoteDate", SqlDbType.DateTime, 8)
            SQLparams(0).Direction = ParameterDirection.Input
            ' The quote date is today with no time part, while LastUpdated and DateAdded below
            ' keep the full current time.
            SQLparams(0).Value = Now.Date

            SQLparams(1) = New SqlParameter("@QuoteNumber", SqlDbType.NVarChar, 15)
            SQLparams(1).Direction = ParameterDirection.Input
            SQLparams(1).Value = QuoteNumber

            SQLparams(2) = New SqlParameter("@JobName", SqlDbType.NVarChar, 255)
            SQLparams(2).Direction = ParameterDirection.Input
            SQLparams(2).Value = JobName

            SQLparams(3) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
            SQLparams(3).Direction = ParameterDirection.Input
            SQLparams(3).Value = ClientID

            SQLparams(4) = New SqlParameter("@ClientContactID", SqlDbType.Int, 4)
            SQLparams(4).Direction = ParameterDirection.Input
            ' Zero or negative IDs mean "none" and are sent as NULL. The same rule applies to
            ' MachineID and LoadingMachineID below.
            If ClientContactID > 0 Then
                SQLparams(4).Value = ClientContactID
            Else
                SQLparams(4).Value = DBNull.Value
            End If

            SQLparams(5) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
            SQLparams(5).Direction = ParameterDirection.Input
            SQLparams(5).Value = DBNull.Value

            SQLparams(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            SQLparams(6).Direction = ParameterDirection.Input
            SQLparams(6).Value = Now

            SQLparams(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            SQLparams(7).Direction = ParameterDirection.Input
            SQLparams(7).Value = AddedBy

            SQLparams(8) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
            SQLparams(8).Direction = ParameterDirection.Input
            SQLparams(8).Value = Now

            SQLparams(9) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
            SQLparams(9).Direction = ParameterDirection.Input
            SQLparams(9).Value = AddedBy

            SQLparams(10) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
            ' InputOutput: the procedure writes the new quote ID here, and the ID is read back
            ' after execution.
            SQLparams(10).Direction = ParameterDirection.InputOutput
            SQLparams(10).Value = 0

            SQLparams(11) = New SqlParameter("@ScopeOfWork", SqlDbType.VarChar)
            SQLparams(11).Direction = ParameterDirection.Input
            SQLparams(11).Value = ScopeOfWork

            SQLparams(12) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
            SQLparams(12).Direction = ParameterDirection.Input
            SQLparams(12).Value = DBNull.Value

            SQLparams(13) = New SqlParameter("@DayAllowed", SqlDbType.Int)
            SQLparams(13).Direction = ParameterDirection.Input
            SQLparams(13).Value = DBNull.Value

            SQLparams(14) = New SqlParameter("@LoadingMachine", SqlDbType.VarChar)
            SQLparams(14).Direction = ParameterDirection.Input
            ' The loading machine text is left empty; only the LoadingMachineID parameter carries
            ' the caller's choice.
            SQLparams(14).Value = String.Empty

            SQLparams(15) = New SqlParameter("@LoadingTimeAllow", SqlDbType.Int)
            SQLparams(15).Direction = ParameterDirection.Input
            SQLparams(15).Value = DBNull.Value

            SQLparams(16) = New SqlParameter("@OtherInfo", SqlDbType.VarChar)
            SQLparams(16).Direction = ParameterDirection.Input
            SQLparams(16).Value = String.Empty

            SQLparams(17) = New SqlParameter("@MaterialQtyInfo", SqlDbType.VarChar)
            SQLparams(17).Direction = ParameterDirection.Input
            SQLparams(17).Value = String.Empty

            SQLparams(18) = New SqlParameter("@QuoteStatus", SqlDbType.Int)
            SQLparams(18).Direction = ParameterDirection.Input
            SQLparams(18).Value = Status

            SQLparams(19) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            SQLparams(19).Direction = ParameterDirection.Input
            SQLparams(19).Value = DBNull.Value

            SQLparams(20) = New SqlParameter("@FromAddressID", SqlDbType.BigInt)
            SQLparams(20).Direction = ParameterDirection.Input
            ' This is the address row created above, which later becomes every detail line's
            ' ToAddressID.
            SQLparams(20).Value = FromAddressID

            SQLparams(21) = New SqlParameter("@MachineID", SqlDbType.BigInt)
            SQLparams(21).Direction = ParameterDirection.Input
            If MachineID > 0 Then
                SQLparams(21).Value = MachineID
            Else
                SQLparams(21).Value = DBNull.Value
            End If

            SQLparams(22) = New SqlParameter("@LoadingMachineID", SqlDbType.BigInt)
            SQLparams(22).Direction = ParameterDirection.Input
            If LoadingMachineID > 0 Then
                SQLparams(22).Value = LoadingMachineID
            Else
                SQLparams(22).Value = DBNull.Value
            End If

            SQLparams(23) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            SQLparams(23).Direction = ParameterDirection.Input
            SQLparams(23).Value = SiteAddressID

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationQuote_Insert",
                                    SQLparams)

            ' The scalar result of ExecuteScalar is ignored and the ID comes from the output
            ' parameter. CLng throws if the procedure leaves that parameter as DBNull.
            ReturnValue = CLng(SQLparams(10).Value)
        Catch ex As Exception
            Throw ex
        End Try

        Return ReturnValue.ToString() & "|" & QuoteNumber
    End Function

    ''' <summary>
    ''' Adds one detail line to an existing quote and returns the new QuoteDetailID. The header must
    ''' already have a FromAddressID, which is reused as this line's ToAddressID.
    ''' </summary>
    Public Shared Function InsertEstimationQuoteDetailForMobile(QuoteID As Long, Type As Integer,
                                                                MaterialTypeID As Integer, Quantity As Double,
                                                                QuantityUnit As Integer, Price As Double,
                                                                QuoteType As Integer, MachineID As Integer) As Integer
        Dim QuoteDetailID As Integer
        Dim ToAddressID As Long = 0

        Dim strSqlStr As String = "select FromAddressID from EstimationQuote where QuoteID=@QuoteID"
        Dim QuoteParams(0) As SqlParameter
        QuoteParams(0) = New SqlParameter("@QuoteID", SqlDbType.BigInt)
        QuoteParams(0).Direction = ParameterDirection.Input
        QuoteParams(0).Value = QuoteID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSqlStr, QuoteParams)
        ' An unknown QuoteID, or a header whose FromAddressID is NULL, throws before anything is
        ' inserted.
        If ds.Tables(0).Rows.Count = 0 Then
            Throw New Exception("Cannot find this QuoteID")
        End If
        If Not (DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("FromAddressID"))) Then
            ToAddressID = CLng(ds.Tables(0).Rows(0).Item("FromAddressID"))
        Else
            Throw New Exception("Address is required")
        End If


        ' Indices 0 to 21 give 22 parameters for EstimationQuoteDetail_Insert. Dump-site, truck,
        ' toll and disposal values are always NULL from this path.
        Dim SQLparams(21) As SqlParameter

        SQLparams(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = QuoteID

        SQLparams(1) = New SqlParameter("@QuoteType", SqlDbType.SmallInt)
        SQLparams(1).Direction = ParameterDirection.Input
        SQLparams(1).Value = QuoteType

        SQLparams(2) = New SqlParameter("@AccessDetail", SqlDbType.NVarChar)
        SQLparams(2).Direction = ParameterDirection.Input
        SQLparams(2).Value = String.Empty

        SQLparams(3) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
        SQLparams(3).Direction = ParameterDirection.Input
        ' A MaterialTypeID of 0 or less is sent as NULL, and so is a MachineID of 0 or less below.
        If MaterialTypeID > 0 Then
            SQLparams(3).Value = MaterialTypeID
        Else
            SQLparams(3).Value = DBNull.Value
        End If

        SQLparams(4) = New SqlParameter("@AddressName", SqlDbType.NVarChar)
        SQLparams(4).Direction = ParameterDirection.Input
        SQLparams(4).Value = String.Empty

        SQLparams(5) = New SqlParameter("@ToAddressID", SqlDbType.BigInt)
        SQLparams(5).Direction = ParameterDirection.Input
        SQLparams(5).Value = ToAddressID

        SQLparams(6) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        SQLparams(6).Direction = ParameterDirection.Input
        SQLparams(6).Value = DBNull.Value

        SQLparams(7) = New SqlParameter("@QuoteDetailID", SqlDbType.Int)
        SQLparams(7).Direction = ParameterDirection.InputOutput
        SQLparams(7).Value = 0

        SQLparams(8) = New SqlParameter("@QuoteRateCMTRS", SqlDbType.Decimal)
        SQLparams(8).Direction = ParameterDirection.Input
        ' The caller's Price is sent both as @QuoteRateCMTRS and as @Price below.
        SQLparams(8).Value = Price

        SQLparams(9) = New SqlParameter("@QuoteRatePerLoad", SqlDbType.Decimal)
        SQLparams(9).Direction = ParameterDirection.Input
        SQLparams(9).Value = DBNull.Value

        SQLparams(10) = New SqlParameter("@TruckRateCMTRS", SqlDbType.Decimal)
        SQLparams(10).Direction = ParameterDirection.Input
        SQLparams(10).Value = DBNull.Value

        SQLparams(11) = New SqlParameter("@TruckRatePerLoad", SqlDbType.Decimal)
        SQLparams(11).Direction = ParameterDirection.Input
        SQLparams(11).Value = DBNull.Value

        SQLparams(12) = New SqlParameter("@DumpSiteRateCMTRS", SqlDbType.Decimal)
        SQLparams(12).Direction = ParameterDirection.Input
        SQLparams(12).Value = DBNull.Value

        SQLparams(13) = New SqlParameter("@DumpSiteRatePerLoad", SqlDbType.Decimal)
        SQLparams(13).Direction = ParameterDirection.Input
        SQLparams(13).Value = DBNull.Value

        SQLparams(14) = New SqlParameter("@TollPerLoad", SqlDbType.Decimal)
        SQLparams(14).Direction = ParameterDirection.Input
        SQLparams(14).Value = DBNull.Value

        SQLparams(15) = New SqlParameter("@Quantity", SqlDbType.Decimal)
        SQLparams(15).Direction = ParameterDirection.Input
        SQLparams(15).Value = Quantity

        SQLparams(16) = New SqlParameter("@QuantityUnit", SqlDbType.Decimal)
        SQLparams(16).Direction = ParameterDirection.Input
        ' The integer unit code travels as a Decimal parameter, so a unit code of 2 is stored as
        ' 2.
        SQLparams(16).Value = QuantityUnit

        SQLparams(17) = New SqlParameter("@Price", SqlDbType.Decimal)
        SQLparams(17).Direction = ParameterDirection.Input
        SQLparams(17).Value = Price

        SQLparams(18) = New SqlParameter("@MachineID", SqlDbType.Int)
        SQLparams(18).Direction = ParameterDirection.Input
        If MachineID > 0 Then
            SQLparams(18).Value = MachineID
        Else
            SQLparams(18).Value = DBNull.Value
        End If

        SQLparams(19) = New SqlParameter("@DisposalSiteType", SqlDbType.SmallInt)
        SQLparams(19).Direction = ParameterDirection.Input
        SQLparams(19).Value = DBNull.Value

        SQLparams(20) = New SqlParameter("@DisposalCustomerID", SqlDbType.Int)
        SQLparams(20).Direction = ParameterDirection.Input
        SQLparams(20).Value = DBNull.Value

        SQLparams(21) = New SqlParameter("@DisposalContactID", SqlDbType.Int)
        SQLparams(21).Direction = ParameterDirection.Input
        SQLparams(21).Value = DBNull.Value

        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_Insert",
                                SQLparams)

        ' The new ID comes back through the InputOutput parameter. CType throws if the procedure
        ' leaves it NULL.
        QuoteDetailID = CType(SQLparams(7).Value, Integer)

        Return QuoteDetailID
    End Function

    ''' <summary>
    ''' Builds the quote PDF in a temp file and emails it to the customer contact, signed as the
    ''' session user (GlobalApp.UsUserID). Returns False when there is no print data, no contact
    ''' email, the mail is not sent, or any exception occurs.
    ''' </summary>
    Public Shared Function EmailEstimationQuote(QuoteID As Long) As Boolean
        Try
            Dim conf As New ConfigFileMethods
            conf.LoadSettings()

            ' The signature block and the sender address come from the session user, not from the
            ' user who added the quote.
            Dim TeamMember As User = User.SelectUser(GlobalApp.UsUserID, "")

            Dim dt As DataTable = EstimationRelatedProcs.getPrintQuoteMobileData(QuoteID)
            ' With no print rows there is nothing to render, so nothing is sent and no file is
            ' written.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                EmailEstimationQuote = False
                Exit Function
            Else
                Dim dr As DataRow = dt.Rows(0)
                ' The recipient is the contact email from the print data. An empty value returns
                ' False before any PDF is produced.
                If dr("Customer_Contact_Email").ToString.Length = 0 Then
                    EmailEstimationQuote = False
                    Exit Function
                Else
                    ' The PDF goes to a temp path built from the quote number, e.g. "AB1001.pdf",
                    ' not to the quote folder used by CreateEstimationQuotePDF.
                    Dim tempFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("{0}.pdf", dr("Quote_Number")))

                    Using rpt As New rptQuoteMobile(GlobalApp.UsUserID)
                        ' The report binds by table name, so the DataTable is renamed to match
                        ' DataMember before it is assigned.
                        dt.TableName = "QuoteMobile"
                        rpt.DataSource = dt
                        rpt.DataMember = "QuoteMobile"

                        rpt.CreateDocument()

                        rpt.ExportToPdf(tempFileName)

                        ' SendEmail returns an error text that is empty on success, so
                        ' IsNullOrEmpty turns success into True. The temp PDF is the only
                        ' attachment.
                        Dim sendResult As Boolean = String.IsNullOrEmpty(EmailUtils.SendEmail($"As requested, Northwind Equipment Rentals (NER) has pleasure in submitting the attached quotation for above mentioned project." & vbCrLf &
                        $"If you have any further queries, please do not hesitate contacting me to discuss." & vbCrLf & vbCrLf &
                        $"Kind regards," & vbCrLf &
                        $"{TeamMember.FullName}" & vbCrLf &
                        $"{TeamMember.Position}" & vbCrLf &
                        $"E: {TeamMember.Email}" & vbCrLf &
                        $"M:{TeamMember.Mobile}" & vbCrLf,
                        dr("Customer_Contact_Email").ToString,
                        $"NER Contract Cartage Quotation -{dr("SiteName")}",
                        "", TeamMember.Email, TeamMember.FullName,
                        {tempFileName}, GlobalApp.UsUserID, 0L, 0L, MessageTypeExt.NA, CancellationToken.None, ""))
                        If Not sendResult Then
                            EmailEstimationQuote = False
                            Exit Function
                        End If

                        ' The report is released once the export and send have finished or failed.
                    End Using
                End If
            End If

            ' This is reached only when print data exists, an address is present and the send
            ' reported no error.
            EmailEstimationQuote = True
        Catch ex As Exception
            ' Any exception, including from the report or the user lookup, is reported only as
            ' False.
            EmailEstimationQuote = False
        End Try
    End Function

    ''' <summary>
    ''' Builds a quote number from the next internal job number with the user's trimmed prefix in
    ''' front. For example, prefix " AB " and job 1001 give "AB1001"; with no prefix the result is
    ''' just "1001".
    ''' </summary>
    Public Shared Function getEstimationQuoteNumber(UserID As Integer) As String
        Dim ReturnValue As String = ""
        Try
            ' If this call throws, the catch logs the error and the empty starting value is
            ' returned.
            ReturnValue = SystemGeneratedNo.GetNextInternalJobNumber().ToString
            Dim TeamMember As User = User.SelectUser(UserID, "")
            Dim prefix As String = ""
            If Not TeamMember Is Nothing AndAlso Not TeamMember.Prefix Is Nothing Then
                prefix = TeamMember.Prefix.Trim
            End If
            TeamMember = Nothing

            If prefix.Length > 0 Then
                ReturnValue = $"{prefix}{ReturnValue}"
            End If
            ' Also creates the quote's folder under the session user's prefix. Its return value is
            ' not used, and an exception here is logged while the number already built is still
            ' returned.
            getQuoteSavePath(ReturnValue, GlobalApp.UsUserID)
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns True when a PDF path comes back. In Visual Basic a Nothing string compares equal to
    ''' "", so missing print data gives False; exceptions are logged and also give False.
    ''' </summary>
    Public Shared Function CreateQuotePDF(QuoteID As Long) As Boolean
        Try
            Return CreateEstimationQuotePDF(CInt(QuoteID)) <> ""
        Catch ex As Exception
            LogError.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends a stored quote PDF to a given address with a subject and body from the caller. Every
    ''' failure path returns False, and exceptions are logged.
    ''' </summary>
    Public Shared Function EmailEstimationQuote(QuoteID As Long, Email As String,
                                                Subject As String, Content As String) As Boolean
        Try
            ' System settings are loaded on first use and kept in GlobalApp.Settings for later
            ' calls.
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting
            End If

            ' A non-empty message means mail is not ready. It is thrown so that the catch below
            ' logs it and returns False.
            Dim msg As String = EmailUtils.testSTMPReady(GlobalApp.UsUserID)
            If msg.Length > 0 Then
                Throw New Exception(msg)
            End If

            ' The PDF is written into the quote folder before the address is checked, so an empty
            ' Email still leaves the file on disk.
            Dim pdfFile As String = CreateEstimationQuotePDF(CInt(QuoteID))
            If pdfFile = "" Then
                Return False
            End If

            If Email = "" Then
                Return False
            End If
            Dim lst As New List(Of String)
            lst.Add(pdfFile)
            ' CreateEmailMessages returns a list and only its first message is sent. SendEmail
            ' again returns an error text that is empty on success.
            msg = EmailUtils.SendEmail(MyMessage.CreateEmailMessages(QuoteID, 0L, Email, Content, Subject, lst, MessageTypeExt.NA)(0), 0, CancellationToken.None)
            If msg.Length > 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            LogError.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes every character that is invalid in a file name or a path. With the default empty
    ''' replacement, "AB/1001:" becomes "AB1001". Both character sets are escaped and placed in a
    ''' single regex character class.
    ''' </summary>
    Private Shared Function RemoveIllegalFileNameChars(ByVal input As String, Optional ByVal replacement As String = "") As String
        Dim regexSearch As Object = New String(Path.GetInvalidFileNameChars()) & New String(Path.GetInvalidPathChars())
        Dim r As Object = New Regex(String.Format("[{0}]", Regex.Escape(CStr(regexSearch))))
        Return CStr(r.Replace(input, replacement))
    End Function

    ''' <summary>
    ''' Returns the folder for a quote and creates it when needed. The path is the root from
    ''' EstimationSetting, then the user's prefix if any, then the cleaned quote number, e.g.
    ''' "D:\Quotes\AB\AB1001". Throws when the root is blank or when the folder still does not exist
    ''' afterwards.
    ''' </summary>
    Public Shared Function getQuoteSavePath(QuoteNumber As String, UserID As Integer) As String
        Dim defaultPath As String = ""
        defaultPath = EstimationSetting.SelectEstimationSetting.QuoteFileLocation.Trim
        If defaultPath = "" Then
            Throw New Exception("Please enter the Quote File Location in the setting.")
        End If

        If Not Directory.Exists(defaultPath) Then
            ' CreateDirectory also builds any missing parent folders, so a new nested root needs
            ' only one call.
            Directory.CreateDirectory(defaultPath)
        End If

        Dim TeamMember As User = User.SelectUser(UserID, "")
        If Not TeamMember Is Nothing _
            AndAlso Not TeamMember.Prefix Is Nothing _
            AndAlso TeamMember.Prefix.Length > 0 Then
            ' The prefix is used as stored, without trimming.
            defaultPath = $"{defaultPath}\{TeamMember.Prefix}"
        End If
        TeamMember = Nothing

        ' Cleaning happens only for the folder name; the caller's quote number is not changed.
        QuoteNumber = RemoveIllegalFileNameChars(QuoteNumber)

        defaultPath = $"{defaultPath}\{QuoteNumber}"
        If Not Directory.Exists(defaultPath) Then
            Directory.CreateDirectory(defaultPath)
        End If

        ' This second check turns a folder that could not be created or reached into a readable
        ' error.
        If Not Directory.Exists(defaultPath) Then
            Throw New Exception("Cannot access the folder: " & defaultPath)
        End If

        Return defaultPath
    End Function

    ''' <summary>
    ''' Renders the quote to "&lt;QuoteNumber&gt;.pdf" in the folder of the user who added it and
    ''' returns the full path. Returns Nothing when there is no print data.
    ''' </summary>
    Public Shared Function CreateEstimationQuotePDF(QuoteID As Integer) As String
        Dim EQuote As EstimationQuote = EstimationQuote.SelectEstimationQuote(QuoteID)

        ' The folder is resolved and created before the data check, so it exists even when no PDF
        ' is produced. SelectEstimationQuote must return a quote here, because its fields are read
        ' straight away.
        Dim fname As String = Path.Combine(getQuoteSavePath(EQuote.QuoteNumber, EQuote.AddedBy), $"{EQuote.QuoteNumber}.pdf")

        Dim dt As DataTable = EstimationRelatedProcs.getPrintQuoteMobileData(QuoteID)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return Nothing
        Else
            ' The report takes the ID of the quote's author, matching the folder choice above, and
            ' the Using block disposes it after export.
            Using rpt As New rptQuoteMobile(EQuote.AddedBy)
                dt.TableName = "QuoteMobile"
                rpt.DataSource = dt
                rpt.DataMember = "QuoteMobile"
                rpt.CreateDocument()
                rpt.ExportToPdf(fname)
            End Using
        End If
        Return fname
    End Function

    ''' <summary>
    ''' Deletes one row with a plain text command and always returns True, even when no row matched.
    ''' Database errors surface as exceptions, not as False.
    ''' </summary>
    Public Shared Function DeleteWebDocketAttachment(DocketAttachmentID As Integer) As Boolean
        Dim SQLparams(0) As SqlParameter

        SQLparams(0) = New SqlParameter("@DocketAttachmentID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = DocketAttachmentID

        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketAttachment where DocketAttachmentID=@DocketAttachmentID", SQLparams)
        Return True
    End Function

    ''' <summary>
    ''' Follows the same pattern as DeleteWebDocketAttachment, for dump-site rows.
    ''' </summary>
    Public Shared Function DeleteWebDocketDumpSite(DocketDumpSiteID As Integer) As Boolean
        Dim SQLparams(0) As SqlParameter

        SQLparams(0) = New SqlParameter("@DocketDumpSiteID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = DocketDumpSiteID

        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketDumpSite where DocketDumpSiteID=@DocketDumpSiteID", SQLparams)
        Return True
    End Function

    ''' <summary>
    ''' Follows the same pattern for toll rows: always True, and errors are thrown.
    ''' </summary>
    Public Shared Function DeleteWebDocketToll(DocketTollID As Integer) As Boolean
        Dim SQLparams(0) As SqlParameter

        SQLparams(0) = New SqlParameter("@DocketTollID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = DocketTollID

        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketToll where DocketTollID=@DocketTollID", SQLparams)
        Return True
    End Function

    ''' <summary>
    ''' Returns the procedure's dataset as it is, with no empty-result handling and no catch, so
    ''' errors reach the caller.
    ''' </summary>
    Public Shared Function GetJobMaterialList(BookingID As Integer) As DataSet
        Dim Params(0) As SqlParameter

        Params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = BookingID

        GetJobMaterialList = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                      "web_GetJobMaterialList_By_BookingID", Params)
    End Function

    ''' <summary>
    ''' Sets Units on one attachment row. Like the deletes, it returns True no matter how many rows
    ''' changed.
    ''' </summary>
    Public Shared Function UpdateWebDocketAttachment(DocketAttachmentID As Integer, Units As Double) As Boolean
        Dim SQLparams(1) As SqlParameter

        SQLparams(0) = New SqlParameter("@DocketAttachmentID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = DocketAttachmentID

        SQLparams(1) = New SqlParameter("@Units", SqlDbType.Decimal)
        SQLparams(1).Direction = ParameterDirection.Input
        SQLparams(1).Value = Units

        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text,
                                 "update webDocketAttachment set Units=@Units where DocketAttachmentID=@DocketAttachmentID", SQLparams)
        Return True
    End Function

    ''' <summary>
    ''' Sets Unit on one toll row, with the same always-True result and exception behaviour.
    ''' </summary>
    Public Shared Function UpdateWebDocketToll(DocketTollID As Integer, Unit As Double) As Boolean
        Dim SQLparams(1) As SqlParameter

        SQLparams(0) = New SqlParameter("@DocketTollID", SqlDbType.Int)
        SQLparams(0).Direction = ParameterDirection.Input
        SQLparams(0).Value = DocketTollID

        SQLparams(1) = New SqlParameter("@Unit", SqlDbType.Decimal)
        SQLparams(1).Direction = ParameterDirection.Input
        SQLparams(1).Value = Unit

        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text,
                                 "update webDocketToll set Unit=@Unit where DocketTollID=@DocketTollID", SQLparams)
        Return True
    End Function

    ''' <summary>
    ''' Reads transport rows for a supplier contact within a date range, where the procedure decides
    ''' how the bounds apply.
    ''' </summary>
    Public Shared Function GetTransportByContactIDAndDate(ContactID As Integer, DateFrom As Date, DateTo As Date) As DataSet
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = ContactID

        Params(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = DateFrom

        Params(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = DateTo

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "web_GetTransportByContactIDAndDateRange", Params)
            ' A null result, a result with no tables and an empty first table all become Nothing,
            ' as do logged exceptions. Callers therefore need only a Nothing check before they
            ' read Tables(0).
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Keeps the same contract as GetTransportByContactIDAndDate: either a dataset whose first
    ''' table has at least one row, or Nothing.
    ''' </summary>
    Public Shared Function GetTransportInfoByID(ID As Integer) As DataSet
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@ID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = ID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "web_GetTransportInfoByID", Params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function

End Class
End Namespace
