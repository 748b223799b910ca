' Saves and reads the application's global settings, which are held in the SystemSetting table,
' and reads one value from SystemSettingExt. Each save method fills an array of typed input
' SqlParameters and builds an UPDATE with no WHERE clause, so it rewrites the named columns on
' every row of the table. It then runs that UPDATE through SqlHelper.ExecuteScalar against
' Utils.ConnectionString and ignores the returned value. Several save methods write the same
' columns, so the method that runs last decides the stored value. The get methods read one column
' from the first row returned and fall back to 0 or an empty string when no row or a null comes
' back.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports _dorvirio.Attachment.DAL.FileLocations
Namespace DAL
Partial Public Class SystemSetting

    ''' <summary>
    ''' Writes the booking setup options in one UPDATE. Each argument goes to the column of the same
    ''' name, with one exception: AlwaysDisplayRemoveOperatorMessage is stored in the
    ''' NotifyWhenChangeOperator column. Every argument is required, so a caller that wants to
    ''' change one flag must first load and pass back the current values of all the others, or they
    ''' will be overwritten.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_Setup(ByVal is24h As Boolean, ByVal IsFleet As Boolean, ByVal ClientType As Integer,
                                                 ByVal DefaultRentalType As BookingExtended.RentalTypeEnum, ByVal SmartUpdate As Boolean,
                                                 ByVal UseDepotTime As Boolean, ByVal AutoGenerateIJN As Boolean,
                                                 ByVal isWarnBookingPO As Boolean, ByVal WarnJobOpened As Boolean,
                                                 ByVal EmailSupplierOnPlacement As Boolean, ByVal EmailSupplierOnConfirm As Boolean,
                                                 ByVal isAllowEditInvoicedBooking As Boolean, ByVal isSubContractor As Boolean,
                                                 ByVal isAllowRotation As Boolean, ByVal LockOriginalNote As Boolean, ByVal LockInternalJobNumber As Boolean,
                                                 ByVal AllowHoldingSupplier As Boolean, ByVal CopyJobSMSToSupplier As Boolean,
                                                 ByVal UseTipOrderNum As Boolean, ByVal AutoGenTipOrderNum As Boolean,
                                                 ByVal SendSMSOtherWorker As Boolean,
                                                 ByVal isAwalwaysDisplayCancelMessage As Boolean, ByVal ShowSMSInDocket As Boolean,
                                                 ByVal AlwaysDisplayRemoveOperatorMessage As Boolean, ByVal AllowTBCWithConfirmed As Boolean,
                                                 ByVal DefaultAsNonOperated As Boolean, ByVal SendSMS2SalesPerson As Boolean, ByVal SendSMS2SalesPersonMethod As Integer, ByVal SendSMSOtherWorkerOpt As Integer,
                                                 ByVal SendSMSOpt As Integer, ByVal DoNotSendMessageReplaceOperator As Boolean)

        ' Dim arParams(30) declares 31 slots, indexed 0 to 30, one for each of the 31 arguments.
        ' To add a setting, raise the bound, fill the new slot, and add the column to the SET list
        ' below. SqlClient binds these parameters by name, so their order in the array does not
        ' have to match their order in the SQL text.
        Dim arParams(30) As SqlParameter
        arParams(0) = New SqlParameter("@is24h", SqlDbType.Bit)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = is24h

        arParams(1) = New SqlParameter("@IsFleet", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = IsFleet

        arParams(2) = New SqlParameter("@ClientType", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = ClientType

        arParams(3) = New SqlParameter("@SmartUpdate", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = SmartUpdate

        arParams(4) = New SqlParameter("@UseDepotTime", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = UseDepotTime

        arParams(5) = New SqlParameter("@AutoGenerateIJN", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = AutoGenerateIJN

        arParams(6) = New SqlParameter("@AllowHoldingSupplier", SqlDbType.Bit)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = AllowHoldingSupplier

        arParams(7) = New SqlParameter("@isWarnBookingPO", SqlDbType.Bit)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = isWarnBookingPO

        arParams(8) = New SqlParameter("@WarnJobOpened", SqlDbType.Bit)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = WarnJobOpened

        arParams(9) = New SqlParameter("@EmailSupplierOnPlacement", SqlDbType.Bit)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = EmailSupplierOnPlacement

        arParams(10) = New SqlParameter("@EmailSupplierOnConfirm", SqlDbType.Bit)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = EmailSupplierOnConfirm

        arParams(11) = New SqlParameter("@isAllowEditInvoicedBooking", SqlDbType.Bit)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = isAllowEditInvoicedBooking

        arParams(12) = New SqlParameter("@isSubContractor", SqlDbType.Bit)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = isSubContractor

        arParams(13) = New SqlParameter("@isAllowRotation", SqlDbType.Bit)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = isAllowRotation

        arParams(14) = New SqlParameter("@LockOriginalNote", SqlDbType.Bit)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = LockOriginalNote

        arParams(15) = New SqlParameter("@LockInternalJobNumber", SqlDbType.Bit)
        arParams(15).Direction = ParameterDirection.Input
        arParams(15).Value = LockInternalJobNumber

        ' The enum argument is sent as SqlDbType.Int, so the column receives the enum member's
        ' underlying integer, not its name.
        arParams(16) = New SqlParameter("@DefaultRentalType", SqlDbType.Int)
        arParams(16).Direction = ParameterDirection.Input
        arParams(16).Value = DefaultRentalType

        arParams(17) = New SqlParameter("@CopyJobSMSToSupplier", SqlDbType.Bit)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = CopyJobSMSToSupplier

        arParams(18) = New SqlParameter("@UseTipOrderNum", SqlDbType.Bit)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = UseTipOrderNum

        arParams(19) = New SqlParameter("@AutoGenTipOrderNum", SqlDbType.Bit)
        arParams(19).Direction = ParameterDirection.Input
        arParams(19).Value = AutoGenTipOrderNum

        arParams(20) = New SqlParameter("@SendSMSOtherWorker", SqlDbType.Bit)
        arParams(20).Direction = ParameterDirection.Input
        arParams(20).Value = SendSMSOtherWorker

        arParams(21) = New SqlParameter("@isAwalwaysDisplayCancelMessage", SqlDbType.Bit)
        arParams(21).Direction = ParameterDirection.Input
        arParams(21).Value = isAwalwaysDisplayCancelMessage

        arParams(22) = New SqlParameter("@ShowSMSInDocket", SqlDbType.Bit)
        arParams(22).Direction = ParameterDirection.Input
        arParams(22).Value = ShowSMSInDocket

        ' The parameter and column name here differ from the method argument that feeds them.
        ' Renaming either side means changing both this parameter and the SET fragment that uses
        ' @NotifyWhenChangeOperator.
        arParams(23) = New SqlParameter("@NotifyWhenChangeOperator", SqlDbType.Bit)
        arParams(23).Direction = ParameterDirection.Input
        arParams(23).Value = AlwaysDisplayRemoveOperatorMessage

        arParams(24) = New SqlParameter("@AllowTBCWithConfirmed", SqlDbType.Bit)
        arParams(24).Direction = ParameterDirection.Input
        arParams(24).Value = AllowTBCWithConfirmed

        arParams(25) = New SqlParameter("@DefaultAsNonOperated", SqlDbType.Bit)
        arParams(25).Direction = ParameterDirection.Input
        arParams(25).Value = DefaultAsNonOperated

        arParams(26) = New SqlParameter("@SendSMS2SalesPerson", SqlDbType.Bit)
        arParams(26).Direction = ParameterDirection.Input
        arParams(26).Value = SendSMS2SalesPerson

        ' These three option values arrive as Integer but are sent as SmallInt, so callers must
        ' keep them within -32768 to 32767.
        arParams(27) = New SqlParameter("@SendSMS2SalesPersonMethod", SqlDbType.SmallInt)
        arParams(27).Direction = ParameterDirection.Input
        arParams(27).Value = SendSMS2SalesPersonMethod

        arParams(28) = New SqlParameter("@SendSMSOtherWorkerOpt", SqlDbType.SmallInt)
        arParams(28).Direction = ParameterDirection.Input
        arParams(28).Value = SendSMSOtherWorkerOpt

        arParams(29) = New SqlParameter("@SendSMSOpt", SqlDbType.SmallInt)
        arParams(29).Direction = ParameterDirection.Input
        arParams(29).Value = SendSMSOpt

        arParams(30) = New SqlParameter("@DoNotSendMessageReplaceOperator", SqlDbType.Bit)
        arParams(30).Direction = ParameterDirection.Input
        arParams(30).Value = DoNotSendMessageReplaceOperator

        ' The SET list is built up piece by piece. Every later fragment starts with a comma, so
        ' the fragments join into one comma-separated list; trailing spaces only affect
        ' readability. Any new fragment must begin with a comma, or it will run into the previous
        ' assignment and break the SQL.
        Dim strSQL As String = "Update SystemSetting set is24h=@is24h, IsFleet=@IsFleet, ClientType=@ClientType "
        strSQL += ",DefaultRentalType=@DefaultRentalType, SmartUpdate=@SmartUpdate, UseDepotTime=@UseDepotTime"
        strSQL += ",AutoGenerateIJN=@AutoGenerateIJN, isWarnBookingPO=@isWarnBookingPO, WarnJobOpened=@WarnJobOpened "
        strSQL += ",EmailSupplierOnPlacement=@EmailSupplierOnPlacement, EmailSupplierOnConfirm=@EmailSupplierOnConfirm"
        strSQL += ",isAllowEditInvoicedBooking=@isAllowEditInvoicedBooking, isSubContractor=@isSubContractor, isAllowRotation=@isAllowRotation, LockOriginalNote=@LockOriginalNote "
        strSQL += ",LockInternalJobNumber=@LockInternalJobNumber, AllowHoldingSupplier=@AllowHoldingSupplier, CopyJobSMSToSupplier=@CopyJobSMSToSupplier "
        strSQL += ",UseTipOrderNum=@UseTipOrderNum, AutoGenTipOrderNum=@AutoGenTipOrderNum, SendSMSOtherWorker = @SendSMSOtherWorker,isAwalwaysDisplayCancelMessage=@isAwalwaysDisplayCancelMessage, ShowSMSInDocket=@ShowSMSInDocket "
        strSQL += ",NotifyWhenChangeOperator=@NotifyWhenChangeOperator, AllowTBCWithConfirmed=@AllowTBCWithConfirmed"
        strSQL += ",DefaultAsNonOperated=@DefaultAsNonOperated "
        strSQL += ",SendSMS2SalesPerson=@SendSMS2SalesPerson, SendSMS2SalesPersonMethod=@SendSMS2SalesPersonMethod "
        strSQL += ",SendSMSOtherWorkerOpt=@SendSMSOtherWorkerOpt "
        strSQL += ",SendSMSOpt=@SendSMSOpt "
        strSQL += ",DoNotSendMessageReplaceOperator=@DoNotSendMessageReplaceOperator "


        ' ExecuteScalar runs the UPDATE. The UPDATE returns no result set, and nothing here reads
        ' a row count, so a table with no rows makes the call a silent no-op.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub


    ''' <summary>
    ''' Writes the civil booking options in one UPDATE covering seven columns.
    ''' Civil_MultipleAllocate_SupplierTypeIds is stored exactly as the caller formats it; this
    ''' method does not parse or check its contents.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_Civil(ByVal Civil_UseProjectNumber As Boolean, ByVal Civil_HideLabour As Boolean,
                                                 ByVal Civil_AddExAssetId As Boolean,
                                                 ByVal Civil_AssetReadingType As Integer,
                                                 ByVal Civil_MultipleAllocation As Boolean, Civil_HideTabs As Integer, Civil_MultipleAllocate_SupplierTypeIds As String)

        ' This array holds seven slots, 0 to 6, matching the seven SET assignments below.
        Dim arParams(6) As SqlParameter
        arParams(0) = New SqlParameter("@Civil_UseProjectNumber", SqlDbType.Bit)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = Civil_UseProjectNumber

        arParams(1) = New SqlParameter("@Civil_HideLabour", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = Civil_HideLabour

        arParams(2) = New SqlParameter("@Civil_AddExAssetId", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = Civil_AddExAssetId

        ' The two integer options are typed differently: Civil_AssetReadingType goes as SmallInt,
        ' so it must fit -32768 to 32767, while Civil_HideTabs goes as a full Int.
        arParams(3) = New SqlParameter("@Civil_AssetReadingType", SqlDbType.SmallInt)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = Civil_AssetReadingType

        arParams(4) = New SqlParameter("@Civil_MultipleAllocation", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = Civil_MultipleAllocation

        arParams(5) = New SqlParameter("@Civil_HideTabs", SqlDbType.Int)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = Civil_HideTabs

        arParams(6) = New SqlParameter("@Civil_MultipleAllocate_SupplierTypeIds", SqlDbType.VarChar)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = Civil_MultipleAllocate_SupplierTypeIds

        ' Fragments after the first start with a comma and carry no trailing space, which still
        ' yields valid SQL such as
        ' "Civil_AddExAssetId=@Civil_AddExAssetId,Civil_AssetReadingType=...".
        Dim strSQL As String = "Update SystemSetting set Civil_UseProjectNumber=@Civil_UseProjectNumber,Civil_HideLabour=@Civil_HideLabour "
        strSQL += ",Civil_AddExAssetId=@Civil_AddExAssetId"
        strSQL += ",Civil_AssetReadingType=@Civil_AssetReadingType"
        strSQL += ",Civil_MultipleAllocation=@Civil_MultipleAllocation"
        strSQL += ",Civil_HideTabs=@Civil_HideTabs"
        strSQL += ",Civil_MultipleAllocate_SupplierTypeIds=@Civil_MultipleAllocate_SupplierTypeIds"


        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub


    ''' <summary>
    ''' Writes the company details, the attachment location, the file location type and the timezone
    ''' in one UPDATE. Logo is always part of the SET list, so every call replaces the stored logo
    ''' with the bytes passed in; to keep the current logo, a caller must pass it back.
    ''' </summary>
    Public Shared Sub save_Setting_General(ByVal CompanyName As String,
                                           ByVal Address1 As String, ByVal Address2 As String,
                                           ByVal Phone As String, ByVal Fax As String, ByVal Email As String,
                                           ByVal ABN As String, ByVal URL As String, ByVal AttachmentLocation As String, ByVal Logo As Byte(),
                                           ByVal FileLocationType As Integer, ByVal timezone As String)
        ' Twelve slots, 0 to 11, one for each argument.
        Dim arParams(11) As SqlParameter
        arParams(0) = New SqlParameter("@CompanyName", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = CompanyName

        arParams(1) = New SqlParameter("@Address1", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = Address1

        arParams(2) = New SqlParameter("@Address2", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = Address2

        arParams(3) = New SqlParameter("@Phone", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = Phone

        arParams(4) = New SqlParameter("@Fax", SqlDbType.VarChar)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = Fax

        arParams(5) = New SqlParameter("@Email", SqlDbType.VarChar)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = Email

        arParams(6) = New SqlParameter("@ABN", SqlDbType.VarChar)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = ABN

        arParams(7) = New SqlParameter("@URL", SqlDbType.VarChar)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = URL

        arParams(8) = New SqlParameter("@AttachmentLocation", SqlDbType.VarChar)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = AttachmentLocation

        ' The logo is sent as SqlDbType.Image, the binary type whose Value is the raw Byte array.
        arParams(9) = New SqlParameter("@Logo", SqlDbType.Image)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = Logo

        arParams(10) = New SqlParameter("@FileLocationType", SqlDbType.SmallInt)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = FileLocationType

        arParams(11) = New SqlParameter("@timezone", SqlDbType.VarChar)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = timezone


        ' Like every save in this class, this UPDATE has no WHERE clause, so these company columns
        ' are set to the same values on every SystemSetting row.
        Dim strSQL As String = "Update SystemSetting set CompanyName=@CompanyName, Address1=@Address1, Address2=@Address2 "
        strSQL += ",Phone=@Phone, Fax = @Fax, Email = @Email, ABN = @ABN, URL = @URL, AttachmentLocation = @AttachmentLocation, Logo = @Logo "
        strSQL += ",FileLocationType=@FileLocationType, timezone=@timezone"


        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub
    ''' <summary>
    ''' Writes the external database name and the connect flag together, so one call always changes
    ''' both columns.
    ''' </summary>
    Public Shared Sub save_Setting_M365(ByVal Maintain365DBName As String, ByVal isConnect2Maintain365 As Boolean)
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@Maintain365DBName", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = Maintain365DBName

        arParams(1) = New SqlParameter("@isConnect2Maintain365", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = isConnect2Maintain365


        ' Both columns are written in the same statement, so the stored name and the connect flag
        ' cannot be left half-updated by this method.
        Dim strSQL As String = "Update SystemSetting set Maintain365DBName=@Maintain365DBName, isConnect2Maintain365=@isConnect2Maintain365  "

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub

    ''' <summary>
    ''' Stores the whole SMSFormat text as one NVarChar value. Nothing is merged with the existing
    ''' content, so the caller must pass the complete new format.
    ''' </summary>
    Public Shared Sub saveSMSXML(ByVal SMSFormat As String)
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@SMSFormat", SqlDbType.NVarChar)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SMSFormat
        ' NVarChar keeps any non-ASCII characters in the format text intact.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set SMSFormat=@SMSFormat ", args)

    End Sub
    ''' <summary>
    ''' Replaces the SupplierRequest text; getSupplierRequestFormat reads it back.
    ''' saveBookingSMSEmailTab also writes this column, so whichever of the two runs last wins.
    ''' </summary>
    Public Shared Sub save_Setting_BookingSMS_SupplierRequest(ByVal SupplierRequestXML As String)
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@SupplierRequest", SqlDbType.NVarChar)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierRequestXML
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set  SupplierRequest=@SupplierRequest  ", args)
    End Sub
    ''' <summary>
    ''' Replaces the CustomerFollowUp text, which getCustomerFollowUpFormat reads back. The argument
    ''' is stored as given, with no parsing.
    ''' </summary>
    Public Shared Sub save_Setting_BookingSMS_CustomerFollowUp(ByVal xml As String)
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@CustomerFollowUp", SqlDbType.NVarChar)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = xml
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set  CustomerFollowUp=@CustomerFollowUp  ", args)
    End Sub
    ''' <summary>
    ''' Sets one flag on its own. saveBookingSMSEmailTab writes the same PlantPack_ShowLinkedAtts
    ''' column as part of its six-column update.
    ''' </summary>
    Public Shared Sub save_Setting_BookingSMS_PlantPack(ByVal PlantPack_ShowLinkedAtts As Boolean)
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@PlantPack_ShowLinkedAtts", SqlDbType.Bit)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = PlantPack_ShowLinkedAtts
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set PlantPack_ShowLinkedAtts=@PlantPack_ShowLinkedAtts ", args)

    End Sub
    ''' <summary>
    ''' Sets the two supplier confirmation BCC flags together; saveBookingSMSEmailTab writes both of
    ''' the same columns as well.
    ''' </summary>
    Public Shared Sub save_Setting_BookingSMS_SupplierConfirmation(ByVal SupConfirmation_BCC_CusContact As Boolean, ByVal SupConfirmation_BCC_SiteContact As Boolean)
        Dim args(2) As SqlParameter
        args(0) = New SqlParameter("@SupConfirmation_BCC_CusContact", SqlDbType.Bit)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupConfirmation_BCC_CusContact

        args(1) = New SqlParameter("@SupConfirmation_BCC_SiteContact", SqlDbType.Bit)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = SupConfirmation_BCC_SiteContact
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set  SupConfirmation_BCC_CusContact=@SupConfirmation_BCC_CusContact, SupConfirmation_BCC_SiteContact=@SupConfirmation_BCC_SiteContact ", args)

    End Sub
    ''' <summary>
    ''' Sets the customer email BCC flag and the site contact flag. Only this method writes
    ''' isCustomerEmailSiteContact, while saveBookingSMSEmailTab also writes isCustomerEmailBCC.
    ''' </summary>
    Public Shared Sub save_Setting_BookingSMS_Job_CustomerEmail(ByVal isCustomerEmailBCC As Boolean, ByVal isCustomerEmailSiteContact As Boolean)
        Dim args(1) As SqlParameter
        args(0) = New SqlParameter("@isCustomerEmailBCC", SqlDbType.Bit)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = isCustomerEmailBCC

        args(1) = New SqlParameter("@isCustomerEmailSiteContact", SqlDbType.Bit)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = isCustomerEmailSiteContact

        ' The second fragment starts with a comma, so together they form one SET list covering
        ' both columns.
        Dim strSQL As String = "update SystemSetting set isCustomerEmailBCC=@isCustomerEmailBCC "
        strSQL += ",isCustomerEmailSiteContact=@isCustomerEmailSiteContact "
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, args)

    End Sub
    ''' <summary>
    ''' Writes six email-tab columns in a single UPDATE, covering what several separate save methods
    ''' do, plus BCCCustomerContact, which is written only here. It leaves
    ''' isCustomerEmailSiteContact and CustomerFollowUp unchanged. Because everything goes in one
    ''' statement, the six values are stored together rather than through several round trips.
    ''' </summary>
    Public Shared Sub saveBookingSMSEmailTab(ByVal isCustomerEmailBCC As Boolean, ByVal BCCCustomerContact As Boolean,
                                             ByVal SupConfirmation_BCC_CusContact As Boolean, ByVal SupConfirmation_BCC_SiteContact As Boolean,
                                             ByVal SupplierRequest As String, ByVal PlantPack_ShowLinkedAtts As Boolean)
        ' The slots are filled in a different order from the method's arguments
        ' (BCCCustomerContact comes fourth). That is harmless, because each value is matched to
        ' its @name in the SQL text.
        Dim args(5) As SqlParameter
        args(0) = New SqlParameter("@isCustomerEmailBCC", SqlDbType.Bit)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = isCustomerEmailBCC

        args(1) = New SqlParameter("@SupConfirmation_BCC_CusContact", SqlDbType.Bit)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = SupConfirmation_BCC_CusContact

        args(2) = New SqlParameter("@SupConfirmation_BCC_SiteContact", SqlDbType.Bit)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = SupConfirmation_BCC_SiteContact

        args(3) = New SqlParameter("@BCCCustomerContact", SqlDbType.Bit)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = BCCCustomerContact

        args(4) = New SqlParameter("@SupplierRequest", SqlDbType.NVarChar)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = SupplierRequest

        args(5) = New SqlParameter("@PlantPack_ShowLinkedAtts", SqlDbType.Bit)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = PlantPack_ShowLinkedAtts

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSetting set isCustomerEmailBCC=@isCustomerEmailBCC, SupConfirmation_BCC_CusContact=@SupConfirmation_BCC_CusContact, SupConfirmation_BCC_SiteContact=@SupConfirmation_BCC_SiteContact, BCCCustomerContact=@BCCCustomerContact, SupplierRequest=@SupplierRequest, PlantPack_ShowLinkedAtts=@PlantPack_ShowLinkedAtts ", args)

    End Sub

    ''' <summary>
    ''' Runs "select top 1" with no ORDER BY, so when the table has more than one row, which row's
    ''' value comes back is not fixed. The Object cell is converted implicitly to Integer on return.
    ''' </summary>
    Public Shared Function getDefaultSupplierID() As Integer
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 DefaultSupplierId from SystemSetting  ", Nothing)
        ' AndAlso stops evaluating before Rows(0) is touched when the result is empty. The DBNull
        ' check is needed because converting DBNull to Integer would throw an
        ' InvalidCastException. Both cases fall through to 0.
        If dsResult.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsResult.Tables(0).Rows(0)("DefaultSupplierId")) Then
            Return dsResult.Tables(0).Rows(0)("DefaultSupplierId")
        Else
            ' With no row, or a NULL column, the result is 0. Callers cannot tell that apart from
            ' a stored value of 0.
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Follows the same pattern as getDefaultSupplierID: the first row's DefaultPaymentTypeID, or 0
    ''' when no row comes back or the column is NULL.
    ''' </summary>
    Public Shared Function getDefaultPaymentTypeID() As Integer
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 DefaultPaymentTypeID from SystemSetting  ", Nothing)
        If dsResult.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(dsResult.Tables(0).Rows(0)("DefaultPaymentTypeID")) Then
            Return dsResult.Tables(0).Rows(0)("DefaultPaymentTypeID")
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the SupplierRequest text saved by save_Setting_BookingSMS_SupplierRequest or
    ''' saveBookingSMSEmailTab.
    ''' </summary>
    Public Shared Function getSupplierRequestFormat() As String
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 SupplierRequest from SystemSetting  ", Nothing)
        If dsResult.Tables(0).Rows.Count > 0 Then
            ' Concatenating with "" turns a DBNull cell into an empty string instead of throwing.
            ' For example, a NULL column returns "", and a stored value returns that same text
            ' unchanged.
            Return dsResult.Tables(0).Rows(0)("SupplierRequest") & ""
        Else
            ' An empty table gives the same "" as a NULL column, so callers treat both as "no
            ' format set".
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns the CustomerFollowUp text saved by save_Setting_BookingSMS_CustomerFollowUp. The
    ''' &amp; "" maps NULL to an empty string, and an empty table also gives "".
    ''' </summary>
    Public Shared Function getCustomerFollowUpFormat() As String
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 CustomerFollowUp from SystemSetting  ", Nothing)
        If dsResult.Tables(0).Rows.Count > 0 Then
            Return dsResult.Tables(0).Rows(0)("CustomerFollowUp") & ""
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns the AttachmentLocation stored by save_Setting_General. NULL or no row gives "", so
    ''' callers must handle an empty location.
    ''' </summary>
    Public Shared Function getAttachmentLocation() As String
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 AttachmentLocation from SystemSetting  ", Nothing)
        If dsResult.Tables(0).Rows.Count > 0 Then
            Return dsResult.Tables(0).Rows(0)("AttachmentLocation") & ""
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Reads from SystemSettingExt rather than SystemSetting. ISNULL already turns NULL into '' on
    ''' the server, and the &amp; "" below repeats that on the client. An empty table still returns
    ''' "".
    ''' </summary>
    Public Shared Function getInvitationTemplates() As String
        Dim dsResult As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isnull(InvitationTemplates,'') as InvitationTemplates from SystemSettingExt  ", Nothing)
        If dsResult.Tables(0).Rows.Count > 0 Then
            Return dsResult.Tables(0).Rows(0)("InvitationTemplates") & ""
        Else
            Return ""
        End If
    End Function


End Class
End Namespace
