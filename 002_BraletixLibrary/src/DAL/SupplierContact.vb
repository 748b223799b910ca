Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Holds one supplier contact record in memory and provides shared methods that read and write it
''' through stored procedures via SqlHelper. Reads go from a result row through the DataRow
''' constructor into the properties. Writes are split over three procedures: core fields, emergency
''' and medical fields, and mobile-access fields. Each save method takes plain arguments rather than
''' an instance, so a caller must pass every value it wants kept.
''' </summary>
Public Class SupplierContact

#Region "Constructors & destructors"

    ''' <summary>
    ''' The parameterless constructor leaves every field at its initializer. Strings with an
    ''' initializer start as "", but the EM_ strings have none and stay Nothing until set. IDs start
    ''' at 0, LastUpdated at Date.MinValue and UpdateVer at Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies every argument straight into its backing field with no checks or defaults, so a
    ''' Nothing string stays Nothing. OP365_isCheckin and OP365_isForms are not parameters here and
    ''' stay False. Note maps to Notes, Email to ContactEmail and Lastname to LastName.
    ''' </summary>
    Public Sub New(ByVal SupplierContactID As Integer, ByVal SupplierID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal SupplierTypeID As Integer, ByVal Suburb As String, ByVal DriverLicense As String, ByVal IsFixed As Boolean, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByVal UpdateVer As Byte(), ByVal GPSIdentifier As String, ByVal isEnableMobileDocket As Boolean, ByVal UserName As String, ByVal Password As String, ByVal Preference As Integer, HighRiskNumber As String, ByVal Email As String, FirstName As String, ByVal Lastname As String, ByVal EM_ContactNamePri As String, ByVal EM_RelationPri As String, ByVal EM_AddressPri As String, ByVal EM_WorkNumberPri As String, ByVal EM_MobilePri As String, ByVal EM_EmailPri As String, ByVal EM_ContactNameSec As String, ByVal EM_RelationSec As String, ByVal EM_AddressSec As String, ByVal EM_WorkNumberSec As String, ByVal EM_MobileSec As String, ByVal EM_EmailSec As String, ByVal EM_isAllergies As Boolean, ByVal EM_Allergies As String, ByVal EM_isCurrentMedical As Boolean, ByVal EM_CurrentMedical As String, ByVal EM_isMedicalCon As Boolean, ByVal EM_MedicalCon As String, ByVal EM_BloodType As String, ByVal isOwner As Boolean, ByVal IndStartDate? As Date, ByVal ConStartDate? As Date, ByVal SupContactTags As String, ByVal Note As String, ByVal OP365_userType As Integer, ByVal OP365_isJob As Boolean, ByVal OP365_isEquipment As Boolean, ByVal OP365_isCompliance As Boolean, ByVal OP365_isTimesheet As Boolean, ByVal OP365_isTransport As Boolean, ByVal isMechanic As Boolean, ByVal DepotId As Integer)
        m_SupplierContactID = SupplierContactID
        m_SupplierID = SupplierID
        m_ContactName = ContactName
        m_ContactNumber = ContactNumber
        m_SupplierTypeID = SupplierTypeID
        m_Suburb = Suburb
        m_DriverLicense = DriverLicense
        m_IsFixed = IsFixed
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        ' The array reference is kept, not copied, so later changes to the caller's array show
        ' through UpdateVer.
        m_UpdateVer = UpdateVer
        m_GPSIdentifier = GPSIdentifier
        m_isEnableMobileDocket = isEnableMobileDocket
        m_UserName = UserName
        m_Password = Password
        m_Preference = Preference
        m_HighRiskNumber = HighRiskNumber
        m_Email = Email
        m_FirstName = FirstName
        m_LastName = Lastname
        m_EM_ContactNamePri = EM_ContactNamePri
        m_EM_RelationPri = EM_RelationPri
        m_EM_AddressPri = EM_AddressPri
        m_EM_WorkNumberPri = EM_WorkNumberPri
        m_EM_MobilePri = EM_MobilePri
        m_EM_EmailPri = EM_EmailPri
        m_EM_ContactNameSec = EM_ContactNameSec
        m_EM_RelationSec = EM_RelationSec
        m_EM_AddressSec = EM_AddressSec
        m_EM_WorkNumberSec = EM_WorkNumberSec
        m_EM_MobileSec = EM_MobileSec
        m_EM_EmailSec = EM_EmailSec
        m_EM_isAllergies = EM_isAllergies
        m_EM_Allergies = EM_Allergies
        m_EM_isCurrentMedical = EM_isCurrentMedical
        m_EM_CurrentMedical = EM_CurrentMedical
        m_EM_isMedicalCon = EM_isMedicalCon
        m_EM_MedicalCon = EM_MedicalCon
        m_EM_BloodType = EM_BloodType
        m_isOwner = isOwner
        ' Both start dates are Nullable, so passing Nothing leaves them without a value, exactly
        ' as a NULL column would in the row constructor.
        m_ConStartDate = ConStartDate
        m_IndStartDate = IndStartDate
        m_SupContactTags = SupContactTags
        mNotes = Note
        ' OP365_userType arrives as Integer but the field is a Short; a value outside -32768 to
        ' 32767 throws OverflowException here.
        mOP365_userType = OP365_userType
        mOP365_isJob = OP365_isJob
        mOP365_isEquipment = OP365_isEquipment
        mOP365_isCompliance = OP365_isCompliance
        mOP365_isTimesheet = OP365_isTimesheet
        mOP365_isTransport = OP365_isTransport
        m_isMechanic = isMechanic
        ' DepotId is stored as given, including 0 or negative values; only SupplierContact_save
        ' treats values of 0 or below as no depot.
        m_DepotId = DepotId
    End Sub

    ''' <summary>
    ''' Builds an instance from a row returned by the select procedures. Every column read without a
    ''' Columns.Contains guard must exist in the row's table, or the indexer throws
    ''' ArgumentException; only Preference, OP365_isCheckin and OP365_isForms may be absent. A NULL
    ''' in a column that is tested gets the default set beside it.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' These five columns are assigned without a DBNull test, so a NULL in any of them throws
        ' InvalidCastException and the row cannot be loaded.
        m_SupplierContactID = Data.Item("SupplierContactID")
        m_SupplierID = Data.Item("SupplierID")
        m_ContactName = Data.Item("ContactName")
        m_ContactNumber = Data.Item("ContactNumber")
        m_SupplierTypeID = Data.Item("SupplierTypeID")
        ' When Suburb is NULL the field keeps its initializer value "", because field initializers
        ' run before this body. IsFixed (False), GPSIdentifier ("") and isEnableMobileDocket
        ' (False) below behave the same way.
        If (Not TypeOf (Data.Item("Suburb")) Is DBNull) Then
            m_Suburb = Data.Item("Suburb")
        End If
        ' DriverLicense is reset explicitly to "" before the test, which gives the same result as
        ' relying on the initializer.
        m_DriverLicense = ""
        If (Not TypeOf (Data.Item("DriverLicense")) Is DBNull) Then
            m_DriverLicense = Data.Item("DriverLicense")
        End If
        If (Not TypeOf (Data.Item("IsFixed")) Is DBNull) Then
            m_IsFixed = Data.Item("IsFixed")
        End If
        ' LastUpdated, UpdatedBy and UpdateVer are also read without a DBNull test; UpdateVer
        ' expects the column to hold a byte array.
        m_LastUpdated = Data.Item("LastUpdated")
        m_UpdatedBy = Data.Item("UpdatedBy")
        m_UpdateVer = Data.Item("UpdateVer")
        If (Not TypeOf (Data.Item("GPSIdentifier")) Is DBNull) Then
            m_GPSIdentifier = Data.Item("GPSIdentifier")
        End If
        If (Not TypeOf (Data.Item("isEnableMobileDocket")) Is DBNull) Then
            m_isEnableMobileDocket = Data.Item("isEnableMobileDocket")
        End If
        ' Concatenating with "" turns a DBNull into an empty string, so UserName and Password
        ' never end up as DBNull or Nothing after loading. A non-null value is converted to its
        ' string form.
        m_UserName = Data.Item("UserName") & ""
        m_Password = Data.Item("Password") & ""

        ' Preference is optional in the row: if the result set has no such column, or the value is
        ' NULL, it becomes 0. AndAlso matters here, because reading Data.Item("Preference") on a
        ' table without that column would throw.
        If Data.Table.Columns.Contains("Preference") AndAlso Not (TypeOf (Data.Item("Preference")) Is DBNull) Then
            m_Preference = Data.Item("Preference")
        Else
            m_Preference = 0
        End If

        m_HighRiskNumber = ""
        ' DBNull.Value.Equals is True only for a NULL column value and behaves like the TypeOf ...
        ' Is DBNull tests above. From here on each nullable column is first given a default and
        ' then overwritten when a value is present.
        If Not DBNull.Value.Equals(Data.Item("HighRiskNumber")) Then
            m_HighRiskNumber = Data.Item("HighRiskNumber")
        End If

        m_Email = ""
        ' The email comes from the ContactEmail column and the names from CFirstName and
        ' CLastName. These match the parameter names used by SupplierContact_save, not the
        ' FirstName and LastName property names.
        If Not DBNull.Value.Equals(Data.Item("ContactEmail")) Then
            m_Email = Data.Item("ContactEmail")
        End If

        m_FirstName = ""
        If Not DBNull.Value.Equals(Data.Item("CFirstName")) Then
            m_FirstName = Data.Item("CFirstName")
        End If

        m_LastName = ""
        If Not DBNull.Value.Equals(Data.Item("CLastName")) Then
            m_LastName = Data.Item("CLastName")
        End If

        ' Primary emergency contact block. Each field becomes "" when NULL, so a row-loaded
        ' instance, unlike a parameterless one, never holds Nothing in these strings.
        m_EM_ContactNamePri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_ContactNamePri")) Then
            m_EM_ContactNamePri = Data.Item("EM_ContactNamePri")
        End If
        m_EM_RelationPri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_RelationPri")) Then
            m_EM_RelationPri = Data.Item("EM_RelationPri")
        End If
        m_EM_AddressPri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_AddressPri")) Then
            m_EM_AddressPri = Data.Item("EM_AddressPri")
        End If
        m_EM_WorkNumberPri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_WorkNumberPri")) Then
            m_EM_WorkNumberPri = Data.Item("EM_WorkNumberPri")
        End If
        m_EM_MobilePri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_MobilePri")) Then
            m_EM_MobilePri = Data.Item("EM_MobilePri")
        End If
        m_EM_EmailPri = ""
        If Not DBNull.Value.Equals(Data.Item("EM_EmailPri")) Then
            m_EM_EmailPri = Data.Item("EM_EmailPri")
        End If

        ' The secondary emergency contact block is loaded the same way as the primary one.
        m_EM_ContactNameSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_ContactNameSec")) Then
            m_EM_ContactNameSec = Data.Item("EM_ContactNameSec")
        End If
        m_EM_RelationSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_RelationSec")) Then
            m_EM_RelationSec = Data.Item("EM_RelationSec")
        End If
        m_EM_AddressSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_AddressSec")) Then
            m_EM_AddressSec = Data.Item("EM_AddressSec")
        End If
        m_EM_WorkNumberSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_WorkNumberSec")) Then
            m_EM_WorkNumberSec = Data.Item("EM_WorkNumberSec")
        End If
        m_EM_MobileSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_MobileSec")) Then
            m_EM_MobileSec = Data.Item("EM_MobileSec")
        End If
        m_EM_EmailSec = ""
        If Not DBNull.Value.Equals(Data.Item("EM_EmailSec")) Then
            m_EM_EmailSec = Data.Item("EM_EmailSec")
        End If

        ' Each medical flag defaults to False and its detail text to "" when NULL. A flag and its
        ' text are loaded independently, so a True flag can come with empty text.
        m_EM_isAllergies = False
        If Not DBNull.Value.Equals(Data.Item("EM_isAllergies")) Then
            m_EM_isAllergies = Data.Item("EM_isAllergies")
        End If
        m_EM_Allergies = ""
        If Not DBNull.Value.Equals(Data.Item("EM_Allergies")) Then
            m_EM_Allergies = Data.Item("EM_Allergies")
        End If
        m_EM_isCurrentMedical = False
        If Not DBNull.Value.Equals(Data.Item("EM_isCurrentMedical")) Then
            m_EM_isCurrentMedical = Data.Item("EM_isCurrentMedical")
        End If
        m_EM_CurrentMedical = ""
        If Not DBNull.Value.Equals(Data.Item("EM_CurrentMedical")) Then
            m_EM_CurrentMedical = Data.Item("EM_CurrentMedical")
        End If
        m_EM_isMedicalCon = False
        If Not DBNull.Value.Equals(Data.Item("EM_isMedicalCon")) Then
            m_EM_isMedicalCon = Data.Item("EM_isMedicalCon")
        End If
        m_EM_MedicalCon = ""
        If Not DBNull.Value.Equals(Data.Item("EM_MedicalCon")) Then
            m_EM_MedicalCon = Data.Item("EM_MedicalCon")
        End If
        m_EM_BloodType = ""
        If Not DBNull.Value.Equals(Data.Item("EM_BloodType")) Then
            m_EM_BloodType = Data.Item("EM_BloodType")
        End If
        m_isOwner = False
        If Not DBNull.Value.Equals(Data.Item("isOwner")) Then
            m_isOwner = Data.Item("isOwner")
        End If
        ' Assigning Nothing to a Nullable(Of Date) leaves it without a value, which
        ' SupplierContact_save later turns back into DBNull. A NULL start date therefore
        ' round-trips as NULL instead of Date.MinValue.
        m_IndStartDate = Nothing
        If Not DBNull.Value.Equals(Data.Item("IndStartDate")) Then
            m_IndStartDate = Data.Item("IndStartDate")
        End If
        m_ConStartDate = Nothing
        If Not DBNull.Value.Equals(Data.Item("ConStartDate")) Then
            m_ConStartDate = Data.Item("ConStartDate")
        End If

        m_SupContactTags = ""
        If Not DBNull.Value.Equals(Data.Item("SupContactTags")) Then
            ' ToString turns whatever type the column holds into text, so tags and notes load even
            ' if the column is not a string type.
            m_SupContactTags = Data.Item("SupContactTags").ToString
        End If

        mNotes = ""
        ' Notes come from the ONotes column, the same name as the @ONotes parameter in
        ' SupplierContact_save.
        If Not DBNull.Value.Equals(Data.Item("ONotes")) Then
            mNotes = Data.Item("ONotes").ToString
        End If
        mOP365_userType = 0
        ' A non-null OP365_userType is narrowed into a Short field, so a stored value outside the
        ' Short range throws OverflowException.
        If Not DBNull.Value.Equals(Data.Item("OP365_userType")) Then
            mOP365_userType = Data.Item("OP365_userType")
        End If
        mOP365_isJob = False
        If Not DBNull.Value.Equals(Data.Item("OP365_isJob")) Then
            mOP365_isJob = Data.Item("OP365_isJob")
        End If
        mOP365_isEquipment = False
        If Not DBNull.Value.Equals(Data.Item("OP365_isEquipment")) Then
            mOP365_isEquipment = Data.Item("OP365_isEquipment")
        End If
        mOP365_isCompliance = False
        If Not DBNull.Value.Equals(Data.Item("OP365_isCompliance")) Then
            mOP365_isCompliance = Data.Item("OP365_isCompliance")
        End If
        mOP365_isTimesheet = False
        If Not DBNull.Value.Equals(Data.Item("OP365_isTimesheet")) Then
            mOP365_isTimesheet = Data.Item("OP365_isTimesheet")
        End If
        mOP365_isTransport = False
        If Not DBNull.Value.Equals(Data.Item("OP365_isTransport")) Then
            mOP365_isTransport = Data.Item("OP365_isTransport")
        End If

        m_isMechanic = False
        If Not DBNull.Value.Equals(Data.Item("isMechanic")) Then
            m_isMechanic = Data.Item("isMechanic")
        End If

        m_DepotId = 0
        If Not DBNull.Value.Equals(Data.Item("DepotId")) Then
            ' A NULL DepotId leaves 0, which SupplierContact_save sends back as DBNull, so "no
            ' depot" survives a load-and-save cycle.
            m_DepotId = CInt(Data.Item("DepotId"))
        End If

        ' These two flags are guarded by Columns.Contains like Preference. Rows from result sets
        ' without them load with False instead of throwing, and CBool accepts bit and numeric
        ' values.
        If Data.Table.Columns.Contains("OP365_isCheckin") AndAlso Not DBNull.Value.Equals(Data.Item("OP365_isCheckin")) Then
            _OP365_isCheckin = CBool(Data.Item("OP365_isCheckin"))
        Else
            _OP365_isCheckin = False
        End If
        If Data.Table.Columns.Contains("OP365_isForms") AndAlso Not DBNull.Value.Equals(Data.Item("OP365_isForms")) Then
            _OP365_isForms = CBool(Data.Item("OP365_isForms"))
        Else
            _OP365_isForms = False
        End If
    End Sub

#End Region

#Region "Shared methods"

    ''' <summary>
    ''' Returns the raw DataSet from SupplierContact_SelectAll. Any exception is logged through
    ''' Errors.LogError.Write and swallowed, and the caller gets Nothing, so callers must check for
    ''' Nothing before using Tables.
    ''' </summary>
    Public Shared Function SelectAllSupplierContact() As DataSet
        Try
            ' Passing Nothing as the parameter set runs the procedure with no arguments.
            Return (SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAll", Nothing))
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads all contacts and wraps each row of the first table in an instance via the DataRow
    ''' constructor. An empty table gives an empty list. Any failure, including one bad row or a
    ''' missing column, is logged and yields Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierContact() As List(Of SupplierContact)
        Dim objs As List(Of SupplierContact) = New List(Of SupplierContact)()
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_SelectAll", Nothing)
            ' If ExecuteDataset returned Nothing, this line throws NullReferenceException, which
            ' the Catch logs before the method returns Nothing.
            For Each row As DataRow In ds.Tables(0).Rows
                objs.Add(New SupplierContact(row))
            Next
            ' Returning inside Try means the Nothing below is reached only after a logged
            ' exception.
            Return objs
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up one contact by ID. It returns Nothing when the DataSet, its first table or its
    ''' first row is missing, and also after a logged exception. Only the first row is used if the
    ''' procedure returns several.
    ''' </summary>
    Public Shared Function SelectSupplierContact(ByVal SupplierContactID As Integer) As SupplierContact
        Dim arParams(0) As SqlParameter
        ' Size 4 is the byte width of an int; the same pattern is used for the other Int
        ' parameters in this class.
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierContactID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_Select", arParams)
            ' These three guards turn an empty result into Nothing without raising an exception,
            ' so "not found" and "failed" look the same to the caller.
            If (ds Is Nothing) Then Return Nothing
            If (ds.Tables.Count < 1) Then Return Nothing
            If (ds.Tables(0).Rows.Count < 1) Then Return Nothing
            Return New SupplierContact(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Deletes by ID and returns 0 on success or -1 after a logged exception. The procedure's
    ''' scalar result is discarded, so 0 means only that no exception was raised, not that a row was
    ''' removed.
    ''' </summary>
    Public Shared Function DeleteSupplierContact(ByVal SupplierContactID As Integer) As Integer
        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierContactID
        Try
            ' ExecuteScalar runs the procedure and returns the first column of the first row,
            ' which is ignored here.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_Delete", arParams)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Saves the core contact fields through SupplierContact_save. The caller's SupplierContactID
    ''' is sent as input, then overwritten with the id column of the first returned row. For
    ''' example, a variable holding 0 and a returned row with id 57 leaves the variable at 57.
    ''' Returns 0 on success and -1 after logging a failure; emergency and OP365 fields are saved by
    ''' other methods.
    ''' </summary>
    Public Shared Function SupplierContact_save(
                                                ByVal SupplierID As Integer,
                                                ByVal ContactName As String,
                                                ByVal ContactNumber As String,
                                                ByVal SupplierTypeID As Integer,
                                                ByVal Suburb As String,
                                                ByVal DriverLicense As String,
                                                ByVal IsFixed As Boolean,
                                                ByVal GPSIdentifier As String,
                                                ByRef SupplierContactID As Integer,
                                                ByVal Preference As Integer,
                                                HighRiskNumber As String,
                                                ContactEmail As String,
                                                FirstName As String,
                                                LastName As String,
                                                ByVal isOwner As Boolean,
                                                ByVal IndStartDate As Date?,
                                                ByVal ConStartDate As Date?,
                                                ByVal SupContactTags As String,
                                                ByVal Note As String,
                                                ByVal UpdatedBy As Integer,
                                                ByVal isMechanic As Boolean,
                                                ByVal DepotId As Integer
                                            ) As Integer
        ' Indexes 0 to 21 give 22 parameters. The array bound must stay one less than the
        ' parameter count, and each slot must be filled before the call.
        Dim arParams(21) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierID

        ' For string parameters given a Size, SqlClient sends at most that many characters.
        ' ContactName is therefore capped at 50, and ContactNumber, Suburb and DriverLicense at
        ' 20.
        arParams(1) = New SqlParameter("@ContactName", SqlDbType.NVarChar, 50)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = ContactName

        arParams(2) = New SqlParameter("@ContactNumber", SqlDbType.NVarChar, 20)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = ContactNumber

        arParams(3) = New SqlParameter("@SupplierTypeID", SqlDbType.Int, 4)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = SupplierTypeID

        arParams(4) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 20)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = Suburb

        arParams(5) = New SqlParameter("@DriverLicense", SqlDbType.NVarChar, 20)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = DriverLicense

        arParams(6) = New SqlParameter("@IsFixed", SqlDbType.Bit, 1)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = IsFixed

        arParams(7) = New SqlParameter("@GPSIdentifier", SqlDbType.NVarChar, 100)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = GPSIdentifier

        arParams(8) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        arParams(8).Direction = ParameterDirection.Input
        ' The ID is sent as input only; the saved id comes back in a result set, not through an
        ' output parameter.
        arParams(8).Value = SupplierContactID


        ' Parameters created without a Size take their length from the value being sent.
        arParams(9) = New SqlParameter("@Preference", SqlDbType.Int)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = Preference

        ' These VarChar parameters send non-Unicode text. A Value of Nothing makes SqlClient treat
        ' the parameter as not supplied, unlike DBNull.Value, which sends NULL.
        arParams(10) = New SqlParameter("@HighRiskNumber", SqlDbType.VarChar)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = HighRiskNumber

        arParams(11) = New SqlParameter("@ContactEmail", SqlDbType.VarChar)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = ContactEmail

        arParams(12) = New SqlParameter("@CFirstName", SqlDbType.VarChar)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = FirstName

        arParams(13) = New SqlParameter("@CLastName", SqlDbType.VarChar)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = LastName

        arParams(14) = New SqlParameter("@isOwner", SqlDbType.Bit)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = isOwner

        arParams(15) = New SqlParameter("@IndStartDate", SqlDbType.DateTime)
        arParams(15).Direction = ParameterDirection.Input
        ' A Nullable with no value is sent as DBNull, so the column is stored as NULL; when
        ' HasValue is True the underlying date is sent.
        If IndStartDate.HasValue Then
            arParams(15).Value = IndStartDate
        Else
            arParams(15).Value = DBNull.Value
        End If


        arParams(16) = New SqlParameter("@ConStartDate", SqlDbType.DateTime)
        arParams(16).Direction = ParameterDirection.Input
        If ConStartDate.HasValue Then
            arParams(16).Value = ConStartDate
        Else
            arParams(16).Value = DBNull.Value
        End If

        ' Tags are limited to 255 characters and sent as non-Unicode VarChar.
        arParams(17) = New SqlParameter("@SupContactTags", SqlDbType.VarChar, 255)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = SupContactTags

        ' Notes travel as @ONotes and are also limited to 255 characters.
        arParams(18) = New SqlParameter("@ONotes", SqlDbType.NVarChar, 255)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = Note

        arParams(19) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        arParams(19).Direction = ParameterDirection.Input
        arParams(19).Value = UpdatedBy

        arParams(20) = New SqlParameter("@isMechanic", SqlDbType.Bit)
        arParams(20).Direction = ParameterDirection.Input
        arParams(20).Value = isMechanic

        arParams(21) = New SqlParameter("@DepotId", SqlDbType.Int)
        arParams(21).Direction = ParameterDirection.Input
        ' Any DepotId of 0 or below is sent as NULL, for example the 0 the row constructor sets
        ' for a NULL depot; only positive IDs are passed through.
        If DepotId > 0 Then
            arParams(21).Value = DepotId
        Else
            arParams(21).Value = DBNull.Value
        End If
        Try
            ' ExecuteDataset is used rather than ExecuteNonQuery because the id is read back from
            ' the first result set. If that set has no rows, the indexer throws and the method
            ' returns -1.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_save", arParams)
            ' The id value is converted implicitly to Integer; a NULL id would throw and fall into
            ' the Catch.
            SupplierContactID = ds.Tables(0).Rows(0).Item("id")
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        ' On this path the ByRef SupplierContactID keeps whatever value the caller passed in.
        Return -1
    End Function

    ''' <summary>
    ''' Runs SupplierContact_Push2Maintain for one contact and ignores the scalar result. Unlike the
    ''' other shared methods it has no Try/Catch, so any database exception propagates to the caller
    ''' and is not logged here.
    ''' </summary>
    Public Shared Sub SupplierContact_Push2Maintain(ByVal SupplierContactID As Integer)
        Dim arParams(0) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierContactID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_Push2Maintain", arParams)
    End Sub

    ''' <summary>
    ''' Saves the emergency-contact and medical fields for a given contact ID through
    ''' SupplierContact_saveEM. It takes the ID by value and returns no ID, so it relies on one
    ''' obtained earlier, for example from SupplierContact_save. Returns 0 on success or -1 after
    ''' logging.
    ''' </summary>
    Public Shared Function SupplierContact_saveEM(
                                                ByVal SupplierContactID As Integer,
                                                ByVal EM_ContactNamePri As String,
                                                ByVal EM_RelationPri As String,
                                                ByVal EM_AddressPri As String,
                                                ByVal EM_WorkNumberPri As String,
                                                ByVal EM_MobilePri As String,
                                                ByVal EM_EmailPri As String,
                                                ByVal EM_ContactNameSec As String,
                                                ByVal EM_RelationSec As String,
                                                ByVal EM_AddressSec As String,
                                                ByVal EM_WorkNumberSec As String,
                                                ByVal EM_MobileSec As String,
                                                ByVal EM_EmailSec As String,
                                                ByVal EM_isAllergies As Boolean,
                                                ByVal EM_Allergies As String,
                                                ByVal EM_isCurrentMedical As Boolean,
                                                ByVal EM_CurrentMedical As String,
                                                ByVal EM_isMedicalCon As Boolean,
                                                ByVal EM_MedicalCon As String,
                                                ByVal EM_BloodType As String
                                            ) As Integer
        ' 20 parameters sit at indexes 0 to 19, in the same order as the method's arguments.
        Dim arParams(19) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierContactID

        ' None of the EM text parameters has a Size, so each takes its length from the value. An
        ' instance built with the parameterless constructor holds Nothing in these strings, which
        ' sends the parameter as not supplied.
        arParams(1) = New SqlParameter("@EM_ContactNamePri", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = EM_ContactNamePri

        arParams(2) = New SqlParameter("@EM_RelationPri", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = EM_RelationPri

        arParams(3) = New SqlParameter("@EM_AddressPri", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = EM_AddressPri

        arParams(4) = New SqlParameter("@EM_WorkNumberPri", SqlDbType.VarChar)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = EM_WorkNumberPri

        arParams(5) = New SqlParameter("@EM_MobilePri", SqlDbType.VarChar)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = EM_MobilePri

        arParams(6) = New SqlParameter("@EM_EmailPri", SqlDbType.VarChar)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = EM_EmailPri

        arParams(7) = New SqlParameter("@EM_ContactNameSec", SqlDbType.VarChar)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = EM_ContactNameSec

        arParams(8) = New SqlParameter("@EM_RelationSec", SqlDbType.VarChar)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = EM_RelationSec

        arParams(9) = New SqlParameter("@EM_AddressSec", SqlDbType.VarChar)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = EM_AddressSec

        arParams(10) = New SqlParameter("@EM_WorkNumberSec", SqlDbType.VarChar)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = EM_WorkNumberSec

        arParams(11) = New SqlParameter("@EM_MobileSec", SqlDbType.VarChar)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = EM_MobileSec

        arParams(12) = New SqlParameter("@EM_EmailSec", SqlDbType.VarChar)
        arParams(12).Direction = ParameterDirection.Input
        arParams(12).Value = EM_EmailSec

        ' Each Boolean flag is sent as a bit independently of its text; the text is not cleared
        ' when a flag is False.
        arParams(13) = New SqlParameter("@EM_isAllergies", SqlDbType.Bit)
        arParams(13).Direction = ParameterDirection.Input
        arParams(13).Value = EM_isAllergies

        arParams(14) = New SqlParameter("@EM_Allergies", SqlDbType.VarChar)
        arParams(14).Direction = ParameterDirection.Input
        arParams(14).Value = EM_Allergies

        arParams(15) = New SqlParameter("@EM_isCurrentMedical", SqlDbType.Bit)
        arParams(15).Direction = ParameterDirection.Input
        arParams(15).Value = EM_isCurrentMedical

        arParams(16) = New SqlParameter("@EM_CurrentMedical", SqlDbType.VarChar)
        arParams(16).Direction = ParameterDirection.Input
        arParams(16).Value = EM_CurrentMedical

        arParams(17) = New SqlParameter("@EM_isMedicalCon", SqlDbType.Bit)
        arParams(17).Direction = ParameterDirection.Input
        arParams(17).Value = EM_isMedicalCon

        arParams(18) = New SqlParameter("@EM_MedicalCon", SqlDbType.VarChar)
        arParams(18).Direction = ParameterDirection.Input
        arParams(18).Value = EM_MedicalCon

        arParams(19) = New SqlParameter("@EM_BloodType", SqlDbType.VarChar)
        arParams(19).Direction = ParameterDirection.Input
        arParams(19).Value = EM_BloodType

        Try
            ' ExecuteNonQuery is used because nothing is read back; success means only that no
            ' exception was raised.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_saveEM", arParams)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Saves the mobile-access settings (login, user type and feature flags) through
    ''' SupplierContact_SaveOP365 and returns 0 on success or -1 after logging. This is the only
    ''' save method that writes isEnableMobileDocket, UserName, Password, OP365_isCheckin and
    ''' OP365_isForms.
    ''' </summary>
    Public Shared Function SupplierContact_SaveOP365(
                                                ByVal SupplierContactID As Integer,
                                                ByVal isEnableMobileDocket As Boolean,
                                                ByVal UserName As String,
                                                ByVal Password As String,
                                                ByVal OP365_userType As Integer,
                                                ByVal OP365_isJob As Boolean,
                                                ByVal OP365_isEquipment As Boolean,
                                                ByVal OP365_isCompliance As Boolean,
                                                ByVal OP365_isTimesheet As Boolean,
                                                ByVal OP365_isTransport As Boolean,
                                                ByVal OP365_isCheckin As Boolean,
                                                ByVal OP365_isForms As Boolean
                                            ) As Integer
        ' 12 parameters sit at indexes 0 to 11.
        Dim arParams(11) As SqlParameter
        arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierContactID

        arParams(1) = New SqlParameter("@isEnableMobileDocket", SqlDbType.Bit, 4)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = isEnableMobileDocket

        ' The user name and password are sent as VarChar with no Size, so their length follows the
        ' values; both are passed exactly as received.
        arParams(2) = New SqlParameter("@UserName", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = UserName

        arParams(3) = New SqlParameter("@Password", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = Password

        ' The user type goes out as SmallInt, matching the Short field that stores it.
        arParams(4) = New SqlParameter("@OP365_userType", SqlDbType.SmallInt)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = OP365_userType

        arParams(5) = New SqlParameter("@OP365_isJob", SqlDbType.Bit)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = OP365_isJob

        arParams(6) = New SqlParameter("@OP365_isEquipment", SqlDbType.Bit)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = OP365_isEquipment

        arParams(7) = New SqlParameter("@OP365_isCompliance", SqlDbType.Bit)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = OP365_isCompliance

        arParams(8) = New SqlParameter("@OP365_isTimesheet", SqlDbType.Bit)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = OP365_isTimesheet

        arParams(9) = New SqlParameter("@OP365_isTransport", SqlDbType.Bit)
        arParams(9).Direction = ParameterDirection.Input
        arParams(9).Value = OP365_isTransport

        ' The check-in and forms flags are not taken by the full constructor, so callers that
        ' build an instance that way must set OP365_isCheckin and OP365_isForms separately before
        ' passing them here.
        arParams(10) = New SqlParameter("@OP365_isCheckin", SqlDbType.Bit)
        arParams(10).Direction = ParameterDirection.Input
        arParams(10).Value = OP365_isCheckin

        arParams(11) = New SqlParameter("@OP365_isForms", SqlDbType.Bit)
        arParams(11).Direction = ParameterDirection.Input
        arParams(11).Value = OP365_isForms
        Try
            ' The scalar returned by the procedure is discarded.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_SaveOP365", arParams)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        ' Reached only after the exception above has been logged.
        Return -1
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' 0 means no depot: the row constructor maps NULL to 0, and SupplierContact_save maps 0 back
    ''' to NULL.
    ''' </summary>
    Private m_DepotId As Integer = 0
    Public Property DepotId() As Integer
        Get
            Return m_DepotId
        End Get
        Set(ByVal Value As Integer)
            m_DepotId = Value
        End Set
    End Property

    ''' <summary>
    ''' Having no value means no start date; both start dates are loaded and saved as NULL in that
    ''' case.
    ''' </summary>
    Private m_IndStartDate As Nullable(Of Date)
    Public Property IndStartDate() As Nullable(Of Date)
        Get
            Return m_IndStartDate
        End Get
        Set(ByVal Value As Nullable(Of Date))
            m_IndStartDate = Value
        End Set
    End Property

    Private m_ConStartDate As Nullable(Of Date)
    Public Property ConStartDate() As Nullable(Of Date)
        Get
            Return m_ConStartDate
        End Get
        Set(ByVal Value As Nullable(Of Date))
            m_ConStartDate = Value
        End Set
    End Property

    Private m_isMechanic As Boolean
    ''' <summary>
    ''' isMechanic is loaded as False when NULL and saved as a bit by SupplierContact_save.
    ''' </summary>
    Public Property isMechanic() As Boolean
        Get
            Return m_isMechanic
        End Get
        Set(ByVal Value As Boolean)
            m_isMechanic = Value
        End Set
    End Property

    Private m_isOwner As Boolean
    ''' <summary>
    ''' isOwner is loaded as False when NULL and saved as a bit by SupplierContact_save.
    ''' </summary>
    Public Property isOwner() As Boolean
        Get
            Return m_isOwner
        End Get
        Set(ByVal Value As Boolean)
            m_isOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' The ID is 0 until loaded or set; SupplierContact_save reports the saved id through its ByRef
    ''' argument, not through this property.
    ''' </summary>
    Private m_SupplierContactID As Integer = 0
    Public Property SupplierContactID() As Integer
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierContactID = Value
        End Set
    End Property

    ''' <summary>
    ''' Preference is 0 by default, and also when the row lacks the column or holds NULL.
    ''' </summary>
    Private m_Preference As Integer
    Public Property Preference() As Integer
        Get
            Return m_Preference
        End Get
        Set(ByVal Value As Integer)
            m_Preference = Value
        End Set
    End Property

    Private m_FirstName As String = ""
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal Value As String)
            m_FirstName = Value
        End Set
    End Property

    Private mNotes As String = ""
    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    Private m_LastName As String = ""
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
    End Property

    Private m_HighRiskNumber As String = ""
    ''' <summary>
    ''' HighRiskNumber is "" when NULL and sent as VarChar without a Size.
    ''' </summary>
    Public Property HighRiskNumber() As String
        Get
            Return m_HighRiskNumber
        End Get
        Set(ByVal Value As String)
            m_HighRiskNumber = Value
        End Set
    End Property

    Private m_SupplierID As Integer = 0
    ''' <summary>
    ''' SupplierID is loaded without a NULL check, so a NULL column prevents the row from loading.
    ''' </summary>
    Public Property SupplierID() As Integer
        Get
            Return m_SupplierID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierID = Value
        End Set
    End Property

    Private m_SupContactTags As String = ""
    ''' <summary>
    ''' Tags are loaded with ToString and saved capped at 255 characters.
    ''' </summary>
    Public Property SupContactTags() As String
        Get
            Return m_SupContactTags
        End Get
        Set(ByVal Value As String)
            m_SupContactTags = Value
        End Set
    End Property

    Private m_ContactName As String = ""
    ''' <summary>
    ''' ContactName is loaded without a NULL check and saved capped at 50 characters.
    ''' </summary>
    Public Property ContactName() As String
        Get
            Return m_ContactName
        End Get
        Set(ByVal Value As String)
            m_ContactName = Value
        End Set
    End Property

    Private m_ContactNumber As String = ""
    ''' <summary>
    ''' ContactNumber is loaded without a NULL check and saved capped at 20 characters.
    ''' </summary>
    Public Property ContactNumber() As String
        Get
            Return m_ContactNumber
        End Get
        Set(ByVal Value As String)
            m_ContactNumber = Value
        End Set
    End Property

    Private m_SupplierTypeID As Integer = 0
    ''' <summary>
    ''' SupplierTypeID is loaded without a NULL check and sent as an Int by SupplierContact_save.
    ''' </summary>
    Public Property SupplierTypeID() As Integer
        Get
            Return m_SupplierTypeID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierTypeID = Value
        End Set
    End Property

    Private m_Suburb As String = ""
    ''' <summary>
    ''' Suburb keeps "" when the column is NULL and is saved capped at 20 characters.
    ''' </summary>
    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(ByVal Value As String)
            m_Suburb = Value
        End Set
    End Property

    Private m_DriverLicense As String = ""
    ''' <summary>
    ''' DriverLicense becomes "" when NULL and is saved capped at 20 characters.
    ''' </summary>
    Public Property DriverLicense() As String
        Get
            Return m_DriverLicense
        End Get
        Set(ByVal Value As String)
            m_DriverLicense = Value
        End Set
    End Property

    Private m_IsFixed As Boolean = False
    ''' <summary>
    ''' IsFixed keeps False when the column is NULL and is sent as a bit by SupplierContact_save.
    ''' </summary>
    Public Property IsFixed() As Boolean
        Get
            Return m_IsFixed
        End Get
        Set(ByVal Value As Boolean)
            m_IsFixed = Value
        End Set
    End Property

    Private m_LastUpdated As Date = Date.MinValue
    ''' <summary>
    ''' Date.MinValue remains for an instance not loaded from a row; none of the save methods sends
    ''' LastUpdated.
    ''' </summary>
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    Private m_UpdatedBy As Integer = 0
    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    Private m_UpdateVer() As Byte = Nothing
    ''' <summary>
    ''' UpdateVer holds the byte array read from the UpdateVer column. No save method sends it, and
    ''' the getter returns the same array reference, so changes made by a caller affect this
    ''' instance.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

    Private m_GPSIdentifier As String = ""
    ''' <summary>
    ''' GPSIdentifier keeps "" when NULL and is saved capped at 100 characters.
    ''' </summary>
    Public Property GPSIdentifier() As String
        Get
            Return m_GPSIdentifier
        End Get
        Set(ByVal Value As String)
            m_GPSIdentifier = Value
        End Set
    End Property

    Private m_UserName As String = ""
    ''' <summary>
    ''' UserName is never Nothing after loading from a row, because the constructor appends "" to
    ''' the column value.
    ''' </summary>
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property

    Private m_Password As String = ""
    ''' <summary>
    ''' Password follows the same rule as UserName when loaded, and is written only by
    ''' SupplierContact_SaveOP365.
    ''' </summary>
    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
        End Set
    End Property

    Private m_Email As String = ""
    ''' <summary>
    ''' The field is named m_Email but is exposed as ContactEmail and loaded from the ContactEmail
    ''' column.
    ''' </summary>
    Public Property ContactEmail() As String
        Get
            Return m_Email
        End Get
        Set(ByVal Value As String)
            m_Email = Value
        End Set
    End Property

    Private m_isEnableMobileDocket As Boolean = False
    ''' <summary>
    ''' isEnableMobileDocket keeps False when NULL and is saved only by SupplierContact_SaveOP365,
    ''' not by SupplierContact_save.
    ''' </summary>
    Public Property isEnableMobileDocket() As Boolean
        Get
            Return m_isEnableMobileDocket
        End Get
        Set(ByVal Value As Boolean)
            m_isEnableMobileDocket = Value
        End Set
    End Property

    'EM Primary

    Private m_EM_ContactNamePri As String
    ''' <summary>
    ''' The EM_ fields have no initializer, so a parameterless instance holds Nothing in them until
    ''' they are set, while a row-loaded instance holds "".
    ''' </summary>
    Public Property EM_ContactNamePri() As String
        Get
            Return m_EM_ContactNamePri
        End Get
        Set(ByVal Value As String)
            m_EM_ContactNamePri = Value
        End Set
    End Property

    Private m_EM_RelationPri As String
    Public Property EM_RelationPri() As String
        Get
            Return m_EM_RelationPri
        End Get
        Set(ByVal Value As String)
            m_EM_RelationPri = Value
        End Set
    End Property

    Private m_EM_AddressPri As String
    Public Property EM_AddressPri() As String
        Get
            Return m_EM_AddressPri
        End Get
        Set(ByVal Value As String)
            m_EM_AddressPri = Value
        End Set
    End Property

    Private m_EM_WorkNumberPri As String
    Public Property EM_WorkNumberPri() As String
        Get
            Return m_EM_WorkNumberPri
        End Get
        Set(ByVal Value As String)
            m_EM_WorkNumberPri = Value
        End Set
    End Property

    Private m_EM_MobilePri As String
    Public Property EM_MobilePri() As String
        Get
            Return m_EM_MobilePri
        End Get
        Set(ByVal Value As String)
            m_EM_MobilePri = Value
        End Set
    End Property

    Private m_EM_EmailPri As String
    Public Property EM_EmailPri() As String
        Get
            Return m_EM_EmailPri
        End Get
        Set(ByVal Value As String)
            m_EM_EmailPri = Value
        End Set
    End Property

    'EM Secondary

    Private m_EM_ContactNameSec As String
    ''' <summary>
    ''' The secondary contact strings follow the same rules as the primary ones and are saved
    ''' together with them by SupplierContact_saveEM.
    ''' </summary>
    Public Property EM_ContactNameSec() As String
        Get
            Return m_EM_ContactNameSec
        End Get
        Set(ByVal Value As String)
            m_EM_ContactNameSec = Value
        End Set
    End Property

    Private m_EM_RelationSec As String
    Public Property EM_RelationSec() As String
        Get
            Return m_EM_RelationSec
        End Get
        Set(ByVal Value As String)
            m_EM_RelationSec = Value
        End Set
    End Property

    Private m_EM_AddressSec As String
    Public Property EM_AddressSec() As String
        Get
            Return m_EM_AddressSec
        End Get
        Set(ByVal Value As String)
            m_EM_AddressSec = Value
        End Set
    End Property

    Private m_EM_WorkNumberSec As String
    Public Property EM_WorkNumberSec() As String
        Get
            Return m_EM_WorkNumberSec
        End Get
        Set(ByVal Value As String)
            m_EM_WorkNumberSec = Value
        End Set
    End Property

    Private m_EM_MobileSec As String
    Public Property EM_MobileSec() As String
        Get
            Return m_EM_MobileSec
        End Get
        Set(ByVal Value As String)
            m_EM_MobileSec = Value
        End Set
    End Property

    Private m_EM_EmailSec As String
    Public Property EM_EmailSec() As String
        Get
            Return m_EM_EmailSec
        End Get
        Set(ByVal Value As String)
            m_EM_EmailSec = Value
        End Set
    End Property

    Private m_EM_isAllergies As Boolean
    ''' <summary>
    ''' EM_isAllergies is paired with EM_Allergies, but the two are stored and saved independently.
    ''' </summary>
    Public Property EM_isAllergies() As Boolean
        Get
            Return m_EM_isAllergies
        End Get
        Set(ByVal Value As Boolean)
            m_EM_isAllergies = Value
        End Set
    End Property

    Private m_EM_Allergies As String
    Public Property EM_Allergies() As String
        Get
            Return m_EM_Allergies
        End Get
        Set(ByVal Value As String)
            m_EM_Allergies = Value
        End Set
    End Property

    Private m_EM_isCurrentMedical As Boolean
    ''' <summary>
    ''' EM_isCurrentMedical is paired with EM_CurrentMedical and follows the same independent load
    ''' and save rules.
    ''' </summary>
    Public Property EM_isCurrentMedical() As Boolean
        Get
            Return m_EM_isCurrentMedical
        End Get
        Set(ByVal Value As Boolean)
            m_EM_isCurrentMedical = Value
        End Set
    End Property

    Private m_EM_CurrentMedical As String
    Public Property EM_CurrentMedical() As String
        Get
            Return m_EM_CurrentMedical
        End Get
        Set(ByVal Value As String)
            m_EM_CurrentMedical = Value
        End Set
    End Property

    Private m_EM_isMedicalCon As Boolean
    ''' <summary>
    ''' EM_isMedicalCon is paired with EM_MedicalCon and follows the same independent load and save
    ''' rules.
    ''' </summary>
    Public Property EM_isMedicalCon() As Boolean
        Get
            Return m_EM_isMedicalCon
        End Get
        Set(ByVal Value As Boolean)
            m_EM_isMedicalCon = Value
        End Set
    End Property

    Private m_EM_MedicalCon As String
    Public Property EM_MedicalCon() As String
        Get
            Return m_EM_MedicalCon
        End Get
        Set(ByVal Value As String)
            m_EM_MedicalCon = Value
        End Set
    End Property

    Private m_EM_BloodType As String
    ''' <summary>
    ''' EM_BloodType is loaded as "" when NULL and sent as VarChar without a Size by
    ''' SupplierContact_saveEM.
    ''' </summary>
    Public Property EM_BloodType() As String
        Get
            Return m_EM_BloodType
        End Get
        Set(ByVal Value As String)
            m_EM_BloodType = Value
        End Set
    End Property

    'OP365
    Private mOP365_userType As Short = 0
    ''' <summary>
    ''' Exposed as Integer over a Short field, so the setter narrows implicitly and throws
    ''' OverflowException for values outside -32768 to 32767.
    ''' </summary>
    Public Property OP365_userType() As Integer
        Get
            Return mOP365_userType
        End Get
        Set(ByVal Value As Integer)
            mOP365_userType = Value
        End Set
    End Property

    Private mOP365_isJob As Boolean = False
    ''' <summary>
    ''' The OP365 feature flags default to False, are loaded as False when NULL, and are saved only
    ''' by SupplierContact_SaveOP365.
    ''' </summary>
    Public Property OP365_isJob As Boolean
        Get
            Return mOP365_isJob
        End Get
        Set(ByVal Value As Boolean)
            mOP365_isJob = Value
        End Set
    End Property

    Private mOP365_isEquipment As Boolean = False
    Public Property OP365_isEquipment As Boolean
        Get
            Return mOP365_isEquipment
        End Get
        Set(ByVal Value As Boolean)
            mOP365_isEquipment = Value
        End Set
    End Property

    Private mOP365_isCompliance As Boolean = False
    Public Property OP365_isCompliance As Boolean
        Get
            Return mOP365_isCompliance
        End Get
        Set(ByVal Value As Boolean)
            mOP365_isCompliance = Value
        End Set
    End Property

    Private mOP365_isTimesheet As Boolean = False
    Public Property OP365_isTimesheet As Boolean
        Get
            Return mOP365_isTimesheet
        End Get
        Set(ByVal Value As Boolean)
            mOP365_isTimesheet = Value
        End Set
    End Property

    Private mOP365_isTransport As Boolean = False
    Public Property OP365_isTransport As Boolean
        Get
            Return mOP365_isTransport
        End Get
        Set(ByVal Value As Boolean)
            mOP365_isTransport = Value
        End Set
    End Property

    Private _OP365_isCheckin As Boolean
    ''' <summary>
    ''' OP365_isCheckin has no initializer, so it is False by default. The full constructor never
    ''' sets it, and the row constructor sets it only when the column exists and is non-null.
    ''' </summary>
    Public Property OP365_isCheckin() As Boolean
        Get
            Return _OP365_isCheckin
        End Get
        Set(ByVal Value As Boolean)
            _OP365_isCheckin = Value
        End Set
    End Property

    Private _OP365_isForms As Boolean
    ''' <summary>
    ''' OP365_isForms follows the same rules as OP365_isCheckin: False unless set directly or loaded
    ''' from a row that has a non-null OP365_isForms column.
    ''' </summary>
    Public Property OP365_isForms As Boolean
        Get
            Return _OP365_isForms
        End Get
        Set(ByVal Value As Boolean)
            _OP365_isForms = Value
        End Set
    End Property

#End Region

End Class
End Namespace
