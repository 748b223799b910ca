' Loads and saves the application-wide settings held in the SystemSetting and SystemSettingExt
' tables. SelectSystemSetting calls a stored procedure and wraps the first returned row in a
' SystemSetting object. UpdateSystemSetting writes the general settings through another stored
' procedure and reports the outcome as 0 or -1. Each remaining Shared Sub writes the columns of
' one settings area with a parameterised UPDATE that has no WHERE clause, so it sets those columns
' on every row of its table. The two stored-procedure methods log and swallow exceptions, while
' the Subs let them reach the caller. Calls share only Utils.ConnectionString, so they need no
' particular order.
Imports System.Xml.Serialization
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.OAuth
Imports Bugsnag

Namespace DAL
Partial Public Class SystemSetting

    ''' <summary>
    ''' Plain accessor over _ClientID, which is declared in another part of this partial class; no
    ''' conversion or validation is applied.
    ''' </summary>
    Public Property ClientID() As String
        Get
            Return _ClientID
        End Get
        Set(ByVal Value As String)
            _ClientID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a fully built SystemSetting for the given ID, or Nothing if no row is found or the
    ''' query throws, so callers must check for Nothing before using the result.
    ''' </summary>
    Public Shared Function SelectSystemSetting(ByVal SystemSettingID As Integer) As SystemSetting

        Dim prams(0) As SqlParameter
        ' The Int type with size 4 matches SQL int; the size has no effect for a fixed-length
        ' type.
        prams(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SystemSettingID

        Try
            ' ExecuteDataset receives the connection string, so each call opens and closes its own
            ' connection rather than sharing one with other methods here.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SystemSetting_Select", prams)
            ' These three guards make a missing dataset, an empty result or a zero-row table all
            ' return Nothing instead of throwing an index error on Tables(0) or Rows(0).
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            ' Only the first row is used, so if the procedure returns several rows for one ID, the
            ' extra rows are ignored; the DataRow constructor in another part of the class maps
            ' the columns.
            Return New DAL.SystemSetting(ds.Tables(0).Rows(0))

        Catch ex As Exception
            ' The exception is logged and not rethrown, so control falls through to Return
            ' Nothing; to a caller, a failed query and a missing row look the same.
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends the general settings to the SystemSetting_Update stored procedure and returns 0 if the
    ''' call completes or -1 if it throws; the exception is only logged.
    ''' </summary>
    Public Shared Function UpdateSystemSetting(ByVal SystemSettingID As Integer, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal URL As String _
            , ByVal Logo As Byte(), ByVal IsTrial As String, ByVal EndTrialDate As String, ByVal SyncEnabled As Boolean, ByVal SyncType As Integer _
            , ByVal UpdatedBy As Integer, ByVal DateUpdated As Date, ByVal UpdateVer As Byte(), ByVal AttachmentLocation As String _
            , ByVal SqlVersion As String, ByVal DefaultSecurityPermissions As String _
            , ByVal CompanyName As String, ByVal Address1 As String, ByVal Address2 As String _
            , ByVal ABN As String, ByVal Maintain365DBName As String _
            , ByVal isConnect2Maintain365 As Boolean, ByVal AvailableByAsset As Boolean, ByVal ReverseSMS As Boolean) As Integer

        ' The upper bound 21 gives 22 slots, indices 0 to 21, one for each parameter assigned
        ' below. A new parameter needs a higher bound, or its assignment throws
        ' IndexOutOfRangeException.
        Dim prams(21) As SqlParameter

        prams(0) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SystemSettingID

        ' For variable-length types, Size caps what ADO.NET sends, so a phone value longer than 20
        ' characters is cut to 20 rather than rejected.
        prams(1) = New SqlParameter("@Phone", SqlDbType.VarChar, 20)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = Phone

        prams(2) = New SqlParameter("@Fax", SqlDbType.VarChar, 20)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = Fax

        prams(3) = New SqlParameter("@Email", SqlDbType.NVarChar, 50)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = Email

        prams(4) = New SqlParameter("@URL", SqlDbType.NVarChar, 50)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = URL

        ' Image carries the logo bytes unchanged with no size limit set; a Nothing array leaves
        ' the value null.
        prams(5) = New SqlParameter("@Logo", SqlDbType.Image)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = Logo

        prams(6) = New SqlParameter("@SyncEnabled", SqlDbType.Bit, 1)
        prams(6).Direction = ParameterDirection.Input
        prams(6).Value = SyncEnabled

        prams(7) = New SqlParameter("@SyncType", SqlDbType.Int, 4)
        prams(7).Direction = ParameterDirection.Input
        prams(7).Value = SyncType

        prams(8) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        prams(8).Direction = ParameterDirection.Input
        prams(8).Value = UpdatedBy

        prams(9) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
        prams(9).Direction = ParameterDirection.Input
        prams(9).Value = DateUpdated

        ' Timestamp with size 8 sends the caller's row-version bytes as an 8-byte binary value.
        prams(10) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        prams(10).Direction = ParameterDirection.Input
        prams(10).Value = UpdateVer

        prams(11) = New SqlParameter("@AttachmentLocation", SqlDbType.NVarChar, 100)
        prams(11).Direction = ParameterDirection.Input
        prams(11).Value = AttachmentLocation

        prams(12) = New SqlParameter("@SqlVersion", SqlDbType.NVarChar, 10)
        prams(12).Direction = ParameterDirection.Input
        prams(12).Value = SqlVersion

        ' A size of -1 maps to nvarchar(max), so the permissions text is not truncated, unlike the
        ' sized fields around it.
        prams(13) = New SqlParameter("@DefaultSecurityPermissions", SqlDbType.NVarChar, -1)
        prams(13).Direction = ParameterDirection.Input
        prams(13).Value = DefaultSecurityPermissions

        prams(14) = New SqlParameter("@CompanyName", SqlDbType.NVarChar, 255)
        prams(14).Direction = ParameterDirection.Input
        prams(14).Value = CompanyName

        prams(15) = New SqlParameter("@Address1", SqlDbType.NVarChar, 255)
        prams(15).Direction = ParameterDirection.Input
        prams(15).Value = Address1

        prams(16) = New SqlParameter("@Address2", SqlDbType.NVarChar, 255)
        prams(16).Direction = ParameterDirection.Input
        prams(16).Value = Address2

        prams(17) = New SqlParameter("@ABN", SqlDbType.NVarChar, 255)
        prams(17).Direction = ParameterDirection.Input
        prams(17).Value = ABN

        ' Bit parameters take the Boolean directly; True is sent as 1 and False as 0.
        prams(18) = New SqlParameter("@isConnect2Maintain365", SqlDbType.Bit)
        prams(18).Direction = ParameterDirection.Input
        prams(18).Value = isConnect2Maintain365

        ' With no size given, ADO.NET infers the length from the string value, so no truncation
        ' happens on this side.
        prams(19) = New SqlParameter("@Maintain365DBName", SqlDbType.VarChar)
        prams(19).Direction = ParameterDirection.Input
        prams(19).Value = Maintain365DBName

        prams(20) = New SqlParameter("@AvailableByAsset", SqlDbType.Bit)
        prams(20).Direction = ParameterDirection.Input
        prams(20).Value = AvailableByAsset

        prams(21) = New SqlParameter("@ReverseSMS", SqlDbType.Bit)
        prams(21).Direction = ParameterDirection.Input
        prams(21).Value = ReverseSMS

        Try
            ' The scalar result is discarded. A return of 0 means only that no exception was
            ' raised, not that a row matched SystemSettingID.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemSetting_Update", prams)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        ' Reached only through the Catch block, so -1 always means an exception was logged.
        Return -1
    End Function

    ''' <summary>
    ''' Stores the colour settings string in every SystemSetting row. With no Try block, SQL errors
    ''' propagate to the caller.
    ''' </summary>
    Public Shared Sub saveSystemColors(SystemColors As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@SystemColors", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SystemColors

        ' No WHERE clause, so all rows take the same value; with a single settings row this is
        ' that row.
        Dim sqltext As String = "update SystemSetting set SystemColors=@SystemColors"
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Writes the three automatic-invoicing options together in one statement, so they change as a
    ''' unit.
    ''' </summary>
    Public Shared Sub save_Invoicing_Setting_Invoice(ByVal Invoicing_AllowAutomatic As Boolean _
                                               , ByVal Invoicing_UsePackageInvNumber As Boolean _
                                               , ByVal Invoicing_CC As String)

        Dim prams(2) As SqlParameter

        prams(0) = New SqlParameter("@Invoicing_AllowAutomatic", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = Invoicing_AllowAutomatic

        prams(1) = New SqlParameter("@Invoicing_UsePackageInvNumber", SqlDbType.Bit)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = Invoicing_UsePackageInvNumber

        prams(2) = New SqlParameter("@Invoicing_CC", SqlDbType.VarChar)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = Invoicing_CC

        ' The fragments are joined with leading commas and a trailing space so the concatenated
        ' text stays valid SQL; the final empty string adds nothing.
        Dim sqltext As String = _
        "update SystemSetting set Invoicing_AllowAutomatic=@Invoicing_AllowAutomatic" _
            & ", Invoicing_UsePackageInvNumber=@Invoicing_UsePackageInvNumber" _
            & ", Invoicing_CC=@Invoicing_CC " _
            & ""
        ' ExecuteNonQuery returns the affected-row count, which is discarded here, so zero
        ' matching rows goes unnoticed.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub
    ''' <summary>
    ''' Updates the invoice and sub-statement file names in SystemSettingExt, a different table from
    ''' the other invoicing saves.
    ''' </summary>
    Public Shared Sub save_Invoicing_Setting_Invoice_fields(ByVal InvoiceFilename As String _
                                               , ByVal SubStatementFilename As String)

        Dim prams(1) As SqlParameter
        Dim sqlText As String = "update SystemSettingExt " & _
                       "set SubStatementFilename = @SubStatementFilename" & _
                                    ", InvoiceFilename=@InvoiceFilename"

        ' The array order differs from the method's argument order. This is harmless because SQL
        ' Server binds text-command parameters by name, so only the names have to match the @
        ' tokens in sqlText.
        prams(0) = New SqlParameter("@SubStatementFilename", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SubStatementFilename

        prams(1) = New SqlParameter("@InvoiceFilename", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = InvoiceFilename

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqlText, prams)

    End Sub

    ''' <summary>
    ''' Saves the invoicing behaviour flags, the GST rate and two mode values to SystemSetting in
    ''' one UPDATE.
    ''' </summary>
    Public Shared Sub save_Invoicing_Setting_Setting(ByVal GSTPercent As Decimal _
                                   , ByVal Invoicing_CopySiteAddress As Boolean _
                                   , ByVal Invoicing_AttachPDF As Boolean _
                                   , ByVal StopUpdateDocketInInvoice As Boolean _
                                   , ByVal Invoicing_SendEmailAfterExport As Boolean _
                                   , ByVal NewPurchasePerDocket As Boolean _
                                   , ByVal UnlockInvAfterExport As Boolean _
                                   , ByVal InvoiceDateMode As Integer _
                                   , ByVal CombineDocketPDF As Boolean _
                                   , ByVal XeroExportPurchaseMode As Integer _
                                   , ByVal isLockRedoAndWebDocket As Boolean)

        ' Eleven slots, indices 0 to 10, which must stay in step with the eleven parameters set
        ' below.
        Dim prams(10) As SqlParameter

        prams(0) = New SqlParameter("@NewPurchasePerDocket", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = NewPurchasePerDocket

        ' No precision or scale is set, so ADO.NET derives them from the Decimal value; for
        ' example, 10.0 is sent as written.
        prams(1) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = GSTPercent

        prams(2) = New SqlParameter("@Invoicing_CopySiteAddress", SqlDbType.Bit)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = Invoicing_CopySiteAddress

        prams(3) = New SqlParameter("@Invoicing_AttachPDF", SqlDbType.Bit)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = Invoicing_AttachPDF

        prams(4) = New SqlParameter("@StopUpdateDocketInInvoice", SqlDbType.Bit)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = StopUpdateDocketInInvoice

        prams(5) = New SqlParameter("@Invoicing_SendEmailAfterExport", SqlDbType.Bit)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = Invoicing_SendEmailAfterExport

        prams(6) = New SqlParameter("@UnlockInvAfterExport", SqlDbType.Bit)
        prams(6).Direction = ParameterDirection.Input
        prams(6).Value = UnlockInvAfterExport

        ' InvoiceDateMode is an Integer but is sent as SmallInt, so its value must fit the SQL
        ' smallint range of -32768 to 32767.
        prams(7) = New SqlParameter("@InvoiceDateMode", SqlDbType.SmallInt)
        prams(7).Direction = ParameterDirection.Input
        prams(7).Value = InvoiceDateMode

        prams(8) = New SqlParameter("@CombineDocketPDF", SqlDbType.Bit)
        prams(8).Direction = ParameterDirection.Input
        prams(8).Value = CombineDocketPDF

        ' XeroExportPurchaseMode follows the same SmallInt range rule as InvoiceDateMode.
        prams(9) = New SqlParameter("@XeroExportPurchaseMode", SqlDbType.SmallInt)
        prams(9).Direction = ParameterDirection.Input
        prams(9).Value = XeroExportPurchaseMode

        prams(10) = New SqlParameter("@isLockRedoAndWebDocket", SqlDbType.BigInt)
        prams(10).Direction = ParameterDirection.Input
        prams(10).Value = isLockRedoAndWebDocket

        ' The statement is built up piecewise. Each added column must begin with a comma and be
        ' separated by a space from the preceding text, or the SQL becomes malformed.
        Dim sqltext As String = "update SystemSetting set "
        sqltext &= "NewPurchasePerDocket =@NewPurchasePerDocket, GSTPercent=@GSTPercent, "
        sqltext &= "Invoicing_CopySiteAddress = @Invoicing_CopySiteAddress, Invoicing_AttachPDF=@Invoicing_AttachPDF,"
        sqltext &= " StopUpdateDocketInInvoice=@StopUpdateDocketInInvoice "
        sqltext &= ",Invoicing_SendEmailAfterExport = @Invoicing_SendEmailAfterExport "
        sqltext &= ",UnlockInvAfterExport = @UnlockInvAfterExport "
        sqltext &= ",InvoiceDateMode = @InvoiceDateMode "
        sqltext &= ",CombineDocketPDF = @CombineDocketPDF "

        sqltext &= ",XeroExportPurchaseMode = @XeroExportPurchaseMode "
        sqltext &= ",isLockRedoAndWebDocket = @isLockRedoAndWebDocket "

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' This overload takes a String and writes RCTIFolder in SystemSettingExt. The Boolean overload
    ''' below writes a SystemSetting column instead, so the argument's type decides which table
    ''' changes.
    ''' </summary>
    Public Shared Sub save_Invoicing_Setting_RCTI(ByVal RCTIFolder As String)

        Dim prams(1) As SqlParameter

        ' Size 255 means a folder path longer than 255 characters is cut off before it reaches the
        ' database.
        prams(0) = New SqlParameter("@RCTIFolder", SqlDbType.VarChar, 255)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = RCTIFolder

        ' Only prams(0) is referenced by the SQL text.
        Dim sqltext As String = "update SystemSettingExt set RCTIFolder=@RCTIFolder "

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Chosen when the argument is a Boolean. It sets SendRCTIEmail on SystemSetting and leaves
    ''' SystemSettingExt untouched.
    ''' </summary>
    Public Shared Sub save_Invoicing_Setting_RCTI(ByVal SendRCTIEmail As Boolean)

        Dim prams(1) As SqlParameter

        prams(0) = New SqlParameter("@SendRCTIEmail", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SendRCTIEmail


        Dim sqltext As String = "update SystemSetting set SendRCTIEmail=@SendRCTIEmail "

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Saves the availability days text and the accumulated-hours flag together to every
    ''' SystemSetting row.
    ''' </summary>
    Public Shared Sub saveAvailablilityTab(ByVal AvailableDays As String, ByVal ShowAccumulatedHours As Boolean)

        Dim prams(1) As SqlParameter

        prams(0) = New SqlParameter("@AvailableDays", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = AvailableDays
        prams(1) = New SqlParameter("@ShowAccumulatedHours", SqlDbType.Bit)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = ShowAccumulatedHours

        Dim sqltext As String = "update SystemSetting set AvailableDays=@AvailableDays, ShowAccumulatedHours=@ShowAccumulatedHours"
        ' ExecuteScalar is used on an UPDATE that returns no result set, so its return value
        ' carries nothing and is ignored.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Writes the plain SwapSiteAndCustomer column. The similarly named argument of
    ''' save_Visualize_OP goes to SwapSiteAndCustomer_OP instead, so the two settings are
    ''' independent.
    ''' </summary>
    Public Shared Sub saveAssetUtilisation(ByVal SwapSiteAndCustomer As Boolean)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@SwapSiteAndCustomer", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SwapSiteAndCustomer

        Dim sqltext As String = "update SystemSetting set SwapSiteAndCustomer=@SwapSiteAndCustomer "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Stores the single job-view flag for showing other workers' initials.
    ''' </summary>
    Public Shared Sub saveJobVisualize(ByVal Job_ShowOtherWorkerInitial As Boolean)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@Job_ShowOtherWorkerInitial", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = Job_ShowOtherWorkerInitial

        Dim sqltext As String = "update SystemSetting set Job_ShowOtherWorkerInitial=@Job_ShowOtherWorkerInitial "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub
    ''' <summary>
    ''' Saves the two _OP view options. Note that the argument SwapSiteAndCustomer is written to the
    ''' column SwapSiteAndCustomer_OP.
    ''' </summary>
    Public Shared Sub save_Visualize_OP(ByVal SwapSiteAndCustomer As Boolean, ByVal GroupBySite_OP As Boolean)

        Dim prams(1) As SqlParameter

        ' The parameter name carries the _OP suffix to match the column in sqltext, even though
        ' the method argument lacks it.
        prams(0) = New SqlParameter("@SwapSiteAndCustomer_OP", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SwapSiteAndCustomer

        prams(1) = New SqlParameter("@GroupBySite_OP", SqlDbType.Bit)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = GroupBySite_OP

        Dim sqltext As String = "update SystemSetting set SwapSiteAndCustomer_OP=@SwapSiteAndCustomer_OP"
        sqltext &= ",GroupBySite_OP =@GroupBySite_OP "

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Saves the SMS provider settings. The ProviderID argument is stored in the SMSAccountID
    ''' column, and the other four values go to columns of the same name.
    ''' </summary>
    Public Shared Sub saveSMSTab(ByVal ProviderID As String, ByVal SMSUsername As String, ByVal SMSPassword As String _
                                 , ByVal SMSAppID As String, ByVal SMSSenderId As String)

        Dim prams(4) As SqlParameter

        prams(0) = New SqlParameter("@SMSAccountID", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = ProviderID

        prams(1) = New SqlParameter("@SMSUsername", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = SMSUsername

        ' The password is passed to the column exactly as received; this method does not transform
        ' it.
        prams(2) = New SqlParameter("@SMSPassword", SqlDbType.VarChar)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = SMSPassword

        prams(3) = New SqlParameter("@SMSAppID", SqlDbType.VarChar)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = SMSAppID

        prams(4) = New SqlParameter("@SMSSenderId", SqlDbType.VarChar)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = SMSSenderId

        ' All five SMS columns are set in one statement, so a partial save cannot leave the
        ' account and the credentials out of step.
        Dim sqltext As String = "update SystemSetting set SMSAccountID=@SMSAccountID, SMSUsername=@SMSUsername, SMSPassword=@SMSPassword, SMSAppID=@SMSAppID"
        sqltext &= ", SMSSenderId=@SMSSenderId"

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Saves the timesheet pay-period settings, including the period type, its start date and the
    ''' auto-generate and include-travel flags.
    ''' </summary>
    Public Shared Sub saveTimeSheet(ByVal payPeriod As TimeSheet.TimeSheetPayPeriods, ByVal StartDate As Date, ByVal isAutoGenerateTimesheet As Boolean _
                                    , ByVal TimesheetIncludeTravel As Boolean)

        Dim prams(3) As SqlParameter

        prams(0) = New SqlParameter("@TimeSheetPayPeriod", SqlDbType.SmallInt)
        prams(0).Direction = ParameterDirection.Input
        ' CInt turns the enum into its underlying number, so the column stores the numeric member
        ' value, not its name.
        prams(0).Value = CInt(payPeriod)
        prams(1) = New SqlParameter("@TimeSheetStartDate", SqlDbType.DateTime)
        prams(1).Direction = ParameterDirection.Input
        ' The whole Date, time part included, is sent as DateTime; any time-of-day truncation is
        ' up to the caller.
        prams(1).Value = StartDate

        prams(2) = New SqlParameter("@isAutoGenerateTimesheet", SqlDbType.Bit)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = isAutoGenerateTimesheet

        prams(3) = New SqlParameter("@TimesheetIncludeTravel", SqlDbType.Bit)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = TimesheetIncludeTravel

        Dim sqltext As String = "update SystemSetting set TimeSheetPayPeriod=@TimeSheetPayPeriod, TimeSheetStartDate=@TimeSheetStartDate" _
                            & ", isAutoGenerateTimesheet=@isAutoGenerateTimesheet" _
                            & ", TimesheetIncludeTravel = @TimesheetIncludeTravel "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub
    ''' <summary>
    ''' Stores the template text for machine dump sites. NVarChar without a size takes its length
    ''' from the value.
    ''' </summary>
    Public Shared Sub saveDocketTab(ByVal MachineDumpSiteTemplate As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@MachineDumpSiteTemplate", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = MachineDumpSiteTemplate

        Dim SqlText As String = "update SystemSetting set MachineDumpSiteTemplate=@MachineDumpSiteTemplate "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, SqlText, prams)

    End Sub

    ''' <summary>
    ''' Stores the GPS integration setting as a single string in one column.
    ''' </summary>
    Public Shared Sub saveGPSTab(ByVal GPSIntegration As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@GPSIntegration", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = GPSIntegration

        Dim SqlText As String = "update SystemSetting set GPSIntegration=@GPSIntegration "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, SqlText, prams)

    End Sub

    Public Shared Sub saveGeneratedIdTab(ByVal AutoGeneratedIDs As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@AutoGeneratedIDs", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = AutoGeneratedIDs

        Dim sqlText As String = "update SystemSetting set AutoGeneratedIDs=@AutoGeneratedIDs "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqlText, prams)

    End Sub

    ''' <summary>
    ''' Saves the accounting-integration settings, from the enable flag and package ID through field
    ''' maps, update permissions and invoice type, in one UPDATE.
    ''' </summary>
    Public Shared Sub saveAccountingTab(ByVal AccountingEnabled As Boolean _
                                               , ByVal AccountingPackageID As Integer _
                                               , ByVal AccountingConnectionString As String _
                                               , ByVal AccountingServiceServerIP As String _
                                               , ByVal SalesFieldMap As Integer _
                                               , ByVal PurchasesFieldMap As Integer _
                                               , ByVal AllowUpdateCustomerInAccounting As Boolean,
                                               ByVal InvoiceType As Int16, ByVal AllowUpdateSupplierInAccounting As Boolean,
                                               ByVal DisableSendingWebDocketPDF As Boolean)

        ' Ten slots, indices 0 to 9, matching the ten parameters assigned below.
        Dim prams(9) As SqlParameter

        prams(0) = New SqlParameter("@AccountingEnabled", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = AccountingEnabled

        prams(1) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = AccountingPackageID

        prams(2) = New SqlParameter("@AccountingConnectionString", SqlDbType.VarChar)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = AccountingConnectionString

        prams(3) = New SqlParameter("@AccountingServiceServerIP", SqlDbType.VarChar)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = AccountingServiceServerIP

        prams(4) = New SqlParameter("@SalesFieldMap", SqlDbType.Int)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = SalesFieldMap

        prams(5) = New SqlParameter("@PurchasesFieldMap", SqlDbType.Int)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = PurchasesFieldMap

        prams(6) = New SqlParameter("@AllowUpdateCustomerInAccounting", SqlDbType.Bit)
        prams(6).Direction = ParameterDirection.Input
        prams(6).Value = AllowUpdateCustomerInAccounting

        ' The Int16 argument matches the SmallInt type exactly, so no range conversion happens
        ' here.
        prams(7) = New SqlParameter("@InvoiceType", SqlDbType.SmallInt)
        prams(7).Direction = ParameterDirection.Input
        prams(7).Value = InvoiceType


        prams(8) = New SqlParameter("@AllowUpdateSupplierInAccounting", SqlDbType.Bit)
        prams(8).Direction = ParameterDirection.Input
        prams(8).Value = AllowUpdateSupplierInAccounting


        prams(9) = New SqlParameter("@DisableSendingWebDocketPDF", SqlDbType.Bit)
        prams(9).Direction = ParameterDirection.Input
        prams(9).Value = DisableSendingWebDocketPDF

        ' The text is split across several appends. Each continuation starts with a comma so the
        ' column list stays well formed.
        Dim sqltext As String = "update SystemSetting set AccountingEnabled=@AccountingEnabled, AccountingPackageID=@AccountingPackageID, AccountingConnectionString=@AccountingConnectionString"
        sqltext &= ",AccountingServiceServerIP=@AccountingServiceServerIP, SalesFieldMap=@SalesFieldMap, PurchasesFieldMap=@PurchasesFieldMap"
        sqltext &= ",AllowUpdateCustomerInAccounting=@AllowUpdateCustomerInAccounting, InvoiceType=@InvoiceType "
        sqltext &= ",AllowUpdateSupplierInAccounting=@AllowUpdateSupplierInAccounting"
        sqltext &= ",DisableSendingWebDocketPDF=@DisableSendingWebDocketPDF"

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Stores whether off-hire numbers are generated automatically, as a Bit on every SystemSetting
    ''' row.
    ''' </summary>
    Public Shared Sub saveOffHireTab(ByVal AutoGenerateOffHireNo As Boolean)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@AutoGenerateOffHireNo", SqlDbType.Bit)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = AutoGenerateOffHireNo

        Dim sqltext As String = "update SystemSetting set AutoGenerateOffHireNo=@AutoGenerateOffHireNo"
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Stores the truck quote format string unchanged.
    ''' </summary>
    Public Shared Sub saveTruckQuoteTab(ByVal TruckQuoteFormat As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@TruckQuoteFormat", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = TruckQuoteFormat

        Dim sqltext As String = "update SystemSetting set TruckQuoteFormat=@TruckQuoteFormat"
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)

    End Sub

    ''' <summary>
    ''' Stores the truck job settings string. Like the other tab saves, it has no error handling of
    ''' its own.
    ''' </summary>
    Public Shared Sub saveTruckJobTab(ByVal TruckJobSetting As String)

        Dim prams(0) As SqlParameter

        prams(0) = New SqlParameter("@TruckJobSetting", SqlDbType.NVarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = TruckJobSetting

        Dim sqltext As String = "update SystemSetting set TruckJobSetting=@TruckJobSetting"

        ' Any SQL exception from this call reaches the caller directly, unlike the logging in
        ' SelectSystemSetting and UpdateSystemSetting.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sqltext, prams)
    End Sub

End Class
End Namespace
