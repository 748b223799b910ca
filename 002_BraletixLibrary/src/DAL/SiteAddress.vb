' Stores one site address with its address parts, customer link, working-hour settings, charge
' rates and note flags, and moves it between this object and SQL Server stored procedures through
' SqlHelper. The shared select functions run SiteAddress_Select or SiteAddress_SelectAll and pass
' each returned DataRow to the DataRow constructor, which fills the private fields and falls back
' to a default when a column is DBNull or, for the later columns, missing. save_SiteAddress is
' shared and takes every value as an argument, so it never reads an instance's fields and the
' caller supplies each value. AddressAsString turns the loaded fields into one display line and
' calls the State and CustomerExtended lookups to do so. Failures are handled differently by
' method: some catch, log and return Nothing or an empty string, while others let the exception
' reach the caller.
Imports Braletix.Library.Errors
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class SiteAddress
#Region " Member Variables "

    ''' <summary>
    ''' Stays 0 on an instance built with the empty constructor; the row constructor sets it without
    ''' a DBNull check.
    ''' </summary>
    Private m_SiteAddressID As Integer = 0
    Private m_Name As String = ""
    Private m_CustomerID As Integer = 0
    Private m_IsLot As Boolean = False
    Private m_StreetNum As String = ""
    Private m_StreetName As String = ""
    Private m_StreetType As String = ""
    Private m_Suburb As String = ""
    ''' <summary>
    ''' Integer key, not a name; AddressAsString turns a positive key into a state name through
    ''' State.SelectState, and 0 means no state.
    ''' </summary>
    Private m_State As Integer = 0
    ''' <summary>
    ''' Appended after the state name in AddressAsString; save sends it as NVarChar with a size of
    ''' 10.
    ''' </summary>
    Private m_UBDRef As String = ""
    Private m_SiteNotes As String = ""
    Private m_AutoAdd As Boolean = False
    Private m_PostalCode As String = ""
    Private m_CornerStreetType As String = ""
    ''' <summary>
    ''' Gates both corner fields in AddressAsString; if it is False, a corner street name is ignored
    ''' even when it is present.
    ''' </summary>
    Private m_hasCorner As Boolean = False
    Private m_CornerStreetName As String = ""
    Private m_SiteJobNumber As String = ""
    ''' <summary>
    ''' Held as Double but save_SiteAddress binds it as SqlDbType.Decimal, so ADO.NET converts the
    ''' value when it is sent.
    ''' </summary>
    Private m_EstimatedTravelTime As Double = 0

    ''' <summary>
    ''' Nullable so that a NULL column survives a load-and-save: the constructor maps DBNull to
    ''' Nothing, and save maps Nothing back to DBNull.
    ''' </summary>
    Private m_EX_StartWorkingHour As DateTime?
    Private m_EX_EndWorkingHour As DateTime?
    Private m_EX_OvertimeRate As Decimal = Decimal.Zero
    Private m_EX_StandDown As Decimal = Decimal.Zero
    Private m_EX_LAHA As Decimal = Decimal.Zero
    ''' <summary>
    ''' Short here, while save_SiteAddress takes a Decimal and binds it as SqlDbType.Int; the row
    ''' constructor narrows the column value into a Short.
    ''' </summary>
    Private m_EX_Minimum130T As Short = 0
    Private m_EX_HandlingFeePercent As Decimal = Decimal.Zero
    Private m_EX_SiteAllowance As Decimal = Decimal.Zero
    Private m_EX_CrewTravel As Decimal = Decimal.Zero
    Private m_EX_Notes As String = ""
    ''' <summary>
    ''' A value of 0 means no price list: the constructor maps a NULL column to 0, and save sends
    ''' any value of 0 or less as NULL.
    ''' </summary>
    Private m_EX_PriceListId As Long
    Private m_EX_ContractualTravelTime As Decimal
    Private m_EX_LunchDefault As Integer
    Private m_EX_LunchIncluded As Boolean
    Private m_EX_ApplyTolls As Boolean
    Private m_EX_TollRate As Decimal
    Private m_EX_MeetingRate As Decimal
    Private m_EX_isIncludeLAHA As Boolean
    Private m_S_isArchive As Boolean
    Private m_EX_ChargeFuelLevy As Boolean
    ''' <summary>
    ''' Sent as SmallInt by save_SiteAddress, so only values in the SmallInt range can be stored.
    ''' </summary>
    Private m_WorkingDays As Integer = 0
    Private m_StandDownNonWorkingDays As Boolean = False
    Private m_EX_SiteAllowanceNoCharge As Boolean
    Private m_AssetAlwaysAvailable As Boolean
    Private m_EX_ContractualMinHire As Decimal = Decimal.Zero
    Private m_ChargeMealAllowance As Boolean

#End Region

#Region " Methods "


    ''' <summary>
    ''' Builds a one-line address from the loaded fields in a fixed order: number, street name,
    ''' street type, corner street and type, suburb, state name, the UBDRef value, and then the
    ''' country. For example, "12", "High", "St", a corner with "Low" and "Rd", suburb "Kew", state
    ''' 0, an empty UBDRef and CustomerID 0 give "12 High St &amp; Low Rd, Kew, Australia". It may
    ''' run two database lookups per call, one for the state and one for the customer's country.
    ''' </summary>
    Public Function AddressAsString() As String
        Try
            ' Each part after this one is added with a separator only when strAddress already has
            ' text, so blank leading parts leave no stray space or comma at the start.
            Dim strAddress As String = m_StreetNum.Trim    ' FUll address
            If m_StreetName.Trim <> "" Then
                ' IIf evaluates both branches and returns Object, and the & operator turns the
                ' result back into a string.
                strAddress = strAddress & IIf(strAddress <> "", " ", "") & m_StreetName.Trim
            End If
            If m_StreetType.Trim <> "" Then
                strAddress = strAddress & IIf(strAddress <> "", " ", "") & m_StreetType.Trim
            End If
            ' The corner type is only added inside this block, so a corner type with no corner
            ' street name is dropped.
            If m_hasCorner AndAlso m_CornerStreetName <> "" Then
                strAddress = strAddress & IIf(strAddress <> "", " & ", "") & m_CornerStreetName.Trim
                If m_CornerStreetType <> "" Then strAddress = strAddress & IIf(strAddress <> "", " ", "") & m_CornerStreetType.Trim
            End If
            ' Suburb, state and UBDRef are joined with ", ", while the street parts are joined
            ' with single spaces.
            If m_Suburb.Trim <> "" Then
                strAddress = strAddress & IIf(strAddress <> "", ", ", "") & m_Suburb.Trim
            End If
            ' Only a positive key triggers the lookup; zero and negative keys skip the state.
            If m_State <> 0 AndAlso m_State > 0 Then
                Dim ostate As State = DAL.State.SelectState(m_State)
                ' If the lookup finds no state, the state is left out and no separator is added.
                If ostate IsNot Nothing Then
                    strAddress = strAddress & IIf(strAddress <> "", ", ", "") & ostate.StateName.Trim
                End If
                ostate = Nothing
            End If
            If m_UBDRef.Trim <> "" Then
                strAddress = strAddress & IIf(strAddress <> "", ", ", "") & m_UBDRef.Trim
            End If

            ' The country is appended with ", " even when strAddress is empty, so an address with
            ' every part blank and no customer comes back as ", Australia".
            If m_CustomerID > 0 Then
                Dim strCountry As String = DAL.CustomerExtended.getCustomerCountry(m_CustomerID)
                strAddress &= ", " & strCountry
            Else
                ' CustomerID of 0 or less falls back to the literal country "Australia" without a
                ' lookup.
                strAddress &= ", " & "Australia"
            End If

            Return strAddress
        Catch ex As Exception
            ' do nothing
        End Try
        ' Reached only after an exception, because the normal path always appends ", " and a
        ' country; an empty string therefore signals a failure rather than a blank address.
        Return ""

    End Function

