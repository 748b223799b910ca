Imports Braletix.Library.DAL
Imports System.Web.Script.Serialization
Imports System.ServiceModel.Activation
Imports System.Net.Mail
Imports Braletix.Library
Imports System.Security.Cryptography
Imports MimeKit

Partial Public Class Data
    Implements IService1

#Region "===================== POST ====================="

    ''' <summary>
    ''' Returns the new quote ID as a string when the insert succeeds; on any exception it returns
    ''' the full exception text instead, so a caller has to tell an ID from an error message by its
    ''' content. The final two arguments are always passed as -1.
    ''' </summary>
    Public Function SaveQuote(customerID As String, contactID As String, siteaddressID As String, scope As String, userid As Integer, status As Integer, machineID As Integer) As String Implements IService1.SaveQuote
        Try
            Dim ID As String = 0
            ID = DAL.webExtended.InsertEstimationQuoteForMobile(customerID, contactID, siteaddressID, scope, userid, status, -1, -1)
            Return ID
        Catch ex As Exception
            Return ex.ToString()
        End Try
    End Function

    ''' <summary>
    ''' Reports the outcome as the strings "True" or "False" rather than a Boolean, so callers
    ''' compare text; any exception from the data layer is logged and becomes "False".
    ''' </summary>
    Public Function SaveOperatorProfile(suppliercontactid As String, fullname As String, address As String, dob As String, signature As String) As String Implements IService1.SaveOperatorProfile
        Try
            DAL.webExtended.SaveOperatorProfile(suppliercontactid, fullname, address, dob, signature)
            Return "True"
        Catch ex As Exception
            m_log.Error("SaveOperatorProfile :: ", ex)
            Return "False"
        End Try
    End Function

    ''' <summary>
    ''' Only the exact string "1" confirms the booking. For example, status "0", " 1" or "01" all
    ''' leave confirmStatus False and confirmedBy "No".
    ''' </summary>
    Public Function ConfirmJob(jobID As Integer, status As String) As String Implements IService1.ConfirmJob
        Try
            'if status is 1 then confirm
            Dim confirmStatus As Boolean = False
            Dim confirmedBy As String = "No"
            If status = "1" Then
                'do single confirm 
                confirmStatus = True
                confirmedBy = "Yes"
            End If

            ' The booking itself is confirmed before its messages are processed, so a failure in
            ' the message loop leaves the booking already confirmed while the method returns
            ' "False".
            If confirmStatus Then
                Braletix.Library.DAL.BookingExtended.ConfirmBooking(jobID)
            End If

            'Confirm messages found in Archive table
            Dim confirm As List(Of Braletix.Library.DAL.BookingSMS)
            ' Every BookingSMS row for the job is updated, whichever way the job was answered; a
            ' Nothing list skips the loop entirely.
            confirm = Braletix.Library.DAL.BookingSMSExtended.SelectBookingSMSByBookingID(jobID)
            If confirm IsNot Nothing Then
                For Each item As Braletix.Library.DAL.BookingSMS In confirm
                    ' Each message is stamped with "Yes" or "No". In the "No" case it is also
                    ' passed to ArchiveNotificationByID, so status "0" with three messages gives
                    ' three ConfirmMessage calls and three archive calls.
                    Braletix.Library.DAL.webExtended.ConfirmMessage(item.BookingSMSID, confirmedBy)

                    'UNARCHIVE EMAIL MESSAGE AND SEND BACK TO INBOX
                    If confirmedBy.ToUpper() = "NO" Then
                        Braletix.Library.DAL.webExtended.ArchiveNotificationByID(item.BookingSMSID)
                    End If

                Next
            End If

            Return "True"
        Catch ex As Exception
            m_log.Error("ConfirmJob :: ", ex)
            Return "False"
        End Try
    End Function

    ''' <summary>
    ''' Logs the whole incoming JSON and hands it unparsed to the data layer; the result is 1 when
    ''' no exception occurs and 0 when one does.
    ''' </summary>
    Public Function ConfirmJobEachWorker(confirmJobJSON As String) As Integer Implements IService1.ConfirmJobEachWorker
        Try
            m_log.Info("ConfirmJobEachWorker :: JSON :: " + confirmJobJSON)
            Braletix.Library.DAL.webExtended.confirmJobEachWorker(confirmJobJSON)
            Return 1
        Catch ex As Exception
            m_log.Error("ConfirmJobEachWorker :: ERROR", ex)
            Return 0
        End Try
    End Function

    Public Function CancelJob(jobID As Integer) As Boolean Implements IService1.CancelJob
        Try
            Dim rowsaffected As Integer = 0
            ' Cancels with -1 for the two numeric arguments, False for the flag, the User cancel
            ' option and an empty string. Success is inferred purely from the call not throwing.
            DAL.BookingExtended.doCancelBooking(jobID, -1, -1, False, DAL.BookingExtended.CancelBookingOptions.User, "")
            Return True
        Catch ex As Exception
            m_log.Error("CancelJob ::   ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Declared without a return type, so the True and False results come back boxed as Object. It
    ''' looks up the booking and its supplier contact, builds the cancel SMS text, then sends
    ''' according to the contact's communication preference.
    ''' </summary>
    Private Function SendCancellationMessage(jobID As Integer)
        Try
            m_log.Info("SendCancellationMessage :: Booking ID :: " & jobID)

            ' If either lookup returns Nothing, the property access on the next line throws and
            ' the method logs and returns False before anything is sent.
            Dim mybooking As Braletix.Library.DAL.Booking = Braletix.Library.DAL.Booking.SelectBooking(jobID)
            Dim contact As Braletix.Library.DAL.SupplierContact = Braletix.Library.DAL.SupplierContact.SelectSupplierContact(mybooking.SupplierContactID)
            Dim str_Contact As String = ""
            ' Spaces are stripped from the contact number because it is used as the push target.
            ' It also serves as both the display name and the address of the MailboxAddress below.
            str_Contact = contact.ContactNumber.Replace(" ", "").Trim()
            Dim sms_message As String = DAL.BookingSMSExtended.GetSMSMessage(DAL.SystemSettingsExtended.BookingMessage.Cancel, jobID, False, False, "")

            'Send SMS Message - use BookingSMS table to update sent results 
            Dim mymessage As New Braletix.Library.MyMessage
            mymessage.BookingIDs = jobID.ToString()
            mymessage.SupplierContactID = mybooking.SupplierContactID
            mymessage.SentTo = New List(Of MimeKit.MailboxAddress)
            mymessage.SentTo.Add(New MailboxAddress(str_Contact, str_Contact))
            mymessage.Content = sms_message
            ' The MyMessage built here is only used to record the send through saveSentResult in
            ' the two push branches; the email-only branch never touches it.
            mymessage.isSent = False 'to be updated to true if its really sent
            mymessage.EmailSubject = "Braletix - Job Notification"
            mymessage.SentFrom = New MailboxAddress("Remote", "Remote")

            ' Push-only contacts get the push message and a logged send result. SMSAndPush
            ' contacts get the same and then the cancellation message from
            ' AH_SendCancellationMessage. Every other preference gets only
            ' AH_SendCancellationMessage.
            If contact.Preference = Braletix.Library.DAL.OperatorComunicationPreference.PUSHNotificationOnly Then
                'SMS
                Utils.SendOneSignalMessage(str_Contact, sms_message)
                DAL.BookingSMSExtended.saveSentResult(mymessage, "Sent Via Remote", Braletix.Library.SMSUtils.SMSLogMsgType.Push, DateTime.Now)
            ElseIf contact.Preference = Braletix.Library.DAL.OperatorComunicationPreference.SMSAndPush Then
                'BOTH SMS/EMAIL
                Utils.SendOneSignalMessage(str_Contact, sms_message)
                DAL.BookingSMSExtended.saveSentResult(mymessage, "Sent Via Remote", Braletix.Library.SMSUtils.SMSLogMsgType.Push, DateTime.Now)

                Dim cancellationMessage As String = Braletix.Library.DAL.webExtended.AH_SendCancellationMessage(jobID)
            Else
                'EMAIL ONLY
                Dim cancellationMessage As String = Braletix.Library.DAL.webExtended.AH_SendCancellationMessage(jobID)
            End If

            Return True
        Catch ex As Exception
            m_log.Error("SendCancellationMessage :: ", ex)
            Return False
        End Try
    End Function

    Public Function ConfirmBooking(jobID As Integer) As Boolean Implements IService1.ConfirmBooking
        Try
            ' Passes through the data layer's Boolean, but an exception also yields False, so
            ' False can mean either not confirmed or an error.
            If DAL.BookingExtended.ConfirmBooking(jobID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            m_log.Error("CancelJob :: ", ex)
            Return False
        End Try
    End Function

    'ADD CUSTOMER
    Public Function SaveCustomer(customerName As String, userID As Integer) As Integer Implements IService1.SaveCustomer
        Try
            Dim customerID As Integer = 0
            ' The data layer's returned ID is passed back directly. An exception yields 0, so
            ' callers should treat 0 as a failed save.
            customerID = DAL.webExtended.SaveCustomer(customerName, userID)

            Return customerID
        Catch ex As Exception
            m_log.Error("SaveCustomer :: ", ex)
            Return 0
        End Try
    End Function

    'ADD CUSTOMER CONTACT
    Public Function SaveCustomerContact(contactName As String, contactPhone As String, email As String, customerID As Integer, userID As Integer) As Integer Implements IService1.SaveCustomerContact
        Try
            Dim customerContactID As Integer = 0
            ' Same convention as SaveCustomer: the new contact ID, or 0 when the save throws.
            customerContactID = DAL.webExtended.SaveCustomerContact(contactName, contactPhone, email, customerID, userID)

            Return customerContactID
        Catch ex As Exception
            m_log.Error("SaveCustomerContact :: ", ex)
            Return 0
        End Try
    End Function

    'ADD SITE ADDRESS
    Public Function SaveSiteAddress(siteName As String, streetNo As String, streetName As String, suburb As String, customerID As Integer) As Integer Implements IService1.SaveSiteAddress
        Try
            Dim siteAddressID As Integer = 0
            ' Returns the new site address ID from the data layer, or 0 on any exception.
            siteAddressID = DAL.webExtended.SaveSiteAddress(siteName, streetNo, streetName, suburb, customerID)

            Return siteAddressID
        Catch ex As Exception
            m_log.Error("SaveSiteAddress :: ", ex)
            Return 0
        End Try
    End Function


    Public Function SubmitDBYD(JobID As Integer, SupplierContactID As Integer, ContactName As String, ContactNumber As String, ImageData As String) As Integer Implements IService1.SubmitDBYD

        Try
            Dim webDBYDID As Integer = 0
            ' webDBYDID is handed to the insert and then returned. Both timestamp arguments use
            ' the current time, and a thrown insert makes the method return 0.
            DAL.webDBYD.InsertwebDBYD(SupplierContactID, JobID, ImageData, ContactName, ContactNumber, Now, Now, webDBYDID)

            Return webDBYDID
        Catch ex As Exception
            m_log.Error("SubmitDBYD :: ", ex)
            Return 0
        End Try

    End Function

#End Region


#Region "===================== GET ====================="

    ''' <summary>
    ''' Three outcomes let the client tell them apart: a compressed DataSet with rows, a compressed
    ''' DataSet named "EMPTY" when there is no data, and Nothing when an error occurred.
    ''' </summary>
    Public Function GetSettings() As Byte() Implements IService1.GetSettings

        Try
            Dim ds As DataSet
            ds = DAL.webExtended.GetSettings()

            If (Not ds Is Nothing) Then
                ' Only the first table's row count is checked. A DataSet with no tables makes
                ' Tables(0) throw, which lands in the catch and returns Nothing rather than the
                ' "EMPTY" set.
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim nullTable As New DataSet("EMPTY")
            Return Utils.CompressDataSet(nullTable)
        Catch ex As Exception
            m_log.Error("GetSettings :: ", ex)
            Return Nothing
        End Try

    End Function

    Public Function CheckDocketSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean Implements IService1.CheckDocketSubmitted
        Try
            ' An exception is logged and reported as False, indistinguishable from "not
            ' submitted".
            Return DAL.webExtended.CheckDocketSubmitted(JobID, SupplierContactID)
        Catch ex As Exception
            m_log.Error("CheckDocketSubmitted :: ", ex)
            Return False
        End Try
    End Function

    Public Function GetAvailableAssetsBySupplier(SupplierID As Integer, SearchDate As Date, Mode As Integer) As Byte() Implements IService1.GetAvailableAssetsBySupplier
        Try
            Dim ds As DataSet
            ' Follows the same compress / "EMPTY" / Nothing convention as GetSettings; SearchDate
            ' and Mode are forwarded unchanged.
            ds = DAL.webExtended.GetAvailableAssetsBySupplier(SupplierID, SearchDate, Mode)

            If (Not ds Is Nothing) Then
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim nullTable As New DataSet("EMPTY")
            Return Utils.CompressDataSet(nullTable)
        Catch ex As Exception
            m_log.Error("GetAvailableAssetsBySupplier :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function CheckPreStartSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean Implements IService1.CheckPreStartSubmitted
        Try
            ' Returns False both when no pre-start exists for the job and contact and when the
            ' lookup throws.
            Return DAL.webExtended.CheckPreStartSubmitted(JobID, SupplierContactID)
        Catch ex As Exception
            m_log.Error("SubmitPreStart :: ", ex)
            Return False
        End Try
    End Function

    Public Function CheckDBYDSubmitted(JobID As Integer, SupplierContactID As Integer) As Boolean Implements IService1.CheckDBYDSubmitted
        Try
            ' As with the other Check methods, errors and "not submitted" both come back as False.
            Return DAL.webExtended.CheckDBYDSubmitted(JobID, SupplierContactID)
        Catch ex As Exception
            m_log.Error("CheckDBYDSubmitted :: ", ex)
            Return False
        End Try
    End Function

    Public Function GetData(ByVal value As Integer) As String Implements IService1.GetData
        ' Echoes the value inside a fixed sentence, e.g. 5 gives "You entered: 5"; it touches no
        ' data.
        Return String.Format("You entered: {0}", value)
    End Function

#End Region

#Region "OLD"

    Public Function SubmitPreStartImage(JobID As Integer, PicString As String) As Boolean Implements IService1.SubmitPreStartImage
        Try
            ' An empty or Nothing image is silently skipped and the method still returns True;
            ' only an exception from the save gives False.
            If Not String.IsNullOrEmpty(PicString) Then
                DAL.webExtended.SavePreStartImage(JobID, PicString)
            End If

            Return True
        Catch ex As Exception
            m_log.Error("SubmitPreStartImage :: ", ex)
            Return False
        End Try
    End Function

    Public Function DuplicatJob(jobid As String, customerID As String) As Integer Implements IService1.DuplicatJob
        Try

            Return 1
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Parses the cartage JSON into a new web docket, then emails a PDF of it unless the tenant is
    ''' "EAG123". The new docket ID is returned, or 0 if parsing throws.
    ''' </summary>
    Public Function SubmitCartageDocket(docketPOST As String) As Integer Implements IService1.SubmitCartageDocket
        Try
            m_log.Info("CARTAGE JSON STRING :: " + docketPOST)

            Dim newWebDocketID As Integer = DAL.webExtended.ParseTruckJSON(docketPOST)

            'check for EAG to disable email to client 
            Dim tenantID As String = ""
            ' A failed client ID lookup is swallowed and leaves tenantID as "", which does not
            ' match "EAG123", so the email step still runs.
            Try
                tenantID = Braletix.Library.DAL.webExtended.getClientID()
            Catch ex As Exception
                m_log.Error("SubmitPreStart :: ERROR :: Unable to retrieve client ID")
            End Try


            ' The PDF and email step runs only for a positive docket ID; a zero or negative ID
            ' from the parser is returned to the caller as is.
            If newWebDocketID > 0 And tenantID <> "EAG123" Then
                'create PDF 
                CreateDocketWithEmail(newWebDocketID)

            End If

            Return newWebDocketID
        Catch ex As Exception
            m_log.Error("SubmitCartageDocket :: ", ex)
            Return 0
        End Try
    End Function

    Public Function SubmitJobDocket(docketPOST As String) As Integer Implements IService1.SubmitJobDocket
        Try
            m_log.Info("JOB JSON STRING :: " + docketPOST)

            ' Same flow as SubmitCartageDocket but through the job JSON parser. The docket ID is
            ' logged before any email work so it is recorded even if emailing later fails.
            Dim newWebDocketID As Integer = DAL.webExtended.ParseJobJSON(docketPOST)
            m_log.Info("DocketID :: " + newWebDocketID.ToString())

            Dim tenantID As String = ""
            Try
                tenantID = Braletix.Library.DAL.webExtended.getClientID()
            Catch ex As Exception
                m_log.Error("SubmitJobDocket :: ERROR :: Unable to retrieve client ID")
            End Try

            If newWebDocketID > 0 And tenantID <> "EAG123" Then
                'create PDF and email it
                CreateDocketWithEmail(newWebDocketID)
            End If

            Return newWebDocketID
        Catch ex As Exception
            m_log.Error("SubmitJobDocket :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the docket, resolves the supplier and customer email addresses, renders the PDF
    ''' through GetWebDocketPDF, then sends the customer email before the supplier email.
    ''' </summary>
    Private Function CreateDocketWithEmail(DocketID As Integer) As Boolean
        Try
            'Get web docket info
            Dim webDoc As Braletix.Library.DAL.webDocket = Braletix.Library.DAL.webDocket.SelectwebDocket(DocketID)

            ' A missing docket is the only path that returns False without an exception; email
            ' problems further down do not change the result.
            If webDoc IsNot Nothing Then

                'get supplier email
                Dim SubbyEmail As String = ""
                SubbyEmail = Braletix.Library.DAL.webExtended.GetSubbyEmail(webDoc.SupplierContactID)

                'get customer email 
                Dim CustomerEmail As String = ""
                CustomerEmail = Braletix.Library.DAL.BookingExtended.getBookingCustomerEmail(webDoc.JobID)

                'create PDF and EMAIL 
                Dim docketPDF As String = GetWebDocketPDF(DocketID, webDoc.JobID)

                Try
                    ' An empty PDF result skips both emails but still counts as success. A throw
                    ' from SendCustomerEmail skips SendSupplierEmail, because both sit in the same
                    ' inner Try.
                    If Not String.IsNullOrEmpty(docketPDF) Then
                        m_log.Info("Customer Email ::" + CustomerEmail)
                        SendCustomerEmail(DocketID, webDoc.JobID, CustomerEmail, docketPDF)
                        m_log.Info("Supplier Email ::" + SubbyEmail)
                        SendSupplierEmail(DocketID, webDoc.JobID, SubbyEmail, docketPDF)
                    Else
                        m_log.Info("CreateDocketWithEmail :: PDF DOCKET IS EMPTY")
                    End If
                Catch ex As Exception
                    ' Email errors are caught here, so the SUCCESS line below is still logged and
                    ' True is returned even when no email went out.
                    m_log.Error("CreateDocketWithEmail :: EMAIL ERROR : ", ex)
                End Try

                m_log.Info("CreateDocketWithEmail :: SUCCESS :: DOCKETID : " + DocketID.ToString())
            Else
                m_log.Info("CreateDocketWithEmail :: NO WEB DOCKET DATA")
                Return False
            End If

            Return True
        Catch ex As Exception
            m_log.Error("CreateDocketWithEmail :: ERROR :: ", ex)
            Return False
        End Try
    End Function

    Public Function SubmitJSAv2(jsaPOST As String) As Integer Implements IService1.SubmitJSAv2
        Try

            m_log.Info("SubmitJSAv2 JSON STRING :: " + jsaPOST)

            ' Maps the data layer's Boolean to 1 or 0; an exception also gives 0.
            Dim result As Boolean = DAL.webExtended.SubmitJSA(jsaPOST)

            If result Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception
            m_log.Error("SubmitJSAv2 :: ", ex)
            Return 0
        End Try
    End Function

    Public Function SubmitJSA(stepresponses As String, jobid As String, starttime As String, finishtime As String, duration As String, signature As String, signature2 As String) As Integer Implements IService1.SubmitJSA
        Try
            m_log.Info("SubmitJSA Insert :: ")

            ' Returns 1 whenever the insert completes without throwing.
            DAL.webExtended.InsertJSA(jobid, starttime, finishtime, duration, signature, signature2)

            Return 1
        Catch ex As Exception
            m_log.Error("SubmitJSA :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The Questions string is a semicolon-separated list of comma-separated answers wrapped in a
    ''' JSON-like array. Each answer is saved first, then the fault record, up to three images,
    ''' machine hours, and finally a PDF for the job.
    ''' </summary>
    Public Function SubmitPreStartV2(Questions As String, JobID As Integer, SupplierContactID As Integer, Fault As String, Reported As String, Pic1 As String, Pic2 As String, Pic3 As String, MachineHours As String) As Integer Implements IService1.SubmitPreStartV2
        Try

            'INSERT QUESTION ANSWERS 
            m_log.Info("Question String :: " + Questions)
            ' Strips the leading [" and the trailing ;"] pair. For example, ["12,0;13,1,5,Oil
            ' leak;"] becomes 12,0;13,1,5,Oil leak, which splits into "12,0" and "13,1,5,Oil
            ' leak".
            Dim cleanQuestions As String = Questions.Replace("[""", "").Replace(";""]", "")
            m_log.Info("Clean Question String :: " + cleanQuestions)
            Dim stepResponseList As String() = Split(cleanQuestions, ";")
            Dim questionAnswerID As Integer = 0
            For Each item As String In stepResponseList
                Dim stepResponse As String() = Split(item, ",") '0 = questionID, 1 = N/A, 2 = FaultID, 3 = Fault
                ' Entries with fewer than two fields, such as an empty string, are skipped. A
                ' non-numeric field makes CInt throw, which aborts the whole method with 0 while
                ' answers already inserted stay saved.
                If stepResponse.Count > 1 Then
                    Dim answer As Boolean = True
                    ' Field 1 equal to 0 stores True and any other number stores False. "12,0"
                    ' saves question 12 as True, and "13,1,5,Oil leak" saves question 13 as False.
                    Select Case CInt(stepResponse(1))
                        Case 0
                            answer = True
                        Case Else
                            answer = False
                    End Select

                    'save question response
                    DAL.webPreStartAnswers.InsertwebPreStartAnswers(JobID, SupplierContactID, CInt(stepResponse(0)), answer, Now, questionAnswerID)

                    ' A fault is attached only to a False answer that has at least four fields.
                    ' "13,1,5,Oil leak" updates with fault ID "5" and message "Oil leak"; "13,1"
                    ' saves the answer with no fault.
                    If answer = False AndAlso stepResponse.Count > 3 Then
                        'update answer with fault 
                        Dim FaultID As String = stepResponse(2)
                        Dim FaultMessage As String = Replace(stepResponse(3), """", "") 'remove double tick
                        Try
                            ' The fault update uses whatever questionAnswerID holds after the
                            ' insert call. A failure here is logged and the loop moves on to the
                            ' next answer.
                            DAL.webExtended.UpdateAnswerWithFault(questionAnswerID, FaultID, FaultMessage)
                        Catch ex As Exception
                            m_log.Error("SubmitPreStartV2 :: ERROR UPDATING FAULT :: ", ex)
                        End Try

                    End If

                End If

            Next

            'INSERT PRE START FAULT
            Dim prestartFaultID As Integer = 0
            Dim strFault As String
            Dim strReported As String
            strFault = Fault
            strReported = Reported
            ' The fault row is inserted once per submission, regardless of whether any answer was
            ' False.
            DAL.webPreStartFault.InsertwebPreStartFault(SupplierContactID, JobID, strFault, strReported, prestartFaultID)

            'INSERT PIC 1
            If Not String.IsNullOrEmpty(Pic1) Then
                DAL.webExtended.SavePreStartImage(JobID, Pic1)
            End If

            'INSERT PIC 2
            If Not String.IsNullOrEmpty(Pic2) Then
                DAL.webExtended.SavePreStartImage(JobID, Pic2)
            End If

            'INSERT PIC 3
            If Not String.IsNullOrEmpty(Pic3) Then
                DAL.webExtended.SavePreStartImage(JobID, Pic3)
            End If

            ' Machine hours are passed through as the raw string, and the PDF is generated last so
            ' that it is built after all answers, faults and images have been stored.
            DAL.webExtended.UpdateMachineHours(JobID, MachineHours)

            'GENERATE PDF 
            DAL.webExtended.CreatePreStartPDF(JobID)

            Return 1
        Catch ex As Exception
            m_log.Error("SubmitPreStartV2 :: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 whenever the outer block does not throw. Failures from the data layer or PDF step
    ''' are caught by the inner Try and logged, so the caller cannot see them.
    ''' </summary>
    Public Function SubmitPreStart(prestartPOST As String) As Integer Implements IService1.SubmitPreStart
        Try
            m_log.Info("PRE START POST INFO :: " + prestartPOST)
            Dim result As Integer
            Try
                ' result is the value returned by the data layer's SubmitPreStart. A positive
                ' value is passed to CreatePreStartPDF as its identifier.
                result = DAL.webExtended.SubmitPreStart(prestartPOST)

                'check the tenantID
                Dim tenantID As String = ""
                Try
                    tenantID = Braletix.Library.DAL.webExtended.getClientID()
                Catch ex As Exception
                    m_log.Error("SubmitPreStart :: ERROR :: Unable to retrieve client ID")
                End Try


                ' Tenants "EAG123" and "BORGER" get no PDF. "EXE415" gets the PDF plus
                ' SendContactPreStart, and any other tenant, including "" after a failed lookup,
                ' gets only the PDF. A result of 0 or less only logs an error.
                If tenantID <> "EAG123" AndAlso tenantID <> "BORGER" Then
                    If tenantID = "EXE415" Then
                        If result > 0 Then
                            'create PDF and Email
                            Braletix.Library.DAL.webExtended.CreatePreStartPDF(result)
                            'send contact pre start
                            SendContactPreStart("prestart@tenant.example", result)
                        Else
                            m_log.[Error]("SubmitPreStart :: ERROR :: SUBMITTING PRE START JSON")
                        End If
                    Else
                        If result > 0 Then
                            'create PDF and Email
                            Braletix.Library.DAL.webExtended.CreatePreStartPDF(result)

                        Else
                            m_log.[Error]("SubmitPreStart :: ERROR :: SUBMITTING PRE START JSON")
                        End If

                    End If

                End If

            Catch ex As Exception
                m_log.Error("SubmitPreStart :: PROCESS :: ", ex)
            End Try


            ' 1 is returned even when result was 0 or the processing block threw.
            Return 1
        Catch ex As Exception
            m_log.Error("SubmitPreStart :: ", ex)
            Return 0
        End Try
    End Function

#End Region

#Region "PO PORTAL"

    Public Function UpdateCustomerContact(CustomerContactID As Integer, ContactName As String, ContactNumber As String, Email As String, Position As String, Password As String) As Integer Implements IService1.UpdateCustomerContact
        Try
            ' The stored contact supplies CustomerID, UpdatedBy, UpdateVer, isEnableMobileDocket
            ' and isAdministrator, so only name, number, email, position and password change.
            ' Email is passed twice, once in each of its two argument positions.
            Dim cust As Braletix.Library.DAL.CustomerContact = Braletix.Library.DAL.CustomerContact.SelectCustomerContact(CustomerContactID)
            If Not cust Is Nothing Then
                ' When no contact is found, the function reaches its end without a Return, so
                ' Visual Basic returns the Integer default of 0, the same value the catch gives.
                Return Braletix.Library.DAL.CustomerContact.UpdateCustomerContact(CustomerContactID, cust.CustomerID, ContactName, ContactNumber, Now, cust.UpdatedBy, cust.UpdateVer, Email, Position, cust.isEnableMobileDocket, Email, Password, cust.isAdministrator, "")
            End If
        Catch ex As Exception
            m_log.Error("UpdateCustomerContact :: ", ex)
            Return 0
        End Try

    End Function


    Public Function PO_SubmitJobRequest(customerContactID As Integer, requestJSON As String) As Integer Implements IService1.PO_SubmitJobRequest
        Try
            ' Forwards the raw request JSON with the contact ID and returns the data layer's
            ' result, or 0 on an exception.
            Return DAL.ClientApp.SubmitJobRequest(customerContactID, requestJSON)
        Catch ex As Exception
            m_log.Error("PO_SubmitJobRequest :: ", ex)
            Return 0
        End Try
    End Function

    Public Function GetCustomerContact(CustomerContactID As Integer) As Braletix.Library.DAL.CustomerContact Implements IService1.GetCustomerContact
        Try
            ' Returns the DAL entity directly to the service caller, or Nothing if the lookup
            ' throws.
            Return Braletix.Library.DAL.CustomerContact.SelectCustomerContact(CustomerContactID)

        Catch ex As Exception
            m_log.Error("GetCustomerContact :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function GetCustomerNotes(CustomerID As Integer) As Byte() Implements IService1.GetCustomerNotes
        Try

            Dim ds As DataSet
            ' Uses the compress / "EMPTY" DataSet / Nothing convention described for GetSettings.
            ds = Braletix.Library.DAL.CustomerExtended.SelectAllCustomerNotesByCustomer(CustomerID)
            If (Not ds Is Nothing) Then
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim nullTable As New DataSet("EMPTY")
            Return Utils.CompressDataSet(nullTable)
        Catch ex As Exception
            m_log.Error("GetCustomerNotes :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function GetEquipmentTypesByBookingID(BookingID As Integer) As Byte() Implements IService1.GetEquipmentTypesByBookingID
        Try
            ' The booking ID is logged before the query so the request is traceable even if the
            ' lookup fails; the result follows the compressed DataSet convention.
            m_log.Info("GetEquipmentTypesByBookingID :: " & BookingID)


            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetEquipmentTypesByBookingID(BookingID)
            If (Not ds Is Nothing) Then
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim nullTable As New DataSet("EMPTY")
            Return Utils.CompressDataSet(nullTable)
        Catch ex As Exception
            m_log.Error("GetEquipmentTypesByBookingID :: ", ex)
            Return Nothing
        End Try
    End Function

    Public Function GetEquipmentByEquipmentTypeAndSupplierId(EquipmentTypeID As Integer, SupplierID As Integer) As Byte() Implements IService1.GetEquipmentByEquipmentTypeAndSupplierId
        Try
            ' Logs both IDs and then applies the same convention: rows are compressed, no rows
            ' gives the "EMPTY" DataSet, and an error gives Nothing.
            m_log.Info("GetEquipmentByEquipmentTypeAndSupplierId :: " & EquipmentTypeID & " :: " & SupplierID)


            Dim ds As DataSet
            ds = Braletix.Library.DAL.webExtended.GetEquipmentByEquipmentTypeAndSupplierId(EquipmentTypeID, SupplierID)
            If (Not ds Is Nothing) Then
                If (ds.Tables(0).Rows.Count > 0) Then
                    Return Utils.CompressDataSet(ds)
                End If
            End If

            Dim nullTable As New DataSet("EMPTY")
            Return Utils.CompressDataSet(nullTable)
        Catch ex As Exception
            m_log.Error("GetEquipmentByEquipmentTypeAndSupplierId :: ", ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class
