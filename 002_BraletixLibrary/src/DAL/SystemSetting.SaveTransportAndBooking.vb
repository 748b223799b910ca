' Saves groups of application-wide settings by running parameterised UPDATE statements against the
' SystemSetting and SystemSettingExt tables. Each method works the same way. It fills a fixed-size
' SqlParameter array from its arguments, builds UPDATE text whose @names match those parameters,
' and passes both to SqlHelper.ExecuteScalar with Utils.ConnectionString. None of the statements
' has a WHERE clause, so each call writes its columns on every row of the target table. The
' methods touch separate column sets and share no state, so they can be called in any order. Each
' one runs as its own command, and no transaction spans several calls.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class SystemSetting

    ''' <summary>
    ''' Writes the transport group of columns to SystemSetting. The one Integer goes to an Int
    ''' column and the five Booleans go to Bit columns, so True is stored as 1 and False as 0.
    ''' </summary>
    Public Shared Sub saveTransportation(ByVal DefaultTransportation As Integer, ByVal GeneratePOTransportation As Boolean, ByVal MandatoryEstimateDate As Boolean, ByVal isCopyAddressPickup As Boolean, ByVal isCopyAddressDelivery As Boolean, ByVal OpenTransportOrder As Boolean)
        ' In Visual Basic the bound in Dim arParams(5) is the last index, not the count, so this
        ' array has six slots, 0 through 5, one per argument. Adding a setting means raising the
        ' bound and filling the new slot; writing past the bound throws IndexOutOfRangeException.
        Dim arParams(5) As SqlParameter
        arParams(0) = New SqlParameter("@DefaultTransportation", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = DefaultTransportation

        arParams(1) = New SqlParameter("@GeneratePOTransportation", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = GeneratePOTransportation

        arParams(2) = New SqlParameter("@MandatoryEstimateDate", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = MandatoryEstimateDate

        arParams(3) = New SqlParameter("@isCopyAddressPickup", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = isCopyAddressPickup

        arParams(4) = New SqlParameter("@isCopyAddressDelivery", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = isCopyAddressDelivery

        arParams(5) = New SqlParameter("@OpenTransportOrder", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = OpenTransportOrder

        ' The SQL is built in pieces, and each appended piece starts with a comma so it stays
        ' separate from the previous assignment. Every @name here needs a parameter of the same
        ' name in arParams, or SQL Server rejects the batch with a "must declare the scalar
        ' variable" error.
        Dim strSQL As String = "update SystemSetting set DefaultTransportation=@DefaultTransportation, GeneratePOTransportation=@GeneratePOTransportation"
        strSQL &= ",MandatoryEstimateDate=@MandatoryEstimateDate, isCopyAddressPickup=@isCopyAddressPickup, isCopyAddressDelivery=@isCopyAddressDelivery "
        strSQL &= ",OpenTransportOrder=@OpenTransportOrder"

        ' ExecuteScalar returns the first column of the first row of a result set. An UPDATE
        ' produces none, so the return value is discarded and the caller learns nothing, not even
        ' how many rows changed. Database or connection errors reach the caller as exceptions.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub

    ''' <summary>
    ''' Stores the subject and body of the transport email in SystemSettingExt. The docket and order
    ''' methods below write their own column pairs in the same table, so saving one of these pairs
    ''' leaves the others untouched.
    ''' </summary>
    Public Shared Sub saveTransportationEmail(ByVal TranEmailSubject As String, ByVal TranEmailContent As String)
        Dim arParams(1) As SqlParameter

        ' No Size is set on the NVarChar parameter, so SqlClient sizes it from the length of the
        ' string it carries when the command runs.
        arParams(0) = New SqlParameter("@TranEmailSubject", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = TranEmailSubject

        arParams(1) = New SqlParameter("@TranEmailContent", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = TranEmailContent
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSettingExt set   TranEmailSubject=@TranEmailSubject, TranEmailContent=@TranEmailContent ", arParams)
    End Sub

    ''' <summary>
    ''' Follows the same pattern as saveTransportationEmail, but for the docket email columns. Both
    ''' strings are passed through unchanged, so any text or placeholders inside them are stored
    ''' exactly as given.
    ''' </summary>
    Public Shared Sub saveTransportationDocketEmail(ByVal TranDocketEmailSubject As String, ByVal TranDocketEmailContent As String)
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@TranDocketEmailSubject", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = TranDocketEmailSubject

        arParams(1) = New SqlParameter("@TranDocketEmailContent", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = TranDocketEmailContent

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSettingExt set   TranDocketEmailSubject=@TranDocketEmailSubject, TranDocketEmailContent=@TranDocketEmailContent ", arParams)
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the order email columns. Subject and content are always written
    ''' together, so a caller that changes only one must pass the current value of the other or it
    ''' will be overwritten.
    ''' </summary>
    Public Shared Sub saveTransportationOrderEmail(ByVal TranOrderEmailSubject As String, ByVal TranOrderEmailContent As String)
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@TranOrderEmailSubject", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = TranOrderEmailSubject

        arParams(1) = New SqlParameter("@TranOrderEmailContent", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = TranOrderEmailContent

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSettingExt set   TranOrderEmailSubject=@TranOrderEmailSubject, TranOrderEmailContent=@TranOrderEmailContent ", arParams)
    End Sub

    ''' <summary>
    ''' Saves the whole value of the InvitationTemplates column from one string, replacing what was
    ''' there on each call. Callers must therefore pass the complete set, not just one changed
    ''' entry. The method does not parse or check the string.
    ''' </summary>
    Public Shared Sub saveInvitationTemplateXML(ByVal TemplatesXML As String)
        Dim arParams(0) As SqlParameter
        ' As with the email texts, no Size is set, so SqlClient sizes the parameter from the
        ' string's length and a long template string is sent whole.
        arParams(0) = New SqlParameter("@InvitationTemplates", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = TemplatesXML

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "update SystemSettingExt set InvitationTemplates=@InvitationTemplates ", arParams)
    End Sub

    ''' <summary>
    ''' Writes three planning-board columns in one UPDATE. BypassWarningOptions arrives as a Short
    ''' and goes into an Int parameter, which widens it without loss; for example, 3 is stored as 3.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_PlanningBoard(ByVal BypassWarningOptions As Short, ByVal AlwaysApplyDesignatedOperator As Boolean,
                                                         ByVal PlanningBoardHideNewJobBtt As Boolean)
        Dim arParams(2) As SqlParameter
        arParams(0) = New SqlParameter("@BypassWarningOptions", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = BypassWarningOptions

        arParams(1) = New SqlParameter("@AlwaysApplyDesignatedOperator", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = AlwaysApplyDesignatedOperator

        arParams(2) = New SqlParameter("@PlanningBoardHideNewJobBtt", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = PlanningBoardHideNewJobBtt

        ' All three assignments are in one string. Their order here does not have to match the
        ' array order, because SqlClient binds parameters by name, not by position.
        Dim strSQL As String = "Update SystemSetting set BypassWarningOptions=@BypassWarningOptions,AlwaysApplyDesignatedOperator=@AlwaysApplyDesignatedOperator, PlanningBoardHideNewJobBtt=@PlanningBoardHideNewJobBtt "

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub

    ''' <summary>
    ''' Writes the six compliance columns. The argument order differs from both the array order and
    ''' the SQL order. Only the parameter names link each argument to its column, so reordering
    ''' arguments without checking the names would send flags to the wrong columns.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_Complience(ByVal SupplierExpiryCheck As Boolean, ByVal DontAllowExpiry_Supplier As Boolean, ByVal isEquipmentCheck As Boolean, ByVal OperatorCheck As Boolean,
                                                      ByVal CustomerExpiryCheck As Boolean, ByVal DontAllowExpiry_Customer As Boolean)
        Dim arParams(5) As SqlParameter
        ' The @DontAllowExpiry parameter carries the DontAllowExpiry_Supplier argument, so the
        ' supplier flag lands in the column named DontAllowExpiry. The customer flag has its own
        ' column, DontAllowExpiry_Customer, set from slot 5.
        arParams(0) = New SqlParameter("@DontAllowExpiry", SqlDbType.Bit)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = DontAllowExpiry_Supplier

        arParams(1) = New SqlParameter("@SupplierExpiryCheck", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = SupplierExpiryCheck

        arParams(2) = New SqlParameter("@isEquipmentCheck", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = isEquipmentCheck

        arParams(3) = New SqlParameter("@OperatorCheck", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = OperatorCheck

        arParams(4) = New SqlParameter("@CustomerExpiryCheck", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = CustomerExpiryCheck

        arParams(5) = New SqlParameter("@DontAllowExpiry_Customer", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = DontAllowExpiry_Customer

        ' Two fragments are joined with &=, and the second begins with a comma. That comma keeps
        ' the assignment list valid after isEquipmentCheck.
        Dim strSQL As String = "Update SystemSetting set DontAllowExpiry=@DontAllowExpiry, SupplierExpiryCheck=@SupplierExpiryCheck, isEquipmentCheck=@isEquipmentCheck "
        strSQL &= ",OperatorCheck=@OperatorCheck, CustomerExpiryCheck=@CustomerExpiryCheck, DontAllowExpiry_Customer=@DontAllowExpiry_Customer "

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub


    ''' <summary>
    ''' Writes the job form settings in one UPDATE on SystemSetting: 38 values in all, made up of 34
    ''' Booleans for Bit columns, three optional dates and one Double duration. Every column is set
    ''' on each call, so a caller changing one option must still pass the current values of all the
    ''' others or they will be overwritten.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_JobForm(ByVal DefaultNextDay As Boolean, ByVal CreditCheck As Boolean, ByVal CreditHoldStop As Boolean, ByVal ShowCustomerNotes As Boolean,
                                                   ByVal ShowSupplierNotes As Boolean, ByVal isDisplaySideWithAdd As Boolean, ByVal PromptSaveSiteAddress As Boolean,
                                                   ByVal ShowCustomFields As Boolean, ByVal ShowSupplierRates As Boolean,
                                                   ByVal isCopyNoteAllDay As Boolean, ByVal isNotCopyNoteWhenExtending As Boolean, ByVal isBlankDurationAndDate As Boolean, ByVal AssetNotInPriceList As Boolean,
                                                   ByVal ShowDPI As Boolean, ByVal ShowDumpSites As Boolean, ByVal ShowAllOnEdit As Boolean,
                                                   ByVal JobNoteRequired As Boolean, ByVal isCheckAllAttachment As Boolean, ByVal AllowSecondCus As Boolean, ByVal isExpandAssetType As Boolean,
                                                   ByVal DefaultStartTime As Date?, ByVal DefaultDepotTime As Date?, ByVal DefaultDuration As Double, ByVal ArchivedDate As Date?, ByVal ShowCustomerOrder As Boolean,
                                                   ByVal DisableCancelBookingOnPreStart As Boolean, ByVal isRequireTagInCraneJob As Boolean, ByVal AllowChangeInvoiceDocketInBooking As Boolean, ByVal DepotFieldMandatory As Boolean, ByVal DisableRecurringPrompt As Boolean,
                                                   ByVal alwaysCopyTag As Boolean, ByVal HideTagField As Boolean, ByVal isLockPayment As Boolean, ByVal FilterClientByOwner As Boolean, ByVal WorkTypeMandatory As Boolean,
                                                   ByVal CraneSwapStartTimeAndDepotTime As Boolean, ByVal CopyCustOrderWhenDuplicate As Boolean, ByVal HideCraneChargeRate As Boolean)
        ' Bound 37 gives 38 slots, indexes 0 to 37, matching the 38 arguments and the 38
        ' assignments in the SQL. The index is only a position in the array; the name inside each
        ' SqlParameter is what ties it to the SQL.
        Dim arParams(37) As SqlParameter
        arParams(0) = New SqlParameter("@DefaultNextDay", SqlDbType.Bit)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = DefaultNextDay

        arParams(1) = New SqlParameter("@CreditCheck", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = CreditCheck

        arParams(2) = New SqlParameter("@CreditHoldStop", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = CreditHoldStop

        arParams(3) = New SqlParameter("@ShowCustomerNotes", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = ShowCustomerNotes

        arParams(4) = New SqlParameter("@ShowSupplierNotes", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = ShowSupplierNotes

        arParams(5) = New SqlParameter("@isDisplaySideWithAdd", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = isDisplaySideWithAdd

        arParams(6) = New SqlParameter("@PromptSaveSiteAddress", SqlDbType.Bit)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = PromptSaveSiteAddress

        arParams(7) = New SqlParameter("@ShowCustomFields", SqlDbType.Bit)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = ShowCustomFields

        arParams(8) = New SqlParameter("@ShowSupplierRates", SqlDbType.Bit)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = ShowSupplierRates


        arParams(9) = New SqlParameter("@isCopyNoteAllDay", SqlDbType.Bit)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = isCopyNoteAllDay

        arParams(10) = New SqlParameter("@isNotCopyNoteWhenExtending", SqlDbType.Bit)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = isNotCopyNoteWhenExtending

        arParams(11) = New SqlParameter("@isBlankDurationAndDate", SqlDbType.Bit)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = isBlankDurationAndDate

        arParams(12) = New SqlParameter("@AssetNotInPriceList", SqlDbType.Bit)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = AssetNotInPriceList


        arParams(13) = New SqlParameter("@ShowDPI", SqlDbType.Bit)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = ShowDPI

        arParams(14) = New SqlParameter("@ShowDumpSites", SqlDbType.Bit)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = ShowDumpSites

        arParams(15) = New SqlParameter("@ShowAllOnEdit", SqlDbType.Bit)
        arParams(15).Direction = ParameterDirection.Input
        arParams(15).Value = ShowAllOnEdit

        arParams(16) = New SqlParameter("@JobNoteRequired", SqlDbType.Bit)
        arParams(16).Direction = ParameterDirection.Input
        arParams(16).Value = JobNoteRequired

        arParams(17) = New SqlParameter("@isCheckAllAttachment", SqlDbType.Bit)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = isCheckAllAttachment

        arParams(18) = New SqlParameter("@AllowSecondCus", SqlDbType.Bit)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = AllowSecondCus

        arParams(19) = New SqlParameter("@isExpandAssetType", SqlDbType.Bit)
        arParams(19).Direction = ParameterDirection.Input
        arParams(19).Value = isExpandAssetType


        arParams(20) = New SqlParameter("@DefaultStartTime", SqlDbType.DateTime)
        arParams(20).Direction = ParameterDirection.Input
        ' The Nullable is tested explicitly because a Date? with no value boxes to Nothing, not to
        ' DBNull.Value. The Else branch therefore makes an empty start time store NULL in the
        ' column. When a value is present, it boxes to the plain Date it holds.
        If DefaultStartTime.HasValue Then
            arParams(20).Value = DefaultStartTime
        Else
            arParams(20).Value = DBNull.Value
        End If

        arParams(21) = New SqlParameter("@DefaultDepotTime", SqlDbType.DateTime)
        arParams(21).Direction = ParameterDirection.Input
        ' Uses the same empty-to-NULL handling as the start time above.
        If DefaultDepotTime.HasValue Then
            arParams(21).Value = DefaultDepotTime
        Else
            arParams(21).Value = DBNull.Value
        End If

        ' DefaultDuration is a Double but travels in a Decimal parameter, so it is converted when
        ' the command is sent; for example, 1.5 goes as 1.5. The parameter has no precision or
        ' scale of its own.
        arParams(22) = New SqlParameter("@DefaultDuration", SqlDbType.Decimal)
        arParams(22).Direction = ParameterDirection.Input
        arParams(22).Value = DefaultDuration


        arParams(23) = New SqlParameter("@ArchivedDate", SqlDbType.DateTime)
        arParams(23).Direction = ParameterDirection.Input
        ' ArchivedDate follows the same rule as the other two dates: Nothing stores NULL, and any
        ' value stores that date and time.
        If ArchivedDate.HasValue Then
            arParams(23).Value = ArchivedDate
        Else
            arParams(23).Value = DBNull.Value
        End If

        arParams(24) = New SqlParameter("@ShowCustomerOrder", SqlDbType.Bit)
        arParams(24).Direction = ParameterDirection.Input
        arParams(24).Value = ShowCustomerOrder

        arParams(25) = New SqlParameter("@DisableCancelBookingOnPreStart", SqlDbType.Bit)
        arParams(25).Direction = ParameterDirection.Input
        arParams(25).Value = DisableCancelBookingOnPreStart

        arParams(26) = New SqlParameter("@isRequireTagInCraneJob", SqlDbType.Bit)
        arParams(26).Direction = ParameterDirection.Input
        arParams(26).Value = isRequireTagInCraneJob

        arParams(27) = New SqlParameter("@AllowChangeInvoiceDocketInBooking", SqlDbType.Bit)
        arParams(27).Direction = ParameterDirection.Input
        arParams(27).Value = AllowChangeInvoiceDocketInBooking

        arParams(28) = New SqlParameter("@DepotFieldMandatory", SqlDbType.Bit)
        arParams(28).Direction = ParameterDirection.Input
        arParams(28).Value = DepotFieldMandatory

        arParams(29) = New SqlParameter("@DisableRecurringPrompt", SqlDbType.Bit)
        arParams(29).Direction = ParameterDirection.Input
        arParams(29).Value = DisableRecurringPrompt

        arParams(30) = New SqlParameter("@alwaysCopyTag", SqlDbType.Bit)
        arParams(30).Direction = ParameterDirection.Input
        arParams(30).Value = alwaysCopyTag

        arParams(31) = New SqlParameter("@HideTagField", SqlDbType.Bit)
        arParams(31).Direction = ParameterDirection.Input
        arParams(31).Value = HideTagField


        arParams(32) = New SqlParameter("@isLockPayment", SqlDbType.Bit)
        arParams(32).Direction = ParameterDirection.Input
        arParams(32).Value = isLockPayment

        arParams(33) = New SqlParameter("@FilterClientByOwner", SqlDbType.Bit)
        arParams(33).Direction = ParameterDirection.Input
        arParams(33).Value = FilterClientByOwner

        arParams(34) = New SqlParameter("@WorkTypeMandatory", SqlDbType.Bit)
        arParams(34).Direction = ParameterDirection.Input
        arParams(34).Value = WorkTypeMandatory

        arParams(35) = New SqlParameter("@CraneSwapStartTimeAndDepotTime", SqlDbType.Bit)
        arParams(35).Direction = ParameterDirection.Input
        arParams(35).Value = CraneSwapStartTimeAndDepotTime

        arParams(36) = New SqlParameter("@CopyCustOrderWhenDuplicate", SqlDbType.Bit)
        arParams(36).Direction = ParameterDirection.Input
        arParams(36).Value = CopyCustOrderWhenDuplicate

        arParams(37) = New SqlParameter("@HideCraneChargeRate", SqlDbType.Bit)
        arParams(37).Direction = ParameterDirection.Input
        arParams(37).Value = HideCraneChargeRate

        ' The fragments from here to the last append form one statement, and each later fragment
        ' opens with a comma. To add a column, append ",Column=@Column" here and add a matching
        ' parameter in a new array slot.
        Dim strSQL As String = "Update SystemSetting set DefaultNextDay=@DefaultNextDay, CreditCheck=@CreditCheck, CreditHoldStop=@CreditHoldStop "
        strSQL &= ",ShowCustomerNotes=@ShowCustomerNotes, ShowSupplierNotes=@ShowSupplierNotes, isDisplaySideWithAdd=@isDisplaySideWithAdd"
        strSQL &= ",PromptSaveSiteAddress=@PromptSaveSiteAddress, ShowCustomFields=@ShowCustomFields, ShowSupplierRates=@ShowSupplierRates "
        strSQL &= ",isCopyNoteAllDay=@isCopyNoteAllDay, isNotCopyNoteWhenExtending=@isNotCopyNoteWhenExtending"
        strSQL &= ",isBlankDurationAndDate=@isBlankDurationAndDate, AssetNotInPriceList=@AssetNotInPriceList, ShowDPI=@ShowDPI, ShowDumpSites=@ShowDumpSites "
        strSQL &= ",ShowAllOnEdit=@ShowAllOnEdit, JobNoteRequired=@JobNoteRequired, isCheckAllAttachment=@isCheckAllAttachment "
        strSQL &= ",AllowSecondCus=@AllowSecondCus, isExpandAssetType=@isExpandAssetType, DefaultStartTime=@DefaultStartTime"
        strSQL &= ",DefaultDepotTime=@DefaultDepotTime, DefaultDuration=@DefaultDuration "
        strSQL &= ",ArchivedDate=@ArchivedDate, ShowCustomerOrder=@ShowCustomerOrder, DisableCancelBookingOnPreStart=@DisableCancelBookingOnPreStart "
        strSQL &= ",isRequireTagInCraneJob=@isRequireTagInCraneJob, AllowChangeInvoiceDocketInBooking=@AllowChangeInvoiceDocketInBooking "
        ' From here on, each append adds one assignment. Dropping the leading comma from any of
        ' them would run two assignments together, and the UPDATE would fail to parse.
        strSQL &= ",DepotFieldMandatory=@DepotFieldMandatory"
        strSQL &= ",DisableRecurringPrompt=@DisableRecurringPrompt"
        strSQL &= ",alwaysCopyTag=@alwaysCopyTag"
        strSQL &= ",HideTagField=@HideTagField"
        strSQL &= ",isLockPayment=@isLockPayment"
        strSQL &= ",FilterClientByOwner=@FilterClientByOwner"
        strSQL &= ",WorkTypeMandatory=@WorkTypeMandatory"
        strSQL &= ",CraneSwapStartTimeAndDepotTime=@CraneSwapStartTimeAndDepotTime"
        strSQL &= ",CopyCustOrderWhenDuplicate=@CopyCustOrderWhenDuplicate"
        strSQL &= ",HideCraneChargeRate=@HideCraneChargeRate"

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub
    ''' <summary>
    ''' Writes the job grid display options: seven Booleans to Bit columns and four Integers, two
    ''' sent as Int and two as SmallInt.
    ''' </summary>
    Public Shared Sub save_Booking_Setting_JobGrid(ByVal isTagOperator As Boolean, ByVal isTagAsset As Boolean, ByVal DisplayMachineGroupHeader As Boolean,
                                                  ByVal GroupingByIJNInGroupHeader As Boolean, ByVal ShowSMSOnSend As Boolean, ByVal ShowEmailOnSend As Boolean,
                                                  ByVal isShowContactNumber As Boolean, ByVal GridFindMethod As Integer, ByVal SearchFindMethod As Integer, ByVal GridFindBehavior As Integer, ByVal AssetTypeOrdering As Integer)
        Dim arParams(10) As SqlParameter
        arParams(0) = New SqlParameter("@isTagOperator", SqlDbType.Bit)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = isTagOperator

        arParams(1) = New SqlParameter("@isTagAsset", SqlDbType.Bit)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = isTagAsset

        arParams(2) = New SqlParameter("@DisplayMachineGroupHeader", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = DisplayMachineGroupHeader


        arParams(3) = New SqlParameter("@GroupingByIJNInGroupHeader", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = GroupingByIJNInGroupHeader

        arParams(4) = New SqlParameter("@ShowSMSOnSend", SqlDbType.Bit)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = ShowSMSOnSend

        arParams(5) = New SqlParameter("@ShowEmailOnSend", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = ShowEmailOnSend

        arParams(6) = New SqlParameter("@isShowContactNumber", SqlDbType.Bit)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = isShowContactNumber

        ' GridFindMethod and SearchFindMethod go into Int parameters that match their Integer
        ' type, so any Integer passes without narrowing.
        arParams(7) = New SqlParameter("@GridFindMethod", SqlDbType.Int)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = GridFindMethod

        arParams(8) = New SqlParameter("@SearchFindMethod", SqlDbType.Int)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = SearchFindMethod

        ' GridFindBehavior is an Integer but its parameter is SmallInt, so the value must lie
        ' between -32768 and 32767. A larger value, such as 40000, cannot be converted, and the
        ' call throws when the command runs. AssetTypeOrdering below has the same limit.
        arParams(9) = New SqlParameter("@GridFindBehavior", SqlDbType.SmallInt)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = GridFindBehavior

        arParams(10) = New SqlParameter("@AssetTypeOrdering", SqlDbType.SmallInt)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = AssetTypeOrdering

        ' Four fragments are joined into one UPDATE. The leading commas on the later fragments
        ' keep the list valid, and each @name must match a parameter added to arParams above.
        Dim strSQL As String = "Update SystemSetting set isTagOperator=@isTagOperator, isTagAsset=@isTagAsset, DisplayMachineGroupHeader=@DisplayMachineGroupHeader "
        strSQL &= ",GroupingByIJNInGroupHeader=@GroupingByIJNInGroupHeader, ShowSMSOnSend=@ShowSMSOnSend, ShowEmailOnSend=@ShowEmailOnSend, isShowContactNumber=@isShowContactNumber"
        strSQL &= ",GridFindMethod=@GridFindMethod, SearchFindMethod=@SearchFindMethod "
        strSQL &= ",GridFindBehavior=@GridFindBehavior"
        strSQL &= ",AssetTypeOrdering=@AssetTypeOrdering"

        ' This is a single UPDATE statement, so all eleven grid columns change together, or none
        ' do if the command fails.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, strSQL, arParams)
    End Sub

End Class
End Namespace
