Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports _dorvirio.ClientWCF

''' <summary>
''' The data service as its clients reach it: the host program opens it on a free loopback port,
''' a client channel of the contract calls it over SOAP, and the SQL Server stand-in answers from a
''' folder the test writes. Each reply is the DataSet that Utils.CompressDataSet gzips.
''' </summary>
<Collection("SQL stand-in")>
Public Class DataServiceTests
    Implements IDisposable

    Private ReadOnly db As New StandInDatabase()
    ''' <summary>
    ''' The host is opened in the constructor and closed in Dispose, so it serves every call the
    ''' test makes.
    ''' </summary>
    Private ReadOnly host As ServiceHost
    Private ReadOnly factory As ChannelFactory(Of IService1)
    Private ReadOnly service As IService1

    Public Sub New()
        ' Binding port 0 makes the system pick a free loopback port; the listener is only used to
        ' learn that number.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim address As New Uri("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/Data.svc")
        ' The listener stops before the host opens, so the host can bind that same port itself.
        listener.Stop()
        host = DataServiceHost.Program.Open(address)
        ' The binding's default receive limit of 65536 bytes would refuse larger replies, such as
        ' a docket PDF; Integer.MaxValue lifts that limit. The client uses the same address as the
        ' host.
        factory = New ChannelFactory(Of IService1)(New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue}, New EndpointAddress(address))
        service = factory.CreateChannel()
    End Sub

    ''' <summary>
    ''' Reverses Utils.CompressDataSet: the reply is gunzipped, then ReadSchema loads the inline
    ''' schema with the rows. Columns keep their written types and the DataSet keeps its name, which
    ''' the empty-set check below relies on.
    ''' </summary>
    Private Shared Function Decompress(reply As Byte()) As DataSet
        Dim ds As New DataSet()
        Using zip As New GZipStream(New MemoryStream(reply), CompressionMode.Decompress)
            ds.ReadXml(zip, XmlReadMode.ReadSchema)
        End Using
        Return ds
    End Function

    <Fact>
    Public Sub JobsByDateComeFromTheBookingsOfTheDay()
        ' The answer is a procedure name, a column list and one row. Only the customer name is
        ' checked, not the date that is sent.
        db.Answer("Booking_SelectAll_ByDate", "BookingID,CustomerName", {1001, "Acme Civil"})
        Dim jobs = Decompress(service.GetJobsByDate(New Date(2024, 3, 5)))
        Assert.Equal("Acme Civil", jobs.Tables(0).Rows(0)("CustomerName"))
    End Sub

    <Fact>
    Public Sub PreStartQuestionsAreListed()
        db.Answer("web_PreStartQuestions_SelectAll", "QuestionID,Question", {4, "Brakes checked?"})
        Dim questions = Decompress(service.GetPreStartQuestions())
        Assert.Equal("Brakes checked?", questions.Tables(0).Rows(0)("Question"))
    End Sub

    <Fact>
    Public Sub CustomersAreListedAndNoRowsGiveTheEmptySet()
        ' This table has a column but no rows, so the service replies with a DataSet named EMPTY
        ' instead of an empty table.
        db.Answer("Customer_SelectAll_Active_NameAndId", StandInDatabase.Table("CustomerName"))
        Assert.Equal("EMPTY", Decompress(service.GetCustomers()).DataSetName)

        ' A second answer for the same procedure replaces the first; the next assertion relies on
        ' that.
        db.Answer("Customer_SelectAll_Active_NameAndId", "CustomerID,CustomerName", {7, "Harbour Builders"})
        Assert.Equal("Harbour Builders", Decompress(service.GetCustomers()).Tables(0).Rows(0)("CustomerName"))
    End Sub

    <Fact>
    Public Sub SubcontractorBoardShowsTheScheduleRows()
        db.Answer("ProcSchedule2017", "SupplierName,Day1", {"Hire Co", "Booked"})
        ' The check only needs the schedule row to come back with Day1 unchanged; the other
        ' arguments just have to be accepted.
        Dim board = Decompress(service.AH_SubcontractorBoard("5", "", New Date(2024, 3, 4), New Date(2024, 3, 10), 0, False, 0, 0, False, False, "CellWhite", "", ""))
        Assert.Equal("Booked", board.Tables(0).Rows(0)("Day1"))
    End Sub

    <Fact>
    Public Sub FileAttachmentIsFoundByTheIdInTheJson()
        db.Answer("web_GetFileAttachment", "FileAttachmentID,FileName", {12, "site-plan.pdf"})
        Dim files = Decompress(service.GetFileAttachment("{""FileAttachmentID"":12}"))
        Assert.Equal("site-plan.pdf", files.Tables(0).Rows(0)("FileName"))
    End Sub

    <Fact>
    Public Sub PortalCustomerContactsAreListed()
        db.Answer("CustomerContact_SelectAll_ByCustomerID", "CustomerContactId,ContactName,Email", {1, "Amy", "amy@mail.test"})
        Dim contacts = Decompress(service.PO_GetCustomerContacts(4))
        Assert.Equal("Amy", contacts.Tables(0).Rows(0)("ContactName"))
    End Sub

    ''' <summary>
    ''' Job details for an operator who takes texts are not reported sent when the text cannot go
    ''' (no SMS provider is set).
    ''' </summary>
    <Fact>
    Public Sub JobDetailsThatAreNotTextedAreNotReportedSent()
        db.Answer("Booking_Select", "BookingID,SupplierContactID,AddedBy", {5, 3, 1})
        ' The contact row holds nine columns with values; contact 3 matches the booking's
        ' SupplierContactID and has a number to text.
        Dim contact = StandInDatabase.Table("SupplierContactID,SupplierID,ContactName,ContactNumber,SupplierTypeID,LastUpdated,UpdatedBy,UpdateVer,Preference", {3, 1, "Op Ray", "0400 111 222", 1, Date.Today, 1, New Byte() {1}, 0})
        ' Columns added by name alone are text columns, and the existing row holds DBNull in each
        ' of them. This gives the contact row every column listed.
        For Each column In ("Suburb,DriverLicense,IsFixed,GPSIdentifier,isEnableMobileDocket,UserName,Password,HighRiskNumber,ContactEmail,CFirstName,CLastName,EM_ContactNamePri,EM_RelationPri,EM_AddressPri,EM_WorkNumberPri,EM_MobilePri,EM_EmailPri," &
                            "EM_ContactNameSec,EM_RelationSec,EM_AddressSec,EM_WorkNumberSec,EM_MobileSec,EM_EmailSec,EM_isAllergies,EM_Allergies,EM_isCurrentMedical,EM_CurrentMedical,EM_isMedicalCon,EM_MedicalCon,EM_BloodType,isOwner,IndStartDate,ConStartDate," &
                            "SupContactTags,ONotes,OP365_userType,OP365_isJob,OP365_isEquipment,OP365_isCompliance,OP365_isTimesheet,OP365_isTransport,isMechanic,DepotId").Split(","c)
            contact.Columns.Add(column)
        Next
        db.Answer("SupplierContact_Select", contact)
        Assert.False(service.AH_SendJobDetails(5))
    End Sub

    ''' <summary>
    ''' An extension's dates are read day first (d/M/yyyy) whatever the host's culture: 13/3/2025
    ''' is the 13th of March, not a thirteenth month that fails the call.
    ''' </summary>
    <Fact>
    Public Sub ExtensionDatesAreReadDayFirst()
        ' No procedure is answered in this test, so True depends only on both dates parsing;
        ' 14/3/2025 is read as the 14th of March.
        Assert.True(service.AH_ExtendJob(5, "13/3/2025", "14/3/2025"))
    End Sub

    <Fact>
    Public Sub ContactIsVerifiedOnlyWhenTheLookupFindsIt()
        ' No lookup answer exists yet, so the lookup returns no rows and 999 is not verified.
        Assert.False(service.VerifyContactByID(999))
        db.Answer("cp_GetCustomerContactByID", "CustomerContactID,ContactName", {3, "Amy"})
        ' Once the lookup returns a row, contact 3 is verified.
        Assert.True(service.VerifyContactByID(3))
    End Sub

    ''' <summary>
    ''' A docket row has 21 columns. Docket gives its values in this same order, so the column list
    ''' and Docket must change together.
    ''' </summary>
    Private Const DocketColumns As String = "DocketID,SupplierContactID,JobID,MachineID,StartTime,FinishTime,DownTime,TravelTime,PONumber,WorkDescription,ContactName,Email,Signature,DateAdded,DateUpdated,DocketCreated,DocketNum,DateSubmitted,Latitude,Longitude,JobNotes"

    ''' <summary>
    ''' Builds one docket row for the given docket and booking, with contact 3 and machine 9. Start
    ''' and finish times are text, and three of the dates are today.
    ''' </summary>
    Private Shared Function Docket(docketId As Integer, bookingId As Integer) As Object()
        Return {docketId, 3, bookingId, 9, "07:00", "15:30", 0.5, 1.0, "PO-77", "Trenching", "Sam Site", "sam@site.example", "", Date.Today, Date.Today, True, "D-1", Date.Today, 0.0, 0.0, ""}
    End Function

    <Fact>
    Public Sub CartageDocketUpdatesTheBookingsDocketWithItsLoadsTollsAndBreaks()
        ' The docket id the call returns comes from this row (55), not from the JSON.
        db.Answer("webDocket", DocketColumns, Docket(55, 2001))
        ' Tolls are split on '|' into id,time pairs, so "14,07:30|22,16:05" becomes toll 14 at
        ' 07:30 and toll 22 at 16:05. The break's notes appear in the executed log as
        ' @Notes=smoko.
        Dim docketId = service.SubmitCartageDocket("{""jobID"":""2001"",""supplierContactID"":""3"",""lunch"":""0:30"",""tolls"":""14,07:30|22,16:05"",""loadsDetails"":""4,9,2.5,07:00,5,08:00,5""," &
                                                   """breaks"":[{""start"":""2024-03-05 10:00"",""finish"":""2024-03-05 10:15"",""notes"":""smoko""}]}")
        Assert.Equal(55, docketId)
        Assert.Contains("save_webDocketToll @DocketID=55 @TollID=14 @TollTime=07:30", db.Executed)
        Assert.Contains("save_webDocketToll @DocketID=55 @TollID=22 @TollTime=16:05", db.Executed)
        ' The loads only need to reach the dump-site load save for docket 55; their fields are not
        ' checked.
        Assert.Contains("save_WebDocketDumpSiteLoads @DocketID=55", db.Executed)
        Assert.Contains("@Notes=smoko", db.Executed)
    End Sub

    <Fact>
    Public Sub JobDocketUpdatesTheBookingsDocketWithItsDumpSiteLoads()
        db.Answer("webDocket", DocketColumns, Docket(56, 2002))
        ' The docket row answered for booking 2002 is docket 56. Its one dump site (4) with
        ' material 9 and qty "3" must produce one save with Units=3.
        Dim docketId = service.SubmitJobDocket("{""bookingId"":2002,""supplierContactID"":3,""dumpSiteList"":[{""jobId"":""2002"",""LoadData"":[{""dumpid"":4,""Material"":[{""materialid"":""9"",""qty"":""3""}]}]}]}")
        Assert.Equal(56, docketId)
        Assert.Contains("save_webDocketDumpSite @DocketID=56 @DumpSiteID=4 @MaterialID=9 @Units=3", db.Executed)
    End Sub

    <Fact>
    Public Sub DocketPdfIsTheDocketReportOfItsBooking()
        db.Answer("webDocket_Select", DocketColumns, Docket(1038, 2001))
        ' The report reads five result sets: the docket's row first, then empty sets whose columns
        ' are attachment, question, dump-site and toll names.
        db.Answer("rptWebDocketSummary.print", StandInDatabase.Table("ContactName,WorkDescription,isShowToll,ShowInternalJobNumber,Signature", {"Sam Site", "Trenching", False, False, ""}),
                  StandInDatabase.Table("AttachmentName"), StandInDatabase.Table("Question"), StandInDatabase.Table("DumpSiteName"), StandInDatabase.Table("TollName"))

        Dim pdf = service.GetDocketPDF(1038)
        ' Only the first four bytes are checked, since every PDF begins with "%PDF".
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))
    End Sub

    ''' <summary>
    ''' Runs work in an application domain of its own, for a test that reads appSettings: once
    ''' System.Web is used (each call of the host uses it), Mono reads appSettings from the config
    ''' of the entry assembly, and a domain without one (Mono's test host, or this one) from
    ''' System.Web.dll.config in its base folder. That file is this domain's config: the tests' own
    ''' with the given appSettings entries added. Gives what work left under "result".
    ''' </summary>
    Friend Shared Function InOwnDomain(work As CrossAppDomainDelegate, Optional settings As String = "") As String()
        ' The new domain starts from this domain's setup, with its config file pointed at
        ' System.Web.dll.config in the same base folder.
        Dim setup = AppDomain.CurrentDomain.SetupInformation
        setup.ConfigurationFile = Path.Combine(setup.ApplicationBase, "System.Web.dll.config")
        ' This is the tests' own config with the settings placed right after the opening
        ' appSettings tag. If that exact tag is missing, Replace changes nothing and the settings
        ' are dropped. Each call rewrites the file, so the latest call's settings are the ones in
        ' force.
        File.WriteAllText(setup.ConfigurationFile, File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile).Replace("<appSettings>", "<appSettings>" & settings))
        Dim domain = AppDomain.CreateDomain(work.Method.Name, Nothing, setup)
        Try
            ' The work runs inside the new domain and passes its results back through SetData
            ' under "result". If it set none, DirectCast gives Nothing.
            domain.DoCallBack(work)
            Return DirectCast(domain.GetData("result"), String())
        Finally
            ' The domain is unloaded even when the work throws.
            AppDomain.Unload(domain)
        End Try
    End Function

    ''' <summary>
    ''' The APP docket is copied to the folder of the DayWorksFolder setting.
    ''' </summary>
    <Fact>
    Public Sub AppDocketFromFormDataIsFiledAsPdfWithItsTimesheets()
        ' The result holds, in order: the filed path, the first four characters of the filed file,
        ' the executed log, and the path returned for a form with no job.
        Dim result = InOwnDomain(AddressOf FileAppDocket)
        ' The name is built from answer 19's date 05-03-2024, job J-42 from answer 46 "J-42 - Main
        ' St relining", and docket D-900 from the createJobAndDocketFromFormData row.
        Assert.EndsWith("05-03-2024 - APPS Dayworks - J-42 - D-900.pdf", result(0))
        Assert.Equal("%PDF", result(1))
        ' The timesheet row from answer 49 gives Hours 8, Breaks 0.5 and Travel 1.5. The date
        ' 05-03-2024 reaches the procedure as 03/05/2024 00:00:00.
        Assert.Contains("spCreateTimeSheetFromFormData @BookingDate=03/05/2024 00:00:00 @OperatorName=Alex Op @Hours=8 @Breaks=0.5 @Project=J-42 @Travel=1.5", result(2))
        Assert.Contains("Forms_Update_JobForm @FormSubmissionID=5001", result(2))
        ' A form with no job answer still returns a PDF path.
        Assert.EndsWith(".pdf", result(3))
    End Sub

    Private Shared Sub FileAppDocket()
        Using test As New DataServiceTests()
            test.db.Answer("createJobAndDocketFromFormData", "DocketNumber", {"D-900"})
            ' No settings were passed for this test, so DayWorksFolder comes from the tests' own
            ' config.
            Dim folder = System.Configuration.ConfigurationManager.AppSettings("DayWorksFolder")
            Directory.CreateDirectory(folder)
            Dim filed = Path.Combine(folder, "05-03-2024 - APPS Dayworks - J-42 - D-900.pdf")
            ' Deleting any earlier file means the header read below comes from this call's filing.
            ' If nothing is filed, the header is empty and the %PDF assertion fails.
            File.Delete(filed)
            Dim pdf = test.service.APP_CreateDocketFromFormData("{""id"":""5001"",""answers"":{""46"":{""answer"":""J-42 - Main St relining""},""19"":{""prettyFormat"":""05-03-2024""}," &
                                                                """49"":{""answer"":""[{\""Employee\"":\""Alex Op\"",\""Total Hours\"":\""8\"",\""Breaks (hours)\"":\""0.5\"",\""Travel (hours)\"":\""1.5\""}]""}}}")
            Dim header = If(File.Exists(filed), Text.Encoding.ASCII.GetString(File.ReadAllBytes(filed), 0, 4), "")
            ' A form whose job question was left unanswered.
            Dim noJob = test.service.APP_CreateDocketFromFormData("{""id"":""5002"",""answers"":{""19"":{""prettyFormat"":""05-03-2024""}," &
                                                                  """49"":{""answer"":""[{\""Employee\"":\""Alex Op\"",\""Total Hours\"":\""8\""}]""}}}")
            AppDomain.CurrentDomain.SetData("result", {pdf, header, test.db.Executed, noJob})
        End Using
    End Sub

    ''' <summary>
    ''' The appSettings entries that send the service's mail to the local SMTP server.
    ''' </summary>
    Private Shared Function SmtpSettings(smtp As LocalSmtp) As String
        ' These settings use the loopback server, the local server's port and no SSL, so the
        ' transcript holds plain SMTP commands.
        Return "<add key=""SMTPServer"" value=""127.0.0.1"" /><add key=""SMTPPort"" value=""" & smtp.Port & """ /><add key=""UseSSL"" value=""0"" />"
    End Function

    ''' <summary>
    ''' GetWHSPDF zips the booking's WHS documents under the site root (the program's folder), and
    ''' EmailWHSPDF mails the zip's link through the SMTP server of the SMTP settings.
    ''' </summary>
    <Fact>
    Public Sub WhsDocumentsAreZippedUnderTheSiteRootAndMailed()
        ' The local server runs in this domain and the service in the new one reaches it over TCP,
        ' so the transcript is read here.
        Dim smtp As New LocalSmtp()
        Dim result = InOwnDomain(AddressOf ZipAndMailWhs, SmtpSettings(smtp))
        Assert.Equal("WHS-2001.zip", result(0))
        Assert.Equal("7-SWMS.pdf,8-SWMS.pdf", result(1))
        Assert.Equal("EMAIL SENT :: site@mail.test", result(2))
        ' Waits up to ten seconds for the session to end before the transcript is checked.
        smtp.Session.Wait(10000)
        Assert.Contains("RCPT TO:<site@mail.test>", smtp.Transcript.ToString())
        Assert.Contains("<A HREF='http://127.0.0.1/WHS/WHS-2001.zip'>Download ZIP Package</A>", smtp.Transcript.ToString())
    End Sub

    Private Shared Sub ZipAndMailWhs()
        Using test As New DataServiceTests()
            test.db.Answer("ProcWHS.WHS_by_id", StandInDatabase.Table("template,TemplateContent", {"SWMS.rtf", Text.Encoding.ASCII.GetBytes("{\rtf1 Safe work method statement}")}))
            ' Tag processing is answered for job 2001, with empty image and table tags and one
            ' material.
            test.db.Answer("spTagProcessing", "JOBID", {2001})
            test.db.Answer("spTagProcessing.IMAGE_TAGS", "tags", {""})
            test.db.Answer("spTagProcessing.TABLE_TAGS", "tags", {""})
            test.db.Answer("spTagProcessing_Material", "MATERIAL", {"Sand"})
            test.db.Answer("web_GetWHSListByIDs", "Name", {"SWMS"})
            Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WHS")
            ' Clearing the WHS folder under the base folder makes sure the zip opened below is the
            ' one this call wrote.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)

            Dim zip = test.service.GetWHSPDF("7,8", 2001)
            Dim names As String
            ' The returned name is relative to that folder. For ids "7,8" the entries are
            ' 7-SWMS.pdf and 8-SWMS.pdf (id plus template name), sorted so the order is fixed.
            Using archive = ZipFile.OpenRead(Path.Combine(folder, zip))
                names = String.Join(",", archive.Entries.Select(Function(e) e.FullName).OrderBy(Function(n) n))
            End Using
            ' The link is expected back word for word in the mail body. The call returns "EMAIL
            ' SENT :: " followed by the address.
            Dim sent = test.service.EmailWHSPDF("http://127.0.0.1/WHS/" & zip, "site@mail.test", "Sam Site", "2001", "7,8")
            AppDomain.CurrentDomain.SetData("result", {zip, names, sent})
        End Using
    End Sub

    ''' <summary>
    ''' PrintQuote mails the quote to its client contact through the SMTP server and account of the
    ''' SMTP settings.
    ''' </summary>
    <Fact>
    Public Sub QuoteIsMailedToItsContact()
        Dim smtp As New LocalSmtp()
        ' Adding an account and password makes the client log in before it sends.
        Dim result = InOwnDomain(AddressOf MailQuote, SmtpSettings(smtp) &
                                 "<add key=""SendSMTPAuthEmail"" value=""quotes@localhost"" /><add key=""SendSMTPPassword"" value=""q-pass"" />")
        Assert.Equal("True", result(0))
        smtp.Session.Wait(10000)
        Assert.Contains("RCPT TO:<amy@mail.test>", smtp.Transcript.ToString())
        Assert.Contains("Subject: Quote Q-5", smtp.Transcript.ToString())
        ' AUTH PLAIN carries the base64 of the authorization id, user and password joined by NUL
        ' characters; the check reads the last two.
        Dim login = Text.RegularExpressions.Regex.Match(smtp.Transcript.ToString(), "AUTH PLAIN (\S+)").Groups(1).Value
        Assert.EndsWith("quotes@localhost" & vbNullChar & "q-pass", Text.Encoding.UTF8.GetString(Convert.FromBase64String(login)))
    End Sub

    Private Shared Sub MailQuote()
        Using test As New DataServiceTests()
            test.db.Answer("EstimationQuote_Select", StartTests.RowFor(Function(r) New Braletix.Library.DAL.EstimationQuote(r), "QuoteID,QuoteDate,QuoteNumber,JobName,ClientID,ClientContactID,LastUpdated,UpdatedBy,DateAdded,AddedBy", 5, Date.Today, "Q-5", "Main St", 4, 3, Date.Now, 1, Date.Now, 1))
            test.db.Answer("EstimationSetting", "EstimationMargin,QuoteFileLocation,QuoteEmailSubject,QuoteEmailContent", {0.0, test.db.Folder, "Quote [QUOTENUMBER]", "Your quote"})
            test.db.Answer("rptPrintEstimationQuote", StandInDatabase.Table("QuoteNumber"))
            test.db.Answer("CustomerContact_Select", StartTests.RowFor(Function(r) New Braletix.Library.DAL.CustomerContact(r), "CustomerContactID,CustomerID,ContactName,ContactNumber,LastUpdated,UpdatedBy,UpdateVer,Email", 3, 4, "Amy", "", Date.Now, 1, New Byte() {1}, "amy@mail.test"))
            AppDomain.CurrentDomain.SetData("result", {test.service.PrintQuote(5)})
        End Using
    End Sub

    ''' <summary>
    ''' EmailDocket mails the customer the booking's docket PDF, filed as Jobs\&lt;job&gt;\dkt-&lt;job&gt;.pdf
    ''' under the web settings' backup location; e-mailed again after it changed, it is filed anew.
    ''' </summary>
    <Fact>
    Public Sub EmailedDocketCarriesTheDocketPdf()
        Dim smtp As New LocalSmtp()
        Dim result = InOwnDomain(AddressOf MailDocket, SmtpSettings(smtp) &
                                 "<add key=""SendCustomerEmailFrom"" value=""service@localhost"" />")
        Assert.Equal("True", result(0))
        smtp.Session.Wait(10000)
        Assert.Contains("RCPT TO:<sam@site.example>", smtp.Transcript.ToString())
        Assert.Contains("filename=dkt-2001.pdf", smtp.Transcript.ToString())
        Assert.Contains("JVBERi0", smtp.Transcript.ToString())
        Assert.Contains("Backfill", result(1))
    End Sub

    Private Shared Sub MailDocket()
        Using test As New DataServiceTests()
            test.db.Answer("web_JobInfo_SelectByBookingID", "BookingID,DocketNum", {2001, 1038})
            test.db.Answer("webSetting_SelectAll", "SettingID,BackupLocation1", {1, test.db.Folder})
            test.db.Answer("GetClientID", "ClientID", {"LOCAL"})
            test.db.Answer("webDocket_Select", DocketColumns, Docket(1038, 2001))
            test.db.Answer("rptWebDocketSummary.print", StandInDatabase.Table("ContactName,WorkDescription,isShowToll,ShowInternalJobNumber,Signature", {"Sam Site", "Trenching", False, False, ""}),
                           StandInDatabase.Table("AttachmentName"), StandInDatabase.Table("Question"), StandInDatabase.Table("DumpSiteName"), StandInDatabase.Table("TollName"))
            test.db.Answer("spTagProcessing", "JOBID", {2001})
            test.db.Answer("spTagProcessing.IMAGE_TAGS", "tags", {""})
            test.db.Answer("spTagProcessing.TABLE_TAGS", "tags", {""})
            test.db.Answer("spTagProcessing_Material", "MATERIAL", {"Sand"})
            Dim json = "{""jobID"":""2001"",""contactemail"":""sam@site.example"",""contactname"":""Sam Site""}"
            Dim sent = test.service.EmailDocket(json).ToString()
            ' WorkDescription now reads Backfill, so the second EmailDocket must file a new PDF.
            ' The text read below shows whether it did.
            test.db.Answer("rptWebDocketSummary.print", StandInDatabase.Table("ContactName,WorkDescription,isShowToll,ShowInternalJobNumber,Signature", {"Sam Site", "Backfill", False, False, ""}),
                           StandInDatabase.Table("AttachmentName"), StandInDatabase.Table("Question"), StandInDatabase.Table("DumpSiteName"), StandInDatabase.Table("TollName"))
            test.service.EmailDocket(json)
            Using pdf = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(test.db.Folder, "Jobs", "2001", "dkt-2001.pdf"))
                AppDomain.CurrentDomain.SetData("result", {sent, String.Join(" ", pdf.GetPages().Select(Function(p) p.Text))})
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' With no web settings the docket PDF is not filed, so no e-mail can carry it and EmailDocket
    ''' says so.
    ''' </summary>
    <Fact>
    Public Sub DocketThatWasNotFiledIsNotReportedAsEmailed()
        ' Only the sender is set; no SMTP settings are needed because nothing is filed to send.
        Dim result = InOwnDomain(AddressOf MailUnfiledDocket, "<add key=""SendCustomerEmailFrom"" value=""service@localhost"" />")
        Assert.Equal("False", result(0))
    End Sub

    Private Shared Sub MailUnfiledDocket()
        Using test As New DataServiceTests()
            ' The job info is answered but webSetting_SelectAll is not, so there is no backup
            ' location to file under.
            test.db.Answer("web_JobInfo_SelectByBookingID", "BookingID,DocketNum", {2001, 1038})
            Dim json = "{""jobID"":""2001"",""contactemail"":""sam@site.example"",""contactname"":""Sam Site""}"
            AppDomain.CurrentDomain.SetData("result", {test.service.EmailDocket(json).ToString()})
        End Using
    End Sub

    <Fact>
    Public Sub CancelledJobAndSavedSitePhotosReportSuccess()
        ' The cancel answer lists 2001 as cancelled and gives no new ids.
        db.Answer("Booking_Cancel", "cancelledIds,NewIds", {"2001", ""})
        Assert.True(service.CancelJob(2001))
        ' Each name in the sitephotos list is inserted for job 2001; the check looks at the second
        ' one.
        Assert.True(service.SaveSitePhoto(2001, "{sitephotos: [front.jpg,back.jpg]}"))
        Assert.Contains("webSitePhoto_Insert @JobID=2001 @ImageString=back.jpg", db.Executed)
    End Sub

    ''' <summary>
    ''' A question answered No without a fault reported carries two fields only.
    ''' </summary>
    <Fact>
    Public Sub PreStartWithANoAnswerAndNoFaultIsSubmittedWhole()
        ' There are two entries, "4,0" and "5,1", each holding just a question id and an answer.
        ' The empty strings leave the other fields blank, and the call returns 1.
        Assert.Equal(1, service.SubmitPreStartV2("[""4,0;5,1;""]", 2001, 3, "", "", "", "", "", "120"))
        ' The last argument, "120", reaches the machine hours update for booking 2001.
        Assert.Contains("web_UpdateMachineHours @BookingID=2001 @Hours=120", db.Executed)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Abort is used instead of Close, so a faulted channel does not throw during cleanup.
        factory.Abort()
        ' Closing the host frees its port.
        host.Close()
    End Sub

End Class
