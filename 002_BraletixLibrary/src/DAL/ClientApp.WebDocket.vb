' Runs stored procedures through SqlHelper with the connection string from Utils, covering docket
' locations, operator licences, pre-start checks, bookings, dump sites, docket creation and the
' alerts that follow it. The data methods build a fixed SqlParameter array and return a DataSet, a
' Boolean or an Int64, but they handle failure differently: some rethrow, the booking and job
' readers log and return Nothing, and the web-docket update and remove return False.
' GetPreStartsByMachineID post-processes its rows by parsing the stored JSON answers into warning
' and critical flags. CreateDocket may deduct a pay-per-docket credit and then calls
' createWebdocketNotification, whose failure is ignored so that the new docket id is still
' returned. SendRequestSMS chooses a provider API from the configured provider id.
Imports System.Data.SqlClient
Imports Braletix.GlobalVars
Imports Microsoft.ApplicationBlocks.Data
Imports System.Web
Imports System.Security.Cryptography
Imports System.Globalization.CultureInfo
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports Newtonsoft.Json

Namespace DAL
Partial Public Class ClientApp
	''' <summary>
	''' Sends the docket id and both coordinates as SQL floats. It returns True once the procedure
	''' runs; on any error the exception propagates, so it never returns False.
	''' </summary>
	Public Shared Function UpdateDocketGeoLocation(ByVal DocketID As Integer, ByVal GPSLat As String, ByVal GPSLong As String) As Boolean
		Dim sqlParams(2) As SqlParameter
		sqlParams(0) = New SqlParameter("@DocketID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = DocketID

		sqlParams(1) = New SqlParameter("@GPSLat", SqlDbType.Float)
		sqlParams(1).Direction = ParameterDirection.Input
		' Double.Parse uses the invariant culture and runs outside the Try. Null, empty or
		' non-numeric coordinates throw before the database is called.
		sqlParams(1).Value = Double.Parse(GPSLat, System.Globalization.CultureInfo.InvariantCulture)

		sqlParams(2) = New SqlParameter("@GPSLong", SqlDbType.Float)
		sqlParams(2).Direction = ParameterDirection.Input
		' Longitude is parsed the same way, so "-33.86" becomes -33.86 whatever the server's
		' culture.
		sqlParams(2).Value = Double.Parse(GPSLong, System.Globalization.CultureInfo.InvariantCulture)

		Try
			SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_Docket_UpdateGeoLocation", sqlParams)
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Shared Function CheckOperatorLicence(ByVal SupplierContactID As Integer) As Boolean
		Dim sqlParams(1) As SqlParameter
		sqlParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = SupplierContactID

		sqlParams(1) = New SqlParameter("@Licenced", SqlDbType.Int)
		sqlParams(1).Direction = ParameterDirection.Output

		Try
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "web_CheckOperatorLicence", sqlParams)
			' The output value can be read only after execution has finished. A value of 0 or less
			' falls through to Return False below.
			If sqlParams(1).Value > 0 Then
				Return True
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return False
	End Function

	''' <summary>
	''' Returns the procedure's DataSet unchanged; errors propagate to the caller.
	''' </summary>
	Public Shared Function SelectSiteAllowances(ByVal SiteAddressID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = SiteAddressID

		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SiteAddress_SelectAllowances", sqlParams)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Returns the compliance DataSet as the procedure produces it, with no post-processing.
	''' </summary>
	Public Shared Function GetAssetComplianceByMachineID(ByVal SupplierMachineID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = SupplierMachineID

		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetAssetComplianceByMachineID", sqlParams)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Loads the pre-start rows for a machine and sets HasWarning and HasCritical on each row from
	''' its ResponseJSON. The first table must already contain those two columns, because the code
	''' assigns them without adding them.
	''' </summary>
	Public Shared Function GetPreStartsByMachineID(ByVal SupplierMachineID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = SupplierMachineID

		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetPreStartByMachineID", sqlParams)
			Dim JSONString = ""
			Dim preStartHasWarning As Int16 = 0
			Dim preStartHasCritical As Int16 = 0
			' Both flags are reset for each row so that one row's failed answers do not carry over
			' to the next row.
			For Each row As DataRow In ds.Tables(0).Rows
				preStartHasWarning = 0
				preStartHasCritical = 0
				' Rows with a null or empty ResponseJSON keep both flags at 0.
				If Not DBNull.Value.Equals(row("ResponseJSON")) AndAlso row("ResponseJSON").ToString.Length > 0 Then
					JSONString = row("ResponseJSON").ToString
					' Malformed JSON is logged here, so that row keeps both flags at 0. A null
					' response on an answer counts as not OK.
					Try
						Dim header = JsonConvert.DeserializeObject(Of PrestartHeader)(JSONString)
						If header IsNot Nothing AndAlso header.answers IsNot Nothing Then
							For Each answer As PrestartAnswer In header.answers
								' A missing response becomes an empty string, which matches none
								' of the accepted values.
								Dim answerResponse As String = If(answer.response, String.Empty)
								'calculate yes no - Warning
								If Not answer.isMandatory AndAlso answerResponse <> "1" AndAlso answerResponse.ToLower <> "yes" AndAlso answerResponse.ToLower <> "ok" AndAlso answerResponse.ToLower <> "true" Then
									preStartHasWarning = 1
								End If

								'calculate yes no - Critical
								If answer.isMandatory AndAlso answerResponse <> "1" AndAlso answerResponse.ToLower <> "yes" AndAlso answerResponse.ToLower <> "ok" AndAlso answerResponse.ToLower <> "true" Then
									preStartHasCritical = 1
								End If
							Next
						End If
					Catch ex As Exception
						Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
					End Try
				End If

				row("HasWarning") = preStartHasWarning 'add colums for warning
				row("HasCritical") = preStartHasCritical
			Next

			' Accepting the changes marks the computed flags as original values, so the returned
			' rows do not show as modified.
			ds.Tables(0).AcceptChanges()

			Return ds
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Unlike the machine variant, this returns the raw pre-start data without computing any
	''' warning or critical flags.
	''' </summary>
	Public Shared Function GetPreStartByBookingID(ByVal BookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = BookingID

		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetPreStartByBookingID", sqlParams)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Stores the fault comment and the image string as NVarChar with no explicit size, so each
	''' size is inferred from the value. Returns True or throws.
	''' </summary>
	Public Shared Function UpdateAnswerWithFault(ByVal AnswerID As Integer, Comments As String, ImageString As String) As Boolean
		Dim sqlParams(2) As SqlParameter
		sqlParams(0) = New SqlParameter("@AnswerID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = AnswerID

		sqlParams(1) = New SqlParameter("@Comment", SqlDbType.NVarChar)
		sqlParams(1).Direction = ParameterDirection.Input
		sqlParams(1).Value = Comments

		sqlParams(2) = New SqlParameter("@Pic", SqlDbType.NVarChar)
		sqlParams(2).Direction = ParameterDirection.Input
		sqlParams(2).Value = ImageString

		Try
			SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_PreStartAnswer_UpdateFault", sqlParams)
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Takes no parameters, so the overload without a parameter array is used.
	''' </summary>
	Public Shared Function SelectAllDumpSite() As DataSet

		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SelectDumpSites")
		Catch ex As Exception
			Throw ex
		End Try
	End Function


	''' <summary>
	''' Returns the materials for one dump site; errors propagate.
	''' </summary>
	Public Shared Function SelectAllDumpSiteMaterialByDumpSiteID(DumpSiteID As Int32) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = DumpSiteID

		Try
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll_ByDumpSiteIDWeb", sqlParams)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Returns Nothing in four cases: a null DataSet, no tables, an empty first table, or any
	''' exception, which is logged. Callers can therefore test for Nothing alone, but they cannot
	''' tell "no rows" apart from a failure.
	''' </summary>
	Public Shared Function SelectPaymentInformationByBookingID(ByVal bookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = bookingID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectPaymentInformation", sqlParams)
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
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Uses the same Nothing-on-empty-or-error contract, reading the supplier's view of the job.
	''' </summary>
	Public Shared Function GetSupplierJobDetailsByBookingID(ByVal bookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = bookingID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJobInfoForSupplier", sqlParams)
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
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Uses the same contract as the other booking readers, with the job-info-by-booking procedure.
	''' </summary>
	Public Shared Function GetJobDetailsByBookingID(ByVal bookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = bookingID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_JobInfo_SelectByBookingID", sqlParams)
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
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Uses the same contract, with the get-by-id job procedure.
	''' </summary>
	Public Shared Function GetJobByID(ByVal bookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = bookingID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_JobInfo_GetByID", sqlParams)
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
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Uses the same contract, returning the booking data for the web.
	''' </summary>
	Public Shared Function SelectAllBookingByBookingID(ByVal bookingID As Integer) As DataSet
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = bookingID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_SelectAll_ByBookingIDWeb", sqlParams)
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
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Returns the new docket id from the first result row. It returns 0 when anything before the
	''' notification fails, including an empty result, because Rows(0) then throws and the exception
	''' is caught and logged. The first table must provide the docketid and bookingId columns.
	''' </summary>
	Public Shared Function CreateDocket(WebDocketID As Int64, UserID As Integer) As Int64
		Dim sqlParams(1) As SqlParameter

		sqlParams(0) = New SqlParameter("@WebDocketID", SqlDbType.BigInt)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = WebDocketID

		sqlParams(1) = New SqlParameter("@UserID", SqlDbType.Int)
		sqlParams(1).Direction = ParameterDirection.Input
		sqlParams(1).Value = UserID

		Dim ds As DataSet
		Try
			ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "WebDocket_CreateDocket", sqlParams)

			' The credit column is optional. AndAlso prevents Rows(0) from being read for it when
			' the column is absent, and a true value deducts one credit by passing -1.
			If ds.Tables(0).Columns.Contains("shouldDeductPayperDocketCredit") AndAlso ds.Tables(0).Rows(0)("shouldDeductPayperDocketCredit") Then
				Braletix.Library.DAL.EquipOperatorLicense.AddPayPerDocketCredit(-1)
			End If

			Dim docketId As Int64 = ds.Tables(0).Rows(0)("docketid")
			Dim bookingId As Int64 = ds.Tables(0).Rows(0)("bookingId")
			' A notification failure is swallowed here so that it cannot turn a created docket
			' into a 0 return.
			Try
				createWebdocketNotification(docketId, bookingId)
			Catch

			End Try

			ds = Nothing
			Return docketId

		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			ds = Nothing
			Return 0
		End Try
	End Function

	''' <summary>
	''' Returns the provider API's result string. It returns "SMS Provider Not Supported" for an
	''' unrecognised provider id, "ERROR" when no provider is configured, and the exception text
	''' when sending throws. The message body is fixed text.
	''' </summary>
	Public Shared Function SendRequestSMS(ByVal BookingID As Int64, MobileNumber As String) As String

		Try

			Dim SMSResultStatus As String = String.Empty
			Dim SendSMSResult As String = String.Empty
			Dim randomNumber As String = "0400000000"
			SMSResultStatus = "You have been requested to sign a docket. Please click on the following link: http://cs.example/sign.aspx"
			Dim smsSettings As New SMS
			' The configured provider id is compared with enum member names through ToString, so
			' the setting must hold a member's name text to select that provider.
			If Not String.IsNullOrEmpty(smsSettings.ProviderId) Then

				If smsSettings.ProviderId = SMSAPI.enuSMSServices.SMSGLOBAL.ToString Then
					SendSMSResult = SMSAPI.SMSGlobalAPI.SendSMS(randomNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSResultStatus)

				ElseIf smsSettings.ProviderId = SMSAPI.enuSMSServices.SMSBROADCAST.ToString Then
					SendSMSResult = SMSAPI.SMSBroadCastAPI.SendSMS(randomNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSResultStatus)

				ElseIf smsSettings.ProviderId = SMSAPI.enuSMSServices.SMSGLOBALMXT.ToString Then
					SendSMSResult = SMSAPI.SMSGlobalMXTAPI.SendSMS(randomNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSResultStatus)

				ElseIf smsSettings.ProviderId = SMSAPI.enuSMSServices.TEXTMAGIC.ToString Then
					' This provider's call takes no leading value, only the credentials, the
					' number and the text.
					SendSMSResult = SMSAPI.TextMagicRESTAPI.SendSMS(smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSResultStatus)

				ElseIf smsSettings.ProviderId = SMSAPI.enuSMSServices.MESSAGEMEDIA.ToString Then
					SendSMSResult = SMSAPI.MessageMediaAPI.SendSMS(randomNumber, smsSettings.SMSUsername, smsSettings.SMSPassword, MobileNumber, SMSResultStatus)
				ElseIf smsSettings.ProviderId = SMSAPI.enuSMSServices.CLICKATEL.ToString Then
					' This provider's call is given no username or password from the settings.
					SendSMSResult = SMSAPI.ClickatelAPI.SendSMS(randomNumber, MobileNumber, SMSResultStatus)

				Else
					Return "SMS Provider Not Supported"
				End If
				Return SendSMSResult
			Else
				Return "ERROR"
			End If
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			' The full exception text, including the stack trace, is returned to the caller as the
			' result string.
			Return ex.ToString
		End Try
	End Function

	''' <summary>
	''' Unlike the methods above, this swallows any error without logging it and reports failure
	''' only as False.
	''' </summary>
	Public Shared Function UpdateWebDocket(ByVal DocketID As Integer) As Boolean
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@DocketID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = DocketID
		Try
			SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateWebDocketForSignatureRequest", sqlParams)
			Return True
		Catch ex As Exception
			Return False
		End Try

	End Function

	''' <summary>
	''' Same as the update above: errors are not logged, and failure is reported as False.
	''' </summary>
	Public Shared Function RemoveWebDocket(ByVal JobID As Integer) As Boolean
		Dim sqlParams(0) As SqlParameter
		sqlParams(0) = New SqlParameter("@JobID", SqlDbType.Int)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = JobID
		Try
			SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemovePreviousDocketRequest", sqlParams)
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Creates one alert for a docket and attaches it to the users listed in webSetting. It does
	''' this only when the first settings row enables notifications and lists at least one user.
	''' Every exception is logged and not rethrown, which is why CreateDocket can still ignore it.
	''' </summary>
	Public Shared Sub createWebdocketNotification(docketId As Long, bookingId As Long)
		Try

			' Only the first row returned is used. No settings row means no notification.
			Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isCreateNotification, NotificationUsers from webSetting", Nothing)
			If ds.Tables(0).Rows.Count = 0 Then
				Exit Sub
			End If
			Dim dr = ds.Tables(0).Rows(0)
			' A null enable flag is treated the same as disabled.
			If DBNull.Value.Equals(dr("isCreateNotification")) Then
				Exit Sub
			End If
			If Not CBool(dr("isCreateNotification")) Then
				Exit Sub
			End If

			If DBNull.Value.Equals(dr("NotificationUsers")) Then
				Exit Sub
			End If

			' A list made only of spaces counts as empty.
			If dr("NotificationUsers").ToString.Trim.Length = 0 Then
				Exit Sub
			End If


			' The supplier name is used only in the fallback subject. It stays empty if the
			' booking or the supplier lookup returns Nothing.
			Dim gBooking As Booking = Booking.SelectBooking(bookingId)
			Dim supplierName As String = String.Empty
			If gBooking IsNot Nothing Then

				Dim gSupplier As Supplier = Supplier.SelectSupplier(gBooking.SupplierID)
				If gSupplier IsNot Nothing Then
					supplierName = gSupplier.Name
				End If
			End If

			'create message here
			Dim MessageBookingSubject As String = SystemSettingsExtended.SelectBookingMessage(
					SystemSettingsExtended.BookingMessage.WebDocketNotificationSubject, -1)

			' Both templates are read with the same -1 argument. An empty template selects the
			' fallback text further down.
			Dim MessageBookingContent1 As String = SystemSettingsExtended.SelectBookingMessage(
					SystemSettingsExtended.BookingMessage.WebDocketNotificationContent, -1)

			Dim bookingMessageSubject = New BookingMessage(MessageBookingSubject, -1)
			Dim bookingMessageContent As BookingMessage = New BookingMessage(MessageBookingContent1, -1)

			' Translate fills the tags inside the BookingMessage objects. Their Message is used
			' only when the matching template text was non-empty.
			BookingTagsTranslation.Translate(bookingId, 0, bookingMessageSubject, Nothing, False, 0)
			BookingTagsTranslation.Translate(bookingId, 0, bookingMessageContent, Nothing, False, 0)

			' For example, an empty subject template, supplier "Acme" and booking 42 give "Acme
			' Docket Submitted - 42".
			If MessageBookingSubject.Length = 0 Then
				MessageBookingSubject = supplierName + " Docket Submitted - " + bookingId.ToString
			Else
				MessageBookingSubject = bookingMessageSubject.Message
			End If

			' The fallback body for docket 7 on booking 42 is "Docket Id=7, Booking Id=42".
			If MessageBookingContent1.Length = 0 Then
				MessageBookingContent1 = $"Docket Id={docketId}, Booking Id={bookingId}"
			Else
				MessageBookingContent1 = bookingMessageContent.Message
			End If

			Dim alertID As Integer = 0
			Dim AlertTypeID As Integer = 6
			'create alert here
			Alert.InsertAlert(MessageBookingSubject, MessageBookingContent1, Date.Now.Date, 1, docketId, AlertTypeID, False, 0, Nothing,
												GlobalApp.UsUserID, alertID)
			' alertID is read after InsertAlert, and users are attached only when it is above 0.
			If alertID > 0 Then
				'attach users
				Dim users As String() = dr("NotificationUsers").ToString.Split(","c)
				For Each user In users
					If IsNumeric(user) AndAlso CInt(user) > 0 Then
						AlertUsers.UpdateAlertUsers(alertID, CInt(user))
					End If
				Next
			End If
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
		End Try

	End Sub


End Class
End Namespace
