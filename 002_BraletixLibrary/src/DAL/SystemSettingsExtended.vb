' Reads and writes the application's global settings, which live in the SystemSetting and
' SystemSettingExt tables. All database access goes through SqlHelper, using either the shared
' ConnectionString or, for the Update methods and SelectSystemSetting, a connection string passed
' in by the caller. Many readers take the first row with "top 1" and fall back to a default (empty
' string, False, 0, Black or Nothing) when the row or column is missing or the call throws.
' Several settings are XML documents stored in one column and parsed with XmlDocument, and enum
' member names serve as the element names to look for. SelectBookingMessage combines several of
' these sources and a per-machine template, choosing one by message type. SelectTopSystemSetting
' inserts a placeholder row into each of the two tables when they are empty, so the single-row
' reads and the updates without a WHERE clause have a row to work on.
Imports Braletix.Library.SystemSubs
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Imports Braletix.Library.Utils
Imports Braletix.Library.BO
Imports Braletix.Library.DAL
Namespace DAL
Public Class SystemSettingsExtended
	''' <summary>
	''' An XML permissions document whose root Settings element holds one child per area, such as
	''' General, Booking, Docket, Invoice, Customer and Supplier. Each area has a name attribute
	''' with its display text and one child element per action. Every action element holds True. No
	''' method in this class reads the constant.
	''' </summary>
	Public Const DefaultSecurityPermissions As String = "<?xml version=""1.0"" standalone=""yes""?>  <Settings>    <General name=""General"">      <Send_SMS>True</Send_SMS>      <Advanced_Find>True</Advanced_Find>      <Supplier_Available_Request>True</Supplier_Available_Request>      <SMS_Todays_Job>True</SMS_Todays_Job>    </General>    <Booking name=""Booking"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>      <Move>True</Move>      <Duplicate>True</Duplicate>      <Confirm>True</Confirm>      <Extend>True</Extend>      <Cancel>True</Cancel>      <Set_Work_Completed>True</Set_Work_Completed>      <SMS>True</SMS>      <Confirm_SMS>True</Confirm_SMS>      <SMS_Operator>True</SMS_Operator>      <Clear_SMS>True</Clear_SMS>    </Booking>    <Docket name=""Docket"">      <View>True</View>      <Process>True</Process>      <Edit>True</Edit>      <Delete>True</Delete>    </Docket>    <Invoice name=""Invoice"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </Invoice>    <Customer name=""Customer"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>      <Import>True</Import>    </Customer>    <CustomerContact name=""Customer Contact"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </CustomerContact>    <CustomerNotes name=""Customer Notes"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </CustomerNotes>    <Supplier name=""Supplier"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>      <Import>True</Import>    </Supplier>    <SupplierOperatorAsset name=""Supplier Operator/Asset"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </SupplierOperatorAsset>    <SupplierMachines name=""Supplier Machines"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </SupplierMachines>    <SupplierAvailability name=""Supplier Availability"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </SupplierAvailability>    <SupplierNotes name=""Supplier Notes"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </SupplierNotes>    <SupplierRates name=""Supplier Rates"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </SupplierRates>    <DumpSites name=""Dump Sites"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </DumpSites>    <DumpSiteMaterials name=""Dump Site Materials"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </DumpSiteMaterials>    <Visualise name=""Visualise Jobs"">      <View>True</View>      <Add>True</Add>      <Edit>True</Edit>      <Delete>True</Delete>    </Visualise>  </Settings>"

	''' <summary>
	''' In SelectBookingMessage, member names (not their numbers) are compared with XML element
	''' names through type.ToString. Renaming a member therefore changes which stored element it
	''' finds, while renumbering does not affect that lookup.
	''' </summary>
	Public Enum BookingMessage
		JobSMS = 0
		CancelledSMS = 1
		JobConfirmationEmailContent = 2
		CancelledEmailContent = 3
		DriverSMS = 4
		CustomerContactEmail = 5
		OtherWorkers = 6
		TipSMS = 7
		TipEmail = 8
		TipEmailSubject = 9
		Custom = 10
		CustomerSMS = 11
		CranePack = 12
		CranePackSubject = 13
		JobConfirmationEmailSubject = 14
		SupplierRequestEmailSubject = 15
		SupplierRequestEmailContent = 16
		SupplierRequestSMSContent = 17
		CustomerContactEmailSubject = 18
		WebDocketCustomerSubject = 19
		WebDocketCustomerContent = 20
		WebDocketSupplierSubject = 21
		WebDocketSupplierContent = 22
		OffHireSubject = 23
		OffHireContent = 24
		WebDocketEmailPrestartContent = 25
		WebDocketEmailPrestartSubject = 26
		InvoicingSubject = 27
		InvoicingContent = 28
		CancelledEmailSubject = 29
		WebDocketNotificationSubject = 30
		WebDocketNotificationContent = 31
		TransportationEmailSubject = 32
		TransportationEmailContent = 33
		StoodDownContent = 34
		StoodDownSubject = 35
		QuoteEmailSubject = 36
		QuoteEmailContent = 37
		DriverEmail = 38
		CustomerFollowUpEmailSubject = 39
		CustomerFollowUpEmailContent = 40
		CustomerFollowUpSMSContent = 41
		InvoiceCreditSubject = 42
		InvoiceCreditContent = 43
		TransportOrderEmailSubject = 44
		TransportOrderEmailContent = 45
		TransportDocketEmailSubject = 46
		TransportDocketEmailContent = 47
		OperatorInviteEmailSubject = 48
		OperatorInviteEmailContent = 49
		SalesPerson = 50
		InvoiceNotes = 51
		' Read by the service under these element names.
		Cancel = 52
		New_Booking = 53
		PreStart = 54
		PreStartSubject = 55
		Super = 56
		SuperSubject = 57
		SubbySubject = 58
		Subconsultant = 59
	End Enum
	Public Enum TruckJobFormat
		SameIJN = 0
		ChangeIJN = 1
		ChangePO = 2
		CreateNewIJNOnForward = 3
		AutoGeneratePOCarry = 4
		ChangeJobDetail = 5
		CopyPOWhenDuplicate = 6
		SingleStartTime = 7
		SingleAtt = 8
		SingleSMS = 9
		SingleNote = 10
		AllowTruckLoad = 11
		TruckLoadValue = 12
		TruckType = 13
		HourlyPayChargeRate = 14
	End Enum

	Public Enum ComplienceTemplate
		OPEmailSubject = 0
		OPEmailContent = 1
		SupEmailSubject = 2
		SupEmailContent = 3
		AssetEmailSubject = 4
		AssetEmailContent = 5
		RegoExpiredUsers = 6
		RegoExpiredSubject = 7
		RegoExpiredContent = 8
		VINMismatchUsers = 9
		VINMismatchSubject = 10
		VINMismatchContent = 11
		OPUsers = 12
		SupUSers = 13
		AssetUsers = 14
		CustomerEmailSubject = 15
		CustomerEmailContent = 16
		CustomerUsers = 17
	End Enum
	''' <summary>
	''' SelectDocketMessage matches these member names against the children of the DocketTemplates
	''' element, so each name must match an element name exactly.
	''' </summary>
	Public Enum DocketTemplate
		Machine = 0
		DumpSite = 1
		MachineAttachment = 2
		Pickup = 3
		Delivery = 4
		FuelLevy = 5
		Toll = 6
		ChargeLiftStudy = 7
	End Enum
	Public Enum AutoGeneratedIDTemplates
		DumpSite = 0
		WorkOrder = 1
		OffHire = 2
		Quote = 3
		InternalJobNumber = 4
		PurchaseOrderTemplate = 5
		WHSDocumentNumber = 6
	End Enum
	''' <summary>
	''' GetEmailSubject looks up the element whose name equals the member name, here "Job", under
	''' the EmailSubjects element.
	''' </summary>
	Public Enum EmailSubjectTemplate
		Job = 0
	End Enum
	Public Enum InvitationTemplates
		SupplierSubject = 0
		SupplierContent = 1
		CustomerSubject = 2
		CustomerContent = 3
	End Enum

	Public Enum TruckQuoteFormat
		TruckQuoteNote = 0
		TruckQuoteTermCondition = 1
		VisibleColumns = 2
	End Enum

	Public Enum GPSIntegration
		GPSProviderID = 0
		WebServiceAPIAddress = 1
		Username = 2
		Password = 3
		ApplicationID = 4
		Token = 5
		ValidTo = 6
		RefershToken = 7
	End Enum

	''' <summary>
	''' Filled by GetSync from the SyncFrequency XML. Because this is a structure, GetSync's Return
	''' Nothing hands back a default value, with every Boolean False and Days set to Nothing, not a
	''' null reference.
	''' </summary>
	Public Structure Sync
		Public SyncTime As DateTime
		Public SyncCustomersImport As Boolean
		Public SyncCustomersExport As Boolean
		Public SyncSuppliers As Boolean
		Public SyncPaymentDetails As Boolean
		Public syncAccount As Boolean
		Public Enabled As Boolean
		Public Days As List(Of String)
		Public syncOperator As Boolean
		Public syncPayrollCategory As Boolean
	End Structure

	''' <summary>
	''' Runs spTimeZone in "list" mode and returns the first result table. There is no exception
	''' handling here, so database errors reach the caller.
	''' </summary>
	Public Shared Function timeZones() As DataTable
		' Only slot 0 is filled. The array is sized for two entries.
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = "list"
		Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spTimeZone", params).Tables(0)
	End Function

	''' <summary>
	''' Returns the stored procedure's whole DataSet. On any failure the exception is logged and
	''' Nothing is returned, so callers must check for Nothing before reading tables.
	''' </summary>
	Public Shared Function SelectForReportHeader() As DataSet
		Try
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SystemSetting_SelectForReportHeader")
		Catch ex As Exception
			LogError.Write(ex)
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Same pattern as SelectForReportHeader, but uses the mobile stored procedure. It logs the
	''' error and returns Nothing on failure.
	''' </summary>
	Public Shared Function SelectForMobile() As DataSet
		Try
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SystemSetting_SelectForMobile")
		Catch ex As Exception
			LogError.Write(ex)
		End Try

		Return Nothing
	End Function


	''' <summary>
	''' AccountingConnectionString holds up to three pipe-separated parts, split apart by this
	''' method, GetOutputDirectory and GetCompanyCode. For "A|B|C" this returns "A". A value without
	''' a pipe is returned whole. There is no Try block, so query errors propagate.
	''' </summary>
	Public Shared Function GetMYOBConnectionString() As String
		Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AccountingConnectionString,'') as AccountingConnectionString from SystemSetting")
		' The row count check covers an empty SystemSetting table, which yields an empty string
		' rather than an index error.
		If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("AccountingConnectionString")) Then
			Dim myobstr As String = result.Tables(0).Rows(0)("AccountingConnectionString").ToString()
			If myobstr.Contains("|") Then
				' Split keeps only the text before the first pipe; for "A|B" the result is "A".
				Return Split(myobstr, "|")(0)
			Else
				Return myobstr
			End If
		Else
			Return ""
		End If
	End Function
	''' <summary>
	''' Returns the stored server address text, or an empty string when the table has no row. Query
	''' errors propagate to the caller.
	''' </summary>
	Public Shared Function GetAccountingServiceIP() As String
		Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AccountingServiceServerIP,'') as AccountingServiceServerIP from SystemSetting")
		If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("AccountingServiceServerIP")) Then
			Return result.Tables(0).Rows(0)("AccountingServiceServerIP").ToString()
		Else
			Return ""
		End If
	End Function


	''' <summary>
	''' Returns the second pipe-separated part of AccountingConnectionString, for example "B" from
	''' "A|B|C". A value with no pipe gives an empty string.
	''' </summary>
	Public Shared Function GetOutputDirectory() As String
		Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AccountingConnectionString,'') as AccountingConnectionString from SystemSetting")
		If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("AccountingConnectionString")) Then
			Dim myobstr As String = result.Tables(0).Rows(0)("AccountingConnectionString").ToString()
			If myobstr.Contains("|") Then
				' Index 1 exists whenever a pipe is present, so "A|" gives an empty string and
				' "A|B" gives "B".
				Return Split(myobstr, "|")(1)
			Else
				Return ""
			End If
		Else
			Return ""
		End If
	End Function
	''' <summary>
	''' Returns the third pipe-separated part, for example "C" from "A|B|C". A value with no pipe
	''' gives an empty string.
	''' </summary>
	Public Shared Function GetCompanyCode() As String
		Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AccountingConnectionString,'') as AccountingConnectionString from SystemSetting")
		If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("AccountingConnectionString")) Then
			Dim myobstr As String = result.Tables(0).Rows(0)("AccountingConnectionString").ToString()
			If myobstr.Contains("|") Then
				' Split must produce at least three parts here. A value such as "A|B" makes index
				' 2 out of range, and with no handler in this method the exception reaches the
				' caller.
				Return Split(myobstr, "|")(2)
			Else
				Return ""
			End If
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Writes contact details, logo, database connection fields and trial fields in one stored
	''' procedure call against the database named by the connectionString argument, not the shared
	''' one. It returns 0 on success and -1 on any exception. The exception is neither logged nor
	''' rethrown, so -1 is the only sign of failure.
	''' </summary>
	Public Shared Function UpdateSystemSetting_DB_Company_License(ByVal connectionString As String, _
																 ByVal SystemSettingID As Integer, _
																 ByVal Phone As String, _
																 ByVal Fax As String, _
																 ByVal Email As String, _
																 ByVal URL As String, _
																 ByVal Logo() As Byte, _
																 ByVal DBServer As String, _
																 ByVal DBName As String, _
																 ByVal IntegratedSecurity As Boolean, _
																 ByVal DBUsername As String, _
																 ByVal DBPassword As String, _
																 ByVal IsTrial As String, _
																 ByVal EndTrialDate As String, _
																 ByVal DateUpdated As Date) As Integer

		' The array upper bound 13 gives fourteen slots, one for each procedure parameter. Stored
		' procedure parameters bind by name, so the order of the slots carries no meaning.
		Dim params(13) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SystemSettingID
		params(1) = New SqlParameter("@Phone", SqlDbType.NVarChar, 10)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = Phone
		params(2) = New SqlParameter("@Fax", SqlDbType.NVarChar, 10)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = Fax
		params(3) = New SqlParameter("@Email", SqlDbType.NVarChar, 50)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = Email
		params(4) = New SqlParameter("@URL", SqlDbType.NVarChar, 50)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = URL
		' The logo travels as an Image parameter holding the raw byte array.
		params(5) = New SqlParameter("@Logo", SqlDbType.Image, 16)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = Logo
		params(6) = New SqlParameter("@DBServer", SqlDbType.NVarChar, 50)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = DBServer
		params(7) = New SqlParameter("@DBName", SqlDbType.NVarChar, 50)
		params(7).Direction = ParameterDirection.Input
		params(7).Value = DBName
		' The Boolean is sent as a SQL bit.
		params(8) = New SqlParameter("@IntegratedSecurity", SqlDbType.Bit, 1)
		params(8).Direction = ParameterDirection.Input
		params(8).Value = IntegratedSecurity
		params(9) = New SqlParameter("@DBUsername", SqlDbType.NVarChar, 50)
		params(9).Direction = ParameterDirection.Input
		params(9).Value = DBUsername
		params(10) = New SqlParameter("@DBPassword", SqlDbType.NVarChar, 50)
		params(10).Direction = ParameterDirection.Input
		params(10).Value = DBPassword
		params(11) = New SqlParameter("@IsTrial", SqlDbType.NVarChar, 25)
		params(11).Direction = ParameterDirection.Input
		params(11).Value = IsTrial
		' The trial end date is passed as text, not as a DateTime, so its format is whatever
		' string the caller supplies.
		params(12) = New SqlParameter("@EndTrialDate", SqlDbType.NVarChar, 25)
		params(12).Direction = ParameterDirection.Input
		params(12).Value = EndTrialDate
		params(13) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
		params(13).Direction = ParameterDirection.Input
		params(13).Value = DateUpdated

		Try
			' ExecuteScalar's return value is discarded; only whether the call throws decides
			' between 0 and -1.
			SqlHelper.ExecuteScalar(connectionString, CommandType.StoredProcedure, "SystemSetting_DBCompany_Update", params)
			Return 0 ' success
		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Like UpdateSystemSetting_DB_Company_License but without the database connection fields. It
	''' uses a different stored procedure and follows the same 0 / -1 convention, with exceptions
	''' swallowed.
	''' </summary>
	Public Shared Function UpdateSystemSetting_Company_License(ByVal connectionString As String, _
																 ByVal SystemSettingID As Integer, _
																 ByVal Phone As String, _
																 ByVal Fax As String, _
																 ByVal Email As String, _
																 ByVal URL As String, _
																 ByVal Logo() As Byte, _
																 ByVal IsTrial As String, _
																 ByVal EndTrialDate As String, _
																 ByVal DateUpdated As Date) As Integer

		Dim params(8) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SystemSettingID
		params(1) = New SqlParameter("@Phone", SqlDbType.NVarChar, 10)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = Phone
		params(2) = New SqlParameter("@Fax", SqlDbType.NVarChar, 10)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = Fax
		params(3) = New SqlParameter("@Email", SqlDbType.NVarChar, 50)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = Email
		params(4) = New SqlParameter("@URL", SqlDbType.NVarChar, 50)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = URL
		params(5) = New SqlParameter("@Logo", SqlDbType.Image, 16)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = Logo
		params(6) = New SqlParameter("@IsTrial", SqlDbType.NVarChar, 25)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = IsTrial
		params(7) = New SqlParameter("@EndTrialDate", SqlDbType.NVarChar, 25)
		params(7).Direction = ParameterDirection.Input
		params(7).Value = EndTrialDate
		params(8) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
		params(8).Direction = ParameterDirection.Input
		params(8).Value = DateUpdated

		Try
			SqlHelper.ExecuteScalar(connectionString, CommandType.StoredProcedure, "SystemSetting_Company_Update", params)
			Return 0 ' success
		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Updates only the database connection fields and the update date on the target database. It
	''' returns 0 on success and -1 on any exception, which is not logged.
	''' </summary>
	Public Shared Function UpdateSystemSetting_DB(ByVal connectionString As String, _
															ByVal SystemSettingID As Integer, _
															ByVal DBServer As String, _
															ByVal DBName As String, _
															ByVal IntegratedSecurity As Boolean, _
															ByVal DBUsername As String, _
															ByVal DBPassword As String, _
															ByVal DateUpdated As Date) As Integer

		Dim params(6) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SystemSettingID
		params(1) = New SqlParameter("@DBServer", SqlDbType.NVarChar, 50)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = DBServer
		params(2) = New SqlParameter("@DBName", SqlDbType.NVarChar, 50)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = DBName
		params(3) = New SqlParameter("@IntegratedSecurity", SqlDbType.Bit, 1)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = IntegratedSecurity
		params(4) = New SqlParameter("@DBUsername", SqlDbType.NVarChar, 50)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = DBUsername
		params(5) = New SqlParameter("@DBPassword", SqlDbType.NVarChar, 50)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = DBPassword
		params(6) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = DateUpdated

		Try
			SqlHelper.ExecuteScalar(connectionString, CommandType.StoredProcedure, "SystemSetting_DB_Update", params)
			Return 0 ' success
		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Loads one settings row by ID from the database named in connectionString and wraps it in a
	''' SystemSetting. It returns Nothing when there is no DataSet, no table or no row, and also on
	''' any exception, which is swallowed without logging.
	''' </summary>
	Public Shared Function SelectSystemSetting(ByVal connectionString As String, _
														ByVal SystemSettingID As Integer) As SystemSetting

		Dim params(0) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SystemSettingID

		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(connectionString, CommandType.StoredProcedure, "SystemSetting_Select", params)

			If ds Is Nothing Then Return Nothing
			If ds.Tables.Count < 1 Then Return Nothing
			If ds.Tables(0).Rows.Count < 1 Then Return Nothing

			' Only the first returned row is used, even if the procedure returns more.
			Return New SystemSetting(ds.Tables(0).Rows(0))
		Catch ex As Exception
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Asks the database function fnCheckDayIsAvailable whether a weekday is worked for a site
	''' address. Both GetNextWorkingDay overloads call this with site 0, once per candidate day.
	''' </summary>
	Public Shared Function CheckDayIsAvailable(ByVal day As DayOfWeek, ByVal siteAddressID As Integer) As Boolean
		Dim result As Boolean
		Try
			Dim dow As String
			' The enum name is sent as text, for example DayOfWeek.Saturday becomes "Saturday".
			dow = day.ToString
			Dim params(1) As System.Data.SqlClient.SqlParameter
			params(0) = New SqlParameter("@day", SqlDbType.VarChar)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = dow
			params(1) = New SqlParameter("@siteAddressID", SqlDbType.Int)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = siteAddressID
			' The scalar function is wrapped in a SELECT so that its result comes back as column
			' isWork of a one-row table.
			Dim sqlCommand As String = "select dbo.fnCheckDayIsAvailable(@day, @siteAddressID) as isWork "
			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqlCommand, params)
			' The value is converted implicitly to Boolean. A NULL result fails that conversion
			' and lands in the handler below.
			result = ds.Tables(0).Rows(0)("isWork")
		Catch ex As Exception
			' A failed check is reported the same way as a day that is not worked. The working-day
			' search therefore skips a day whose check fails.
			result = False
		End Try
		Return result
	End Function


	''' <summary>
	''' Starts from tomorrow, keeps the current time of day, and checks only the weekday for site 0.
	''' For example, on a Friday at 15:30 with Saturday and Sunday reported unavailable, the result
	''' is Monday at 15:30. When all seven weekdays report False (none is worked, or the check
	''' fails), the result is the current moment, as on failure.
	''' </summary>
	Public Shared Function GetNextWorkingDay() As Date
		Try
			' The first candidate is the day after now. daysChecked counts candidates tested so
			' far, starting at 1 for this one.
			Dim nextDate As Date = DateTime.Now.AddDays(1)
			Dim daysChecked As Integer = 1
			While CheckDayIsAvailable(nextDate.DayOfWeek, 0) = False
				' At the seventh failed candidate every weekday has been tried once, so the loop
				' stops after at most seven database calls instead of cycling forever.
				If daysChecked = 7 Then Return DateTime.Now
				daysChecked += 1
				nextDate = nextDate.AddDays(1)
			End While
			Return nextDate
		Catch ex As Exception
			Return DateTime.Now
		End Try
	End Function

	''' <summary>
	''' Same walk, starting the day after checkDate and keeping checkDate's time of day. On failure,
	''' and when no weekday reports True, it returns the current moment rather than anything
	''' derived from checkDate.
	''' </summary>
	Public Shared Function GetNextWorkingDay(ByVal checkDate As Date) As Date
		Try
			' The walk starts from checkDate plus one day, so checkDate's own weekday is tested
			' only as the seventh candidate.
			Dim nextDate As Date = checkDate.AddDays(1)
			Dim daysChecked As Integer = 1
			While CheckDayIsAvailable(nextDate.DayOfWeek, 0) = False
				' daysChecked limits the walk to seven database checks, as in the overload above.
				If daysChecked = 7 Then Return DateTime.Now
				daysChecked += 1
				nextDate = nextDate.AddDays(1)
			End While
			Return nextDate
		Catch ex As Exception
			Return DateTime.Now
		End Try
	End Function

	''' <summary>
	''' Returns the first row of SystemSetting with only the IsTrial and EndTrialDate columns.
	''' Nothing means either no row or a failed query, because the exception is swallowed.
	''' </summary>
	Public Shared Function getValuesForCheckingKeys() As DataRow
		Dim result As DataSet
		Dim Values As DataRow
		Try
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 IsTrial, EndTrialDate from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				Values = result.Tables(0).Rows(0)
				Return Values
			Else
				Return Nothing
			End If
		Catch ex As Exception

		End Try

		Return Nothing
	End Function


	''' <summary>
	''' Reads the AccountingEnabled flag. isnull turns a NULL column into 0, which converts to
	''' False, and both an empty table and an error also give False.
	''' </summary>
	Public Shared Function AccountingEnabled() As Boolean
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AccountingEnabled,0) as AccountingEnabled from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				' The bit value comes back as an Object and is converted to Boolean on return.
				Return result.Tables(0).Rows(0)("AccountingEnabled")
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function
	''' <summary>
	''' Same flag-reading pattern as AccountingEnabled, for the showRCTI column. NULL, no row and
	''' errors all give False.
	''' </summary>
	Public Shared Function showRCTI() As Boolean
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(showRCTI,0) as showRCTI from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				Return result.Tables(0).Rows(0)("showRCTI")
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function
	''' <summary>
	''' Same flag-reading pattern, for the showQR column, with the same False fallbacks.
	''' </summary>
	Public Shared Function showQR() As Boolean
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(showQR,0) as showQR from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				Return result.Tables(0).Rows(0)("showQR")
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function


	''' <summary>
	''' Returns the stored GST figure as it is, without scaling. A NULL column, no row or a failed
	''' query all give 0.
	''' </summary>
	Public Shared Function GSTPercent() As Decimal
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(GSTPercent,0) as GSTPercent from SystemSetting")
			If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("GSTPercent")) Then
				Return result.Tables(0).Rows(0)("GSTPercent")
			Else
				Return 0
			End If
		Catch ex As Exception
			Return 0
		End Try

	End Function

	''' <summary>
	''' Returns DefaultPriceListID. A NULL column gives 0 through isnull, while an empty table or an
	''' error (which is logged) gives -1, so callers can tell "not set" from "not read".
	''' </summary>
	Public Shared Function GetDefaultPriceList() As Integer
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(DefaultPriceListID,0) as DefaultPriceListID from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				Return result.Tables(0).Rows(0)("DefaultPriceListID")
			End If
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
		End Try

		Return -1
	End Function

	''' <summary>
	''' Returns SyncDefaultSupplierTypeID. NULL gives 0 through isnull, and an empty table or a
	''' logged error falls through to 1.
	''' </summary>
	Public Shared Function GetDefaultSupplierType() As Integer
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SyncDefaultSupplierTypeID,0) as SyncDefaultSupplierTypeID from SystemSetting")
			If result.Tables(0).Rows.Count > 0 Then
				Return result.Tables(0).Rows(0)("SyncDefaultSupplierTypeID")
			End If
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
		End Try
		Return 1
	End Function

	''' <summary>
	''' Derives a class name from the accounting package's DLL file name by removing ".dll"; for
	''' example "Package.dll" becomes "Package". It returns an empty string when the package is not
	''' found or the lookup throws.
	''' </summary>
	Public Shared Function SelectAccountingClass(ByVal AccountingPackageID As Integer) As String
		Try
			Dim package As AccountingPackage = AccountingPackage.SelectAccountingPackage(AccountingPackageID)
			If Not package Is Nothing Then
				' VB Replace removes every occurrence of ".dll" and is case-sensitive by default,
				' so "Package.DLL" is returned unchanged.
				Return Replace(package.DLLFileName, ".dll", "")
			End If
			Return ""
		Catch ex As Exception
			Return ""
		End Try
	End Function

	''' <summary>
	''' Parses a colour XML string into a map from each SupplierType element's ID attribute to a
	''' Color. An empty string gives an empty map. Malformed XML or a Nothing argument is logged and
	''' returns Nothing.
	''' </summary>
	Public Shared Function SystemColours(ByVal colorsXML As String) As Dictionary(Of String, System.Drawing.Color)
		Try
			Dim colours As New Dictionary(Of String, System.Drawing.Color)
			If colorsXML.Length > 0 Then
				Dim xmlDoc As New XmlDocument
				xmlDoc.LoadXml(colorsXML)
				' Fetch the node
				Dim nodeList As XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName("SupplierType")
				Dim key As String = String.Empty
				If Not nodeList Is Nothing Then
					key = String.Empty
					For Each colorNode As XmlElement In nodeList
						If colorNode.GetType().Equals(GetType(XmlElement)) Then
							Dim node As XmlElement = colorNode
							'Get the Value
							key = node.GetAttribute("ID")
							' The colour text is the first child node's text. An element with no
							' child nodes fails here, before the inner handler, so the whole call
							' logs and returns Nothing.
							Dim value As String = node.ChildNodes(0).InnerText
							' Per-element conversion errors, such as "99999999999" overflowing
							' CInt, are swallowed here, so that element is skipped and the others
							' are kept.
							Try
								' Numeric text is read as a packed ARGB integer, so "-16777216"
								' gives opaque black. Any other text is treated as a colour name,
								' such as "Red".
								If IsNumeric(value) = True Then
									Dim sc As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(value))
									' When an ID repeats, the later element overwrites the earlier
									' one, so the last occurrence wins.
									If colours.ContainsKey(key) Then
										colours.Item(key) = sc
									Else
										colours.Add(key, sc)
									End If
								Else
									Dim sc As System.Drawing.Color = System.Drawing.Color.FromName(value)
									If colours.ContainsKey(key) Then
										colours.Item(key) = sc
									Else
										colours.Add(key, sc)
									End If
								End If
							Catch ex As Exception
							End Try
						End If
					Next
				End If
			End If

			Return colours
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Looks up one named colour in the SystemColors XML stored in SystemSetting. It returns Black
	''' when the setting is empty, the name is not found, the matched element is empty, or any step
	''' throws.
	''' </summary>
	Public Shared Function SelectSystemColor(ByVal systemColor As String) As System.Drawing.Color
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SystemColors,'') as SystemColors from SystemSetting")

			If result.Tables(0).Rows.Count > 0 Then
				Dim settings As String = result.Tables(0).Rows(0)("SystemColors").ToString()
				If settings.Length > 0 Then
					Dim xmlDoc As New XmlDocument
					xmlDoc.LoadXml(settings)

					'Fetch the Node
					Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("SystemColors").Item(0).ChildNodes

					If Not nodeList Is Nothing Then

						For Each Node As XmlNode In nodeList
							' Element names cannot contain spaces, so underscores stand in for
							' them; an element named Job_Text matches the argument "Job Text". The
							' comparison is case-sensitive.
							If Node.Name.ToString.Replace("_", " ") = systemColor Then
								' An element with no child node is passed over and the search
								' continues, so a later element with the same converted name can
								' still match.
								Dim xmlN As XmlNode = Node.ChildNodes.Item(0)
								If Not xmlN Is Nothing Then

									' Same conversion rule as SystemColours: numeric text is
									' packed ARGB, anything else is a colour name.
									If IsNumeric(xmlN.InnerText) = True Then
										Return System.Drawing.Color.FromArgb(CInt(xmlN.InnerText))
									Else
										Return System.Drawing.Color.FromName(xmlN.InnerText)
									End If

								End If
							End If
						Next

					End If
				End If
			End If
			Return System.Drawing.Color.Black
		Catch ex As Exception
			Return System.Drawing.Color.Black
		End Try
	End Function

	''' <summary>
	''' Returns the text for one message type, chosen by source. The customer follow-up types read
	''' the follow-up XML. The transport and stood-down types read columns of SystemSettingExt rows.
	''' All other types read the SMSFormat XML, and the supplier-request types may then be replaced
	''' from the SupplierRequest XML. A JobSMS with a positive MachineID prefers the machine's own
	''' template. MachineID is ignored for every other type. Any unhandled failure is logged and
	''' returns an empty string.
	''' </summary>
	Public Shared Function SelectBookingMessage(ByVal type As BookingMessage, ByVal MachineID As Integer) As String
		Try
			Dim content As String = ""
			If type = BookingMessage.CustomerFollowUpSMSContent Or type = BookingMessage.CustomerFollowUpEmailContent Or type = BookingMessage.CustomerFollowUpEmailSubject Then
				Try
					' Reads the follow-up format XML, whose first CustomerFollowUp element holds
					' one child per follow-up message type.
					Dim settings As String = SystemSetting.getCustomerFollowUpFormat()
					Dim xmlDoc As New XmlDocument
					xmlDoc.LoadXml(settings)

					'Fetch the Node
					Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("CustomerFollowUp").Item(0).ChildNodes

					For Each Node As XmlNode In nodeList
						If Node.Name = BookingMessage.CustomerFollowUpEmailSubject.ToString Then
							If type = BookingMessage.CustomerFollowUpEmailSubject Then
								' Line-ending normalisation keeps CRLF pairs and removes lone LFs.
								' "A\r\nB\nC" becomes "A<CRLF>B\nC", then "A<CRLF>BC", then
								' "A\r\nBC". Literal "<CRLF>" text already in the template also
								' turns into a line break.
								content = Node.InnerText.Replace(vbCrLf, "<CRLF>")
								content = content.Replace(vbLf, "")
								content = content.Replace("<CRLF>", vbCrLf)
								Return content
							End If
						End If
						If Node.Name = BookingMessage.CustomerFollowUpEmailContent.ToString Then
							If type = BookingMessage.CustomerFollowUpEmailContent Then
								content = Node.InnerText.Replace(vbCrLf, "<CRLF>")
								content = content.Replace(vbLf, "")
								content = content.Replace("<CRLF>", vbCrLf)
								Return content
							End If
						End If
						If Node.Name = BookingMessage.CustomerFollowUpSMSContent.ToString Then
							If type = BookingMessage.CustomerFollowUpSMSContent Then
								content = Node.InnerText.Replace(vbCrLf, "<CRLF>")
								content = content.Replace(vbLf, "")
								content = content.Replace("<CRLF>", vbCrLf)
								Return content
							End If
						End If
					Next
				Catch ex As Exception
					' Any failure while reading the follow-up XML returns an empty string at once.
					' If no element matches, the loop ends without returning and control falls
					' through to the general SMSFormat lookup below.
					Return String.Empty
				End Try
			End If

			' The transport subject and content come from the first SystemSettingExt row. NULL or
			' no row gives an empty string, and the result is returned without the line-ending
			' normalisation used for XML templates.
			If type = BookingMessage.TransportationEmailSubject Then
				Dim result As DataRow
				result = getTransportationEmailTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranEmailSubject")) Then
					content = result("TranEmailSubject").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.TransportationEmailContent Then
				Dim result As DataRow
				result = getTransportationEmailTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranEmailContent")) Then
					content = result("TranEmailContent").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.StoodDownContent Then
				Dim result As DataRow
				' Rows(0) assumes the stood-down design table has a row. When it is empty, the
				' index error reaches the outer handler, which logs it and returns an empty
				' string.
				result = ProcessTemplateUtils.SystemSettingExt_StoodDown_design().Rows(0)
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("StoodDownContent")) Then
					content = result("StoodDownContent").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.StoodDownSubject Then
				Dim result As DataRow
				result = ProcessTemplateUtils.SystemSettingExt_StoodDown_design().Rows(0)
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("StoodDownSubject")) Then
					content = result("StoodDownSubject").ToString()
				End If
				Return content
			End If

			' Transport order and transport docket texts follow the same pattern through their own
			' SystemSettingExt readers.
			If type = BookingMessage.TransportOrderEmailContent Then
				Dim result As DataRow
				result = getTransportationOrderTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranOrderEmailContent")) Then
					content = result("TranOrderEmailContent").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.TransportOrderEmailSubject Then
				Dim result As DataRow
				result = getTransportationOrderTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranOrderEmailSubject")) Then
					content = result("TranOrderEmailSubject").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.TransportDocketEmailContent Then
				Dim result As DataRow
				result = getTransportationDocketTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranDocketEmailContent")) Then
					content = result("TranDocketEmailContent").ToString()
				End If
				Return content
			End If

			If type = BookingMessage.TransportDocketEmailSubject Then
				Dim result As DataRow
				result = getTransportationDocketTemplate()
				If Not result Is Nothing AndAlso Not System.DBNull.Value.Equals(result("TranDocketEmailSubject")) Then
					content = result("TranDocketEmailSubject").ToString()
				End If
				Return content
			End If


			' General path: both XML columns are read in one query, and the type's name is looked
			' up among the BookingMessages children.
			Dim msgSettings As String = "", suppSettings As String = ""

			Dim ds As DataSet
			' isnull turns NULL columns into empty strings, so an unset template skips XML parsing
			' instead of failing.
			ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SupplierRequest,'') as SupplierRequest, isnull(SMSFormat,'') as SMSFormat from SystemSetting")

			If ds.Tables(0).Rows.Count > 0 Then
				If Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("SMSFormat")) Then
					msgSettings = ds.Tables(0).Rows(0)("SMSFormat").ToString()
				End If
				If Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("SupplierRequest")) Then
					suppSettings = ds.Tables(0).Rows(0)("SupplierRequest").ToString()
				End If
			End If

			If msgSettings.Length > 0 Then
				Dim xmlDoc As New XmlDocument
				xmlDoc.LoadXml(msgSettings)

				'Fetch the Node
				Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("BookingMessages").Item(0).ChildNodes

				If Not nodeList Is Nothing Then
					For Each Node As XmlNode In nodeList
						' The first child whose name equals the enum member name wins, and its
						' text gets the same line-ending normalisation.
						If Node.Name = type.ToString Then
							content = Node.InnerText.Replace(vbCrLf, "<CRLF>")
							content = content.Replace(vbLf, "")
							content = content.Replace("<CRLF>", vbCrLf)
							Exit For
						End If
					Next
				End If
			End If

			' For the three supplier-request types, a matching element in the SupplierRequest XML
			' replaces anything found in SMSFormat. With no match there, the SMSFormat text is
			' kept.
			If type = BookingMessage.SupplierRequestEmailContent Or type = BookingMessage.SupplierRequestSMSContent Or type = BookingMessage.SupplierRequestEmailSubject Then
				If suppSettings.Length > 0 Then
					Dim xmlDoc As New XmlDocument
					xmlDoc.LoadXml(suppSettings)

					'Fetch the Node
					Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("SupplierRequest").Item(0).ChildNodes

					If Not nodeList Is Nothing Then
						For Each Node As XmlNode In nodeList
							If Node.Name = type.ToString Then
								content = Node.InnerText.Replace(vbCrLf, "<CRLF>")
								content = content.Replace(vbLf, "")
								content = content.Replace("<CRLF>", vbCrLf)
								Exit For
							End If
						Next
					End If
				End If
			End If

			' For a JobSMS tied to a machine, a non-blank machine template takes priority over the
			' general JobSMS text.
			If type = BookingMessage.JobSMS AndAlso MachineID > 0 Then
				Dim msg = MachineExtended.GetMachineSMSTemplate(MachineID)
				If msg.Trim.Length > 0 Then
					Return msg
				Else
					If content.Trim.Length > 0 Then
						Return content
					Else
						Return String.Empty
					End If
				End If
			Else
				' Whitespace-only text counts as missing, so the caller gets an empty string
				' rather than spaces.
				If content.Trim.Length > 0 Then
					Return content
				Else
					Return String.Empty
				End If
			End If
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return String.Empty
		End Try
	End Function


	''' <summary>
	''' Returns the raw text of the DocketTemplates child named after the docket type. Unlike the
	''' message readers, it returns Nothing rather than an empty string when the column is NULL or
	''' empty or no element matches, and it does not normalise line endings.
	''' </summary>
	Public Shared Function SelectDocketMessage(ByVal type As DocketTemplate) As String
		Try
			Dim result As DataSet
			' The column is read without isnull, so the DBNull check on the next line is what
			' guards against an unset value.
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 MachineDumpSiteTemplate   from SystemSetting")
			If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("MachineDumpSiteTemplate")) Then
				Dim msgSettings As String = result.Tables(0).Rows(0)("MachineDumpSiteTemplate").ToString()
				If msgSettings.Length > 0 Then
					Dim xmlDoc As New XmlDocument
					xmlDoc.LoadXml(msgSettings)

					'Fetch the Node
					Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("DocketTemplates").Item(0).ChildNodes

					If Not nodeList Is Nothing Then
						For Each Node As XmlNode In nodeList
							If Node.Name = type.ToString Then
								' The first matching element's InnerText is returned unchanged.
								Return Node.InnerText
							End If
						Next
					End If
				End If
			End If

			Return Nothing
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Builds the sync settings from SyncEnabled and the SyncFrequency XML. Disabled sync, an empty
	''' XML column, no row, or any error (which is logged) returns Nothing, which for this structure
	''' means all flags False. In particular, Enabled is then False.
	''' </summary>
	Public Shared Function GetSync() As Sync
		Try
			Dim result As DataSet

			Dim setting As DataRow = Nothing
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SyncEnabled,0) as SyncEnabled, isnull(SyncFrequency,'') as SyncFrequency from SystemSetting")

			If result.Tables(0).Rows.Count > 0 Then
				setting = result.Tables(0).Rows(0)
			End If

			If setting Is Nothing Then
				Return Nothing
			End If
			Dim locked As Boolean = setting("SyncEnabled")
			Dim settings As String = setting("SyncFrequency").ToString()
			' Sync counts as enabled only when the flag is set and the XML is present; either one
			' alone gives the default result.
			If locked = False OrElse String.IsNullOrEmpty(settings) Then Return Nothing

			Dim syncSetting As New Sync()
			syncSetting.Enabled = locked
			Dim syncContent As String = settings

			Dim xmlDoc As New XmlDocument
			' Malformed XML throws here and ends in the handler, which logs it. The partly built
			' settings are discarded.
			xmlDoc.LoadXml(syncContent)

			'Fetch the Node
			If xmlDoc Is Nothing Then Return syncSetting

			' All SyncFrequency elements are visited, including the root if it has that name.
			' Flags are read from the children of any nested Type element, so
			' <SyncFrequency><Type><Suppliers>True</Suppliers></Type></SyncFrequency> sets
			' SyncSuppliers.
			Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("SyncFrequency")
			If nodeList Is Nothing Then Return syncSetting

			For Each node As XmlNode In nodeList
				If node.HasChildNodes Then
					For Each subNode As XmlNode In node.ChildNodes
						If subNode.Name = "Type" AndAlso subNode.HasChildNodes Then
							For Each value As XmlNode In subNode.ChildNodes

								' Several element spellings map to the same field. When two of
								' them appear, the later one in document order wins.
								If value.Name = "Customers" Or value.Name = "Customers - Import" Or value.Name = "CustomersImport" Then
									' Boolean.Parse accepts "True" or "False" in any case. Any
									' other text throws, and the whole call then returns the
									' default result, not just that one flag unset.
									syncSetting.SyncCustomersImport = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "Customers - Export" Or value.Name = "CustomersExport" Then
									syncSetting.SyncCustomersExport = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "Suppliers" Then
									syncSetting.SyncSuppliers = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "PaymentDetails" Then
									syncSetting.SyncPaymentDetails = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "Accounts" Then
									syncSetting.syncAccount = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "Operators" Then
									syncSetting.syncOperator = Boolean.Parse(value.InnerText)
								ElseIf value.Name = "Payroll_Category" Or value.Name = "PayrollCategory" Then
									syncSetting.syncPayrollCategory = Boolean.Parse(value.InnerText)
								End If

							Next
						End If
					Next
				End If
			Next

			Return syncSetting
		Catch ex As Exception
			Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
		End Try

		Return Nothing
	End Function
	''' <summary>
	''' Makes sure SystemSetting and SystemSettingExt each have at least one row, then loads the
	''' first SystemSetting row through SystemSetting.SelectSystemSetting. This is a different
	''' method from this class's overload that takes a connection string.
	''' </summary>
	Public Shared Function SelectTopSystemSetting() As SystemSetting
		Try
			Dim result As DataSet
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 SystemSettingID from SystemSetting")
			Dim id As Integer = 0
			If result.Tables(0).Rows.Count = 0 Then
				' An empty table gets a placeholder row with UpdatedBy 1 and a fixed date, and the
				' ID is then read back by a second query.
				SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "insert into SystemSetting(UpdatedBy,DateUpdated) values(1,'1-jan-2000')")
				result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 SystemSettingID from SystemSetting")
				id = CInt(result.Tables(0).Rows(0)("SystemSettingID"))
			Else
				id = CInt(result.Tables(0).Rows(0)("SystemSettingID"))
			End If

			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 id from SystemSettingExt")
			If result.Tables(0).Rows.Count = 0 Then
				' SystemSettingExt gets a row with a NULL template column, so the SystemSettingExt
				' readers and the updates without a WHERE clause have a row to act on.
				SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "insert into SystemSettingExt(TruckQuoteTemplateContent) values(null)")
			End If
			Return SystemSetting.SelectSystemSetting(id)
		Catch ex As Exception
			Try
				' A thread abort is not logged. Any other error is logged and gives Nothing, and a
				' failure while logging is itself logged.
				If Not TypeOf ex Is Threading.ThreadAbortException Then
					Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
					Return Nothing
				End If
			Catch exx As Exception
				Errors.LogError.Write(exx)
			End Try
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Looks up the subject text for a type in the EmailSubjects XML by matching element names to
	''' the enum member name. It returns an empty string when the setting is empty or nothing
	''' matches, and also on errors, which are logged.
	''' </summary>
	Public Shared Function GetEmailSubject(ByVal emailSubjectType As EmailSubjectTemplate) As String
		Try
			Dim msgSettings As String = ""
			Dim ds As DataSet
			ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(EmailSubjects,'') as EmailSubjects from SystemSetting")

			If ds.Tables(0).Rows.Count > 0 Then
				If Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("EmailSubjects")) Then
					msgSettings = ds.Tables(0).Rows(0)("EmailSubjects").ToString()
				End If
			End If

			If msgSettings.Length > 0 Then
				Dim xmlDoc As New XmlDocument
				xmlDoc.LoadXml(msgSettings)

				' Only the first EmailSubjects element is searched. If that element is missing,
				' Item(0) is Nothing and the exception yields an empty string.
				Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("EmailSubjects").Item(0).ChildNodes
				For Each Node As XmlNode In nodeList
					If Node.Name = emailSubjectType.ToString Then
						Return Node.InnerText
					End If
				Next
			End If
			Return String.Empty
		Catch ex As Exception
			LogError.Write(ex)
			Return String.Empty
		End Try
	End Function

	''' <summary>
	''' Reads the GPSIntegration column and passes it to the string overload below. No row, an empty
	''' value or a query error all give False.
	''' </summary>
	Public Shared Function CheckIfGPSIntegratorIsSelected() As Boolean
		Try
			Dim settings As String = ""
			Dim ds As DataSet
			ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(GPSIntegration,'') as GPSIntegration from SystemSetting")
			If ds.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("GPSIntegration")) Then
				settings = ds.Tables(0).Rows(0)("GPSIntegration").ToString()
			End If
			If settings.Length = 0 Then Return False

			Return CheckIfGPSIntegratorIsSelected(settings)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Any non-empty string counts as a selected integrator; the XML is not parsed or checked for
	''' content.
	''' </summary>
	Public Shared Function CheckIfGPSIntegratorIsSelected(ByVal gpsIntegrationXML As String) As Boolean
		Try
			If String.IsNullOrEmpty(gpsIntegrationXML) Then Return False
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function


	''' <summary>
	''' Returns every row and column of SystemSettingExt. There is no exception handling, so errors
	''' reach the caller.
	''' </summary>
	Public Shared Function SystemSettingExt() As DataTable
		Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from SystemSettingExt")
		Return ds.Tables(0)
	End Function


	''' <summary>
	''' Returns the first row of the statement subject and content columns, or Nothing when the
	''' table is empty. Without TOP or ORDER BY, "first" means whichever row the server returns
	''' first.
	''' </summary>
	Public Shared Function getInvoiceStatementTemplates() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select StatementEmailSubject, StatementEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function
	''' <summary>
	''' Same first-row pattern for the RCTI email subject and content. Nothing is returned when the
	''' table is empty.
	''' </summary>
	Public Shared Function getRCTIEmailTemplates() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select RCTIEmailSubject, RCTIEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function
	''' <summary>
	''' Same first-row pattern for the credit email subject and content.
	''' </summary>
	Public Shared Function getCreditStatementTemplates() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select CreditEmailSubject, CreditEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' SelectBookingMessage reads the transport email subject and content columns from this row.
	''' </summary>
	Public Shared Function getTransportationEmailTemplate() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select TranEmailSubject, TranEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' SelectBookingMessage reads the transport order email columns from this row.
	''' </summary>
	Public Shared Function getTransportationOrderTemplate() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select TranOrderEmailSubject, TranOrderEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' SelectBookingMessage reads the transport docket email columns from this row.
	''' </summary>
	Public Shared Function getTransportationDocketTemplate() As DataRow
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select TranDocketEmailSubject, TranDocketEmailContent from SystemSettingExt")
		If ds.Tables(0).Rows.Count > 0 Then
			Return ds.Tables(0).Rows(0)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Template saves share one pattern: the uploaded bytes go as VarBinary, with DBNull when the
	''' array is Nothing so the stored content can be cleared, and the template name goes as VarChar
	''' to a stored procedure. Errors are not caught.
	''' </summary>
	Public Shared Sub saveSystemExtended_QuoteTemplate(ByVal QuoteTemplateContent() As Byte, ByVal QuoteTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@QuoteTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If QuoteTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = QuoteTemplateContent
		End If

		params(1) = New SqlParameter("@QuoteTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = QuoteTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveQuoteTemplate", params)
	End Sub
	''' <summary>
	''' Same save pattern, for the crane quote template.
	''' </summary>
	Public Shared Sub saveSystemExtended_CraneQuoteTemplate(ByVal QuoteTemplateContent() As Byte, ByVal QuoteTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@CraneQuoteTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If QuoteTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = QuoteTemplateContent
		End If

		params(1) = New SqlParameter("@CraneQuoteTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = QuoteTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveCraneQuoteTemplate", params)
	End Sub
	''' <summary>
	''' Same save pattern, for the truck quote template, using the SystemSettingExt_Save procedure.
	''' </summary>
	Public Shared Sub saveSystemExtended_TruckQuoteTemplate(ByVal TruckQuoteTemplateContent() As Byte, ByVal TruckQuoteTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TruckQuoteTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TruckQuoteTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TruckQuoteTemplateContent
		End If

		params(1) = New SqlParameter("@TruckQuoteTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TruckQuoteTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_Save", params)
	End Sub

	''' <summary>
	''' Saves the quote options with a plain UPDATE. It has no WHERE clause, so every SystemSetting
	''' row is written. The readers in this class look at the top row only.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveQuote(ByVal AutoGenerateQuoteNo As Boolean, ByVal QuoteFormStyle As Integer, ByVal QuoteInternalReview As Boolean, ByVal QuoteApproverIds As String,
									  ByVal QuoteExpiryDays As Integer, ByVal LockQuotePDF As Boolean, ByVal QuoteDisableConvertPotentialCustomer As Boolean, ByVal QuoteAutoCreateJobOff As Boolean)
		Dim params(7) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@AutoGenerateQuoteNo", SqlDbType.Bit)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = AutoGenerateQuoteNo

		' QuoteFormStyle and QuoteExpiryDays are sent as SmallInt, so values outside -32768 to
		' 32767 cannot be stored.
		params(1) = New SqlParameter("@QuoteFormStyle", SqlDbType.SmallInt)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = QuoteFormStyle

		params(2) = New SqlParameter("@QuoteInternalReview", SqlDbType.Bit)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = QuoteInternalReview

		params(3) = New SqlParameter("@QuoteApproverIds", SqlDbType.VarChar)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = QuoteApproverIds

		params(4) = New SqlParameter("@QuoteExpiryDays", SqlDbType.SmallInt)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = QuoteExpiryDays

		params(5) = New SqlParameter("@LockQuotePDF", SqlDbType.Bit)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = LockQuotePDF

		params(6) = New SqlParameter("@QuoteDisableConvertPotentialCustomer", SqlDbType.Bit)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = QuoteDisableConvertPotentialCustomer

		params(7) = New SqlParameter("@QuoteAutoCreateJobOff", SqlDbType.Bit)
		params(7).Direction = ParameterDirection.Input
		params(7).Value = QuoteAutoCreateJobOff

		' Each appended fragment starts with a comma, so the SET list stays well formed. A new
		' column must follow the same form.
		Dim script As String = "update SystemSetting set AutoGenerateQuoteNo=@AutoGenerateQuoteNo,QuoteFormStyle=@QuoteFormStyle"
		script &= ",QuoteInternalReview=@QuoteInternalReview"
		script &= ",QuoteApproverIds=@QuoteApproverIds"
		script &= ",QuoteExpiryDays=@QuoteExpiryDays"
		script &= ",LockQuotePDF=@LockQuotePDF"
		script &= ",QuoteDisableConvertPotentialCustomer=@QuoteDisableConvertPotentialCustomer"
		script &= ",QuoteAutoCreateJobOff=@QuoteAutoCreateJobOff"

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub

	''' <summary>
	''' Writes the fuel levy account and the two default rates to every SystemSetting row, as the
	''' UPDATE has no WHERE clause.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveFuelLevyAccountingID(ByVal FuelLevyAccountingId As Int64, ByVal DefaultFuelLevy As Decimal, ByVal DefaultFuelLevy_ChargeRate As Decimal)
		Dim params(2) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@FuelLevyAccountingId", SqlDbType.BigInt)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = FuelLevyAccountingId

		params(1) = New SqlParameter("@DefaultFuelLevy", SqlDbType.Decimal)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = DefaultFuelLevy

		params(2) = New SqlParameter("@DefaultFuelLevy_ChargeRate", SqlDbType.Decimal)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = DefaultFuelLevy_ChargeRate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update SystemSetting set FuelLevyAccountingId=@FuelLevyAccountingId, DefaultFuelLevy=@DefaultFuelLevy, DefaultFuelLevy_ChargeRate=@DefaultFuelLevy_ChargeRate", params)
	End Sub

	''' <summary>
	''' Returns FuelLevyAccountingId from the first row returned, or 0 when there is no row, the
	''' column is NULL, or the text does not parse as a Long.
	''' </summary>
	Public Shared Function getFuelLevyAccountingID() As Int64
		Dim fuelLevyAccountingId As Long = 0
		Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select FuelLevyAccountingId from SystemSetting")
		If ds.Tables(0).Rows.Count > 0 Then
			If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("FuelLevyAccountingId")) Then
				' The value goes through text and TryParse, and TryParse sets the result to 0 on
				' failure.
				Long.TryParse(CStr(ds.Tables(0).Rows(0)("FuelLevyAccountingId")), fuelLevyAccountingId)
			End If
		End If

		Return fuelLevyAccountingId
	End Function

	''' <summary>
	''' Saves the statement email texts through a stored procedure. The subject parameter is
	''' declared with size 255, and the content has no size given.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveInvoiceStatement(ByVal StatementEmailSubject As String, ByVal StatementEmailContent As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@StatementEmailSubject", SqlDbType.NVarChar, 255)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = StatementEmailSubject
		params(1) = New SqlParameter("@StatementEmailContent", SqlDbType.NVarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = StatementEmailContent
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveStatement", params)
	End Sub
	''' <summary>
	''' Same pattern as the statement save, for the credit email subject and content.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveCreditStatement(ByVal CreditEmailSubject As String, ByVal CreditEmailContent As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@CreditEmailSubject", SqlDbType.NVarChar, 255)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = CreditEmailSubject
		params(1) = New SqlParameter("@CreditEmailContent", SqlDbType.NVarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = CreditEmailContent
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveCredit", params)
	End Sub

	''' <summary>
	''' Same pattern, for the RCTI email subject and content.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveRCTIEmail(ByVal RCTIEmailSubject As String, ByVal RCTIEmailContent As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@RCTIEmailSubject", SqlDbType.NVarChar, 255)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = RCTIEmailSubject
		params(1) = New SqlParameter("@RCTIEmailContent", SqlDbType.NVarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = RCTIEmailContent
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveRCTIEmail", params)
	End Sub

	''' <summary>
	''' Writes one numeric value into the SystemSettingExt column named by fieldId, in every row.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveTemplate(ByVal fieldId As String, ByVal value As Int64)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@value", SqlDbType.BigInt)
		params(0).Direction = ParameterDirection.Input
		' Zero and negative values are stored as NULL, so 0 clears the setting.
		If value > 0 Then
			params(0).Value = value
		Else
			params(0).Value = DBNull.Value
		End If
		' The column name is wrapped in brackets with any closing bracket doubled; for example,
		' "a]b" becomes [a]]b].
		Dim script As String = String.Format("Update SystemSettingExt set [{0}]=@value", Replace(fieldId, "]", "]]"))
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the web docket template.
	''' </summary>
	Public Shared Sub saveSystemExtended_WebDocketTemplate(ByVal TemplateContent() As Byte, ByVal TemplateName As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TemplateContent
		End If
		params(1) = New SqlParameter("@TemplateName", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TemplateName
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveWebDocket", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the prestart template.
	''' </summary>
	Public Shared Sub saveSystemExtended_PreStartTemplate(ByVal TemplateContent() As Byte, ByVal TemplateName As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TemplateContent
		End If
		params(1) = New SqlParameter("@TemplateName", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TemplateName
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SavePrestartTemplate", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the JSA template.
	''' </summary>
	Public Shared Sub saveSystemExtended_JSATemplate(ByVal TemplateContent() As Byte, ByVal TemplateName As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TemplateContent
		End If
		params(1) = New SqlParameter("@TemplateName", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TemplateName
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveJSATemplate", params)

	End Sub
	''' <summary>
	''' Same null-to-DBNull handling, but it writes the columns with a direct UPDATE of every
	''' SystemSettingExt row instead of a stored procedure.
	''' </summary>
	Public Shared Sub saveSystemExtended_InventoryPOTemplate(ByVal InventoryPOContent() As Byte, ByVal InventoryPOTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@InventoryPOContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If InventoryPOContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = InventoryPOContent
		End If

		params(1) = New SqlParameter("@InventoryPOTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = InventoryPOTemplate
		Dim script As String = "Update SystemSettingExt set InventoryPOContent=@InventoryPOContent, InventoryPOTemplate=@InventoryPOTemplate"
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the invoice credit template.
	''' </summary>
	Public Shared Sub saveSystemExtended_InvoiceCredit(ByVal InvoiceCreditContent() As Byte, ByVal InvoiceCreditTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@InvoiceCreditContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If InvoiceCreditContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = InvoiceCreditContent
		End If

		params(1) = New SqlParameter("@InvoiceCreditTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = InvoiceCreditTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveInvoiceCredit", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the batch report template.
	''' </summary>
	Public Shared Sub saveSystemExtended_BatchReport(ByVal BatchTemplateContent() As Byte, ByVal BatchTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@BatchTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If BatchTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = BatchTemplateContent
		End If

		params(1) = New SqlParameter("@BatchTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = BatchTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_BatchReport", params)
	End Sub

	''' <summary>
	''' Sets ClientId on every SystemSetting row, as the UPDATE has no WHERE clause.
	''' </summary>
	Public Shared Sub saveSystemExtended_Licence(ByVal clientID As String)
		Dim params(0) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@ClientID", SqlDbType.VarChar)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = clientID


		Dim script As String = "Update SystemSetting set ClientId = @ClientID"
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the invoicing template.
	''' </summary>
	Public Shared Sub saveSystemExtended_Invoicing(ByVal InvoicingContent() As Byte, ByVal InvoicingTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@InvoicingContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If InvoicingContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = InvoicingContent
		End If

		params(1) = New SqlParameter("@InvoicingTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = InvoicingTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveInvoicingTemplate", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the subcontractor invoicing template.
	''' </summary>
	Public Shared Sub saveSystemExtended_SubContractor_Invoicing(ByVal InvoicingContent_SubContractor() As Byte, ByVal InvoicingTemplate_SubContractor As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@InvoicingContent_SubContractor", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If InvoicingContent_SubContractor Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = InvoicingContent_SubContractor
		End If

		params(1) = New SqlParameter("@InvoicingTemplate_SubContractor", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = InvoicingTemplate_SubContractor

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveSubContractorInvoicingTemplate", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the RCTI template.
	''' </summary>
	Public Shared Sub saveSystemExtended_RCTI(ByVal RCTITemplateContent() As Byte, ByVal RCTITemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@RCTITemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If RCTITemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = RCTITemplateContent
		End If

		params(1) = New SqlParameter("@RCTITemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = RCTITemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveRCTI", params)
	End Sub
	''' <summary>
	''' Saves the sync XML and the default IDs that GetSync, GetDefaultSupplierType and
	''' GetDefaultPriceList read back, writing every SystemSetting row.
	''' </summary>
	Public Shared Sub saveSystemExtended_SaveSync(ByVal SyncFrequency As String, ByVal SyncDefaultSupplierTypeID As Integer, ByVal DefaultPriceListID As Integer, ByVal DefaultPaymentTypeID As Integer,
												  ByVal DefaultSupplierId As Integer)
		Dim params(4) As System.Data.SqlClient.SqlParameter
		' Size -1 declares the parameter as nvarchar(max), so the XML is not limited to a fixed
		' length.
		params(0) = New SqlParameter("@SyncFrequency", SqlDbType.NVarChar, -1)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SyncFrequency

		params(1) = New SqlParameter("@SyncDefaultSupplierTypeID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = SyncDefaultSupplierTypeID

		params(2) = New SqlParameter("@DefaultPriceListID", SqlDbType.Int, 4)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = DefaultPriceListID

		params(3) = New SqlParameter("@DefaultPaymentTypeID", SqlDbType.Int, 4)
		params(3).Direction = ParameterDirection.Input

		' A payment type of zero or less is stored as NULL. The other IDs, including
		' DefaultSupplierId, are stored as given, even when they are 0.
		If DefaultPaymentTypeID > 0 Then
			params(3).Value = DefaultPaymentTypeID
		Else
			params(3).Value = DBNull.Value
		End If

		params(4) = New SqlParameter("@DefaultSupplierId", SqlDbType.Int, 4)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = DefaultSupplierId

		Dim script As String = "Update SystemSetting set SyncFrequency=@SyncFrequency, SyncDefaultSupplierTypeID=@SyncDefaultSupplierTypeID, DefaultPriceListID=@DefaultPriceListID, DefaultPaymentTypeID=@DefaultPaymentTypeID"
		script += ",DefaultSupplierId=@DefaultSupplierId"
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub
	''' <summary>
	''' Saves the customer defaults, required-field value, user list and three flags to every
	''' SystemSetting row.
	''' </summary>
	Public Shared Sub saveSystemExtended_CustomerSettings(ByVal CustomerDefaultPaymentTypeId As Integer, ByVal CustomerDefaultPaymentDays As Integer,
													  ByVal CustomerRequiredFields As Integer, ByVal NewCustomerUserIds As String, ByVal SendMobileDocket As Boolean, ByVal DisplayProjectWithCustomerName As Boolean, ByVal WHSPaperworkRequired As Boolean)
		Dim params(6) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@CustomerDefaultPaymentTypeId", SqlDbType.Int)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = CustomerDefaultPaymentTypeId

		params(1) = New SqlParameter("@CustomerDefaultPaymentDays", SqlDbType.Int)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = CustomerDefaultPaymentDays

		params(2) = New SqlParameter("@CustomerRequiredFields", SqlDbType.Int)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = CustomerRequiredFields

		params(3) = New SqlParameter("@NewCustomerUserIds", SqlDbType.VarChar)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = NewCustomerUserIds

		params(4) = New SqlParameter("@SendMobileDocket", SqlDbType.Bit)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = SendMobileDocket

		params(5) = New SqlParameter("@DisplayProjectWithCustomerName", SqlDbType.Bit)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = DisplayProjectWithCustomerName

		params(6) = New SqlParameter("@WHSPaperworkRequired", SqlDbType.Bit)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = WHSPaperworkRequired


		' Each fragment appended below starts with a comma, so the combined SET clause stays
		' valid. Keep that form when adding columns.
		Dim script As String = "Update SystemSetting set CustomerDefaultPaymentTypeId=@CustomerDefaultPaymentTypeId, CustomerDefaultPaymentDays=@CustomerDefaultPaymentDays, CustomerRequiredFields = @CustomerRequiredFields "
		script += ",NewCustomerUserIds = @NewCustomerUserIds "
		script += ",SendMobileDocket = @SendMobileDocket"
		script += ",DisplayProjectWithCustomerName = @DisplayProjectWithCustomerName"
		script += ",WHSPaperworkRequired = @WHSPaperworkRequired"
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub
	''' <summary>
	''' Writes the supplier and operator required-field values to every SystemSetting row.
	''' </summary>
	Public Shared Sub saveSystemExtended_SupplierSettings(ByVal SupplierRequiredFields As Integer, ByVal OperatorRequiredFields As Integer)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SupplierRequiredFields", SqlDbType.Int)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SupplierRequiredFields
		params(1) = New SqlParameter("@OperatorRequiredFields", SqlDbType.Int)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = OperatorRequiredFields
		Dim script As String = "Update SystemSetting set SupplierRequiredFields=@SupplierRequiredFields, OperatorRequiredFields=@OperatorRequiredFields  "
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script, params)
	End Sub
	''' <summary>
	''' Same template save pattern, for the print booking template.
	''' </summary>
	Public Shared Sub saveSystemExtended_PrintBookingTemplate(ByVal PrintBookingTemplateContent() As Byte, ByVal PrintBookingTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@PrintBookingTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If PrintBookingTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = PrintBookingTemplateContent
		End If

		params(1) = New SqlParameter("@PrintBookingTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = PrintBookingTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SavePrintBookingTemplate", params)
	End Sub
	''' <summary>
	''' Returns the attachment location text, or an empty string when there is no row. Query errors
	''' are not caught.
	''' </summary>
	Public Shared Function getAttachmentLocation() As String
		Dim result As DataSet
		result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(AttachmentLocation,'') as AttachmentLocation from SystemSetting")
		If result.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(result.Tables(0).Rows(0)("AttachmentLocation")) Then
			Return result.Tables(0).Rows(0)("AttachmentLocation").ToString()

		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Same template save pattern, for the transport order template.
	''' </summary>
	Public Shared Sub saveSystemExtended_TransportationOrderTemplate(ByVal TransportOrderContent() As Byte, ByVal TransportOrderTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TransportOrderContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TransportOrderContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TransportOrderContent
		End If

		params(1) = New SqlParameter("@TransportOrderTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TransportOrderTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveTransportationOrderTemplate", params)
	End Sub
	''' <summary>
	''' Same template save pattern, for the transport docket template.
	''' </summary>
	Public Shared Sub saveSystemExtended_TransportationDocketTemplate(ByVal TransportDocketContent() As Byte, ByVal TransportDocketTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TransportDocketContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TransportDocketContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TransportDocketContent
		End If

		params(1) = New SqlParameter("@TransportDocketTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TransportDocketTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveTransportationDocketTemplate", params)
	End Sub
	''' <summary>
	''' Same template save pattern, for the supplier request template.
	''' </summary>
	Public Shared Sub saveSystemExtended_SupplierRequestTemplate(ByVal SupplierRequestContent() As Byte, ByVal SupplierRequestTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@SupplierRequestContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If SupplierRequestContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = SupplierRequestContent
		End If

		params(1) = New SqlParameter("@SupplierRequestTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = SupplierRequestTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveSupplierRequest", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the customer follow-up template.
	''' </summary>
	Public Shared Sub saveSystemExtended_CustomerFollowUpTemplate(ByVal CustomerFollowUpContent() As Byte, ByVal CustomerFollowUpTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@CustomerFollowUpContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If CustomerFollowUpContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = CustomerFollowUpContent
		End If

		params(1) = New SqlParameter("@CustomerFollowUpTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = CustomerFollowUpTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_CustomerFollowUp", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the job confirmation template.
	''' </summary>
	Public Shared Sub saveSystemExtended_JobConfirmationTemplate(ByVal JobConfirmationContent() As Byte, ByVal JobConfirmationTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@JobConfirmationContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If JobConfirmationContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = JobConfirmationContent
		End If

		params(1) = New SqlParameter("@JobConfirmationTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = JobConfirmationTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveJobConfirmation", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the transport email template.
	''' </summary>
	Public Shared Sub saveSystemExtended_TransportationEmailTemplate(ByVal TranEmailTemplateContent() As Byte, ByVal TranEmailTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@TranEmailTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If TranEmailTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = TranEmailTemplateContent
		End If

		params(1) = New SqlParameter("@TranEmailTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = TranEmailTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveTransportationEmailTemplate", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the off-hire template.
	''' </summary>
	Public Shared Sub saveSystemExtended_OffHireTemplate(ByVal OffHireContent() As Byte, ByVal OffHireTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@OffHireContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If OffHireContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = OffHireContent
		End If

		params(1) = New SqlParameter("@OffHireTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = OffHireTemplate

		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveOffHireTemplate", params)
	End Sub

	''' <summary>
	''' Same template save pattern, for the stood-down template.
	''' </summary>
	Public Shared Sub saveSystemExtended_StoodDownTemplate(ByVal StoodDownTemplateContent() As Byte, ByVal StoodDownTemplate As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@StoodDownTemplateContent", SqlDbType.VarBinary)
		params(0).Direction = ParameterDirection.Input
		If StoodDownTemplateContent Is Nothing Then
			params(0).Value = DBNull.Value
		Else
			params(0).Value = StoodDownTemplateContent
		End If

		params(1) = New SqlParameter("@StoodDownTemplate", SqlDbType.VarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = StoodDownTemplate
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_SaveStoodDownTemplate", params)
	End Sub

	''' <summary>
	''' Saves the stood-down subject and body as text rather than template bytes. Both parameters
	''' are NVarChar without a declared size.
	''' </summary>
	Public Shared Sub saveSystemExtended_StoodDown(ByVal StoodDownSubject As String, ByVal StoodDownContent As String)
		Dim params(1) As System.Data.SqlClient.SqlParameter
		params(0) = New SqlParameter("@StoodDownSubject", SqlDbType.NVarChar)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = StoodDownSubject
		params(1) = New SqlParameter("@StoodDownContent", SqlDbType.NVarChar)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = StoodDownContent
		SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "SystemSettingExt_StoodDown", params)
	End Sub

	''' <summary>
	''' Reads the SmartUpdate flag. No row, NULL or a logged error all give False.
	''' </summary>
	Public Shared Function SmartUpdate() As Boolean
		Try
			Dim result As DataSet
			Dim value As Boolean
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SmartUpdate,0) as SmartUpdate from SystemSetting")
			If result.Tables(0).Rows.Count = 0 Then
				Return False
			End If
			If System.DBNull.Value.Equals(result.Tables(0).Rows(0)("SmartUpdate")) Then
				Return False
			Else
				' The bit value is converted implicitly from Object to Boolean.
				value = result.Tables(0).Rows(0)("SmartUpdate")
			End If

			Return value

		Catch ex As Exception
			LogError.Write(ex)
		End Try
		Return False
	End Function


	''' <summary>
	''' Reads SalesFieldMap as an integer, with no row, NULL or a logged error all giving 0, so 0
	''' cannot be told apart from "not set".
	''' </summary>
	Public Shared Function getSalesFieldMap() As Integer
		Try
			Dim result As DataSet
			Dim value As Integer
			result = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 isnull(SalesFieldMap,0) as SalesFieldMap from SystemSetting")
			If result.Tables(0).Rows.Count = 0 Then
				Return 0
			End If
			If System.DBNull.Value.Equals(result.Tables(0).Rows(0)("SalesFieldMap")) Then
				Return 0
			Else
				value = result.Tables(0).Rows(0)("SalesFieldMap")
			End If

			Return value

		Catch ex As Exception
			LogError.Write(ex)
		End Try
		Return 0
	End Function
End Class
End Namespace