#Region " Select All "

    ''' <summary>
    ''' Returns the raw DataSet from SiteAddress_SelectAll, or Nothing after LogError.Write when the
    ''' call throws.
    ''' </summary>
    Public Shared Function SelectAllSiteAddress() As DataSet

        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SiteAddress_SelectAll")
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Wraps each row of the first result table in a SiteAddress. Any exception, including one
    ''' raised by the row constructor for a bad row, discards the partial list, logs the error and
    ''' returns Nothing. A query that returns no rows gives an empty list rather than Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListSiteAddress() As List(Of SiteAddress)

        Dim oList As New List(Of SiteAddress)
        Try

            ' The trailing Nothing is passed as the parameter array, so the procedure receives no
            ' parameters, the same as in SelectAllSiteAddress.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SiteAddress_SelectAll", Nothing)
            For Each oDataRow As DataRow In ds.Tables(0).Rows
                oList.Add(New SiteAddress(oDataRow))
            Next

            Return oList
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the first row for the id as a SiteAddress, or Nothing when no DataSet, no table or
    ''' no row comes back, or when the call throws. A caller cannot tell a missing record from a
    ''' logged failure.
    ''' </summary>
    Public Shared Function SelectSiteAddress(ByVal SiteAddressID As Integer) As SiteAddress

        ' Parameters(0) declares a one-element array because a Visual Basic array bound is the
        ' last index, not the count.
        Dim Parameters(0) As SqlParameter
        Parameters(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = SiteAddressID

        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SiteAddress_Select", Parameters)
            ' These three guards run in order, so each later check can assume the one before it
            ' passed.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SiteAddress(ds.Tables(0).Rows(0))

        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Runs the same SiteAddress_Select procedure as SelectSiteAddress but returns the first result
    ''' table unwrapped and has no Try block. Exceptions, and a DataSet without tables, therefore
    ''' surface to the caller instead of becoming Nothing.
    ''' </summary>
    Public Shared Function SelectOneSideAddress(ByVal SiteAddressID As Integer) As DataTable

        Dim Parameters(0) As SqlParameter
        Parameters(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = SiteAddressID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SiteAddress_Select", Parameters)
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Reads the "candelete" column of the first row of the first result table and returns it as
    ''' the answer. The Object-to-Boolean conversion is implicit, so a missing row, a missing column
    ''' or a NULL value throws to the caller, since there is no Try block.
    ''' </summary>
    Public Shared Function canDeleteMe(ByVal SiteAddressID As Integer) As Boolean

        Dim Parameters(0) As SqlParameter
        Parameters(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = SiteAddressID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SiteAddress_CanDelete", Parameters).Tables(0).Rows(0).Item("candelete")

    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Runs SiteAddress_Delete and discards the scalar result. This sub does not call canDeleteMe,
    ''' and exceptions propagate because there is no Try block.
    ''' </summary>
    Public Shared Sub DeleteSiteAddress(ByVal SiteAddressID As Integer)

        Dim Parameters(0) As SqlParameter
        Parameters(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = SiteAddressID

        SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "SiteAddress_Delete", Parameters)

    End Sub

#End Region

#Region " Save "

    ''' <summary>
    ''' Sends one insert-or-update call to save_SiteAddress with 52 named input parameters and
    ''' returns the "Id" from the first row of the last result table. The values come only from the
    ''' arguments, not from any instance, and the last three arguments default to 0, 0 and False.
    ''' Exceptions propagate because there is no Try block.
    ''' </summary>
    Public Shared Function save_SiteAddress(ByVal SiteAddressID As Integer, ByVal Name As String, ByVal CustomerID As Integer,
                               ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String,
                               ByVal StreetType As String, ByVal Suburb As String, ByVal State As Integer,
                               ByVal UBDRef As String, ByVal OperatorNotes As String, ByVal AutoAdd As Boolean,
                               ByVal PostalCode As String, ByVal hasCorner As Boolean, ByVal CornerStreetType As String,
                               ByVal CornerStreetName As String, ByVal SiteJobNumber As String, EstimatedTravelTime As Double,
                               ByVal EX_StartWorkingHour As DateTime?, ByVal EX_EndWorkingHour As DateTime?, ByVal EX_OvertimeRate As Decimal, ByVal EX_StandDown As Decimal,
                               ByVal EX_LAHA As Decimal, ByVal EX_Minimum130T As Decimal, ByVal EX_HandlingFeePercent As Decimal, ByVal EX_SiteAllowance As Decimal,
                               ByVal EX_CrewTravel As Decimal, ByVal EX_Notes As String, ByVal EX_PriceListId As Long, ByVal EX_ContractualTravelTime As Decimal,
                               ByVal EX_LunchDefault As Integer, ByVal EX_LunchIncluded As Boolean, ByVal EX_ApplyTolls As Boolean, ByVal EX_TollRate As Decimal,
                               ByVal EX_MeetingRate As Decimal, ByVal EX_isIncludeLAHA As Boolean, ByVal S_isArchive As Boolean,
                               ByVal WorkingDays As Integer, ByVal StandDownNonWorkingDays As Boolean, ByVal EX_ChargeFuelLevy As Boolean,
                               ByVal EX_SiteAllowanceNoCharge As Boolean, ByVal AssetAlwaysAvailable As Boolean, ByVal EX_ContractualMinHire As Decimal,
                               ByVal ChargeMealAllowance As Boolean, ByVal OfficeNotes As String, ByVal SafetyNotes As String,
                               ByVal isAddOPNote2Job As Boolean, ByVal isAddOfficeNote2Job As Boolean, ByVal isAddSafetyNote2Job As Boolean, Optional ByVal FuelLevyChargeType As Integer = 0, Optional ByVal FuelLevyChargeValue As Decimal = 0, Optional updateExistingJobs As Boolean = False) As Integer
        ' Bound 51 gives 52 slots, matching indexes 0 through 51 below; adding a parameter
        ' requires raising this bound and using the next free index.
        Dim Parameters(51) As SqlParameter

        ' The size given for each variable-length parameter caps how much of the string is sent;
        ' for example, a Name longer than 100 characters is cut to that length.
        Parameters(0) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = Name

        Parameters(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        Parameters(1).Direction = ParameterDirection.Input
        Parameters(1).Value = CustomerID

        Parameters(2) = New SqlParameter("@IsLot", SqlDbType.Bit, 1)
        Parameters(2).Direction = ParameterDirection.Input
        Parameters(2).Value = IsLot

        Parameters(3) = New SqlParameter("@StreetNum", SqlDbType.NVarChar, 15)
        Parameters(3).Direction = ParameterDirection.Input
        Parameters(3).Value = StreetNum

        Parameters(4) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
        Parameters(4).Direction = ParameterDirection.Input
        Parameters(4).Value = StreetName

        Parameters(5) = New SqlParameter("@StreetType", SqlDbType.VarChar, 15)
        Parameters(5).Direction = ParameterDirection.Input
        Parameters(5).Value = StreetType

        Parameters(6) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 100)
        Parameters(6).Direction = ParameterDirection.Input
        Parameters(6).Value = Suburb

        Parameters(7) = New SqlParameter("@State", SqlDbType.Int, 4)
        Parameters(7).Direction = ParameterDirection.Input
        Parameters(7).Value = State

        Parameters(8) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
        Parameters(8).Direction = ParameterDirection.Input
        Parameters(8).Value = UBDRef

        ' The OperatorNotes argument is what fills @SiteNotes, the same column that the SiteNotes
        ' property is loaded from. With no size given, the length is taken from the value.
        Parameters(9) = New SqlParameter("@SiteNotes", SqlDbType.NVarChar)
        Parameters(9).Direction = ParameterDirection.Input
        Parameters(9).Value = OperatorNotes

        Parameters(10) = New SqlParameter("@AutoAdd", SqlDbType.Bit, 1)
        Parameters(10).Direction = ParameterDirection.Input
        Parameters(10).Value = AutoAdd

        ' The id goes in as an input only and sits in the middle of the array; parameter order
        ' here does not matter because stored procedure parameters are matched by name. The saved
        ' id comes back through the result set, not through an output parameter.
        Parameters(11) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
        Parameters(11).Direction = ParameterDirection.Input
        Parameters(11).Value = SiteAddressID

        Parameters(12) = New SqlParameter("@PostalCode", SqlDbType.VarChar)
        Parameters(12).Direction = ParameterDirection.Input
        Parameters(12).Value = PostalCode

        Parameters(13) = New SqlParameter("@CornerStreetType", SqlDbType.VarChar, 15)
        Parameters(13).Direction = ParameterDirection.Input
        Parameters(13).Value = CornerStreetType

        Parameters(14) = New SqlParameter("@hasCorner", SqlDbType.Bit)
        Parameters(14).Direction = ParameterDirection.Input
        Parameters(14).Value = hasCorner

        Parameters(15) = New SqlParameter("@CornerStreetName", SqlDbType.VarChar, 255)
        Parameters(15).Direction = ParameterDirection.Input
        Parameters(15).Value = CornerStreetName

        Parameters(16) = New SqlParameter("@SiteJobNumber", SqlDbType.VarChar, 50)
        Parameters(16).Direction = ParameterDirection.Input
        Parameters(16).Value = SiteJobNumber

        ' A Double is passed into a Decimal parameter, so the value is converted on the way to the
        ' server.
        Parameters(17) = New SqlParameter("@EstimatedTravelTime", SqlDbType.Decimal)
        Parameters(17).Direction = ParameterDirection.Input
        Parameters(17).Value = EstimatedTravelTime

        Parameters(18) = New SqlParameter("@EX_StartWorkingHour", SqlDbType.DateTime)
        Parameters(18).Direction = ParameterDirection.Input
        ' An empty Nullable must become DBNull explicitly, and a Nullable that has a value is sent
        ' as the DateTime it holds.
        If EX_StartWorkingHour.HasValue Then
            Parameters(18).Value = EX_StartWorkingHour
        Else
            Parameters(18).Value = DBNull.Value
        End If

        Parameters(19) = New SqlParameter("@EX_EndWorkingHour", SqlDbType.DateTime)
        Parameters(19).Direction = ParameterDirection.Input
        If EX_EndWorkingHour.HasValue Then
            Parameters(19).Value = EX_EndWorkingHour
        Else
            Parameters(19).Value = DBNull.Value
        End If

        Parameters(20) = New SqlParameter("@EX_OvertimeRate", SqlDbType.Decimal)
        Parameters(20).Direction = ParameterDirection.Input
        Parameters(20).Value = EX_OvertimeRate

        Parameters(21) = New SqlParameter("@EX_StandDown", SqlDbType.Decimal)
        Parameters(21).Direction = ParameterDirection.Input
        Parameters(21).Value = EX_StandDown

        Parameters(22) = New SqlParameter("@EX_LAHA", SqlDbType.Decimal)
        Parameters(22).Direction = ParameterDirection.Input
        Parameters(22).Value = EX_LAHA

        ' The Decimal argument is sent as an Int parameter, so the value is converted to an
        ' integer on the way to the server.
        Parameters(23) = New SqlParameter("@EX_Minimum130T", SqlDbType.Int)
        Parameters(23).Direction = ParameterDirection.Input
        Parameters(23).Value = EX_Minimum130T

        Parameters(24) = New SqlParameter("@EX_HandlingFeePercent", SqlDbType.Decimal)
        Parameters(24).Direction = ParameterDirection.Input
        Parameters(24).Value = EX_HandlingFeePercent

        Parameters(25) = New SqlParameter("@EX_SiteAllowance", SqlDbType.Decimal)
        Parameters(25).Direction = ParameterDirection.Input
        Parameters(25).Value = EX_SiteAllowance

        Parameters(26) = New SqlParameter("@EX_CrewTravel", SqlDbType.Decimal)
        Parameters(26).Direction = ParameterDirection.Input
        Parameters(26).Value = EX_CrewTravel

        Parameters(27) = New SqlParameter("@EX_Notes", SqlDbType.VarChar, 255)
        Parameters(27).Direction = ParameterDirection.Input
        Parameters(27).Value = EX_Notes

        Parameters(28) = New SqlParameter("@EX_PriceListId", SqlDbType.Int)
        Parameters(28).Direction = ParameterDirection.Input
        ' Non-positive ids mean no price list and become NULL; for example, 0 is sent as NULL and
        ' 7 is sent as 7. This matches the constructor, which turns a NULL column into 0.
        If EX_PriceListId > 0 Then
            Parameters(28).Value = EX_PriceListId
        Else
            Parameters(28).Value = DBNull.Value
        End If
        '================================
        Parameters(29) = New SqlParameter("@EX_ContractualTravelTime", SqlDbType.Decimal)
        Parameters(29).Direction = ParameterDirection.Input
        Parameters(29).Value = EX_ContractualTravelTime
        '========================================

        Parameters(30) = New SqlParameter("@EX_LunchDefault", SqlDbType.Int)
        Parameters(30).Direction = ParameterDirection.Input
        Parameters(30).Value = EX_LunchDefault

        Parameters(31) = New SqlParameter("@EX_LunchIncluded", SqlDbType.Bit)
        Parameters(31).Direction = ParameterDirection.Input
        Parameters(31).Value = EX_LunchIncluded

        Parameters(32) = New SqlParameter("@EX_ApplyTolls", SqlDbType.Bit)
        Parameters(32).Direction = ParameterDirection.Input
        Parameters(32).Value = EX_ApplyTolls

        Parameters(33) = New SqlParameter("@EX_TollRate", SqlDbType.Decimal)
        Parameters(33).Direction = ParameterDirection.Input
        Parameters(33).Value = EX_TollRate

        Parameters(34) = New SqlParameter("@EX_MeetingRate", SqlDbType.Decimal)
        Parameters(34).Direction = ParameterDirection.Input
        Parameters(34).Value = EX_MeetingRate

        Parameters(35) = New SqlParameter("@EX_isIncludeLAHA", SqlDbType.Bit)
        Parameters(35).Direction = ParameterDirection.Input
        Parameters(35).Value = EX_isIncludeLAHA

        Parameters(36) = New SqlParameter("@S_isArchive", SqlDbType.Bit)
        Parameters(36).Direction = ParameterDirection.Input
        Parameters(36).Value = S_isArchive

        ' WorkingDays is an Integer but is sent as SmallInt, so values outside the SmallInt range
        ' fail when the command runs.
        Parameters(37) = New SqlParameter("@WorkingDays", SqlDbType.SmallInt)
        Parameters(37).Direction = ParameterDirection.Input
        Parameters(37).Value = WorkingDays

        Parameters(38) = New SqlParameter("@StandDownNonWorkingDays", SqlDbType.Bit)
        Parameters(38).Direction = ParameterDirection.Input
        Parameters(38).Value = StandDownNonWorkingDays

        Parameters(39) = New SqlParameter("@EX_ChargeFuelLevy", SqlDbType.Bit)
        Parameters(39).Direction = ParameterDirection.Input
        Parameters(39).Value = EX_ChargeFuelLevy

        Parameters(40) = New SqlParameter("@EX_SiteAllowanceNoCharge", SqlDbType.Bit)
        Parameters(40).Direction = ParameterDirection.Input
        Parameters(40).Value = EX_SiteAllowanceNoCharge

        Parameters(41) = New SqlParameter("@AssetAlwaysAvailable", SqlDbType.Bit)
        Parameters(41).Direction = ParameterDirection.Input
        Parameters(41).Value = AssetAlwaysAvailable

        Parameters(42) = New SqlParameter("@EX_ContractualMinHire", SqlDbType.Decimal)
        Parameters(42).Direction = ParameterDirection.Input
        Parameters(42).Value = EX_ContractualMinHire

        Parameters(43) = New SqlParameter("@ChargeMealAllowance", SqlDbType.Bit)
        Parameters(43).Direction = ParameterDirection.Input
        Parameters(43).Value = ChargeMealAllowance

        Parameters(44) = New SqlParameter("@OfficeNotes", SqlDbType.NVarChar)
        Parameters(44).Direction = ParameterDirection.Input
        Parameters(44).Value = OfficeNotes

        Parameters(45) = New SqlParameter("@SafetyNotes", SqlDbType.NVarChar)
        Parameters(45).Direction = ParameterDirection.Input
        Parameters(45).Value = SafetyNotes

        Parameters(46) = New SqlParameter("@isAddOPNote2Job", SqlDbType.Bit)
        Parameters(46).Direction = ParameterDirection.Input
        Parameters(46).Value = isAddOPNote2Job

        Parameters(47) = New SqlParameter("@isAddOfficeNote2Job", SqlDbType.Bit)
        Parameters(47).Direction = ParameterDirection.Input
        Parameters(47).Value = isAddOfficeNote2Job

        Parameters(48) = New SqlParameter("@isAddSafetyNote2Job", SqlDbType.Bit)
        Parameters(48).Direction = ParameterDirection.Input
        Parameters(48).Value = isAddSafetyNote2Job

        ' The fuel levy pair come from optional arguments, so callers that omit them send 0 and 0.
        Parameters(49) = New SqlParameter("@FuelLevyChargeType", SqlDbType.SmallInt)
        Parameters(49).Direction = ParameterDirection.Input
        Parameters(49).Value = FuelLevyChargeType

        Parameters(50) = New SqlParameter("@FuelLevyChargeValue", SqlDbType.Decimal)
        Parameters(50).Direction = ParameterDirection.Input
        Parameters(50).Value = FuelLevyChargeValue

        ' Defaults to False when the caller omits it; its effect is decided by the stored
        ' procedure.
        Parameters(51) = New SqlParameter("@updateExistingJobs", SqlDbType.Bit)
        Parameters(51).Direction = ParameterDirection.Input
        Parameters(51).Value = updateExistingJobs

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_SiteAddress", Parameters)
        ' The last table is read because the procedure can return more than one result set; with
        ' two tables, for example, Tables(1) is used. If that table has no row, an exception is
        ' raised, and the Object value is converted to Integer implicitly.
        Return ds.Tables(ds.Tables.Count - 1).Rows(0).Item("Id")

    End Function

#End Region

#End Region

#Region " Properties "

    Public Property ChargeMealAllowance() As Boolean
        Get
            Return m_ChargeMealAllowance
        End Get
        Set(ByVal Value As Boolean)
            m_ChargeMealAllowance = Value
        End Set
    End Property
    Public Property WorkingDays() As Integer
        Get
            Return m_WorkingDays
        End Get
        Set(ByVal Value As Integer)
            m_WorkingDays = Value
        End Set
    End Property
    Public Property StandDownNonWorkingDays() As Boolean
        Get
            Return m_StandDownNonWorkingDays
        End Get
        Set(ByVal Value As Boolean)
            m_StandDownNonWorkingDays = Value
        End Set
    End Property

    Public Property EX_ChargeFuelLevy() As Boolean
        Get
            Return m_EX_ChargeFuelLevy
        End Get
        Set(ByVal Value As Boolean)
            m_EX_ChargeFuelLevy = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared here rather than with the other fields; it is filled only by the row constructor,
    ''' and only when the column exists.
    ''' </summary>
    Private _FuelLevyChargeType As Integer
    Public Property FuelLevyChargeType() As Integer
        Get
            Return _FuelLevyChargeType
        End Get
        Set(ByVal Value As Integer)
            _FuelLevyChargeType = Value
        End Set
    End Property
    Private _FuelLevyChargeValue As Decimal
    Public Property FuelLevyChargeValue() As Decimal
        Get
            Return _FuelLevyChargeValue
        End Get
        Set(ByVal Value As Decimal)
            _FuelLevyChargeValue = Value
        End Set
    End Property

    Public Property EX_SiteAllowanceNoCharge() As Boolean
        Get
            Return m_EX_SiteAllowanceNoCharge
        End Get
        Set(ByVal Value As Boolean)
            m_EX_SiteAllowanceNoCharge = Value
        End Set
    End Property

    ''' <summary>
    ''' A Double, unlike the other numeric settings, which are Decimal.
    ''' </summary>
    Public Property EstimatedTravelTime() As Double
        Get
            Return m_EstimatedTravelTime
        End Get
        Set(ByVal Value As Double)
            m_EstimatedTravelTime = Value
        End Set
    End Property

    Public Property SiteJobNumber() As String
        Get
            Return m_SiteJobNumber
        End Get
        Set(ByVal Value As String)
            m_SiteJobNumber = Value
        End Set
    End Property

    Public Property PostalCode() As String
        Get
            Return m_PostalCode
        End Get
        Set(ByVal Value As String)
            m_PostalCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the row constructor from the required SiteAddressID column.
    ''' </summary>
    Public Property SiteAddressID() As Integer
        Get
            Return m_SiteAddressID
        End Get
        Set(ByVal Value As Integer)
            m_SiteAddressID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Public Property CustomerID() As Integer
        Get
            Return m_CustomerID
        End Get
        Set(ByVal Value As Integer)
            m_CustomerID = Value
        End Set
    End Property

    Public Property IsLot() As Boolean
        Get
            Return m_IsLot
        End Get
        Set(ByVal Value As Boolean)
            m_IsLot = Value
        End Set
    End Property

    Public Property StreetNum() As String
        Get
            Return m_StreetNum
        End Get
        Set(ByVal Value As String)
            m_StreetNum = Value
        End Set
    End Property

    Public Property StreetName() As String
        Get
            Return m_StreetName
        End Get
        Set(ByVal Value As String)
            m_StreetName = Value
        End Set
    End Property

    Public Property StreetType() As String
        Get
            Return m_StreetType
        End Get
        Set(ByVal Value As String)
            m_StreetType = Value
        End Set
    End Property

    Public Property hasCorner() As Boolean
        Get
            Return m_hasCorner
        End Get
        Set(ByVal Value As Boolean)
            m_hasCorner = Value
        End Set
    End Property

    Public Property CornerStreetType() As String
        Get
            Return m_CornerStreetType
        End Get
        Set(ByVal Value As String)
            m_CornerStreetType = Value
        End Set
    End Property

    Public Property CornerStreetName() As String
        Get
            Return m_CornerStreetName
        End Get
        Set(ByVal Value As String)
            m_CornerStreetName = Value
        End Set
    End Property

    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(ByVal Value As String)
            m_Suburb = Value
        End Set
    End Property

    ''' <summary>
    ''' State key consumed by AddressAsString; the name is read through DAL.State when the address
    ''' is formatted.
    ''' </summary>
    Public Property State() As Integer
        Get
            Return m_State
        End Get
        Set(ByVal Value As Integer)
            m_State = Value
        End Set
    End Property

    Public Property UBDRef() As String
        Get
            Return m_UBDRef
        End Get
        Set(ByVal Value As String)
            m_UBDRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the SiteNotes column; on save, the same column is written through the
    ''' OperatorNotes argument.
    ''' </summary>
    Public Property SiteNotes() As String
        Get
            Return m_SiteNotes
        End Get
        Set(ByVal Value As String)
            m_SiteNotes = Value
        End Set
    End Property

    Public Property AutoAdd() As Boolean
        Get
            Return m_AutoAdd
        End Get
        Set(ByVal Value As Boolean)
            m_AutoAdd = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing means the column was NULL or the value was never set, and it is saved back as NULL.
    ''' </summary>
    Public Property EX_StartWorkingHour() As DateTime?
        Get
            Return m_EX_StartWorkingHour
        End Get
        Set(ByVal Value As DateTime?)
            m_EX_StartWorkingHour = Value
        End Set
    End Property

    Public Property EX_EndWorkingHour() As DateTime?
        Get
            Return m_EX_EndWorkingHour
        End Get
        Set(ByVal Value As DateTime?)
            m_EX_EndWorkingHour = Value
        End Set
    End Property

    Public Property EX_OvertimeRate() As Decimal
        Get
            Return m_EX_OvertimeRate
        End Get
        Set(ByVal Value As Decimal)
            m_EX_OvertimeRate = Value
        End Set
    End Property

    Public Property EX_StandDown() As Decimal
        Get
            Return m_EX_StandDown
        End Get
        Set(ByVal Value As Decimal)
            m_EX_StandDown = Value
        End Set
    End Property

    Public Property EX_LAHA() As Decimal
        Get
            Return m_EX_LAHA
        End Get
        Set(ByVal Value As Decimal)
            m_EX_LAHA = Value
        End Set
    End Property

    ''' <summary>
    ''' Short range only; a loaded value outside that range makes the row constructor throw.
    ''' </summary>
    Public Property EX_Minimum130T() As Short
        Get
            Return m_EX_Minimum130T
        End Get
        Set(ByVal Value As Short)
            m_EX_Minimum130T = Value
        End Set
    End Property

    Public Property EX_HandlingFeePercent() As Decimal
        Get
            Return m_EX_HandlingFeePercent
        End Get
        Set(ByVal Value As Decimal)
            m_EX_HandlingFeePercent = Value
        End Set
    End Property

    Public Property EX_SiteAllowance() As Decimal
        Get
            Return m_EX_SiteAllowance
        End Get
        Set(ByVal Value As Decimal)
            m_EX_SiteAllowance = Value
        End Set
    End Property

    Public Property EX_CrewTravel() As Decimal
        Get
            Return m_EX_CrewTravel
        End Get
        Set(ByVal Value As Decimal)
            m_EX_CrewTravel = Value
        End Set
    End Property

    Public Property EX_Notes() As String
        Get
            Return m_EX_Notes
        End Get
        Set(ByVal Value As String)
            m_EX_Notes = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero or a negative value is saved as NULL by save_SiteAddress.
    ''' </summary>
    Public Property EX_PriceListId() As Long
        Get
            Return m_EX_PriceListId
        End Get
        Set(ByVal Value As Long)
            m_EX_PriceListId = Value
        End Set
    End Property
    '================================
    Public Property EX_ContractualTravelTime() As Decimal
        Get
            Return m_EX_ContractualTravelTime
        End Get
        Set(ByVal Value As Decimal)
            m_EX_ContractualTravelTime = Value
        End Set
    End Property
    '========================================
    Public Property EX_LunchDefault() As Integer
        Get
            Return m_EX_LunchDefault
        End Get
        Set(ByVal Value As Integer)
            m_EX_LunchDefault = Value
        End Set
    End Property
    Public Property EX_LunchIncluded() As Boolean
        Get
            Return m_EX_LunchIncluded
        End Get
        Set(ByVal Value As Boolean)
            m_EX_LunchIncluded = Value
        End Set
    End Property
    'TOLL
    Public Property EX_ApplyTolls() As Boolean
        Get
            Return m_EX_ApplyTolls
        End Get
        Set(ByVal Value As Boolean)
            m_EX_ApplyTolls = Value
        End Set
    End Property
    Public Property EX_TollRate() As Decimal
        Get
            Return m_EX_TollRate
        End Get
        Set(ByVal Value As Decimal)
            m_EX_TollRate = Value
        End Set
    End Property
    Public Property EX_MeetingRate() As Decimal
        Get
            Return m_EX_MeetingRate
        End Get
        Set(ByVal Value As Decimal)
            m_EX_MeetingRate = Value
        End Set
    End Property
    Public Property EX_isIncludeLAHA() As Boolean
        Get
            Return m_EX_isIncludeLAHA
        End Get
        Set(ByVal Value As Boolean)
            m_EX_isIncludeLAHA = Value
        End Set
    End Property
    'END TOLL
    Public Property S_isArchive() As Boolean
        Get
            Return m_S_isArchive
        End Get
        Set(ByVal Value As Boolean)
            m_S_isArchive = Value
        End Set
    End Property
    Public Property AssetAlwaysAvailable() As Boolean
        Get
            Return m_AssetAlwaysAvailable
        End Get
        Set(ByVal Value As Boolean)
            m_AssetAlwaysAvailable = Value
        End Set
    End Property
    Public Property EX_ContractualMinHire() As Decimal
        Get
            Return m_EX_ContractualMinHire
        End Get
        Set(ByVal Value As Decimal)
            m_EX_ContractualMinHire = Value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this is Nothing on an instance made by the empty constructor, while the
    ''' row constructor sets it to "" when the column is absent or NULL.
    ''' </summary>
    Private _OfficeNotes As String
    Public Property OfficeNotes() As String
        Get
            Return _OfficeNotes
        End Get
        Set(ByVal Value As String)
            _OfficeNotes = Value
        End Set
    End Property

    ''' <summary>
    ''' Also Nothing after the empty constructor and "" after a row load when the column is absent
    ''' or NULL.
    ''' </summary>
    Private _SafetyNotes As String
    Public Property SafetyNotes() As String
        Get
            Return _SafetyNotes
        End Get
        Set(ByVal Value As String)
            _SafetyNotes = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded only when the row has the column; otherwise it stays False.
    ''' </summary>
    Private _isAddOPNote2Job As Boolean
    Public Property isAddOPNote2Job() As Boolean
        Get
            Return _isAddOPNote2Job
        End Get
        Set(ByVal Value As Boolean)
            _isAddOPNote2Job = Value
        End Set
    End Property

    Private _isAddOfficeNote2Job As Boolean
    Public Property isAddOfficeNote2Job() As Boolean
        Get
            Return _isAddOfficeNote2Job
        End Get
        Set(ByVal Value As Boolean)
            _isAddOfficeNote2Job = Value
        End Set
    End Property

    Private _isAddSafetyNote2Job As Boolean
    Public Property isAddSafetyNote2Job() As Boolean
        Get
            Return _isAddSafetyNote2Job
        End Get
        Set(ByVal Value As Boolean)
            _isAddSafetyNote2Job = Value
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Leaves every field at its initializer: strings "", numbers 0, flags False, the two working
    ''' hours Nothing, and the office and safety notes Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies one result row into the fields in three tiers. SiteAddressID, Name, CustomerID and
    ''' AutoAdd are read with no check, so a NULL in any of them throws. The columns from IsLot
    ''' through StandDownNonWorkingDays may be NULL but must exist, because indexing a missing
    ''' column throws. The columns from EX_ChargeFuelLevy to the end may be missing as well.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)


        ' The implicit conversions here throw on DBNull; Name, for example, cannot become a String
        ' from DBNull.
        Me.m_SiteAddressID = Data("SiteAddressID")
        Me.m_Name = Data("Name")
        Me.m_CustomerID = Data("CustomerID")
        ' "TypeOf ... IsNot DBNull" and "Not DBNull.Value.Equals(...)", used further down, are the
        ' same test written two ways.
        If TypeOf Data("IsLot") IsNot DBNull Then Me.m_IsLot = Data("IsLot")


        If TypeOf Data("StreetNum") IsNot DBNull Then Me.m_StreetNum = Data("StreetNum")
        If TypeOf Data("StreetName") IsNot DBNull Then Me.m_StreetName = Data("StreetName")
        If TypeOf Data("StreetType") IsNot DBNull Then Me.m_StreetType = Data("StreetType")
        If TypeOf Data("Suburb") IsNot DBNull Then Me.m_Suburb = Data("Suburb")
        If TypeOf Data("State") IsNot DBNull Then Me.m_State = Data("State")
        If TypeOf Data("UBDRef") IsNot DBNull Then Me.m_UBDRef = Data("UBDRef")
        If TypeOf Data("SiteNotes") IsNot DBNull Then Me.m_SiteNotes = Data("SiteNotes")
        ' Read without a DBNull check, so a NULL AutoAdd throws like the first three columns.
        Me.m_AutoAdd = Data("AutoAdd")
        ' Each reset repeats the field's initializer, so a NULL column leaves the documented
        ' default even though the assignment is skipped.
        m_PostalCode = ""
        If Not DBNull.Value.Equals(Data("PostalCode")) Then
            ' ToString accepts a non-string column type as well, such as a numeric postal code.
            Me.m_PostalCode = Data("PostalCode").ToString
        End If
        m_hasCorner = False
        If Not DBNull.Value.Equals(Data("hasCorner")) Then
            Me.m_hasCorner = Data("hasCorner")
        End If
        m_CornerStreetName = ""
        If Not DBNull.Value.Equals(Data("CornerStreetName")) Then
            Me.m_CornerStreetName = Data("CornerStreetName").ToString
        End If
        m_CornerStreetType = ""
        If Not DBNull.Value.Equals(Data("CornerStreetType")) Then
            Me.m_CornerStreetType = Data("CornerStreetType").ToString
        End If

        m_SiteJobNumber = ""
        If Not DBNull.Value.Equals(Data("SiteJobNumber")) Then
            Me.m_SiteJobNumber = Data("SiteJobNumber").ToString
        End If

        m_EstimatedTravelTime = 0
        If Not DBNull.Value.Equals(Data("EstimatedTravelTime")) Then
            Me.m_EstimatedTravelTime = Data("EstimatedTravelTime")
        End If

        m_EX_StartWorkingHour = Nothing
        If Not DBNull.Value.Equals(Data("EX_StartWorkingHour")) Then
            ' The boxed DateTime is converted into the Nullable field; a NULL column has already
            ' been turned into Nothing above.
            Me.m_EX_StartWorkingHour = CType(Data("EX_StartWorkingHour"), DateTime?)
        End If

        m_EX_EndWorkingHour = Nothing
        If Not DBNull.Value.Equals(Data("EX_EndWorkingHour")) Then
            Me.m_EX_EndWorkingHour = CType(Data("EX_EndWorkingHour"), DateTime?)
        End If

        m_EX_OvertimeRate = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_OvertimeRate")) Then
            Me.m_EX_OvertimeRate = Data("EX_OvertimeRate")
        End If

        m_EX_StandDown = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_StandDown")) Then
            Me.m_EX_StandDown = Data("EX_StandDown")
        End If

        m_EX_LAHA = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_LAHA")) Then
            Me.m_EX_LAHA = Data("EX_LAHA")
        End If

        m_EX_Minimum130T = 0
        If Not DBNull.Value.Equals(Data("EX_Minimum130T")) Then
            ' Narrowing into a Short happens here, so a stored value above the Short range raises
            ' an overflow.
            Me.m_EX_Minimum130T = Data("EX_Minimum130T")
        End If

        m_EX_HandlingFeePercent = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_HandlingFeePercent")) Then
            Me.m_EX_HandlingFeePercent = Data("EX_HandlingFeePercent")
        End If

        m_EX_SiteAllowance = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_SiteAllowance")) Then
            Me.m_EX_SiteAllowance = Data("EX_SiteAllowance")
        End If

        m_EX_CrewTravel = Decimal.Zero
        If Not DBNull.Value.Equals(Data("EX_CrewTravel")) Then
            Me.m_EX_CrewTravel = Data("EX_CrewTravel")
        End If

        m_EX_Notes = ""
        If Not DBNull.Value.Equals(Data("EX_Notes")) Then
            ' Unlike the corner fields, EX_Notes is assigned without ToString, so it relies on
            ' implicit conversion of the column value.
            Me.m_EX_Notes = Data("EX_Notes")
        End If


        m_EX_PriceListId = 0
        If Not DBNull.Value.Equals(Data("EX_PriceListId")) Then
            ' Stored as a Long, while save sends it in an Int parameter.
            Me.m_EX_PriceListId = Data("EX_PriceListId")
        End If
        '==================================
        m_EX_ContractualTravelTime = 0
        If Not DBNull.Value.Equals(Data("EX_ContractualTravelTime")) Then
            Me.m_EX_ContractualTravelTime = Data("EX_ContractualTravelTime")
        End If
        '==================================

        m_EX_LunchDefault = 0
        If Not DBNull.Value.Equals(Data("EX_LunchDefault")) Then
            Me.m_EX_LunchDefault = Data("EX_LunchDefault")
        End If

        m_EX_LunchIncluded = False
        If Not DBNull.Value.Equals(Data("EX_LunchIncluded")) Then
            Me.m_EX_LunchIncluded = Data("EX_LunchIncluded")
        End If

        'TOLL
        m_EX_ApplyTolls = False
        If Not DBNull.Value.Equals(Data("EX_ApplyTolls")) Then
            Me.m_EX_ApplyTolls = Data("EX_ApplyTolls")
        End If
        m_EX_TollRate = 0
        If Not DBNull.Value.Equals(Data("EX_TollRate")) Then
            Me.m_EX_TollRate = Data("EX_TollRate")
        End If
        m_EX_MeetingRate = 0
        If Not DBNull.Value.Equals(Data("EX_MeetingRate")) Then
            Me.m_EX_MeetingRate = Data("EX_MeetingRate")
        End If
        ' EX_isIncludeLAHA is independent of the EX_LAHA amount; both are loaded separately.
        Me.m_EX_isIncludeLAHA = False
        If Not DBNull.Value.Equals(Data("EX_isIncludeLAHA")) Then
            Me.m_EX_isIncludeLAHA = Data("EX_isIncludeLAHA")
        End If
        'END TOLL

        m_S_isArchive = False
        If Not DBNull.Value.Equals(Data("S_isArchive")) Then
            Me.m_S_isArchive = Data("S_isArchive")
        End If

        m_WorkingDays = 0
        If Not DBNull.Value.Equals(Data("WorkingDays")) Then
            Me.m_WorkingDays = Data("WorkingDays")
        End If

        m_StandDownNonWorkingDays = False
        If Not DBNull.Value.Equals(Data("StandDownNonWorkingDays")) Then
            Me.m_StandDownNonWorkingDays = Data("StandDownNonWorkingDays")
        End If

        m_EX_ChargeFuelLevy = False
        ' Columns.Contains is checked first, and AndAlso short-circuits, so
        ' Data("EX_ChargeFuelLevy") is never indexed for a row whose query lacks the column; rows
        ' from such queries still load with the default.
        If Data.Table.Columns.Contains("EX_ChargeFuelLevy") AndAlso Not DBNull.Value.Equals(Data("EX_ChargeFuelLevy")) Then
            Me.m_EX_ChargeFuelLevy = Data("EX_ChargeFuelLevy")
        End If

        m_EX_SiteAllowanceNoCharge = False
        If Data.Table.Columns.Contains("EX_SiteAllowanceNoCharge") AndAlso Not DBNull.Value.Equals(Data("EX_SiteAllowanceNoCharge")) Then
            Me.m_EX_SiteAllowanceNoCharge = Data("EX_SiteAllowanceNoCharge")
        End If

        m_AssetAlwaysAvailable = False
        If Data.Table.Columns.Contains("AssetAlwaysAvailable") AndAlso Not DBNull.Value.Equals(Data("AssetAlwaysAvailable")) Then
            Me.m_AssetAlwaysAvailable = Data("AssetAlwaysAvailable")
        End If

        m_EX_ContractualMinHire = Decimal.Zero
        If Data.Table.Columns.Contains("EX_ContractualMinHire") AndAlso Not DBNull.Value.Equals(Data("EX_ContractualMinHire")) Then
            Me.m_EX_ContractualMinHire = Data("EX_ContractualMinHire")
        End If

        Me.m_ChargeMealAllowance = False
        If Data.Table.Columns.Contains("ChargeMealAllowance") AndAlso Not DBNull.Value.Equals(Data("ChargeMealAllowance")) Then
            Me.m_ChargeMealAllowance = Data("ChargeMealAllowance")
        End If

        ' The notes fields get "" rather than Nothing when the column is missing or NULL, which
        ' differs from the empty constructor.
        _OfficeNotes = ""
        If Data.Table.Columns.Contains("OfficeNotes") AndAlso Not DBNull.Value.Equals(Data("OfficeNotes")) Then
            _OfficeNotes = Data("OfficeNotes")
        End If
        _SafetyNotes = ""
        If Data.Table.Columns.Contains("SafetyNotes") AndAlso Not DBNull.Value.Equals(Data("SafetyNotes")) Then
            _SafetyNotes = Data("SafetyNotes")
        End If
        ' Each of the three note-to-job flags defaults to False when its column is absent or NULL.
        _isAddOPNote2Job = False
        If Data.Table.Columns.Contains("isAddOPNote2Job") AndAlso Not DBNull.Value.Equals(Data("isAddOPNote2Job")) Then
            _isAddOPNote2Job = Data("isAddOPNote2Job")
        End If
        _isAddOfficeNote2Job = False
        If Data.Table.Columns.Contains("isAddOfficeNote2Job") AndAlso Not DBNull.Value.Equals(Data("isAddOfficeNote2Job")) Then
            _isAddOfficeNote2Job = Data("isAddOfficeNote2Job")
        End If
        _isAddSafetyNote2Job = False
        If Data.Table.Columns.Contains("isAddSafetyNote2Job") AndAlso Not DBNull.Value.Equals(Data("isAddSafetyNote2Job")) Then
            _isAddSafetyNote2Job = Data("isAddSafetyNote2Job")
        End If
        ' The fuel levy type and value default to 0 when absent, matching the defaults of the
        ' optional arguments in save_SiteAddress.
        _FuelLevyChargeType = 0
        If Data.Table.Columns.Contains("FuelLevyChargeType") AndAlso Not DBNull.Value.Equals(Data("FuelLevyChargeType")) Then
            _FuelLevyChargeType = Data("FuelLevyChargeType")
        End If
        _FuelLevyChargeValue = 0
        If Data.Table.Columns.Contains("FuelLevyChargeValue") AndAlso Not DBNull.Value.Equals(Data("FuelLevyChargeValue")) Then
            _FuelLevyChargeValue = Data("FuelLevyChargeValue")
        End If

    End Sub

#End Region

End Class
End Namespace
