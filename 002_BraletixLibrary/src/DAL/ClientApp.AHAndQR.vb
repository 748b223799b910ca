' Reads and writes job, supplier, operator and asset data in the `ClientApp` partial class by
' calling stored procedures through `SqlHelper` against the shared `ConnectionString`. Most
' readers return the `DataSet` only when its first table has rows, and `Nothing` otherwise. The
' two `AH_Send…` functions load a booking, the user who added it and the booking's supplier
' contact. They then fill one `MyMessage` and try SMS and then push, in that order, as the
' contact's preference allows. `TermsAndConditions` only holds values, while `SWMSWorkActivity`
' and `webSignedDocument` also load rows from the single `spFileAttachment` procedure, selected by
' a mode string.
#Region " Imports "

Imports System.Data.SqlClient
Imports Freezer.Encryption
Imports Braletix.Library.Errors
Imports System.Net.Mail
Imports System.Net.Mime
Imports Braletix.Library.WriteImpersonator
Imports System.Web.HttpUtility
Imports Braletix.Library.DAL.WEB
Imports Braletix.Library.DAL.DataProviders
Imports System.Web
Imports MimeKit
Imports Braletix.Library.SMSUtils
Imports RestSharp
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Braletix.Library.SMSUtils.AH
Imports Braletix.Library.DAL.DataBaseHelper
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL.FilesUtils
Imports DevExpress.Pdf
Imports DevExpress.StaticImageCropper
Imports jSignature.Tools.Signature
Imports DevExpress.XtraPrinting.Native.Lines

#End Region

Namespace DAL
    Partial Public Class ClientApp

