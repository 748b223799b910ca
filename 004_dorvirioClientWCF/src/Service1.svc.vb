Imports log4net
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Braletix.Library.DAL.SystemSettingsExtended
Imports System.Net
Imports System.Net.Mail
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class Data
    Implements IService1


    ''' <summary>
    ''' Takes a finished job's data as delimited strings, stores it as a web docket with its
    ''' attachments, dump-site loads and tolls, then builds the docket PDF, writes it to disk and
    ''' emails it to the site contact and the supplier. SubmitJob drives that flow: it returns 1 at
    ''' once when the job already has a submitted docket, otherwise inserts the docket, treats
    ''' DocketID as the new row's ID, and passes that ID to GetWebDocketPDF and then to
    ''' SendCustomerEmail and SendSupplierEmail. The docket, pre-start and supplier senders read the
    ''' same SMTP app settings (IsAuthenticated, UseSSL, SMTPServer, SMTPPort), and each falls back
    ''' to a template file when the stored message text is empty. EmailDocket resends an existing
    ''' docket found through its booking, EmailPreStart mails a job's pre-start file, and
    ''' SaveSitePhoto stores photo names parsed from a text payload. Most failures are logged and
    ''' turned into 0, False or an empty file name instead of being thrown.
    ''' </summary>
    Public Function SubmitJob(ByVal JobID As String, ByVal SupplierContactID As String, ByVal MachineID As String, ByVal Started As String,
                                ByVal Finished As String, ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String,
                                ByVal Attachements As String, ByVal DumpSites As String, ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal Tolls As String) As Integer Implements IService1.SubmitJob
        ' Any exception not caught further in is logged here and gives 0, so the caller sees 0 for
        ' failure, 1 for an already submitted job, and otherwise the new docket ID.
        Try
            Dim OldPONumber As String = ""
            Dim Materials As String() = {}

            ' PONumber can carry a new and an old number as "new|old". For example "PO55|PO12"
            ' gives PONumber "PO55" and OldPONumber "PO12". Because the string contains "|", Split
            ' yields at least two items, so index 1 exists.
            If PONumber.Contains("|") Then
                Materials = Split(PONumber, "|")
                If Materials.Length > 0 Then
                    PONumber = Materials(0)
                    OldPONumber = Materials(1)
                End If
            End If

            Dim supplierVoiceover As New List(Of Integer)

            Dim DocketID As Integer = 0

            ' A count above zero means this job already has a submitted docket. Nothing is
            ' inserted and no email is sent, so submitting the same job twice leaves the first
            ' docket as it is.
            If DAL.webExtended.CheckWebDocketSubmission(JobID) > 0 Then
                m_log.Info("SubmitJob :: DOCKET SUBMITTED :: JOB ID :: " & JobID)

                Return 1
            End If

            ' DocketID starts at 0 and is read after this call as the new docket's ID; every child
            ' insert, the PDF and the emails below are keyed on it. Lunch and TravelTime are
            ' passed through FormatHHMM before they are stored.
            DAL.webDocket.InsertwebDocket(SupplierContactID, JobID, MachineID, Started, Finished, FormatHHMM(Lunch), FormatHHMM(TravelTime), PONumber, WorkDescription, ContactName, ContactEmail, Signature, Now(), Now(), False, "", Now(), 0, 0, DocketID, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, "", "", "", "", "")
            ' Runs even when PONumber had no "|", in which case OldPONumber is still the empty
            ' string.
            DAL.webExtended.UpdateBookingJobNumber(OldPONumber, JobID)

            ' Attachments, loads and tolls are only recorded when a docket ID came back. With 0
            ' they are skipped, but createDocket, the PDF step and the emails below still run.
            If DocketID > 0 Then
                m_log.Info("SubmitJob :: ATTACHMENTS :: " & Attachements)
                'read attachements and insert
                If Not String.IsNullOrEmpty(Attachements) And Attachements <> "null" Then
                    Dim AttachementsArray As String() = {}
                    Dim AttachmentArray As String() = {}

                    AttachementsArray = Split(Attachements, ",")
                    For Each Atts In AttachementsArray
                        If Not String.IsNullOrEmpty(Atts) Then
                            AttachmentArray = Split(Atts, "|")
                            If AttachmentArray.Length > 0 Then
                                '1 - AttachmentID
                                '2 - CostValue
                                'get attachment from db
                                Dim att As DAL.Attachment = DAL.Attachment.SelectAttachment(AttachmentArray(0))
                                Dim attId As Integer = 0
                                ' The attachment's name and abbreviation are copied from its
                                ' stored record into the docket row. attId receives the new row's
                                ' ID as an output.
                                DAL.webDocketAttachment.InsertwebDocketAttachment(DocketID, AttachmentArray(0), AttachmentArray(1), True, att.AttachmentName, att.Abbreviation, attId)
                                supplierVoiceover.Add(AttachmentArray(0))
                            End If
                        End If

                    Next

                End If
                m_log.Info("SubmitJob :: TIPS :: " & DumpSites)
                ' DumpSites is a "|"-separated list of loads, each
                ' "DumpSiteID,MaterialTypeID,Quantity,Cost". For example "6,11,2,599" stores dump
                ' site 6, material 11, quantity 2 and cost "599".
                If Not String.IsNullOrEmpty(DumpSites) And DumpSites <> "null" Then
                    Dim dumpsiteLoadArray As String() = {}
                    Dim x As Integer = 0
                    Dim DumpSitesData As String() = {}
                    DumpSitesData = Split(DumpSites, "|")
                    For Each Dumps In DumpSitesData
                        ' Each load has its own Try, so a malformed load is logged and skipped
                        ' while the remaining loads are still inserted.
                        Try
                            If Not String.IsNullOrEmpty(Dumps) Then
                                dumpsiteLoadArray = Split(Dumps, ",")
                                If dumpsiteLoadArray.Length > 0 Then
                                    ' The fields are converted implicitly from String. A missing
                                    ' or non-numeric ID throws and is caught by the per-load
                                    ' handler.
                                    Dim DumpSiteID As Integer = dumpsiteLoadArray(0)
                                    Dim MaterialTypeID As Integer = dumpsiteLoadArray(1)
                                    Dim quantity As Double = 1
                                    ' A missing or non-numeric third field leaves the quantity at
                                    ' 1.
                                    Try
                                        quantity = dumpsiteLoadArray(2)
                                    Catch ex As Exception
                                        quantity = 1
                                    End Try
                                    Dim CostValue As String = ""
                                    Try
                                        CostValue = dumpsiteLoadArray(3)
                                        'added 1.0.5
                                        'appending value ONLY if the length is 5
                                        'some errors were reported in production in which length becomes 3 when value is -- 6,11,1000,599
                                        If dumpsiteLoadArray.Length = 5 Then
                                            ' A cost that has a thousands separator, such as
                                            ' 1,250, is split into two fields. For "6,11,2,1,250"
                                            ' the length is 5, so the two fields are joined back
                                            ' into "1,250".
                                            CostValue = CostValue & "," & dumpsiteLoadArray(4)
                                        End If
                                        'end modification 1.0.5
                                    Catch ex As Exception
                                        CostValue = ""
                                    End Try
                                    'get dumpsite name
                                    Dim dumpSiteName As String = DAL.DumpSite.SelectDumpSite(DumpSiteID).DumpSiteName

                                    'get the dumpsite material 
                                    Dim dsm As DAL.DumpSiteMaterial = DAL.DumpSiteMaterial.SelectDumpSiteMaterial(MaterialTypeID)
                                    ' The second field is used as the dump-site-material key. The
                                    ' load is only stored when that record exists, and its own
                                    ' MaterialTypeID supplies the material name, while the raw
                                    ' field value is what gets stored.
                                    If Not dsm Is Nothing Then
                                        'get material 
                                        Dim mType As MaterialType = MaterialType.SelectMaterialType(dsm.MaterialTypeID)
                                        Dim webDocketDumpSiteID As Integer = 0
                                        DAL.webDocketDumpSite.InsertwebDocketDumpSite(DocketID, DumpSiteID, MaterialTypeID, quantity, True, dumpSiteName, mType.MaterialTypeName, CostValue, webDocketDumpSiteID)
                                    End If

                                End If
                            End If
                        Catch ex As Exception
                            ' Errors are logged at Info level, so a skipped load does not show up
                            ' as an error.
                            m_log.Info("SubmitJob :: LOADS ERROR : " & ex.ToString)
                        End Try
                    Next

                End If

                m_log.Info("SubmitJob :: TOLLS :: " & Tolls)
                If Tolls IsNot Nothing Then
                    ' Double quotes become spaces, so "7,12.50" wrapped in quotes turns into "
                    ' 7,12.50 ". The spaces stay in the split fields that are passed on.
                    Tolls = Tolls.Replace("""", " ")
                End If
                m_log.Info("SubmitJob :: AFTER TOLLS :: " & Tolls)

                ' Tolls is a "|"-separated list. An entry with three fields takes its third field
                ' as the cost, and any other entry takes its second. For example "5,x,4.20" and
                ' "5,4.20" both give toll 5 with cost "4.20".
                If Not String.IsNullOrEmpty(Tolls) And Tolls <> "null" Then
                    ' One Try covers the whole loop, so a failing toll stops the tolls after it
                    ' but leaves the docket and the rows already inserted.
                    Try

                        Dim TollsArray As String() = {}
                        Dim tollsTollsArray As String() = {}
                        Dim x As Integer = 0
                        Dim CostValue As String = ""

                        TollsArray = Split(Tolls, "|")
                        For Each toll In TollsArray
                            If Not String.IsNullOrEmpty(toll) Then

                                tollsTollsArray = Split(toll, ",")


                                If tollsTollsArray.Count = 0 Then
                                    'Bad Format
                                Else
                                    Try
                                        If tollsTollsArray.Count = 3 Then
                                            CostValue = tollsTollsArray(2)
                                        Else
                                            CostValue = tollsTollsArray(1)
                                        End If
                                    Catch ex As Exception
                                        CostValue = tollsTollsArray(1)
                                    End Try
                                    ' The toll ID goes in as the first field with a fixed second
                                    ' argument of 1. x is reused as the output parameter for every
                                    ' toll.
                                    DAL.webDocketToll.InsertWebDocketToll(tollsTollsArray(0), 1, DocketID, CostValue, x)

                                End If
                            End If

                        Next

                    Catch ex As Exception
                        m_log.Error("SubmitJob :: TOLLS ERROR : ", ex)
                    End Try
                End If
            End If


            ' Runs after all child rows are inserted and is called even when DocketID is 0.
            DAL.webExtended.createDocket(DocketID, SupplierContactID)

            Dim Subby As String = ""
            ' The subcontractor address found for the supplier contact becomes the supplier
            ' email's recipient.
            Subby = DAL.webExtended.GetSubbyEmail(SupplierContactID)

            ' GetWebDocketPDF returns an empty string on any failure. In that case neither email
            ' is sent, but the docket ID is still returned.
            Dim Filename As String = GetWebDocketPDF(DocketID, JobID)
            Try
                If Not String.IsNullOrEmpty(Filename) Then
                    ' JobID is converted to Integer for these calls. Each sender catches its own
                    ' mail errors, so a failed customer email does not stop the supplier email;
                    ' this outer handler catches errors raised before either send, such as a
                    ' failed conversion.
                    SendCustomerEmail(DocketID, JobID, ContactEmail, Filename)
                    SendSupplierEmail(DocketID, JobID, Subby, Filename)
                Else
                    m_log.Info("SubaccountsmitJob :: PDF DOCKET IS EMPTY")
                End If

            Catch ex As Exception
                m_log.Error("SubmitJob :: EMAIL ERROR : ", ex)
            End Try

            m_log.Info("SubmitJob :: SUCCESS :: DOCKETID : " & DocketID.ToString)
            Return DocketID

        Catch ex As Exception
            m_log.Error("SubmitJob :: ERROR : ", ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' The folder comes from BackupLocation1 in the first settings row, then from the file-location
    ''' setting, then from the temp folder. For most clients a base of "D:\Backup" and job 905 give
    ''' "D:\Backup\Jobs\905\dkt-905.pdf". For the two listed client IDs the name is appended
    ''' straight to the base, so that base must end in a separator. The method returns an empty
    ''' string when settings, rows or PDF bytes are missing or anything throws. DocketID is not
    ''' changed here.
    ''' </summary>
    Private Function GetWebDocketPDF(ByRef DocketID As Integer, ByVal JobID As String) As String

        Dim Filename As String = ""
        Try

            m_log.Debug("GetWebDocketPDF :: PREPARING PDF : JOB ID : " & JobID)

            Dim settings As DataSet = DAL.webExtended.GetSettings
            Dim Client As String = webExtended.getClientID

            If Not settings Is Nothing Then
                If settings.Tables(0).Rows.Count > 0 Then
                    ' The PDF is rendered from the stored docket, so this step has to run after
                    ' SubmitJob has inserted all the child rows.
                    Dim PdfBytes As Byte() = GetDocketPDF(DocketID)
                    If Not PdfBytes Is Nothing Then
                        m_log.Info("GetWebDocketPDF :: PDF CREATED")
                        Filename = settings.Tables(0).Rows(0).Item("BackupLocation1")
                        If Filename = "" Then
                            Filename = webExtended.getFileLocation
                        End If
                        If Filename = "" Then
                            Filename = Braletix.Library.Utils.getTMPFolder()
                        End If
                        ' These two client IDs get a flat file named only by job ID directly in
                        ' the base folder.
                        If Client = "C2C577" Or Client = "EAG123" Then
                            Filename = Filename & JobID & ".pdf"
                            m_log.Info("GetWebDocketPDF :: PDF NAME : " & Filename)
                        Else
                            Filename = Filename & "\Jobs\" & JobID & "\dkt-" & JobID & ".pdf"
                            m_log.Info("GetWebDocketPDF :: PDF NAME : " & Filename)
                        End If
                        ' CreateDirectory builds the whole folder chain and does nothing when it
                        ' already exists, so WriteAllBytes has a folder to write into. An existing
                        ' file with the same name is overwritten.
                        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Filename))
                        IO.File.WriteAllBytes(Filename, PdfBytes)

                    Else
                        m_log.Info("GetWebDocketPDF :: PDF FILE BYTES EMPTY")
                    End If
                Else
                    m_log.Info("GetWebDocketPDF :: NO WEB SETTINGS")
                End If
            Else
                m_log.Info("GetWebDocketPDF :: COULD NOT RETRIEVE SYSTEM SETTINGS : JOB ID : " & JobID)
            End If
            Return Filename
        Catch ex As Exception
            m_log.Error("GetWebDocketPDF :: ERROR : ", ex)
            Return Filename
        End Try

    End Function
    ''' <summary>
    ''' Builds an HTML mail from the contactEmail.txt template. Here Filename is a download link,
    ''' which is wrapped in an anchor and replaces the &lt;%URL%&gt; token, while WHSLinks replaces
    ''' &lt;%WHSLIST%&gt;. The result is a status string, "EMAIL SENT" or the error text, and the
    ''' method does not throw. The SMTP user name is taken from the SendWHSEmailFrom setting.
    ''' </summary>
    Private Function SendContactWHSEmail(ByVal ContactEmail As String, ByVal Filename As String, ByVal JobID As String, ByVal WHSLinks As String) As String
        Try
            ' TLS 1.2 is OR-ed into the process-wide protocol flags, which leaves the other
            ' enabled protocols in place and affects every later connection in the app domain.
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            m_log.Info("SendContactWHSEmail :: PREPARING EMAIL : URL : " & Filename)

            Dim webSetting As webSetting = webSetting.SelectwebSetting(1)

            Dim EmailSubject As String = "CONTRACTOR WHS DOCUMENTATION - JOB ID : "

            Dim body As String = Filename
            ' MapPath resolves from the site root and needs HttpContext.Current to be present.
            Dim TemplateFile As String = HttpContext.Current.Server.MapPath("/EmailTemplates/contactEmail.txt")

            Dim toEmailAddress As String = ContactEmail

            ' Create the mail definition object and configure it
            Dim mailDefinition As New MailDefinition()
            mailDefinition.BodyFileName = TemplateFile
            mailDefinition.Subject = EmailSubject & " " & JobID.ToString
            mailDefinition.From = "whs@contractor.example"
            mailDefinition.IsBodyHtml = True

            Dim mappings As New System.Collections.Specialized.ListDictionary()
            ' CreateMailMessage replaces each key found in the template text with its value. The
            ' Button is only the owner control that the API requires.
            mappings.Add("<%WHSLIST%>", WHSLinks.ToString)
            Dim URL As String = "<A HREF='" & Filename & "'>Download ZIP Package</A>"
            mappings.Add("<%URL%>", URL)

            ' Create a dummy MailMessage object to get values to replace the tokens
            Dim message As MailMessage = mailDefinition.CreateMailMessage(toEmailAddress, mappings, New Button())

            ' Send the message 

            Dim client As New SmtpClient()
            'ADDED 1.1.7
            client.UseDefaultCredentials = False
            'END 1.1.7
            client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendWHSEmailFrom"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
            Dim UseSSL As String = System.Configuration.ConfigurationManager.AppSettings("UseSSL")
            ' SSL stays on when UseSSL is missing or "1", and any other value, such as "0", turns
            ' it off.
            client.EnableSsl = String.IsNullOrEmpty(UseSSL) OrElse UseSSL = "1"
            client.Host = System.Configuration.ConfigurationManager.AppSettings("SMTPServer")
            ' The port setting is converted implicitly to Integer. A missing or non-numeric value
            ' throws and ends in the catch below.
            client.Port = System.Configuration.ConfigurationManager.AppSettings("SMTPPort")

            client.Send(message)
            message.Dispose()
            client.Dispose()

            Return "EMAIL SENT :: " & ContactEmail

        Catch ex As Exception
            m_log.Error("SendContactWHSEmail :: ERROR : ", ex)
            Return "EMAIL SEND ERROR :: WHS :: " & ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when SendContactPreStart completes. That method rethrows its errors, so
    ''' any failure in building or sending the mail gives False. Filename and ContactName are not
    ''' used.
    ''' </summary>
    Public Function EmailPreStart(ByVal JobID As Integer, ByVal ContactEmail As String, ByVal ContactName As String) As Boolean Implements IService1.EmailPreStart

        Try

            Dim Filename As String = ""
            SendContactPreStart(ContactEmail, JobID)
            Return True
        Catch ex As Exception
            m_log.Error("EmailPreStart :: ", ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' JSONString must hold the keys "jobID", "contactemail" and "contactname"; the lookups match
    ''' case exactly. Parsing runs outside the Try, so malformed JSON or a missing key reaches the
    ''' caller as an exception. The docket number comes from the booking's first row, or stays 0
    ''' when there is no row. The PDF is regenerated before it is sent to the customer only.
    ''' </summary>
    Public Function EmailDocket(ByVal JSONString As String) As Boolean Implements IService1.EmailDocket
        Dim jobID As String = ""
        Dim emailAddress As String = ""
        Dim contactName As String = ""
        Dim obj

        obj = Newtonsoft.Json.Linq.JObject.Parse(JSONString)
        jobID = obj("jobID").ToString
        emailAddress = obj("contactemail").ToString
        contactName = obj("contactname").ToString

        Dim dsJob As DataSet = webExtended.GetJobDetailsByBookingID(jobID)
        Dim docketID As Integer = 0
        If dsJob.Tables.Count > 0 Then
            If dsJob.Tables(0).Rows.Count > 0 Then
                docketID = Convert.ToInt32(dsJob.Tables(0).Rows(0).Item("DocketNum"))
            End If
        End If
        Dim Filename As String = GetWebDocketPDF(docketID, jobID)
        Try
            ' When the PDF step returned an empty path, the attachment cannot be created inside
            ' SendCustomerEmail, and that method returns False.
            Return SendCustomerEmail(docketID, jobID, emailAddress, Filename)
        Catch ex As Exception
            m_log.Error("EmailDocket :: ", ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Attaches the file that ReturnPreStartFile gives for the job. The body and subject come from
    ''' stored booking messages, and runs of four spaces in the body become line feeds, so "Hi
    ''' Thanks" becomes two lines. An empty stored body falls back to supplierEmail.txt sent as
    ''' HTML. Errors are logged and rethrown to EmailPreStart.
    ''' </summary>
    Private Sub SendContactPreStart(ByVal ContactEmail As String, ByVal JobID As Integer)
        Try
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            m_log.Info("SendContactPreStart :: PREPARING EMAIL : CONTACT :: " & ContactEmail)

            Dim Filename As String = ""
            Filename = webExtended.ReturnPreStartFile(JobID)
            m_log.Info("SendContactPreStart :: " & Filename)

            Dim emailBody As String = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.PreStart, JobID)
            emailBody = emailBody.Replace("    ", vbLf)

            Dim emailSubject As String = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.PreStartSubject, JobID)
            Dim toEmailAddress As String = ContactEmail

            ' Create the mail definition object and configure it
            Dim mailDefinition As New MailDefinition()
            ' Once the message exists, this subject is replaced by the stored PreStartSubject
            ' text.
            mailDefinition.Subject = "Pre Start - Job ID -  " & JobID.ToString
            mailDefinition.From = System.Configuration.ConfigurationManager.AppSettings("SendWHSEmailFrom")

            mailDefinition.IsBodyHtml = True

            Dim mappings As New System.Collections.Specialized.ListDictionary()
            ' Create a dummy MailMessage object to get values to replace the tokens
            Dim message As MailMessage = mailDefinition.CreateMailMessage(toEmailAddress, mappings, New Button())

            ' Now set Attachment

            message.Attachments.Add(New System.Net.Mail.Attachment(Filename))
            message.Subject = emailSubject

            If Not String.IsNullOrEmpty(emailBody) Then
                message.IsBodyHtml = False
                message.Body = emailBody
            Else
                message.IsBodyHtml = True
                emailBody = HttpContext.Current.Server.MapPath("/EmailTemplates/supplierEmail.txt")
                message.Body = IO.File.ReadAllText(emailBody)
            End If

            ' Credentials are set when IsAuthenticated is missing or "1". Any other value, such as
            ' "0", sends without credentials, and default credentials stay off.
            Dim authenticate As String = System.Configuration.ConfigurationManager.AppSettings("IsAuthenticated")
            Dim UseSSL As String = System.Configuration.ConfigurationManager.AppSettings("UseSSL")
            ' Send the message
            Dim client As New SmtpClient()
            'ADDED 1.1.7
            client.UseDefaultCredentials = False
            'END 1.1.7
            If Not String.IsNullOrEmpty(authenticate) Then
                If authenticate = "1" Then
                    client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
                End If
            Else
                client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
            End If

            ' SSL follows the same rule as the other senders: it is on unless UseSSL holds a value
            ' other than "1".
            If Not String.IsNullOrEmpty(UseSSL) Then
                If UseSSL = "1" Then
                    client.EnableSsl = True
                Else
                    client.EnableSsl = False
                End If
            Else
                client.EnableSsl = True
            End If

            client.Host = System.Configuration.ConfigurationManager.AppSettings("SMTPServer")
            client.Port = System.Configuration.ConfigurationManager.AppSettings("SMTPPort")
            client.Send(message)
            message.Dispose()
            client.Dispose()
            m_log.Info("SendContactPreStart :: Step 7")

        Catch ex As Exception
            m_log.Error("SendContactPreStart :: ERROR : ", ex)
            ' Throw keeps the original stack trace and passes the error to EmailPreStart, which
            ' returns False.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sends the docket PDF as a plain-text mail to every address in ContactEmail, split on ";", so
    ''' "a; b" gives two recipients after trimming. Body and subject come from the stored Super
    ''' messages, and the app-setting CC is added when present. Only the MailMessage built by hand
    ''' is sent. Returns True on success and False on any error.
    ''' </summary>
    Private Function SendCustomerEmail(ByVal DocketID As Integer, ByVal JobID As Integer, ByVal ContactEmail As String, ByVal Filename As String) As Boolean
        Try
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            m_log.Info("SendCustomerEmail :: PREPARING EMAIL : JOB ID : " & JobID)

            Dim attachmentPath As String = Filename
            Dim webSetting As webSetting = DAL.webSetting.SelectwebSetting(1)
            Dim EmailSubject As String = ""
            If Not webSetting Is Nothing Then
                EmailSubject = webSetting.EmailSubject
            End If

            Dim TemplateFile As String = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.Super, JobID)
            ' Runs of four spaces in the stored text become line feeds before the text is used as
            ' the plain-text body.
            TemplateFile = TemplateFile.Replace("    ", vbLf)

            ' The stored SuperSubject replaces the subject read from webSetting above, whatever
            ' that was.
            EmailSubject = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.SuperSubject, JobID)

            Dim toEmailAddress As String = ContactEmail
            Dim SubbyEmail As String = ""

            ' Create the mail definition object and configure it
            Dim mailDefinition As New MailDefinition()
            mailDefinition.BodyFileName = TemplateFile
            mailDefinition.Subject = EmailSubject
            mailDefinition.From = System.Configuration.ConfigurationManager.AppSettings("SendCustomerEmailFrom")
            mailDefinition.IsBodyHtml = False

            Dim mail As New MailMessage()
            mail.From = New MailAddress(System.Configuration.ConfigurationManager.AppSettings("SendCustomerEmailFrom"))
            Dim CC As String

            ' With an empty ContactEmail no recipient is added, so the send fails and the method
            ' returns False.
            If Not String.IsNullOrEmpty(ContactEmail) Then
                Dim emails() As String = ContactEmail.Split(";"c)

                For Each email In emails
                    mail.To.Add(email.Trim)
                Next
            Else
                Console.WriteLine("No email addresses found.")
            End If


            mail.Subject = EmailSubject
            If Not String.IsNullOrEmpty(TemplateFile) Then
                mail.IsBodyHtml = False
                mail.Body = TemplateFile
            Else
                mail.IsBodyHtml = True
                TemplateFile = HttpContext.Current.Server.MapPath("/EmailTemplates/supplierEmail.txt")
                mail.Body = IO.File.ReadAllText(TemplateFile)
            End If


            If Not String.IsNullOrEmpty(SubbyEmail) Then
                mail.CC.Add(SubbyEmail)
            End If
            CC = System.Configuration.ConfigurationManager.AppSettings("CC")
            If Not String.IsNullOrEmpty(CC) Then
                ' MailAddressCollection.Add also accepts several addresses separated by commas in
                ' the CC setting.
                mail.CC.Add(CC)
            End If

            ' The attachment opens the file at this path, so an empty or missing PDF path throws
            ' here and gives False.
            mail.Attachments.Add(New System.Net.Mail.Attachment(attachmentPath))

            Dim client As New SmtpClient()

            Dim authenticate As String = System.Configuration.ConfigurationManager.AppSettings("IsAuthenticated")
            Dim UseSSL As String = System.Configuration.ConfigurationManager.AppSettings("UseSSL")
            ' Send the message
            If Not String.IsNullOrEmpty(authenticate) Then
                If authenticate = "1" Then
                    client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
                End If
            Else
                client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
            End If

            If Not String.IsNullOrEmpty(UseSSL) Then
                If UseSSL = "1" Then
                    client.EnableSsl = True
                Else
                    client.EnableSsl = False
                End If
            Else
                client.EnableSsl = True
            End If

            client.Host = System.Configuration.ConfigurationManager.AppSettings("SMTPServer")
            client.Port = System.Configuration.ConfigurationManager.AppSettings("SMTPPort")
            client.Send(mail)
            ' Disposing the attachments releases the handle on the PDF file, so the file can be
            ' written again on a later submit.
            mail.Attachments.Dispose()
            mail.Dispose()
            client.Dispose()
            Return True

        Catch ex As Exception
            m_log.Error("SendCustomerEmail :: ERROR : ", ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends the docket PDF as plain text to the supplier address, with the subject and body taken
    ''' from the stored SubbySubject and Subconsultant messages, and CCs the CCSupplier setting when
    ''' it is present. Errors are only logged, so SubmitJob cannot tell whether this mail was sent.
    ''' Unlike the other senders, this one leaves UseDefaultCredentials as it is.
    ''' </summary>
    Private Sub SendSupplierEmail(ByVal DocketID As Integer, ByVal JobID As Integer, ByVal SupplierEmail As String, ByVal Filename As String)
        Try
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            m_log.Info("SendSupplierEmail :: PREPARING EMAIL : JOB ID : " & JobID)
            m_log.Info("Subby Email :: " & SupplierEmail)

            Dim attachmentPath As String = Filename
            Dim webSetting As webSetting = DAL.webSetting.SelectwebSetting(1)
            Dim EmailSubject As String = ""
            If Not webSetting Is Nothing Then
                EmailSubject = webSetting.EmailSubject
            End If

            Dim subject As String = ""
            subject = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.SubbySubject, JobID)

            Dim toEmailAddress As String = SupplierEmail

            Dim body As String = ""
            body = BookingSMSExtended.getMessage(SystemSettingsExtended.BookingMessage.Subconsultant, JobID)
            ' Runs of four spaces become line feeds, as in the customer body.
            body = body.Replace("    ", vbLf)

            ' Send the message

            Dim client As New SmtpClient()

            Dim authenticate As String = System.Configuration.ConfigurationManager.AppSettings("IsAuthenticated")
            Dim UseSSL As String = System.Configuration.ConfigurationManager.AppSettings("UseSSL")
            Dim CCSupplier As String = System.Configuration.ConfigurationManager.AppSettings("CCSupplier")

            If Not String.IsNullOrEmpty(authenticate) Then
                If authenticate = "1" Then
                    client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
                End If
            Else
                client.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
            End If

            If Not String.IsNullOrEmpty(UseSSL) Then
                If UseSSL = "1" Then
                    client.EnableSsl = True
                Else
                    client.EnableSsl = False
                End If
            Else
                client.EnableSsl = True
            End If

            client.Host = System.Configuration.ConfigurationManager.AppSettings("SMTPServer")
            client.Port = System.Configuration.ConfigurationManager.AppSettings("SMTPPort")

            Dim message As New MailMessage()
            message = New MailMessage()
            message.From = New MailAddress(System.Configuration.ConfigurationManager.AppSettings("SendSupplierEmailFrom"))
            ' An empty or missing supplier address throws here, and the error is only logged.
            message.To.Add(toEmailAddress)
            message.Subject = subject
            If Not String.IsNullOrEmpty(CCSupplier) Then
                message.CC.Add(CCSupplier)
            End If

            If Not String.IsNullOrEmpty(body) Then
                message.Body = body
            Else
                Dim emailBody As String = HttpContext.Current.Server.MapPath("/EmailTemplates/supplierEmail.txt")
                message.Body = IO.File.ReadAllText(emailBody)
            End If

            ' This is set after the body, so even the template fallback is sent as plain text.
            message.IsBodyHtml = False

            ' Now set Attachment

            message.Attachments.Add(New System.Net.Mail.Attachment(attachmentPath))

            client.Send(message)
            message.Attachments.Dispose()
            message.Dispose()
            client.Dispose()

        Catch ex As Exception
            m_log.Error("SendSupplierEmail :: ERROR : ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Photo is expected to contain "sitephotos:" followed by a bracketed list, for example
    ''' "{sitephotos:[p1.jpg,p2.jpg]}", which stores "p1.jpg" and "p2.jpg" for the job. The match is
    ''' case-sensitive and only the first list is used; items keep any spaces or quotes around them.
    ''' A payload with no such list saves nothing and still returns True. Only a database or parsing
    ''' error gives False.
    ''' </summary>
    Public Function SaveSitePhoto(JobID As Integer, Photo As String) As Boolean Implements IService1.SaveSitePhoto
        Try
            'handle the use case here
            'when the value of photo function parameter = " [] "
            m_log.Info("SITE PHOTO :: PHOTO : " & Photo)

            ' Only the exact text "[]" is skipped. "sitephotos: []" still matches with an empty
            ' capture, which splits into one empty item that is passed on.
            If Photo <> "[]" Then
                ' Take the list inside the sitephotos brackets
                Dim pattern As String = "sitephotos:\s*\[(.*?)\]"
                ' The lazy (.*?) stops at the first "]", so a nested bracket would cut the list
                ' short.
                Dim regex As New Regex(pattern)
                Dim match As Match = regex.Match(Photo)

                If match.Success Then
                    Dim insideBrackets As String = match.Groups(1).Value
                    Dim filesArray() As String = Split(insideBrackets, ",")
                    For Each item In filesArray
                        webExtended.SaveSitePhoto(JobID, item)
                    Next
                End If

            End If
            Return True

        Catch ex As Exception
            m_log.Error("SaveSitePhoto :: ", ex)
            Return False
        End Try

    End Function

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
