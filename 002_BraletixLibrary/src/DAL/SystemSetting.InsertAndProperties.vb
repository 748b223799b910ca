' Inserts a system settings row through the SystemSetting_Insert stored procedure and exposes the
' settings as properties. The insert method fills a fixed, index-addressed SqlParameter array with
' the caller's values and with fixed starting values for every setting it does not take. It then
' runs the procedure through SqlHelper and copies the row version and new ID back through ByRef
' arguments. Most properties are plain wrappers over instance fields, while the read-only ones
' query the SystemSetting table afresh on every get and never touch those fields. AvailableDayBits
' builds on AvailableDays, turning its XML into a weekday bit mask.
Imports System.Web
Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Imports _dorvirio.Attachment.DAL.FileLocations
Imports Braletix.Library.BAL


Namespace DAL

    Partial Public Class SystemSetting

        ''' <summary>
        ''' Returns 0 once SystemSetting_Insert has run and both outputs have been copied back, or
        ''' -1 after LogError.Write records an exception. The Try covers only running the procedure
        ''' and reading the outputs; building the parameters happens outside it. On -1 the ByRef
        ''' UpdateVer and SystemSettingID keep whatever the caller passed in, so check the return
        ''' value before using them. Being Shared, the method never sets the instance properties of
        ''' the same names further down.
        ''' </summary>
        Public Shared Function InsertSystemSetting(ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal URL As String, ByVal Logo As Byte(), ByVal IsTrial As String, ByVal EndTrialDate As String, ByVal SyncEnabled As Boolean, ByVal SyncType As Integer, ByVal UpdatedBy As Integer, ByVal DateUpdated As DateTime, ByRef UpdateVer As Byte(), ByVal AttachmentLocation As String, ByVal SqlVersion As String, ByVal DefaultSecurityPermissions As String, ByRef SystemSettingID As Integer, ByVal CompanyName As String, ByVal Address1 As String, ByVal Address2 As String, ByVal ABN As String, ByVal Maintain365DBName As String, ByVal isConnect2Maintain365 As Boolean,
                                                   ByVal AvailableByAsset As Boolean, ByVal ReverseSMS As Boolean, ByVal isSubContractor As Boolean, ByVal isAllowRotation As Boolean) As Integer
            ' Dim params(46) gives 47 slots, and each parameter sits at a fixed index. Slots 9, 13
            ' and 14 are never assigned and stay Nothing, which leaves 44 parameters set; the Data
            ' Application Block's SqlHelper skips Nothing entries when it attaches the array.
            ' Using an index past 46 means raising this bound first, or the assignment throws
            ' IndexOutOfRangeException.
            Dim params(46) As SqlParameter
            ' @Phone varchar(20),
            params(0) = New SqlParameter("@Phone", SqlDbType.VarChar, 20)
            params(0).Direction = ParameterDirection.Input
            ' A Nothing string here, or in any other Input or InputOutput slot, is sent as DBNull,
            ' because SqlHelper replaces null parameter values with DBNull.Value when attaching
            ' them.
            params(0).Value = Phone

            ' @Fax varchar(20),
            params(1) = New SqlParameter("@Fax", SqlDbType.VarChar, 20)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Fax

            ' @Email nvarchar(50),
            params(2) = New SqlParameter("@Email", SqlDbType.NVarChar, 50)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = Email

            ' @URL nvarchar(50),
            params(3) = New SqlParameter("@URL", SqlDbType.NVarChar, 50)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = URL

            ' @Logo image,
            params(4) = New SqlParameter("@Logo", SqlDbType.Image)
            params(4).Direction = ParameterDirection.Input
            ' Sent as image data. A Nothing array goes as DBNull, which the Logo property below
            ' reads back as Nothing.
            params(4).Value = Logo

            ' @IsTrial nvarchar(25),
            params(5) = New SqlParameter("@IsTrial", SqlDbType.NVarChar, 25)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = IsTrial

            ' @EndTrialDate nvarchar(25) = null,
            params(6) = New SqlParameter("@EndTrialDate", SqlDbType.NVarChar, 25)
            params(6).Direction = ParameterDirection.Input
            ' The trial end date travels as text, not as a DateTime, so its format is whatever the
            ' caller built. Longer strings are cut to the 25-character parameter size.
            params(6).Value = EndTrialDate

            ' @SyncEnabled bit(1),
            params(7) = New SqlParameter("@SyncEnabled", SqlDbType.Bit, 1)
            params(7).Direction = ParameterDirection.Input
            params(7).Value = SyncEnabled

            ' @SyncType int(4),
            params(8) = New SqlParameter("@SyncType", SqlDbType.Int, 4)
            params(8).Direction = ParameterDirection.Input
            params(8).Value = SyncType


            ' @UpdatedBy int(4),
            params(10) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
            params(10).Direction = ParameterDirection.Input
            params(10).Value = UpdatedBy

            ' @DateUpdated datetime(8),
            params(11) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 8)
            params(11).Direction = ParameterDirection.Input
            ' Taken from the caller rather than from the clock, so the stored update time is
            ' whatever the caller supplies.
            params(11).Value = DateUpdated

            ' @UpdateVer timestamp(8),
            params(12) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            params(12).Direction = ParameterDirection.InputOutput
            ' InputOutput: the caller's row version goes in and the procedure's value comes back,
            ' to be copied into the ByRef argument after the call.
            params(12).Value = UpdateVer


            ' @ShowAccumulatedHours bit(1) = null,
            params(15) = New SqlParameter("@ShowAccumulatedHours", SqlDbType.Bit, 1)
            params(15).Direction = ParameterDirection.Input
            ' From here on, settings the method does not take as arguments get fixed starting
            ' values: False for bit flags, an empty string for text, DBNull for @ArchivedDate and
            ' 0 for @DefaultDuration. The caller's AttachmentLocation, SqlVersion and
            ' DefaultSecurityPermissions are mixed in among them.
            params(15).Value = False

            ' @ArchivedDate datetime(8) = null,
            params(16) = New SqlParameter("@ArchivedDate", SqlDbType.DateTime, 8)
            params(16).Direction = ParameterDirection.Input
            ' DBNull rather than an empty string, since a datetime parameter cannot take text;
            ' this is the only slot set to DBNull explicitly.
            params(16).Value = DBNull.Value

            ' @CreditCheck bit(1) = null,
            params(17) = New SqlParameter("@CreditCheck", SqlDbType.Bit, 1)
            params(17).Direction = ParameterDirection.Input
            params(17).Value = False

            ' @OperatorReminderPeriod varchar(30) = null,
            params(18) = New SqlParameter("@OperatorReminderPeriod", SqlDbType.VarChar, 30)
            params(18).Direction = ParameterDirection.Input
            ' An empty string goes to the procedure as a real empty value, unlike a Nothing
            ' argument, which SqlHelper turns into DBNull.
            params(18).Value = ""

            ' @AttachmentLocation nvarchar(100) = null,
            params(19) = New SqlParameter("@AttachmentLocation", SqlDbType.NVarChar, 100)
            params(19).Direction = ParameterDirection.Input
            params(19).Value = AttachmentLocation

            ' @OperatorCheck bit(1) = null,
            params(20) = New SqlParameter("@OperatorCheck", SqlDbType.Bit, 1)
            params(20).Direction = ParameterDirection.Input
            params(20).Value = False

            '@ExpirySMSTemplate nvarchar(1024) = null,
            params(21) = New SqlParameter("@ExpirySMSTemplate", SqlDbType.NVarChar, 1024)
            params(21).Direction = ParameterDirection.Input
            params(21).Value = ""

            '@SqlVersion nvarchar(10) = null,
            params(22) = New SqlParameter("@SqlVersion", SqlDbType.NVarChar, 10)
            params(22).Direction = ParameterDirection.Input
            ' Capped at 10 characters by the parameter size; longer version strings are cut.
            params(22).Value = SqlVersion

            '@ShowCustomFields bit(1) = null,
            params(23) = New SqlParameter("@ShowCustomFields", SqlDbType.Bit, 1)
            params(23).Direction = ParameterDirection.Input
            params(23).Value = False

            '@ShowCustomerNotes bit(1) = null,
            params(24) = New SqlParameter("@ShowCustomerNotes", SqlDbType.Bit, 1)
            params(24).Direction = ParameterDirection.Input
            params(24).Value = False


            'Is Fleet
            params(25) = New SqlParameter("@IsFleet", SqlDbType.Bit, 1)
            params(25).Direction = ParameterDirection.Input
            params(25).Value = False

            'Default Next day 
            params(26) = New SqlParameter("@DefaultNextDay", SqlDbType.Bit, 1)
            params(26).Direction = ParameterDirection.Input
            params(26).Value = False

            ' @MachineDumpSiteTemplate NVARCHAR(max)    =   NULL
            params(27) = New SqlParameter("@MachineDumpSiteTemplate", SqlDbType.NVarChar, -1)
            ' A size of -1 makes the parameter nvarchar(max), so the template text has no length
            ' cap.
            params(27).Direction = ParameterDirection.Input
            params(27).Value = ""

            ' @AlertEmail NVARCHAR(50)	=	NULL,
            params(28) = New SqlParameter("@AlertEmail", SqlDbType.NVarChar, 50)
            params(28).Direction = ParameterDirection.Input
            params(28).Value = ""

            ' @AutoGeneratedIDs			VARCHAR(MAX)	=	NULL,

            params(29) = New SqlParameter("@AutoGeneratedIDs", SqlDbType.NVarChar, -1)
            params(29).Direction = ParameterDirection.Input
            params(29).Value = ""
            'GPS Integration

            params(30) = New SqlParameter("@GPSIntegration", SqlDbType.NVarChar, -1)
            params(30).Direction = ParameterDirection.Input
            params(30).Value = ""

            'DropBoxSettings 

            params(31) = New SqlParameter("@DropBoxSettings", SqlDbType.NVarChar, -1)
            params(31).Direction = ParameterDirection.Input
            params(31).Value = ""

            ' @DefaultSecurityPermissions XML = NULL,

            params(32) = New SqlParameter("@DefaultSecurityPermissions", SqlDbType.NVarChar, -1)
            params(32).Direction = ParameterDirection.Input
            ' Passed as nvarchar(max) text rather than as SqlDbType.Xml, so the caller's string
            ' goes through unparsed on this side.
            params(32).Value = DefaultSecurityPermissions

            'Default Duration
            params(33) = New SqlParameter("@DefaultDuration", SqlDbType.Float, 8)
            params(33).Direction = ParameterDirection.Input
            ' The Integer 0 is converted by SqlClient to the float the parameter declares.
            params(33).Value = 0

            params(34) = New SqlParameter("@SystemSettingID", SqlDbType.Int, 4)
            params(34).Direction = ParameterDirection.InputOutput
            ' InputOutput: the value the procedure leaves here becomes the ByRef SystemSettingID
            ' after the call.
            params(34).Value = SystemSettingID

            params(35) = New SqlParameter("@CompanyName", SqlDbType.NVarChar, 255)
            ' CompanyName, Address1, Address2 and ABN are marked InputOutput, yet only @UpdateVer
            ' and @SystemSettingID are copied back after execution. Whatever the procedure writes
            ' to these four is not returned to the caller.
            params(35).Direction = ParameterDirection.InputOutput
            params(35).Value = CompanyName

            params(36) = New SqlParameter("@Address1", SqlDbType.NVarChar, 255)
            params(36).Direction = ParameterDirection.InputOutput
            params(36).Value = Address1

            params(37) = New SqlParameter("@Address2", SqlDbType.NVarChar, 255)
            params(37).Direction = ParameterDirection.InputOutput
            params(37).Value = Address2

            params(38) = New SqlParameter("@ABN", SqlDbType.NVarChar, 100)
            params(38).Direction = ParameterDirection.InputOutput
            params(38).Value = ABN

            'FB 5428
            params(39) = New SqlParameter("@isCopyNoteAllDay", SqlDbType.Bit, 1)
            params(39).Direction = ParameterDirection.InputOutput
            ' Sent as a fixed False and, although InputOutput, never read back.
            params(39).Value = False


            'FB4989
            params(40) = New SqlParameter("@AutoGenerateOffHireNo", SqlDbType.Bit) : params(40).Direction = ParameterDirection.Input : params(40).Value = False
            ' No size is given, so SqlClient infers the varchar length from the value passed.
            params(41) = New SqlParameter("@Maintain365DBName", SqlDbType.VarChar) : params(41).Direction = ParameterDirection.Input : params(41).Value = Maintain365DBName
            params(42) = New SqlParameter("@isConnect2Maintain365", SqlDbType.Bit) : params(42).Direction = ParameterDirection.Input : params(42).Value = isConnect2Maintain365
            params(43) = New SqlParameter("@AvailableByAsset", SqlDbType.Bit) : params(43).Direction = ParameterDirection.Input : params(43).Value = AvailableByAsset
            params(44) = New SqlParameter("@ReverseSMS", SqlDbType.Bit) : params(44).Direction = ParameterDirection.Input : params(44).Value = ReverseSMS
            params(45) = New SqlParameter("@isSubContractor", SqlDbType.Bit) : params(45).Direction = ParameterDirection.Input : params(45).Value = isSubContractor
            params(46) = New SqlParameter("@isAllowRotation", SqlDbType.Bit) : params(46).Direction = ParameterDirection.Input : params(46).Value = isAllowRotation

            Try

                ' ExecuteScalar's return value is discarded. The outputs come from the parameter
                ' objects, which only hold the procedure's values after this call, so the two
                ' reads below must stay after it.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemSetting_Insert", params)
                ' The Object value is converted to Byte() by late binding. An exception here or on
                ' the next line falls into the Catch, and the method returns -1 even though the
                ' procedure has already run.
                UpdateVer = params(12).Value
                SystemSettingID = params(34).Value

                Return 0
            Catch ex As Exception
                ' Logged and not rethrown, so the -1 below is the caller's only sign of failure.
                LogError.Write(ex)
            End Try

            Return -1
        End Function

        ''' <summary>
        ''' Plain wrapper over its field. Like the other read-write properties in this file, it
        ''' stores the value as given, with no checks and no database access.
        ''' </summary>
        Public Property InvoiceType As InvoiceTypes
            Get
                Return m_InvoiceType
            End Get
            Set(value As InvoiceTypes)
                m_InvoiceType = value
            End Set
        End Property

        ''' <summary>
        ''' Typed with the rental type enum nested in BookingExtended from the imported BAL
        ''' namespace.
        ''' </summary>
        Public Property DefaultRentalType As BookingExtended.RentalTypeEnum
            Get
                Return m_DefaultRentalType
            End Get
            Set(value As BookingExtended.RentalTypeEnum)
                m_DefaultRentalType = value
            End Set
        End Property

        ''' <summary>
        ''' SearchFindMethod, GridFindBehavior and GridFindMethod accept any Integer; nothing here
        ''' limits them to particular values.
        ''' </summary>
        Public Property SearchFindMethod As Integer
            Get
                Return m_SearchFindMethod
            End Get
            Set(value As Integer)
                m_SearchFindMethod = value
            End Set
        End Property

        Public Property GridFindBehavior As Integer
            Get
                Return m_GridFindBehavior
            End Get
            Set(value As Integer)
                m_GridFindBehavior = value
            End Set
        End Property

        Public Property isShowContactNumber As Boolean
            Get
                Return m_isShowContactNumber
            End Get
            Set(value As Boolean)
                m_isShowContactNumber = value
            End Set
        End Property

        Public Property ClientType As ClientTypes
            Get
                Return m_ClientType
            End Get
            Set(value As ClientTypes)
                m_ClientType = value
            End Set
        End Property


        ''' <summary>
        ''' We add this Property  to display the asset type categories into alphabetical order or by ranking order
        ''' </summary>
        Property AssetTypeOrdering As Integer
            Get
                Return _AssetTypeOrdering
            End Get
            Set(value As Integer)
                _AssetTypeOrdering = value
            End Set
        End Property

        Public Property GridFindMethod As Integer
            Get
                Return m_GridFindMethod
            End Get
            Set(value As Integer)
                m_GridFindMethod = value
            End Set
        End Property

        ''' <summary>
        ''' The insert method takes isConnect2Maintain365 and Maintain365DBName as arguments instead
        ''' of reading these properties, so setting them alone writes nothing to the database.
        ''' </summary>
        Public Property isConnect2Maintain365 As Boolean
            Get
                Return m_isConnect2Maintain365
            End Get
            Set(value As Boolean)
                m_isConnect2Maintain365 = value
            End Set
        End Property

        Public Property Maintain365DBName As String
            Get
                Return m_Maintain365DBName
            End Get
            Set(value As String)
                m_Maintain365DBName = value
            End Set
        End Property

        ''' <summary>
        ''' Not updated by InsertSystemSetting, which hands the new ID back only through its ByRef
        ''' argument. A caller holding an instance must copy the ID across itself.
        ''' </summary>
        Public Property SystemSettingID As Integer
            Get
                Return m_SystemSettingID
            End Get
            Set(value As Integer)
                m_SystemSettingID = value
            End Set
        End Property

        Public Property GeneratePOTransportation As Boolean
            Get
                Return m_GeneratePOTransportation
            End Get
            Set(value As Boolean)
                m_GeneratePOTransportation = value
            End Set
        End Property

        Public Property MandatoryEstimateDate As Boolean
            Get
                Return m_MandatoryEstimateDate
            End Get
            Set(value As Boolean)
                m_MandatoryEstimateDate = value
            End Set
        End Property

        Public Property OpenTransportOrder As Boolean
            Get
                Return m_OpenTransportOrder
            End Get
            Set(value As Boolean)
                m_OpenTransportOrder = value
            End Set
        End Property

        Public Property SendRCTIEmail As Boolean
            Get
                Return m_SendRCTIEmail
            End Get
            Set(value As Boolean)
                m_SendRCTIEmail = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as given; this file applies no length or character check to the sender ID.
        ''' </summary>
        Public Property SMSSenderId As String
            Get
                Return m_SMSSenderId
            End Get
            Set(value As String)
                m_SMSSenderId = value
            End Set
        End Property

        Public Property isCopyAddressPickup As Boolean
            Get
                Return m_isCopyAddressPickup
            End Get
            Set(value As Boolean)
                m_isCopyAddressPickup = value
            End Set
        End Property

        Public Property isCopyAddressDelivery As Boolean
            Get
                Return m_isCopyAddressDelivery
            End Get
            Set(value As Boolean)
                m_isCopyAddressDelivery = value
            End Set
        End Property

        Public Property DefaultTransportation As Integer
            Get
                Return m_DefaultTransportation
            End Get
            Set(value As Integer)
                m_DefaultTransportation = value
            End Set
        End Property

        ''' <summary>
        ''' Phone, Fax, Email and URL mirror insert arguments of the same names. The insert caps
        ''' Phone and Fax at 20 characters and Email and URL at 50, while these setters accept any
        ''' length.
        ''' </summary>
        Public Property Phone As String
            Get
                Return m_Phone
            End Get
            Set(value As String)
                m_Phone = value
            End Set
        End Property

        Public Property Fax As String
            Get
                Return m_Fax
            End Get
            Set(value As String)
                m_Fax = value
            End Set
        End Property

        Public Property Email As String
            Get
                Return m_Email
            End Get
            Set(value As String)
                m_Email = value
            End Set
        End Property

        Public Property URL As String
            Get
                Return m_URL
            End Get
            Set(value As String)
                m_URL = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the logo straight from the table on every get; it has no backing field and no
        ''' setter, and it ignores any instance state.
        ''' </summary>
        Public ReadOnly Property Logo As Byte()
            Get
                Dim iret As Byte() = Nothing
                Try

                    ' TOP 1 with no ORDER BY takes whichever row the server returns first, so this
                    ' property and the table-reading properties below rely on the table holding
                    ' one settings row.
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 logo FROM SystemSetting", Nothing)
                    ' An empty table leaves iret as Nothing.
                    If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                        ' A null logo column also leaves Nothing, instead of trying to convert
                        ' DBNull to Byte().
                        If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("logo")) Then
                            iret = ds.Tables(0).Rows(0)("logo")
                        End If
                    End If

                Catch ex As Exception
                End Try

                ' Nothing covers three cases that cannot be told apart: no row, a null logo, or a
                ' query that failed, since the Catch above swallows the exception without logging
                ' it.
                Return iret

            End Get
        End Property

        ''' <summary>
        ''' DBServer, DBName, DBUsername, DBPassword and IntegratedSecurity are only stored here.
        ''' Every query in this file connects through Utils.ConnectionString instead of these
        ''' values.
        ''' </summary>
        Public Property DBServer As String
            Get
                Return m_DBServer
            End Get
            Set(value As String)
                m_DBServer = value
            End Set
        End Property

        Public Property DBName As String
            Get
                Return m_DBName
            End Get
            Set(value As String)
                m_DBName = value
            End Set
        End Property

        Public Property SmartUpdate As Boolean
            Get
                Return m_SmartUpdate
            End Get
            Set(value As Boolean)
                m_SmartUpdate = value
            End Set
        End Property

        Public Property isDev As Boolean
            Get
                Return m_isDev
            End Get
            Set(value As Boolean)
                m_isDev = value
            End Set
        End Property

        Public Property is24h As Boolean
            Get
                Return m_is24h
            End Get
            Set(value As Boolean)
                m_is24h = value
            End Set
        End Property

        ''' <summary>
        ''' InvoiceDateMode and XeroExportPurchaseMode take any Integer without a range check.
        ''' </summary>
        Public Property InvoiceDateMode As Integer
            Get
                Return _InvoiceDateMode
            End Get
            Set(value As Integer)
                _InvoiceDateMode = value
            End Set
        End Property

        Public Property XeroExportPurchaseMode As Integer
            Get
                Return _XeroExportPurchaseMode
            End Get
            Set(value As Integer)
                _XeroExportPurchaseMode = value
            End Set
        End Property

        Public Property isLockRedoAndWebDocket As Boolean
            Get
                Return _isLockRedoAndWebDocket
            End Get
            Set(value As Boolean)
                _isLockRedoAndWebDocket = value
            End Set
        End Property


        ''' <summary>
        ''' The Invoicing_ flags are plain stored Booleans; no logic in this file acts on them.
        ''' </summary>
        Public Property Invoicing_CopySiteAddress As Boolean
            Get
                Return m_Invoicing_CopySiteAddress
            End Get
            Set(value As Boolean)
                m_Invoicing_CopySiteAddress = value
            End Set
        End Property

        Public Property Invoicing_AttachPDF As Boolean
            Get
                Return m_Invoicing_AttachPDF
            End Get
            Set(value As Boolean)
                m_Invoicing_AttachPDF = value
            End Set
        End Property

        Property StopUpdateDocketInInvoice As Boolean
            Get
                Return m_StopUpdateDocketInInvoice
            End Get
            Set(value As Boolean)
                m_StopUpdateDocketInInvoice = value
            End Set
        End Property

        Public Property Invoicing_SendEmailAfterExport As Boolean
            Get
                Return m_Invoicing_SendEmailAfterExport
            End Get
            Set(value As Boolean)
                m_Invoicing_SendEmailAfterExport = value
            End Set
        End Property

        Property NewPurchasePerDocket As Boolean
            Get
                Return m_NewPurchasePerDocket
            End Get
            Set(value As Boolean)
                m_NewPurchasePerDocket = value
            End Set
        End Property


        Property UnlockInvAfterExport As Boolean
            Get
                Return _UnlockInvAfterExport
            End Get
            Set(value As Boolean)
                _UnlockInvAfterExport = value
            End Set
        End Property

        ''' <summary>
        ''' Will allow to combine Multiple docket PDF in One PDF
        ''' </summary>
        Property CombineDocketPDF As Boolean
            Get
                Return _CombineDocketPDF
            End Get
            Set(value As Boolean)
                _CombineDocketPDF = value
            End Set
        End Property

        Public Property TimesheetIncludeTravel As Boolean
            Get
                Return m_TimesheetIncludeTravel
            End Get
            Set(value As Boolean)
                m_TimesheetIncludeTravel = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as given, with no check that it holds valid addresses.
        ''' </summary>
        Property Invoicing_CC As String
            Get
                Return _Invoicing_CC
            End Get
            Set(value As String)
                _Invoicing_CC = value
            End Set
        End Property

        Public Property Invoicing_AllowAutomatic As Boolean
            Get
                Return m_Invoicing_AllowAutomatic
            End Get
            Set(value As Boolean)
                m_Invoicing_AllowAutomatic = value
            End Set
        End Property
        Public Property Invoicing_UsePackageInvNumber As Boolean
            Get
                Return m_Invoicing_UsePackageInvNumber
            End Get
            Set(value As Boolean)
                m_Invoicing_UsePackageInvNumber = value
            End Set
        End Property

        Public Property IntegratedSecurity As Boolean
            Get
                Return m_IntegratedSecurity
            End Get
            Set(value As Boolean)
                m_IntegratedSecurity = value
            End Set
        End Property

        Public Property isCustomerEmailBCC As Boolean
            Get
                Return m_isCustomerEmailBCC
            End Get
            Set(value As Boolean)
                m_isCustomerEmailBCC = value
            End Set
        End Property

        Public Property isCustomerEmailSiteContact As Boolean
            Get
                Return _isCustomerEmailSiteContact
            End Get
            Set(value As Boolean)
                _isCustomerEmailSiteContact = value
            End Set
        End Property

        Public Property DBUsername As String
            Get
                Return m_DBUsername
            End Get
            Set(value As String)
                m_DBUsername = value
            End Set
        End Property

        Public Property DBPassword As String
            Get
                Return m_DBPassword
            End Get
            Set(value As String)
                m_DBPassword = value
            End Set
        End Property

        ''' <summary>
        ''' Typed with FileLocationTypes from the imported FileLocations namespace.
        ''' </summary>
        Public Property FileLocationType As FileLocationTypes
            Get
                Return m_FileLocationType
            End Get
            Set(value As FileLocationTypes)
                m_FileLocationType = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the other table-reading properties, this one logs a failed query and rethrows it.
        ''' A caller must handle the exception rather than expect an empty string.
        ''' </summary>
        Public ReadOnly Property SupplierRequest As String
            Get
                ' Starts empty, so a table with no rows yields an empty string.
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 SupplierRequest from SystemSetting  ", Nothing)
                    ' If the query throws, the catch logs the error and rethrows it to the
                    ' caller.
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Concatenating with an empty string turns a DBNull column into an empty
                        ' string, so a null value never reaches the caller.
                        iret = ds.Tables(0).Rows(0)("SupplierRequest") & ""

                    End If
                Catch ex As Exception
                    LogError.Write(ex)
                    Throw
                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Any exception is swallowed without logging, so a failed query and an empty or missing
        ''' value all return an empty string. The same holds for the other read-only text properties
        ''' below.
        ''' </summary>
        Public ReadOnly Property SyncFrequency As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 SyncFrequency from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' The DBNull to empty string conversion works as it does in
                        ' SupplierRequest.
                        iret = ds.Tables(0).Rows(0)("SyncFrequency") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        Public ReadOnly Property AutoGeneratedIDs As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 AutoGeneratedIDs from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("AutoGeneratedIDs") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw column text; nothing here parses it.
        ''' </summary>
        Public ReadOnly Property SystemColors As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 SystemColors from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("SystemColors") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw SMSFormat text; nothing in this file fills in or checks it.
        ''' </summary>
        Public ReadOnly Property SMSFormat As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 SMSFormat from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("SMSFormat") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Holds XML that AvailableDayBits parses; this getter returns it unparsed.
        ''' </summary>
        Public ReadOnly Property AvailableDays As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 AvailableDays from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("AvailableDays") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Builds a weekday bit mask from the AvailableDays XML. Any failure stops the loop, and
        ''' the getter returns whatever bits were added before it.
        ''' </summary>
        Public ReadOnly Property AvailableDayBits As Integer
            Get
                Dim iret As Integer = 0
                Try
                    ' AvailableDays runs its own query, so this getter reads the database twice:
                    ' once for the length check and once for LoadXml. Empty text returns 0 without
                    ' any parsing.
                    If AvailableDays.Length > 0 Then
                        Dim doc As New XmlDocument
                        ' Malformed XML throws XmlException, which is caught below, leaving 0.
                        doc.LoadXml(AvailableDays)
                        Dim name As String
                        If doc IsNot Nothing Then
                            ' Only the children of the first Days element count, wherever it sits
                            ' in the document. With no Days element, Item(0) is Nothing, the loop
                            ' throws NullReferenceException, and the result stays 0.
                            For Each node As XmlNode In doc.GetElementsByTagName("Days").Item(0).ChildNodes
                                ' Lowercasing makes the element names case-insensitive. Children
                                ' with other names add nothing, and a day listed twice with true
                                ' text is added twice, so two true Monday entries give 2, the same
                                ' as Tuesday alone.
                                name = node.Name.ToLower
                                ' InnerText is converted to Boolean by late binding: "true" and
                                ' "false" in any case work, and numeric text counts as true when
                                ' nonzero. Other text throws InvalidCastException, which ends the
                                ' loop but keeps the bits already added.
                                If node.InnerText Then
                                    If name = "sunday" Then
                                        ' Sunday takes the high bit 64, while Monday through
                                        ' Saturday take 1 through 32. Monday, Wednesday and Friday
                                        ' set to true give 1 + 4 + 16 = 21, and all seven days
                                        ' give 127.
                                        iret += 64
                                    ElseIf name = "monday" Then
                                        iret += 1
                                    ElseIf name = "tuesday" Then
                                        iret += 2
                                    ElseIf name = "wednesday" Then
                                        iret += 4
                                    ElseIf name = "thursday" Then
                                        iret += 8
                                    ElseIf name = "friday" Then
                                        iret += 16
                                    ElseIf name = "saturday" Then
                                        iret += 32
                                    End If
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception

                End Try

                ' The mask ranges from 0 to 127 when each day appears at most once.
                Return iret
            End Get
        End Property

        Public ReadOnly Property DocketXML As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 MachineDumpSiteTemplate from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("MachineDumpSiteTemplate") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property


        ''' <summary>
        ''' Returns the raw TruckQuoteFormat text; any failure reads as an empty string.
        ''' </summary>
        Public ReadOnly Property TruckQuoteFormat As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 TruckQuoteFormat from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("TruckQuoteFormat") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw TruckJobSetting text with the same swallow-and-return-empty handling.
        ''' </summary>
        Public ReadOnly Property TruckJobSetting As String
            Get
                Dim iret As String = ""
                Try
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text,
                                                 "select top 1 TruckJobSetting from SystemSetting  ", Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        iret = ds.Tables(0).Rows(0)("TruckJobSetting") & ""

                    End If
                Catch ex As Exception

                End Try

                Return iret
            End Get
        End Property

        Public Property IsTrial As String
            Get
                Return m_IsTrial
            End Get
            Set(value As String)
                m_IsTrial = value
            End Set
        End Property

        ''' <summary>
        ''' Also a string, so any date format check falls to whoever reads it.
        ''' </summary>
        Public Property EndTrialDate As String
            Get
                Return m_EndTrialDate
            End Get
            Set(value As String)
                m_EndTrialDate = value
            End Set
        End Property

        Public Property AllowUpdateSupplierInAccounting As Boolean
            Get
                Return m_AllowUpdateSupplierInAccounting
            End Get
            Set(value As Boolean)
                m_AllowUpdateSupplierInAccounting = value
            End Set
        End Property

        Public Property DisableSendingWebDocketPDF As Boolean
            Get
                Return m_DisableSendingWebDocketPDF
            End Get
            Set(value As Boolean)
                m_DisableSendingWebDocketPDF = value
            End Set
        End Property

        Public Property AllowUpdateCustomerInAccounting As Boolean
            Get
                Return m_AllowUpdateCustomerInAccounting
            End Get
            Set(value As Boolean)
                m_AllowUpdateCustomerInAccounting = value
            End Set
        End Property

        ''' <summary>
        ''' AccountingEnabled, AccountingPackageID and AccountingConnectionString are only stored;
        ''' nothing in this file connects with or validates them.
        ''' </summary>
        Public Property AccountingEnabled As Boolean
            Get
                Return m_AccountingEnabled
            End Get
            Set(value As Boolean)
                m_AccountingEnabled = value
            End Set
        End Property

        Public Property AccountingPackageID As Integer
            Get
                Return m_AccountingPackageID
            End Get
            Set(value As Integer)
                m_AccountingPackageID = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as given; queries in this file never use this connection string.
        ''' </summary>
        Public Property AccountingConnectionString As String
            Get
                Return m_AccountingConnectionString
            End Get
            Set(value As String)
                m_AccountingConnectionString = value
            End Set
        End Property
    End Class

End Namespace