#Region " Select "

        ''' <summary>
        ''' Returns jobs from `web_GetJobsByDate` for the given range. The two dates are passed
        ''' unchanged, so any inclusive or exclusive handling of the bounds happens inside the
        ''' procedure.
        ''' </summary>
        Public Shared Function GetJobsByDate(DateFrom As DateTime, DateTo As DateTime) As DataSet

            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = DateFrom
            args(1) = New SqlClient.SqlParameter("@DateTo", SqlDbType.DateTime)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = DateTo

            Dim myRet As DataSet

            Try
                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetJobsByDate", args)

                ' These three checks collapse the empty cases into one result. A null dataset, a
                ' dataset with zero tables, or a first table with zero rows all return `Nothing`,
                ' so callers only need to test for `Nothing` before reading `Tables(0)`.
                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myRet

            Catch ex As Exception

                ' The exception is logged and execution falls through to the final `Return
                ' Nothing`, so a database failure looks the same to the caller as an empty result.
                Errors.LogError.Write(ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Sends the cancellation text for one booking to its supplier contact. The result is "NO
        ''' SMS PROVIDER", "USER NOT FOUND", "OK" when a channel reports success, "False" when
        ''' nothing succeeded, or the full exception text when anything throws.
        ''' </summary>
        Public Shared Function AH_SendCancellationMessage(BookingID As Int64) As String

            Try

                ' `GlobalApp.Settings` is shared state. It is filled only while still `Nothing`,
                ' so a settings object loaded by an earlier call is reused and not re-read here.
                If GlobalApp.Settings Is Nothing Then GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()

                Dim SenderNumber As String = "0491570156"
                Dim ReceiverNumber As String = ""

                Dim oSms As New SMS
                ' Checked before any booking or user lookup, so with no provider configured the
                ' method returns without touching the database.
                If String.IsNullOrEmpty(oSms.ProviderId) Then Return "NO SMS PROVIDER"

                ' These defaults are SMS on and push off. They stay in force when no supplier
                ' contact is found, or when the contact's preference matches none of the branches
                ' below.
                Dim EnableSMS As Boolean = True
                Dim EnablePush As Boolean = False
                Dim EnableVideo As Boolean = False

                'Get the User Operator Details
                Dim carrierBooking = Booking.SelectBooking(BookingID)

                ' The sender is the user recorded as having added the booking. If `carrierBooking`
                ' itself came back as `Nothing`, reading `AddedBy` throws, and the catch block
                ' returns that exception's text.
                Dim operatorUser = User.SelectUser(carrierBooking.AddedBy, "")
                If operatorUser Is Nothing Then Return "USER NOT FOUND"
                SenderNumber = operatorUser.Mobile

                'Read Carrier Contact Details
                Dim carrier = SupplierContact.SelectSupplierContact(carrierBooking.SupplierContactID)

                ' `CInt` narrows the `Int64` booking ID. An ID such as 3000000000 exceeds
                ' `Int32.MaxValue` (2147483647), so it throws `OverflowException`, which ends up
                ' as the returned exception text.
                Dim Msg As String = BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.CancelledSMS, CInt(BookingID), False, False, "")
                If Msg IsNot Nothing Then
                    If Msg.Length > Integer.MaxValue Then
                        Msg = Msg.Substring(0, Integer.MaxValue)
                    End If
                End If

                ' With no contact found, `ReceiverNumber` stays an empty string and the default
                ' SMS-only setting still applies. An SMS is then attempted to an empty number.
                If carrier IsNot Nothing Then
                    ReceiverNumber = carrier.ContactNumber
                    'Read Messaging setting to send
                    'Preference = 0 SMS only
                    'Preference = 1 Push only
                    'Preference = 2 SMS and Push
                    'Preference = 3 No Alert (No SMS or Push)
                    If carrier.Preference = OperatorComunicationPreference.SMSOnly Then
                        EnableSMS = True
                        EnablePush = False
                    ElseIf carrier.Preference = OperatorComunicationPreference.PUSHNotificationOnly Then
                        EnableSMS = False
                        EnablePush = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.SMSAndPush Then
                        EnableSMS = True
                        EnablePush = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.EmailOnly Then
                        EnableSMS = False
                        EnablePush = False
                        EnableVideo = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.PUSHAndEmail Then
                        EnableSMS = False
                        EnablePush = True
                        EnableVideo = True
                    End If
                End If

                ' One message object is filled once and reused for both channels. The phone
                ' numbers serve as both the display name and the address of each `MailboxAddress`.
                Dim msgToSend As New MyMessage
                msgToSend.BookingIDs = BookingID.ToString
                msgToSend.SupplierContactID = carrierBooking.SupplierContactID
                msgToSend.SentTo = New List(Of MailboxAddress)
                msgToSend.SentTo.Add(New MailboxAddress(ReceiverNumber, ReceiverNumber))
                msgToSend.Content = Msg
                msgToSend.isSent = False
                msgToSend.EmailSubject = "Braletix - Job Cancellation"
                msgToSend.SentFrom = New MailboxAddress(SenderNumber, SenderNumber)

                ' The server date is read once here and passed to both send calls, so SMS and push
                ' carry the same timestamp.
                Dim serverDate = Utils.getServerDate()

                'Send SMS
                If EnableSMS Then
                    msgToSend.MsgType = MessageType.SMS
                    msgToSend.MsgTypeExt = MessageTypeExt.OperatorSMS
                    ' Success returns "OK" at once, so the push block is reached only if SMS is
                    ' disabled or failed. For example, with `SMSAndPush` and a successful SMS, no
                    ' push is sent; if the SMS fails, push is tried next.
                    If SendSMS.doSendSMS(msgToSend, serverDate) Then
                        Return "OK"
                    End If
                End If

                'Send Push Alert
                If EnablePush Then

                    ' `isSent` is cleared again so the push attempt starts unsent, whatever state
                    ' the SMS attempt left on the shared message.
                    msgToSend.isSent = False
                    msgToSend.MsgType = MessageType.Push
                    ' The extended type stays `OperatorSMS` for the push attempt as well as for
                    ' SMS.
                    msgToSend.MsgTypeExt = MessageTypeExt.OperatorSMS

                    If Push.doSendPUSH(msgToSend, serverDate, "Job Alert") Then
                        Return "OK"
                    End If

                End If

                ' Returned as the string "False", not a Boolean. It covers the case where both
                ' channels were disabled or every enabled channel reported failure.
                Return "False"

            Catch ex As Exception
                ' The message and stack trace are logged. The caller then receives `ex.ToString`,
                ' which never equals "OK", so string comparison still detects failure.
                Errors.LogError.Write("AH_SendCancellationMessage :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
                Return ex.ToString

            End Try

        End Function

        ''' <summary>
        ''' Sends the job-details text for one booking. The lookups, preference rules, SMS-then-push
        ''' order and return strings match `AH_SendCancellationMessage`. Only the `JobSMS` template
        ''' and the email subject differ.
        ''' </summary>
        Public Shared Function AH_SendJobDetails(BookingID As Int64) As String

            Try

                If GlobalApp.Settings Is Nothing Then GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()

                Dim SenderNumber As String = "0491570156"
                Dim ReceiverNumber As String = ""

                Dim oSms As New SMS
                If String.IsNullOrEmpty(oSms.ProviderId) Then Return "NO SMS PROVIDER"

                Dim EnableSMS As Boolean = True
                Dim EnablePush As Boolean = False
                Dim EnableVideo As Boolean = False

                'Get the User Operator Details
                Dim carrierBooking = Booking.SelectBooking(BookingID)

                ' The sender comes from the user who added the booking. A missing booking throws
                ' here and is reported through the catch block.
                Dim operatorUser = User.SelectUser(carrierBooking.AddedBy, "")
                If operatorUser Is Nothing Then Return "USER NOT FOUND"
                SenderNumber = operatorUser.Mobile

                'Read Carrier Contact Details
                Dim carrier = SupplierContact.SelectSupplierContact(carrierBooking.SupplierContactID)

                ' The same narrowing applies: booking IDs above `Int32.MaxValue` throw during
                ' `CInt` and are returned as exception text.
                Dim Msg As String = BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.JobSMS, CInt(BookingID), False, False, "")
                If Msg IsNot Nothing Then
                    If Msg.Length > Integer.MaxValue Then
                        Msg = Msg.Substring(0, Integer.MaxValue)
                    End If
                End If

                Dim NowDate = Utils.getServerDate()

                'Read Messaging setting to send
                'Preference = 0 SMS only
                'Preference = 1 Push only
                'Preference = 2 SMS and Push
                'Preference = 3 No Alert (No SMS or Push)
                If carrier IsNot Nothing Then
                    ' The contact number becomes the only recipient. A preference outside the
                    ' listed branches keeps the SMS-on, push-off defaults.
                    ReceiverNumber = carrier.ContactNumber
                    If carrier.Preference = OperatorComunicationPreference.SMSOnly Then
                        EnableSMS = True
                        EnablePush = False
                    ElseIf carrier.Preference = OperatorComunicationPreference.PUSHNotificationOnly Then
                        EnableSMS = False
                        EnablePush = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.SMSAndPush Then
                        EnableSMS = True
                        EnablePush = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.EmailOnly Then
                        EnableSMS = False
                        EnablePush = False
                        EnableVideo = True
                    ElseIf carrier.Preference = OperatorComunicationPreference.PUSHAndEmail Then
                        EnableSMS = False
                        EnablePush = True
                        EnableVideo = True
                    End If
                End If

                Dim msgToSend As New MyMessage
                msgToSend.BookingIDs = BookingID.ToString
                msgToSend.SupplierContactID = carrierBooking.SupplierContactID
                msgToSend.SentTo = New List(Of MailboxAddress)
                msgToSend.SentTo.Add(New MailboxAddress(ReceiverNumber, ReceiverNumber))
                msgToSend.Content = Msg
                msgToSend.isSent = False
                msgToSend.EmailSubject = "Braletix - Job Notification"
                msgToSend.SentFrom = New MailboxAddress(SenderNumber, SenderNumber)

                'Send SMS
                If EnableSMS Then
                    msgToSend.MsgType = MessageType.SMS
                    msgToSend.MsgTypeExt = MessageTypeExt.OperatorSMS
                    ' The SMS send and the push below both pass the server date read into
                    ' NowDate.
                    If SendSMS.doSendSMS(msgToSend, NowDate) Then
                        ' A successful SMS ends the method, so a contact who prefers both SMS and
                        ' push gets only the SMS when it succeeds.
                        Return "OK"
                    End If
                End If

                'Send Push Alert
                If EnablePush Then

                    ' Reset before the push attempt so the shared message is sent as new after a
                    ' failed SMS.
                    msgToSend.isSent = False
                    msgToSend.MsgType = MessageType.Push
                    msgToSend.MsgTypeExt = MessageTypeExt.OperatorSMS

                    If Push.doSendPUSH(msgToSend, NowDate, "Job Alert") Then
                        Return "OK"
                    End If

                End If

                ' The string "False" means no enabled channel reported success, including the case
                ' where both were switched off by the preference.
                Return "False"

            Catch ex As Exception
                Errors.LogError.Write("AH_SendJobDetails :: " & ex.Message & vbCrLf & ex.StackTrace, ex)
                ' The exception text is returned after logging, so callers must compare against
                ' "OK" rather than test for a non-empty result.
                Return ex.ToString

            End Try

        End Function

        ''' <summary>
        ''' Runs `AH_UpdateJobMode1` for a booking and supplier contact. `True` only means no
        ''' exception was thrown, because the affected-row count from `ExecuteNonQuery` is
        ''' discarded.
        ''' </summary>
        Public Shared Function AH_UpdateJobMode1(JobID As Int32, SupplierContactID As Int32) As Boolean

            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = JobID
            args(1) = New SqlClient.SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = SupplierContactID

            Try

                ' A call that updates zero rows still returns `True`. Only a thrown database error
                ' yields `False`, after being logged.
                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AH_UpdateJobMode1", args)
                Return True

            Catch ex As Exception

                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' Same contract as `AH_UpdateJobMode1`, with a supplier machine ID as well. `True` means
        ''' the procedure ran without an exception, not that a row changed.
        ''' </summary>
        Public Shared Function AH_UpdateJobMode2(JobID As Int32, SupplierContactID As Int32, SupplierMachineID As Int32) As Boolean

            Dim args(2) As SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = JobID
            args(1) = New SqlClient.SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = SupplierContactID
            args(2) = New SqlClient.SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            args(2).Direction = ParameterDirection.Input
            args(2).Value = SupplierMachineID

            Try

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AH_UpdateJobMode2", args)
                Return True

            Catch ex As Exception

                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' The `Int32` booking and supplier IDs are sent as `BigInt` parameters, which widens them
        ''' without loss. An empty first table returns `Nothing`, the same as a failure.
        ''' </summary>
        Public Shared Function AH_GetAvailableSupplierOperatorsMode2(bookingID As Int32, SupplierID As Int32) As DataSet

            Dim args(1) As Data.SqlClient.SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = bookingID
            args(1) = New SqlClient.SqlParameter("@SupplierID", SqlDbType.BigInt, 0)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = SupplierID

            Dim myRet As DataSet

            Try

                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSupplierOperatorsMode2", args)
                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing
                Return myRet

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Loads assets for a booking from `AH_GetAvailableSuppliersAssetsMode2`. A null dataset,
        ''' no tables or no rows all give `Nothing`, and exceptions are logged and also give
        ''' `Nothing`.
        ''' </summary>
        Public Shared Function AH_GetAvailableSuppliersAssetsMode2(bookingID As Int32) As DataSet

            Dim args(0) As Data.SqlClient.SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = bookingID

            Dim myRet As DataSet

            Try

                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSuppliersAssetsMode2", args)
                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing
                Return myRet

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Loads suppliers for a booking from `AH_GetAvailableSuppliersMode1`, with the booking ID
        ''' sent as `BigInt`. Empty and failed results are both `Nothing`.
        ''' </summary>
        Public Shared Function AH_GetAvailableSuppliersMode1(bookingID As Int32) As DataSet

            Dim args(0) As Data.SqlClient.SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = bookingID

            Dim myRet As DataSet

            Try

                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSuppliersMode1", args)
                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing
                Return myRet

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Calls `AH_JobInfo_SelectByBookingID`, whose name differs from this function's. Here the
        ''' ID is sent as `Int`, not `BigInt` as in the neighbouring readers.
        ''' </summary>
        Public Shared Function AH_GetJobDetailsByBookingID(bookingID As Int32) As DataSet

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = bookingID

            Dim myRet As DataSet

            Try

                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_JobInfo_SelectByBookingID", args)
                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing
                Return myRet

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Same shape as `GetJobsByDate`, but reads `AH_GetJobsByDate`. It returns `Nothing` for no
        ''' rows or on a logged exception.
        ''' </summary>
        Public Shared Function AH_GetJobsByDate(DateFrom As DateTime, DateTo As DateTime) As DataSet

            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = DateFrom
            args(1) = New SqlClient.SqlParameter("@DateTo", SqlDbType.DateTime)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = DateTo

            Dim myRet As DataSet

            Try
                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetJobsByDate", args)

                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myRet

            Catch ex As Exception

                Errors.LogError.Write(ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Looks up an asset by `SupplierMachineConfigID` through
        ''' `web_GetAssetBySupplierMachineConfigID`. Callers get either a dataset whose first table
        ''' has at least one row, or `Nothing`.
        ''' </summary>
        Public Shared Function QR_GetAssetDetails(SupplierMachineConfigID As Int32) As System.Data.DataSet

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = SupplierMachineConfigID

            Try
                Dim myRet As DataSet
                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetAssetBySupplierMachineConfigID", args)

                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myRet
            Catch ex As Exception

                Errors.LogError.Write(ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Looks up an operator by `SupplierContactID` through
        ''' `web_GetOperatorBySupplierContactID`, with the same `Nothing` rule for empty results and
        ''' logged failures.
        ''' </summary>
        Public Shared Function QR_GetOperatorDetails(SupplierContactID As Int32) As System.Data.DataSet

            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = SupplierContactID

            Try
                Dim myRet As DataSet
                myRet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetOperatorBySupplierContactID", args)

                If myRet Is Nothing Then Return Nothing
                If myRet.Tables.Count < 1 Then Return Nothing
                If myRet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myRet
            Catch ex As Exception

                Errors.LogError.Write(ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Unlike the other readers, this returns the dataset as the procedure produced it, even
        ''' with zero rows. Callers must check table and row counts themselves.
        ''' </summary>
        Public Shared Function GetSupplierMachineInfo(SupplierMachineID As Int32) As DataSet

            Try

                Dim args(0) As SqlParameter

                args(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = SupplierMachineID

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetSupplierMachineInfo", args)

            Catch ex As Exception

                ' The exception is not logged here, so a failure shows only as `Nothing`.
                Return Nothing

            End Try

        End Function

#End Region

    End Class

    ''' <summary>
    ''' Holds a supplier contact ID and a submission date kept as a string. It has no behaviour and
    ''' no database access.
    ''' </summary>
    Public Class TermsAndConditions
        Private _supplierContactID As Integer
        Private _SubmissionDate As String

        Public Property SupplierContactID As Integer
            Get
                Return _supplierContactID
            End Get
            Set(value As Integer)
                _supplierContactID = value
            End Set
        End Property
        Public Property SubmissionDate As String
            Get
                Return _SubmissionDate
            End Get
            Set(value As String)
                _SubmissionDate = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds one work-activity row for a file attachment as plain string properties, and can load
    ''' all such rows for an attachment.
    ''' </summary>
    Public Class SWMSWorkActivity

        Private _FileAttachmentID As Integer
        Private _WorkActivity As String
        Private _PotentialHazardAndRisks As String
        Private _RiskClass As String
        Private _HazardAndRiskControlMeasures As String
        Private _ResidualRisk As String
        Private _PersonResponsible As String
        Private _submissionDate As String

        Public Property FileAttachmentID As Integer
            Get
                Return _FileAttachmentID
            End Get
            Set(value As Integer)
                _FileAttachmentID = value
            End Set
        End Property

        Public Property WorkActivity As String
            Get
                Return _WorkActivity
            End Get
            Set(value As String)
                _WorkActivity = value
            End Set
        End Property
        Public Property PotentialHazardAndRisks As String
            Get
                Return _PotentialHazardAndRisks
            End Get
            Set(value As String)
                _PotentialHazardAndRisks = value
            End Set
        End Property
        Public Property RiskClass As String
            Get
                Return _RiskClass
            End Get
            Set(value As String)
                _RiskClass = value
            End Set
        End Property
        Public Property HazardAndRiskControlMeasures As String
            Get
                Return _HazardAndRiskControlMeasures
            End Get
            Set(value As String)
                _HazardAndRiskControlMeasures = value
            End Set
        End Property
        Public Property ResidualRisk As String
            Get
                Return _ResidualRisk
            End Get
            Set(value As String)
                _ResidualRisk = value
            End Set
        End Property

        Public Property PersonResponsible As String
            Get
                Return _PersonResponsible
            End Get
            Set(value As String)
                _PersonResponsible = value
            End Set
        End Property

        Public Property submissionDate As String
            Get
                Return _submissionDate
            End Get
            Set(value As String)
                _submissionDate = value
            End Set
        End Property
        Public Shared Function getSWMSWorkActivity(FileAttachmentID As Integer) As DataTable
            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@Id", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = FileAttachmentID

            args(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "web_SWMSWorkActivity"

            ' There is no `Try` here, so database errors reach the caller. A result with no tables
            ' throws when `Tables(0)` is read, while an empty first table is returned as is.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spFileAttachment", args).Tables(0)
        End Function

    End Class

    ''' <summary>
    ''' Holds a signed-document record (attachment ID, signee name and role, signature and
    ''' submission date, all but the ID as strings) and loads such records for an attachment.
    ''' </summary>
    Public Class webSignedDocument
        Private _FileAttachmentID As Integer
        Private _signeeName As String
        Private _signeeRole As String
        Private _signature As String
        Private _submissionDate As String

        ''' <summary>
        ''' Uses the same `spFileAttachment` procedure as `getSWMSWorkActivity` with a different
        ''' mode. It returns the first table directly, with no error handling or empty check.
        ''' </summary>
        Public Shared Function getWebSignedDocument(FileAttachmentID As Integer) As DataTable
            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@Id", SqlDbType.Int)
            args(0).Direction = ParameterDirection.Input
            args(0).Value = FileAttachmentID

            ' `@mode` is declared `VarChar` without a size, so its length is taken from the
            ' assigned value.
            args(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            args(1).Direction = ParameterDirection.Input
            args(1).Value = "web_sign_document"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spFileAttachment", args).Tables(0)
        End Function
        Public Property FileAttachmentID As Integer
            Get
                Return _FileAttachmentID
            End Get
            Set(value As Integer)
                _FileAttachmentID = value
            End Set
        End Property
        Public Property signeeName As String
            Get
                Return _signeeName
            End Get
            Set(value As String)
                _signeeName = value
            End Set
        End Property
        Public Property signeeRole As String
            Get
                Return _signeeRole
            End Get
            Set(value As String)
                _signeeRole = value
            End Set
        End Property
        Public Property signature As String
            Get
                Return _signature
            End Get
            Set(value As String)
                _signature = value
            End Set
        End Property
        Public Property submissionDate As String
            Get
                Return _submissionDate
            End Get
            Set(value As String)
                _submissionDate = value
            End Set
        End Property
    End Class

End Namespace
