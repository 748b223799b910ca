' Data-access helpers for web pre-start checks, dump sites, dockets and their notifications, each
' wrapping a stored procedure or query run through SqlHelper on Utils.ConnectionString. Pre-start
' rows are post-processed in memory: each row's ResponseJSON is deserialized, and warning and
' critical flags are derived from its answers. Docket creation goes on to deduct a pay-per-docket
' credit when the procedure asks for it, then raises an alert for the configured notification
' users. The pre-start and dump-site methods rethrow errors, while most docket reads log them and
' return Nothing, so callers of each group handle failure differently. The shared methods keep no
' state between calls.
Imports Braletix.Library.Errors
Imports Braletix.Library.SMSAPI
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Web

Namespace DAL
    Partial Public Class webExtended

#Region "Web Prestart"

        ''' <summary>
        ''' Returns the machine's pre-start rows with HasWarning and HasCritical filled in from the
        ''' stored answers. The first table must already carry ResponseJSON, HasWarning and
        ''' HasCritical columns; writing to a missing column throws, and the outer Catch rethrows
        ''' it.
        ''' </summary>
        Public Shared Function GetPreStartsByMachineID(ByVal SupplierMachineID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID

            Try
                Dim dsPrestart As DataSet = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetPreStartByMachineID", params)

                Dim ResponseJSON As String = ""
                Dim HasWarning As Int16
                Dim HasCritical As Int16
                ' Both flags are reset for every row, so a flag set by one row never carries into
                ' the next; a row with null or empty JSON ends with 0 and 0.
                For Each row As DataRow In dsPrestart.Tables(0).Rows
                    HasWarning = 0
                    HasCritical = 0
                    If Not (DBNull.Value.Equals(row("ResponseJSON"))) Then
                        If row("ResponseJSON").ToString.Length > 0 Then
                            ResponseJSON = row("ResponseJSON").ToString

                            ' A deserialization error or any other failure while reading the
                            ' answers is absorbed here. The row keeps whatever flags were set
                            ' before the failure, and processing moves on to the next row.
                            Try
                                Dim Answer As PrestartHeader = JsonConvert.DeserializeObject(Of PrestartHeader)(ResponseJSON)
                                If Answer IsNot Nothing Then
                                    If Answer.answers IsNot Nothing Then
                                        For Each row2 As PrestartAnswer In Answer.answers
                                            ' An answer passes only if its response is "1", or
                                            ' "yes", "ok" or "true" in any letter case. A failing
                                            ' non-mandatory answer sets the warning flag and a
                                            ' failing mandatory one sets the critical flag. For
                                            ' example, a mandatory "No" gives HasCritical = 1, and
                                            ' a non-mandatory "N/A" gives HasWarning = 1. A null
                                            ' response passes the "1" test as unequal, but ToLower
                                            ' then throws, and the inner Catch handles that.
                                            If Not row2.isMandatory AndAlso row2.response <> "1" AndAlso row2.response.ToLower <> "yes" AndAlso row2.response.ToLower <> "ok" AndAlso row2.response.ToLower <> "true" Then
                                                HasWarning = 1
                                            End If

                                            If row2.isMandatory AndAlso row2.response <> "1" AndAlso row2.response.ToLower <> "yes" AndAlso row2.response.ToLower <> "ok" AndAlso row2.response.ToLower <> "true" Then
                                                HasCritical = 1
                                            End If
                                        Next
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    row("HasWarning") = HasWarning
                    row("HasCritical") = HasCritical
                Next
                ' Marks the computed flag edits as accepted, so the returned rows read as
                ' Unchanged rather than Modified.
                dsPrestart.Tables(0).AcceptChanges()
                Return dsPrestart
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Returns the procedure's dataset unchanged; empty results come back as they are, and
        ''' errors propagate to the caller.
        ''' </summary>
        Public Shared Function GetPreStartByBookingID(ByVal BookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = BookingID

            Try
                Return SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetPreStartByBookingID", params)
            Catch ex As Exception
                Throw (ex)
            End Try
        End Function

        ''' <summary>
        ''' Stores a fault comment and image string against one pre-start answer. The method returns
        ''' True once the procedure runs; any error is rethrown, so it never returns False.
        ''' </summary>
        Public Shared Function UpdateAnswerWithFault(ByVal AnswerID As Integer, ByVal Comments As String, ByVal ImageString As String) As Boolean

            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@AnswerID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = AnswerID
            params(1) = New SqlParameter("@Comment", SqlDbType.NVarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Comments
            ' No size is given for either NVarChar parameter, so the provider sizes each one from
            ' the value it is sent.
            params(2) = New SqlParameter("@Pic", SqlDbType.NVarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = ImageString

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartAnswer_UpdateFault", params)
                Return True
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "Web Dump Site"

        ''' <summary>
        ''' Lists dump sites with no filter; errors propagate to the caller.
        ''' </summary>
        Public Shared Function SelectAllDumpSite() As DataSet

            Try
                Return SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_SelectDumpSites")
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Returns the materials for one dump site from the web-specific procedure; errors
        ''' propagate.
        ''' </summary>
        Public Shared Function SelectAllDumpSiteMaterialByDumpSiteID(DumpSiteID As Integer) As DataSet

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DumpSiteID

            Try
                Return SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll_ByDumpSiteIDWeb", params)
            Catch ex As Exception
                Throw (ex)
            End Try

        End Function

#End Region

#Region "Web Docket"

        ''' <summary>
        ''' Returns Nothing in four cases: no dataset, no tables, an empty first table, or an
        ''' exception, which is logged first. Callers therefore cannot tell "booking not found" from
        ''' a database failure, and must check for Nothing before using Tables(0).
        ''' </summary>
        Public Shared Function SelectPaymentInformationByBookingID(ByVal bookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            Dim ds As DataSet

            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectPaymentInformation", params)

                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Supplier-facing job details, with the same Nothing-on-empty-or-error contract as the
        ''' payment lookup above.
        ''' </summary>
        Public Shared Function GetSupplierJobDetailsByBookingID(ByVal bookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            Dim ds As DataSet

            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobInfoForSupplier", params)

                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return ds
            End Try
        End Function

        Public Shared Function GetJobDetailsByBookingID(ByVal bookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            Dim ds As DataSet

            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_JobInfo_SelectByBookingID", params)

                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return ds
            End Try
        End Function

        Public Shared Function GetJobDetailsByBookingID_WithSupplierContactID(ByVal bookingID As Integer, ByVal supplierContactID As Integer) As DataSet

            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID
            params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = supplierContactID

            Try
                Return SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_JobInfo_SelectByBookingID", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ' Assigning to the function name sets the return value, which End Function then
                ' returns after the error has been logged.
                GetJobDetailsByBookingID_WithSupplierContactID = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Looks up a job through web_JobInfo_GetByID by booking id, with the same
        ''' empty-or-error-to-Nothing contract.
        ''' </summary>
        Public Shared Function GetJobByID(ByVal bookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            Dim ds As DataSet

            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "web_JobInfo_GetByID", params)

                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Loads the booking through the web variant of the select-all procedure; it returns
        ''' Nothing when the booking is missing or the call fails.
        ''' </summary>
        Public Shared Function SelectAllBookingByBookingID(ByVal bookingID As Integer) As DataSet

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = bookingID

            Dim ds As DataSet

            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByBookingIDWeb", params)

                If ds Is Nothing Then
                    Return Nothing
                End If

                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If

                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return ds

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Turns a web docket into a docket and returns the new docket id, or 0 if any step throws,
        ''' with the error logged. The first table must hold at least one row containing docketid
        ''' and bookingId.
        ''' </summary>
        Public Shared Function createDocket(ByVal WebDocketID As Long, ByVal UserID As Integer) As Long
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@WebDocketID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = WebDocketID
            params(1) = New SqlParameter("@UserID", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID


            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataSet(Utils.ConnectionString, CommandType.StoredProcedure, "WebDocket_CreateDocket", params)
                ' The credit is deducted only when the procedure returns the
                ' shouldDeductPayperDocketCredit column and its first-row value equals 1. The
                ' deduction runs before the ids are read, and nothing reverses it if a later step
                ' throws and the method returns 0.
                If ds.Tables(0).Columns.Contains("shouldDeductPayperDocketCredit") AndAlso ds.Tables(0).Rows(0)("shouldDeductPayperDocketCredit") = 1 Then
                    EquipOperatorLicense.AddPayPerDocketCredit(-1)
                End If
                Dim newDocketId As Long = CLng(ds.Tables(0).Rows(0)("docketid"))
                Dim newBookingId As Long = CLng(ds.Tables(0).Rows(0)("bookingId"))
                ' The notification is best-effort. Any error is discarded here, so a notification
                ' problem cannot turn a created docket into a 0 result.
                Try
                    createWebdocketNotification(newDocketId, newBookingId)
                Catch
                End Try
                ds = Nothing
                Return newDocketId
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Sends the fixed signing-request text to MobileNumber through the configured SMS
        ''' provider, chosen by comparing ProviderId with the enuSMSServices member names. It
        ''' returns the provider's result string, "SMS Provider Not Supported" for an unknown id,
        ''' "ERROR" when no provider is set, or the exception text after logging.
        ''' </summary>
        Public Shared Function SendRequestSMS(ByVal BookingID As Long, ByVal MobileNumber As String) As String

            Try

                Dim SMSMessage As String = String.Empty
                Dim result As String = String.Empty
                Dim strSMSMobileNumber As String = "0491570156"
                SMSMessage = "You have been requested to sign a docket. Please click on the following link: http://sign.example/sign.aspx"

                ' smsSettings supplies the ProviderId that picks the branch and the username and
                ' password passed to most providers.
                Dim smsSettings As New SMS
                If Not String.IsNullOrEmpty(smsSettings.ProviderId) Then
                    If smsSettings.ProviderId = enuSMSServices.SMSGLOBAL.ToString Then
                        result = SMSAPI.SMSGlobalAPI.SendSMS(strSMSMobileNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSMessage)
                    ElseIf smsSettings.ProviderId = enuSMSServices.SMSBROADCAST.ToString Then
                        result = SMSAPI.SMSBroadCastAPI.SendSMS(strSMSMobileNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSMessage)
                    ElseIf smsSettings.ProviderId = enuSMSServices.SMSGLOBALMXT.ToString Then
                        result = SMSAPI.SMSGlobalMXTAPI.SendSMS(strSMSMobileNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSMessage)
                    ElseIf smsSettings.ProviderId = enuSMSServices.TEXTMAGIC.ToString Then
                        ' This provider's call takes no sender number, only the credentials, the
                        ' recipient and the text.
                        result = SMSAPI.TextMagicRESTAPI.SendSMS(smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSMessage)
                    ElseIf smsSettings.ProviderId = enuSMSServices.MESSAGEMEDIA.ToString Then
                        result = SMSAPI.MessageMediaAPI.SendSMS(strSMSMobileNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSMessage)
                    ElseIf smsSettings.ProviderId = enuSMSServices.CLICKATEL.ToString Then
                        ' This provider's call receives neither the configured username nor the
                        ' password.
                        result = SMSAPI.ClickatelAPI.SendSMS(strSMSMobileNumber, MobileNumber, SMSMessage)
                    Else
                        Return "SMS Provider Not Supported"
                    End If
                    Return result
                Else
                    Return "ERROR"
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return ex.ToString
            End Try
        End Function

        ''' <summary>
        ''' Flags a docket for a signature request. It returns False on any exception without
        ''' logging it, so the caller has only the Boolean to act on.
        ''' </summary>
        Public Shared Function UpdateWebDocket(ByVal DocketID As Integer) As Boolean

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@DocketID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DocketID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateWebDocketForSignatureRequest", params)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Clears an earlier docket request for the job through web_RemovePreviousDocketRequest;
        ''' like UpdateWebDocket, it maps any failure to False without logging.
        ''' </summary>
        Public Shared Function RemoveWebDocket(ByVal JobID As Integer) As Boolean

            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@JobID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = JobID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemovePreviousDocketRequest", params)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "Web Notifications"

        ''' <summary>
        ''' Raises an alert for a submitted docket and assigns it to the users listed in
        ''' webSetting.NotificationUsers. Every exception is logged and swallowed, so callers never
        ''' see a failure.
        ''' </summary>
        Public Shared Sub createWebdocketNotification(docketId As Long, bookingId As Long)

            Try
                ' Only the first returned settings row is used. If the table is empty, no
                ' notification is made.
                Dim dsnot As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isCreateNotification, NotificationUsers from webSetting", Nothing)
                If dsnot.Tables(0).Rows.Count = 0 Then
                    Return
                Else
                    Dim row As DataRow = dsnot.Tables(0).Rows(0)
                    ' A null isCreateNotification is treated as switched off, the same as False. A
                    ' null or blank NotificationUsers also stops the method, because there would
                    ' be no one to assign the alert to.
                    If DBNull.Value.Equals(row("isCreateNotification")) Then
                        Return
                    Else
                        If Not CBool(row("isCreateNotification")) Then
                            Return
                        End If
                    End If
                    If DBNull.Value.Equals(row("NotificationUsers")) Then
                        Return
                    ElseIf row("NotificationUsers").ToString.Trim.Length = 0 Then
                        Return
                    End If
                    ' The supplier name is used only in the fallback subject. If the booking or
                    ' the supplier is not found, the name stays empty and the subject starts with
                    ' a space, for example " Docket Submitted - 512".
                    Dim bookingInfo As Booking = Booking.SelectBooking(bookingId)
                    Dim supplierName As String = String.Empty
                    If bookingInfo IsNot Nothing Then
                        Dim supplierInfo As Supplier = Supplier.SelectSupplier(bookingInfo.SupplierID)
                        If supplierInfo IsNot Nothing Then
                            supplierName = supplierInfo.Name
                        End If
                    End If

                    Dim subjectTemplate As New BookingMessage(SystemSettingsExtended.BookingMessage.WebDocketNotificationSubject, -1)
                    Dim messageTemplate As New BookingMessage(SystemSettingsExtended.BookingMessage.WebDocketNotificationContent, -1)

                    ' Both templates are translated against the booking, and their Message values
                    ' are read back afterwards as the subject and body text.
                    BookingTagsTranslation.Translate(bookingId, 0, subjectTemplate, Nothing, False, 0)
                    BookingTagsTranslation.Translate(bookingId, 0, messageTemplate, Nothing, False, 0)

                    Dim subject = subjectTemplate.Message
                    Dim message = messageTemplate.Message

                    ' An empty translated template falls back to generated text. For example,
                    ' docket 900 on booking 512 gives the message "Docket Id=900, Booking Id=512".
                    ' A Nothing Message makes Length throw, and the outer Catch logs that error.
                    If subject.Length = 0 Then subject = supplierName & " Docket Submitted - " & bookingId.ToString Else subject = subjectTemplate.Message
                    If message.Length = 0 Then message = String.Format("Docket Id={0}, Booking Id={1}", docketId, bookingId) Else message = messageTemplate.Message
                    Dim alertId As Integer = 0
                    Dim CategoryWebDocketNotification As Integer = 6

                    ' The alert is dated today at midnight and linked to the docket id. alertId is
                    ' passed in at 0, and the code then treats a positive value as proof that the
                    ' insert succeeded.
                    Alert.InsertAlert(subject, message, DateTime.Now.Date, enuWebNotificationSource.BookingInfo, docketId, CategoryWebDocketNotification, False, 0, Nothing, GlobalApp.UsUserID, alertId)
                    If alertId > 0 Then
                        'Assign the users
                        Dim users As String() = row("NotificationUsers").ToString.Split(",")
                        For Each userId In users
                            If IsNumeric(userId) AndAlso CInt(userId) > 0 Then
                                AlertUsers.UpdateAlertUsers(alertId, CInt(userId))
                            End If
                        Next

                    End If


                End If

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub

        ''' <summary>
        ''' Creates the booking's pre-start notification in the database. BookingID is a Long but
        ''' goes into an Int parameter, so a value beyond Int32 fails at execution, and that error
        ''' is logged rather than thrown.
        ''' </summary>
        Public Shared Sub createPreStartNotification(ByVal BookingID As Long)

            Try
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = BookingID
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCreatePrestartNotification", params)

            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub

        ''' <summary>
        ''' For a pre-start without a booking: the notification names the operator and the asset.
        ''' </summary>
        Public Shared Sub createPreStartNotification(ByVal data As PrestartHeader)
            ' Sends @BookingID as 0 together with the header's supplier contact and machine ids. A
            ' Nothing header throws on the first property read, and the error is logged, not
            ' rethrown.
            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@BookingID", SqlDbType.Int)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = 0
                params(1) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = data.supplierContactID
                params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
                params(2).Direction = ParameterDirection.Input
                params(2).Value = data.supplierMachineID
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCreatePrestartNotification", params)
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
        End Sub

#End Region

    End Class
End Namespace
