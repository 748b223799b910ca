Imports System
Imports System.Linq
Imports System.Web
Imports System.IO.Compression
Imports log4net
Imports Newtonsoft.Json
Imports System.IO
Imports System.Data
Imports System.Net.Mail

Public Partial Class Data
    Implements IService1

    ''' <summary>
    ''' Returns the docket's DataSet compressed by Utils.CompressDataSet when its first table has
    ''' rows. Otherwise it returns a compressed empty DataSet named "EMPTY", so a caller can tell
    ''' "nothing found" apart from a failure. A failure is logged and returned as Nothing. A DataSet
    ''' with no tables makes Tables(0) throw, and that case also ends in Nothing.
    ''' </summary>
    Public Function GetWebDocket(ByVal DocketID As Integer) As Byte() Implements IService1.GetWebDocket

        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetWebDocketByID(DocketID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            ' The name "EMPTY" is the only thing that marks this reply. The DataSet carries no
            ' tables.
            Dim dsEmpty As DataSet = New DataSet("EMPTY")
            Return Utils.CompressDataSet(dsEmpty)
        Catch ex As Exception
            m_log.Error("GetWebDocket :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' All eight values go straight to the insert, and its integer result is returned. Any
    ''' exception is logged and reported as 0, which looks the same as an insert that itself
    ''' returned 0.
    ''' </summary>
    Public Function SaveQuoteDetails(quoteID As Long, type As Integer, materialTypeID As Integer, quantity As Double, quantityUnit As Integer, price As Double, quoteType As Integer, machineID As Integer) As Integer Implements IService1.SaveQuoteDetails
        Try
            Return Braletix.Library.DAL.webExtended.InsertEstimationQuoteDetailForMobile(quoteID, type, materialTypeID, quantity, quantityUnit, price, quoteType, machineID)
        Catch ex As Exception
            m_log.Error("SaveQuoteDetails :: ", ex)
            Return 0
        End Try
    End Function
    Public Function DeleteQuote(quoteID As Long) As String Implements IService1.DeleteQuote
        Try
            ' The method returns the string "True" only when DeleteEstimationQuote returns 0. Any
            ' other value, or an exception, gives "False". The results are strings, not Booleans.
            Dim n As Integer = Braletix.Library.DAL.EstimationQuote.DeleteEstimationQuote(quoteID)
            If n = 0 Then
                Return "True"
            End If
            Return "False"
        Catch ex As Exception
            m_log.Error("DeleteQuote ERROR :: ", ex)
            Return "False"
        End Try
    End Function
    ''' <summary>
    ''' Success gives the lowercase string "true". On failure the full exception text is returned
    ''' instead of a fixed flag, so only an exact match on "true" means the log row was written.
    ''' </summary>
    Public Function LogWHS(contactEmail As String, contactName As String, jobID As String, WHSIDs As String) As String Implements IService1.LogWHS
        Try
            Braletix.Library.DAL.webExtended.InsertWHSLog(contactEmail, contactName, jobID, WHSIDs)
            Return "true"
        Catch ex As Exception
            m_log.Error("LOGWHS ERROR :: ", ex)
            Return ex.ToString
        End Try
    End Function
    ''' <summary>
    ''' Builds an HTML list of PDF links, one per row returned for WHSIDs, and hands it to
    ''' SendContactWHSEmail. That call's string result becomes the reply. Any exception is logged
    ''' and its text is returned.
    ''' </summary>
    Public Function EmailWHSPDF(fileURL As String, contactEmail As String, contactName As String, jobID As String, WHSIDs As String) As String Implements IService1.EmailWHSPDF
        Try

            Dim pdfLinks As String = String.Empty
            Dim pdfName As String = String.Empty
            Dim pdfURL As String = String.Empty
            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetWHSListByIDs(WHSIDs)
            ' When the lookup returns Nothing, the link list stays empty but the email is still
            ' sent.
            If Not ds Is Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    pdfName = row.Item("Name").ToString
                    ' jobID is URL-escaped in both the folder and the file name, while the row's
                    ' Name is inserted as is. For example, jobID "J 5" and Name "Tank" give
                    ' ".../WHS/J%205/Job-J%205-Tank.pdf".
                    pdfURL = "http://files.example:8080/WHS/" & Uri.EscapeDataString(jobID.ToString) & "/" & "Job-" & Uri.EscapeDataString(jobID.ToString) & "-" & pdfName & ".pdf"
                    ' The URL and the name are HTML-encoded before they go into the markup. Each
                    ' link is wrapped in BR tags and appended, so n rows give n links in row
                    ' order.
                    pdfLinks = pdfLinks & "<BR><a href='" & HttpUtility.HtmlEncode(pdfURL) & "'>" & HttpUtility.HtmlEncode(pdfName) & ".</a> Click to view<BR>"
                Next row
            End If

            Return SendContactWHSEmail(contactEmail, fileURL, jobID, pdfLinks)


        Catch ex As Exception
            m_log.Error("EmailWHSPDF ERROR :: ", ex)
            Return ex.ToString
        End Try
    End Function
    ''' <summary>
    ''' Emails the quote PDF to the quote's client contact and then marks the quote as sent. The
    ''' steps run in a fixed order: load the quote, generate the PDF, look up the contact, fetch the
    ''' subject and body, send, and flag as sent. "False" means no quote has that ID, "True" means
    ''' the mail went out, and any other string is exception text.
    ''' </summary>
    Public Function PrintQuote(quoteID As Long) As String Implements IService1.PrintQuote
        Try
            Dim quote As Braletix.Library.DAL.EstimationQuote = Braletix.Library.DAL.EstimationQuote.SelectEstimationQuote(quoteID)
            If Not quote Is Nothing Then

                ' Create the estimation quote PDF and return the path.
                Dim qPath As String = Braletix.Library.DAL.webExtended.CreateEstimationQuotePDF(CInt(quoteID))

                ' Get the client contact from the quote.
                Dim contact As Braletix.Library.DAL.CustomerContact = Braletix.Library.DAL.CustomerContact.SelectCustomerContact(quote.ClientContactID)
                Dim clientEmailaddress As String = contact.Email

                ' strMessage and strSubject start empty. They are passed to
                ' GetEstimationQuoteEmailMessages and afterwards used as the body and subject.
                Dim strMessage As String = ""
                Dim strSubject As String = ""

                ' Retrieve email to be sent to from the selected quote.
                Braletix.Library.DAL.BookingSMSExtended.GetEstimationQuoteEmailMessages(quoteID, quote.AddedBy, strMessage, strSubject)

                ' Send email to client.
                Using message As New MailMessage(New MailAddress("noreply@mailer.example"), New MailAddress(clientEmailaddress))
                    message.Subject = strSubject
                    message.Body = strMessage
                    ' The body is sent as plain text, so any markup in the stored message appears
                    ' literally.
                    message.IsBodyHtml = False


                    ' Add attachment path
                    If Not qPath = "" Then
                        ' The PDF is attached only when a path came back. An empty path sends the
                        ' mail without a file. When the Using block ends, disposing the message
                        ' also disposes its attachments, which releases the PDF file.
                        message.Attachments.Add(New System.Net.Mail.Attachment(qPath))

                    End If
                    ' Send the quote
                    Using mailClient = New SmtpClient()
                        mailClient.UseDefaultCredentials = False
                        ' The SMTP login comes from the SendSMTPAuthEmail and SendSMTPPassword app
                        ' settings rather than from the process identity, because default
                        ' credentials are turned off just above.
                        mailClient.Credentials = New System.Net.NetworkCredential(System.Configuration.ConfigurationManager.AppSettings("SendSMTPAuthEmail"), System.Configuration.ConfigurationManager.AppSettings("SendSMTPPassword"))
                        Dim UseSSL As String = System.Configuration.ConfigurationManager.AppSettings("UseSSL")
                        ' SSL is on when the UseSSL setting is missing, empty or exactly "1". Any
                        ' other value, such as "0", turns it off.
                        mailClient.EnableSsl = String.IsNullOrEmpty(UseSSL) OrElse UseSSL = "1"
                        mailClient.Host = System.Configuration.ConfigurationManager.AppSettings("SMTPServer")
                        ' The port setting is read as a string and converted implicitly to
                        ' Integer.
                        mailClient.Port = System.Configuration.ConfigurationManager.AppSettings("SMTPPort")

                        ' If Send throws, the sent-status update below is skipped and the
                        ' exception text is returned. A quote is therefore flagged as sent only
                        ' after a send that raised no error.
                        mailClient.Send(message)
                    End Using
                End Using


                ' Indicate the quote has now been sent.
                Braletix.Library.DAL.EstimationQuote.updateSentEmailStatus(quoteID, True)

                Return "True"
            End If
            Return "False"
        Catch ex As Exception
            m_log.Error("PrintQuote ERROR :: ", ex)
            Return ex.ToString
        End Try
    End Function
    ''' <summary>
    ''' Uses the same reply shape as GetWebDocket: a compressed DataSet when table 0 has rows, a
    ''' compressed "EMPTY" DataSet otherwise, and Nothing after a logged exception.
    ''' </summary>
    Public Function GetJSASteps(BookingID As Integer) As Byte() Implements IService1.GetJSASteps

        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetJSASteps(BookingID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim dsEmpty As DataSet = New DataSet("EMPTY")
            Return Utils.CompressDataSet(dsEmpty)
        Catch ex As Exception
            m_log.Error("GetJSASteps :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses the same reply shape as GetWebDocket. UserID and SearchTerm go to the search unchanged,
    ''' with no trimming.
    ''' </summary>
    Public Function GetQuoteSearch(UserID As Integer, SearchTerm As String) As Byte() Implements IService1.GetQuoteSearch

        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetQuotesSearch(UserID, SearchTerm)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim dsEmpty As DataSet = New DataSet("EMPTY")
            Return Utils.CompressDataSet(dsEmpty)
        Catch ex As Exception
            m_log.Error("GetQuoteDefault :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses the same reply shape as GetWebDocket. JobDate is passed through as a Date value.
    ''' </summary>
    Public Function GetDocketsByOperator(SupplierContactID As Integer, JobDate As Date) As Byte() Implements IService1.GetDocketsByOperator

        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetDocketsByOperator(SupplierContactID, JobDate)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim dsEmpty As DataSet = New DataSet("EMPTY")
            Return Utils.CompressDataSet(dsEmpty)
        Catch ex As Exception
            m_log.Error("GetDocketsByOperator :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' An exception is logged and reported as False, which is the same value as a check that did
    ''' not pass.
    ''' </summary>
    Public Function CheckOperatorLicence(SupplierContactID As Integer) As Boolean Implements IService1.CheckOperatorLicence

        Try
            Return Braletix.Library.DAL.webExtended.CheckOperatorLicence(SupplierContactID)
        Catch ex As Exception
            m_log.Error("CheckOperatorLicence :: ", ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the same reply shape as GetWebDocket: compressed rows, an "EMPTY" DataSet, or Nothing
    ''' after an exception.
    ''' </summary>
    Public Function GetQuoteDefault(UserID As Integer) As Byte() Implements IService1.GetQuoteDefault

        Try
            Dim ds As DataSet = Braletix.Library.DAL.webExtended.GetQuotesDefault(UserID)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim dsEmpty As DataSet = New DataSet("EMPTY")
            Return Utils.CompressDataSet(dsEmpty)
        Catch ex As Exception
            m_log.Error("GetQuoteDefault :: ", ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converts an "HH:MM" duration into decimal hours in quarter-hour steps. "00:00" returns 0,
    ''' which becomes the string "0". Text without a colon is returned unchanged. Minutes 00, 15, 30
    ''' and 45 map to "", ".25", ".5" and ".75". Any other minute value adds nothing, so "01:10"
    ''' gives "01". Hours keep their leading zeros: "02:45" gives "02.75".
    ''' </summary>
    Private Function FormatHHMM(InputString As String) As String

        'Actual charging is in quarters now - 08/03

        If InputString = "00:00" Then
            Return 0
        Else

            If InputString.Contains(":") = False Then
                Return InputString
            End If

            ' When a colon is present, Split yields at least two parts, so Parts(1) always exists.
            ' Anything after a second colon is ignored.
            Dim Parts() As String = Split(InputString, ":")
            Dim Seconds As String = ""

            Select Case Parts(1)
                Case "00"
                    Seconds = ""
                Case "15"
                    Seconds = ".25"
                Case "30"
                    Seconds = ".5"
                Case "45"
                    Seconds = ".75"
                Case Else
            End Select

            Return Parts(0) & Seconds

        End If

    End Function


    ''' <summary>
    ''' Records a web docket for a job and returns the new docket ID, or 0 on failure. Any earlier
    ''' submission for the job is removed first. The method then inserts the docket, sends an SMS
    ''' request if a mobile number is given, and updates the docket. Attachments, dump sites and
    ''' tolls are added from delimited strings, but only when the docket ID is above 0.
    ''' </summary>
    Public Function RequestDocketSignature(JobID As String, SupplierContactID As String, MachineID As String, Started As String, Finished As String, Lunch As String, TravelTime As String, PONumber As String, WorkDescription As String, Attachements As String, DumpSites As String, ContactName As String, ContactEmail As String, Signature As String, Tolls As String, Mobilenumber As String, Emailaddress As String) As Integer Implements IService1.RequestDocketSignature

        Try
            m_log.Info("RequestDocketSignature :: SEND TO :: " & Mobilenumber)
            Dim splitArray() As String
            Dim overtimecode As String = ""
            ' PONumber may carry an overtime code after a pipe: "PO123|OT1" gives PONumber "PO123"
            ' and overtimecode "OT1". A string containing "|" always splits into at least two
            ' parts, so index 1 exists.
            If PONumber.Contains("|") Then
                splitArray = Split(PONumber, "|")
                If splitArray.Length > 0 Then
                    PONumber = splitArray(0)
                    overtimecode = splitArray(1)
                End If
            End If

            Dim attachmentIDs As List(Of Integer) = New List(Of Integer)

            Dim wdID As Integer = 0
            ' A job with an earlier submission has it removed before the new insert. Resubmitting
            ' therefore replaces the docket rather than adding a second one.
            If Braletix.Library.DAL.webExtended.CheckWebDocketSubmission(JobID) > 0 Then
                m_log.Info("RequestDocketSignature :: DOCKET SUBMITTED :: JOB ID :: " & JobID)
                Braletix.Library.DAL.webExtended.RemoveWebDocket(JobID)

            End If
            ' Lunch and travel time pass through FormatHHMM, so "00:30" is stored as "00.5". The
            ' timestamp arguments use the current server time. wdID starts at 0 and is read after
            ' this call as the docket ID.
            Braletix.Library.DAL.webDocket.InsertwebDocket(SupplierContactID, JobID, MachineID, Started, Finished, FormatHHMM(Lunch), FormatHHMM(TravelTime), PONumber, WorkDescription, ContactName, ContactEmail, Signature, Now, Now, 0, "", Now(), 0, 0, wdID, "", "", "", "", "", "", "", "", "", "", "")

            m_log.Info("RequestDocketSignature :: DOCKET ID :: " & wdID.ToString)

            Dim resp As String = String.Empty
            ' The SMS goes out only for a non-empty mobile number. Its response is only logged.
            If Not String.IsNullOrEmpty(Mobilenumber) Then
                resp = Braletix.Library.DAL.webExtended.SendRequestSMS(JobID, Mobilenumber)
                m_log.Info("RequestDocketSignature :: RETURN :: " & resp)
            End If

            m_log.Info("RequestDocketSignature :: UPDATE WEBDOCKET ")
            ' This update runs whether or not wdID is above 0.
            Braletix.Library.DAL.webExtended.UpdateWebDocket(wdID)

            If wdID > 0 Then
                m_log.Info("RequestDocketSignature :: ATTACHMENTS :: " & Attachements)
                ' VB's And evaluates both sides. Comparing Nothing with "null" treats Nothing as
                ' an empty string, so a missing value is skipped without error. The literal text
                ' "null" also means no attachments.
                If String.IsNullOrEmpty(Attachements) = False And Attachements <> "null" Then
                    ' Attachments arrive as comma-separated "attachmentID|value" pairs. For
                    ' example, "12|3,15|4" gives two rows. The first part is looked up for its
                    ' name and abbreviation, and both parts go into the docket attachment insert.
                    ' Empty entries, such as one left by a trailing comma, are skipped.
                    Dim arrString() As String = Split(Attachements, ",")

                    For Each attachID In arrString
                        If Not String.IsNullOrEmpty(attachID) Then
                            Dim idSplit() As String
                            idSplit = Split(attachID, "|")
                            If idSplit.Length > 0 Then

                                Dim attInfo As Braletix.Library.DAL.Attachment = Braletix.Library.DAL.Attachment.SelectAttachment(idSplit(0))
                                Dim wdaID As Integer = 0
                                Braletix.Library.DAL.webDocketAttachment.InsertwebDocketAttachment(wdID, idSplit(0), idSplit(1), True, attInfo.AttachmentName, attInfo.Abbreviation, wdaID)

                                attachmentIDs.Add(idSplit(0))
                            End If

                        End If

                    Next attachID


                End If

                m_log.Info("RequestDocketSignature :: DUMP SITES :: " & DumpSites)
                If String.IsNullOrEmpty(DumpSites) = False And DumpSites <> "null" Then
                    ' Dump sites are pipe-separated entries, each in the form
                    ' "siteID,materialID,load,reference". Each entry has its own Try, so a
                    ' malformed entry is logged and the loop moves on to the next one.
                    Dim arrStringDumps() As String = Split(DumpSites, "|")
                    Dim arrDumpData() As String
                    Dim i As Integer = 0
                    For Each dumpID In arrStringDumps
                        Try
                            If Not String.IsNullOrEmpty(dumpID) Then
                                arrDumpData = Split(dumpID, ",")
                                If arrDumpData.Length > 0 Then
                                    Dim DumpSiteID As Integer = arrDumpData(0)
                                    Dim DumpSiteMaterialID As Integer = arrDumpData(1)
                                    ' LoadAmount falls back to 1 when the third field is absent or
                                    ' cannot convert. For example, "4,9,2.5,AB" gives a load of
                                    ' 2.5.
                                    Dim LoadAmount As Double = 1
                                    Try
                                        LoadAmount = arrDumpData(2)
                                    Catch ex As Exception
                                        LoadAmount = 1
                                    End Try
                                    Dim dumpRef As String = ""
                                    Try
                                        ' The reference is the fourth field. With exactly five
                                        ' fields, the fifth is rejoined with a comma, so
                                        ' "4,9,2.5,AB,12" gives "AB,12". With fewer than four
                                        ' fields the reference is empty.
                                        dumpRef = arrDumpData(3)
                                        If arrDumpData.Length = 5 Then
                                            dumpRef = dumpRef & "," & arrDumpData(4)
                                        End If
                                    Catch ex As Exception
                                        dumpRef = ""
                                    End Try

                                    ' The dump site's name and the material type's name are stored
                                    ' on the docket row alongside the IDs.
                                    Dim dumpName As String = Braletix.Library.DAL.DumpSite.SelectDumpSite(DumpSiteID).DumpSiteName
                                    Dim dsm As Braletix.Library.DAL.DumpSiteMaterial = Braletix.Library.DAL.DumpSiteMaterial.SelectDumpSiteMaterial(DumpSiteMaterialID)
                                    ' A material ID with no record skips this dump row without
                                    ' raising an error.
                                    If Not dsm Is Nothing Then
                                        Dim mt As Braletix.Library.DAL.MaterialType = Braletix.Library.DAL.MaterialType.SelectMaterialType(dsm.MaterialTypeID)
                                        Dim wddID As Integer = 0
                                        Braletix.Library.DAL.webDocketDumpSite.InsertwebDocketDumpSite(wdID, DumpSiteID, DumpSiteMaterialID, LoadAmount, True, dumpName, mt.MaterialTypeName, dumpRef, wddID)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            m_log.Info("RequestDocketSignature :: LOADS ERROR : " & ex.ToString)

                        End Try

                    Next
                End If

                m_log.Info("RequestDocketSignature :: TOLLS :: " & Tolls)
                If String.IsNullOrEmpty(Tolls) = False And Tolls <> "null" Then

                    ' Unlike the dump sites, a single Try covers the whole toll loop. An entry
                    ' that throws therefore stops the tolls that follow it.
                    Try
                        ' Tolls are pipe-separated entries in the form "tollID,reference" or
                        ' "tollID,x,reference". With three fields the third is the reference;
                        ' otherwise the second is. For example, "7,R1|8,x,R2" inserts toll 7 with
                        ' "R1" and toll 8 with "R2", each passed with 1 as the second argument.
                        Dim arrStringTolls() As String = Split(Tolls, "|")
                        Dim arrTollData() As String
                        Dim wdtID As Integer = 0
                        Dim TollRef As String = ""
                        For Each tollitem In arrStringTolls
                            If Not String.IsNullOrEmpty(tollitem) Then
                                arrTollData = Split(tollitem, ",")
                                If arrTollData.Count <> 0 Then
                                    Try
                                        If arrTollData.Count = 3 Then
                                            TollRef = arrTollData(2)
                                        Else
                                            TollRef = arrTollData(1)
                                        End If
                                    Catch ex As Exception
                                        ' An entry with only one field raises here as well, and
                                        ' the outer Try logs it.
                                        TollRef = arrTollData(1)
                                    End Try
                                    Braletix.Library.DAL.webDocketToll.InsertWebDocketToll(arrTollData(0), 1, wdID, TollRef, wdtID)
                                End If
                            End If
                        Next tollitem

                    Catch ex As Exception
                        m_log.Error("RequestDocketSignature :: TOLLS ERROR : ", ex)
                    End Try
                End If
            End If

            m_log.Info("RequestDocketSignature :: SUCCESS :: DOCKETID : " & wdID.ToString)
            ' wdID is returned even when it is 0, which is the same value used for failure.
            Return wdID

        Catch ex As Exception
            m_log.Error("RequestDocketSignature :: ERROR : ", ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Parses the linked-job JSON into a docket. A positive ID triggers CreateDocketWithEmail
    ''' before the ID is returned. A non-positive result is returned unchanged. An exception gives
    ''' 0, including the one raised when a Nothing jobJSON reaches ToString.
    ''' </summary>
    Public Function SubmitLinkedJob(jobJSON As String) As Integer Implements IService1.SubmitLinkedJob
        Try
            m_log.Info("SubmitLinkedJob :: JSON :: " & jobJSON.ToString)
            Dim result As Integer = 0

            result = Braletix.Library.DAL.webExtended.ParseLinkedJobJSON(jobJSON)
            If result > 0 Then
                CreateDocketWithEmail(result)
            End If

            m_log.Info("SubmitLinkedJob :: SUCCESS :: DOCKETID : " & result.ToString)
            Return result

        Catch ex As Exception
            m_log.Error("SubmitLinkedJob :: ERROR : ", ex)
            Return 0
        End Try
    End Function

    Public Function SubmitMass(massJSON As String) As Integer Implements IService1.SubmitMass
        Try
            m_log.Info("SubmitMass :: JSON :: " & massJSON)

        Catch ex As Exception
            m_log.Error("SubmitMass :: ERROR : ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as SubmitLinkedJob but uses the crane parser. A positive result
    ''' triggers CreateDocketWithEmail, and any exception outside the inner Try gives 0.
    ''' </summary>
    Public Function SubmitCraneJob(craneJSON As String) As Integer Implements IService1.SubmitCraneJob
        Try
            m_log.Info("SubmitCraneJob :: JSON :: " & craneJSON.ToString)
            Dim result As Integer = 0

            result = Braletix.Library.DAL.webExtended.ParseCraneJSON(craneJSON)

            Dim clientID As String = ""
            ' The client ID lookup has its own Try, so a failure there is logged and does not stop
            ' the docket step.
            Try
                clientID = Braletix.Library.DAL.webExtended.getClientID()
            Catch ex As Exception
                'Error retrieving client ID. Log it but don't stop process.
                m_log.Error("SubmitPreStart :: ERROR :: Unable to retrieve client ID")
            End Try

            If result > 0 Then
                CreateDocketWithEmail(result)
            End If

            m_log.Info("SubmitCraneJob :: SUCCESS :: DOCKETID : " & result.ToString)
            Return result

        Catch ex As Exception
            m_log.Error("SubmitCraneJob :: ERROR : ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the parser's result. An exception raised while parsing is logged and reported as 2.
    ''' Because result starts at 0, a failure before parsing returns 0.
    ''' </summary>
    Public Function SubmitBookingEquipment(BookingEquipmentJSON As String) As Integer Implements IService1.SubmitBookingEquipment
        Dim result As Integer = 0
        'Booking Equipment Save
        Try
            m_log.Info("Submit Booking Equipment :: JSON :: " & BookingEquipmentJSON)
            Try
                result = Braletix.Library.DAL.webExtended.ParseBookingEquipmentJSON(BookingEquipmentJSON)
            Catch ex As Exception
                m_log.Error("Submit Booking Equipment :: PARSE ERROR :: ", ex)
                result = 2
            End Try


            Return result

        Catch ex As Exception
            m_log.Error("Submit Booking Equipment :: JSON :: ", ex)
            Return result
        End Try
    End Function

End Class
