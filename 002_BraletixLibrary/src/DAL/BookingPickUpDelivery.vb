' Maps transport records (typed by TypeEnum as pick-up, delivery, site move or dockets) between
' SQL Server and objects. Each instance holds one row's two address sets, scheduling dates,
' supplier and contact ids and flags, filled either from constructor arguments or from a DataRow.
' Shared methods build SqlParameter arrays and run stored procedures or parameterized text through
' SqlHelper with Utils.ConnectionString, so no instance state is shared between calls. Readers
' turn rows into objects through the DataRow constructor, while Save writes a record from loose
' arguments and returns the id column of its first result row. Many calls go to
' procTransportation, picking its behaviour with a mode string; the reads that catch log through
' LogError.Write and return Nothing, and every write lets exceptions reach the caller.
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    ''' <summary>
    ''' One instance carries a single transport record. The class also nests the enums and list-item
    ''' classes that callers use to pick record types, statuses and the booking or civil-project
    ''' source.
    ''' </summary>
    Public Class BookingPickUpDelivery

#Region "Private  Members"

        ''' <summary>
        ''' Record key, left at 0 until a constructor sets it. Save does not read this field; it
        ''' takes the key as its transportId argument.
        ''' </summary>
        Private m_BpudID As Integer = 0
        Private m_BookingID As Integer = 0
        Private m_IsLot As Boolean = False
        Private m_StreetNum As String = ""
        Private m_StreetName As String = ""
        Private m_StreetType As String = ""
        Private m_CornerStreetType As String = ""
        Private m_hasCorner As Boolean = False
        Private m_CornerStreetName As String = ""
        Private m_CornerStreetType_to As String = ""
        Private m_hasCorner_to As Boolean = False
        Private m_CornerStreetName_to As String = ""
        Private m_Suburb As String = ""
        ''' <summary>
        ''' Held as Integer, but Save takes State As Object so that a caller can pass Nothing to
        ''' store NULL.
        ''' </summary>
        Private m_State As Integer = 0
        Private m_UBDRef As String = ""
        Private m_WorkOrder As String = ""
        ''' <summary>
        ''' Nullable, so Nothing means no estimate. The DataRow constructor turns DBNull into
        ''' Nothing and Save turns a missing value into DBNull, so the absence survives a
        ''' read-then-save round trip.
        ''' </summary>
        Private m_EstimatedDate As Date? = Nothing
        Private m_EstimatedTime As Date? = Nothing
        ''' <summary>
        ''' Not nullable. The Nothing initializer gives Date.MinValue, and a DBNull column leaves
        ''' that value in place. Save's ActualDate argument is nullable, so callers decide how
        ''' MinValue maps to a missing value.
        ''' </summary>
        Private m_ActualDate As Date = Nothing
        Private m_ActualTime As Date = Nothing
        Private m_Status As Integer = 0
        Private m_Type As Integer = 0
        Private m_SupplierID As Integer = 0
        ''' <summary>
        ''' A string read from the SupplierMachineIds column. Save takes a single integer
        ''' SupplierMachineID instead, so this value is not passed back through Save as it stands.
        ''' </summary>
        Private m_SupplierMachineIDs As String = ""
        Private m_SupplierContactID As Integer = 0
        Private m_Notes As String = ""
        ''' <summary>
        ''' Double in memory, sent to the database as a Money parameter.
        ''' </summary>
        Private m_Rate As Double = 0
        ''' <summary>
        ''' 0 stands for no site address. The DataRow constructor maps DBNull to 0, and Save maps
        ''' any value of 0 or less to DBNull.
        ''' </summary>
        Private m_SiteAddressID As Integer = 0
        Private m_SiteAddressID_To As Integer = 0
        Private m_IsLot_to As Boolean = False
        Private m_StreetNum_to As String = ""
        Private m_StreetName_to As String = ""
        Private m_StreetType_to As String = ""
        Private m_Suburb_to As String = ""
        Private m_State_to As Integer = 0
        Private m_UBDRef_to As String = ""
        ''' <summary>
        ''' Long, matching the BigInt parameters in Save. The same 0 and DBNull mapping as the site
        ''' address ids applies.
        ''' </summary>
        Private mSiteContact_From As Long = 0
        Private mSiteContact_To As Long = 0
        ''' <summary>
        ''' Unlike the id fields, Save sends this value as is, so 0 is stored as 0 and not as NULL.
        ''' </summary>
        Private m_WaitTimeMinute As Integer = 0
        ''' <summary>
        ''' Both flags fall back to False when their columns are DBNull.
        ''' </summary>
        Private m_isRTD As Boolean = False
        Private m_isPFD As Boolean = False
#End Region

#Region "Public Properties"
        ''' <summary>
        ''' Only the DataRow constructor sets this property; the long constructor leaves it at 0.
        ''' Save sends DBNull for any CustomerID of 0 or less.
        ''' </summary>
        Public Property CustomerID As Integer = 0
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Leaves every field at its initializer: zeros, empty strings, False, Nothing for the
        ''' estimated dates and Date.MinValue for the actual dates.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copies each argument verbatim into its field, with no DBNull, range or zero handling.
        ''' The argument order differs from the field declaration order (the _to set, contacts,
        ''' flags and then the two corner sets come last), so positional callers must follow this
        ''' signature exactly. CustomerID is not among the arguments.
        ''' </summary>
        Public Sub New(ByVal BpudID As Integer, ByVal BookingID As Integer, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, _
                        ByVal Suburb As String, ByVal State As Integer, ByVal UBDRef As String, ByVal EstimatedDate As Nullable(Of Date), ByVal EstimatedTime As Nullable(Of Date), ByVal ActualDate As Date, ByVal ActualTime As Date, _
                        ByVal [Status] As Integer, ByVal [Type] As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineIDs As String, ByVal SupplierContactID As Integer, ByVal Notes As String, ByVal Rate As Double, ByVal SiteAddressID As Integer _
                        , IsLot_to As Boolean, StreetNum_to As String, StreetName_to As String, StreetType_to As String, Suburb_to As String, State_to As Integer, UBDRef_to As String, WorkOrder As String, ByVal SiteContact_From As Long _
                        , ByVal SiteContact_To As Long, ByVal SiteAddressId_To As Integer, ByVal WaitTimeMinute As Integer, ByVal isRTD As Boolean, ByVal isPFD As Boolean _
                        , ByVal CornerStreetType As String, ByVal hasCorner As Boolean, ByVal CornerStreetName As String _
                        , ByVal CornerStreetType_to As String, ByVal hasCorner_to As Boolean, ByVal CornerStreetName_to As String)
            m_BpudID = BpudID
            m_BookingID = BookingID
            m_IsLot = IsLot
            m_StreetNum = StreetNum
            m_StreetName = StreetName
            m_StreetType = StreetType
            m_Suburb = Suburb
            m_State = State
            m_UBDRef = UBDRef
            m_EstimatedDate = EstimatedDate
            m_EstimatedTime = EstimatedTime
            m_ActualDate = ActualDate
            m_ActualTime = ActualTime
            m_Status = [Status]
            m_Type = [Type]
            m_SupplierID = SupplierID
            m_SupplierMachineIDs = SupplierMachineIDs
            m_SupplierContactID = SupplierContactID
            m_Notes = Notes
            m_Rate = Rate
            m_SiteAddressID = SiteAddressID
            m_SiteAddressID_To = SiteAddressId_To
            m_IsLot_to = IsLot_to
            m_StreetNum_to = StreetNum_to
            m_StreetName_to = StreetName_to
            m_StreetType_to = StreetType_to
            m_Suburb_to = Suburb_to
            m_State_to = State_to
            m_UBDRef_to = UBDRef_to
            m_WorkOrder = WorkOrder
            mSiteContact_From = SiteContact_From
            mSiteContact_To = SiteContact_To
            m_WaitTimeMinute = WaitTimeMinute
            m_isRTD = isRTD
            m_isPFD = isPFD

            m_CornerStreetType = CornerStreetType
            m_hasCorner = hasCorner
            m_CornerStreetName = CornerStreetName

            m_CornerStreetType_to = CornerStreetType_to
            m_hasCorner_to = hasCorner_to
            m_CornerStreetName_to = CornerStreetName_to
        End Sub
        ''' <summary>
        ''' The row must contain every column named below, including BWorkOrder and CustomerID, or
        ''' the DataRow indexer throws. BpudID, BookingID, Status, Type and Rate are converted
        ''' without a DBNull test, so a NULL in any of them raises InvalidCastException. Every other
        ''' column falls back to a default when NULL.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_BpudID = CType(Data("BpudID"), Integer)
            m_BookingID = CType(Data("BookingID"), Integer)
            ' The TypeOf ... Is DBNull tests and the DBNull.Value.Equals tests used further down
            ' are equivalent. In both forms, a NULL column leaves the field at its default value.
            If (Not (TypeOf Data("IsLot") Is DBNull)) Then m_IsLot = CType(Data("IsLot"), Boolean)
            If (Not (TypeOf Data("StreetNum") Is DBNull)) Then m_StreetNum = CType(Data("StreetNum"), String)
            If (Not (TypeOf Data("StreetName") Is DBNull)) Then m_StreetName = CType(Data("StreetName"), String)
            If (Not (TypeOf Data("StreetType") Is DBNull)) Then m_StreetType = CType(Data("StreetType"), String)
            If (Not (TypeOf Data("Suburb") Is DBNull)) Then m_Suburb = CType(Data("Suburb"), String)
            If (Not (TypeOf Data("State") Is DBNull)) Then m_State = CType(Data("State"), Integer)
            If (Not (TypeOf Data("UBDRef") Is DBNull)) Then m_UBDRef = CType(Data("UBDRef"), String)
            ' Assigns from Object through implicit conversion to Date?. The Else branch stores
            ' Nothing explicitly, so a NULL estimate stays distinguishable from a real date.
            If (Not System.DBNull.Value.Equals(Data("EstimatedDate"))) Then
                m_EstimatedDate = Data("EstimatedDate")
            Else
                m_EstimatedDate = Nothing
            End If
            If (Not System.DBNull.Value.Equals(Data("EstimatedTime"))) Then
                m_EstimatedTime = Data("EstimatedTime")
            Else
                m_EstimatedTime = Nothing
            End If
            ' A NULL ActualDate or ActualTime leaves Date.MinValue, because these fields are not
            ' nullable.
            If (Not (TypeOf Data("ActualDate") Is DBNull)) Then m_ActualDate = CType(Data("ActualDate"), Date)
            If (Not (TypeOf Data("ActualTime") Is DBNull)) Then m_ActualTime = CType(Data("ActualTime"), Date)
            m_Status = CType(Data("Status"), Integer)
            m_Type = CType(Data("Type"), Integer)
            ' A NULL supplier or supplier contact becomes 0, the same value that Save later sends
            ' back as DBNull.
            If (Not System.DBNull.Value.Equals(Data("SupplierID"))) Then
                m_SupplierID = CType(Data("SupplierID"), Integer)
            Else
                m_SupplierID = 0
            End If
            ' The column name here is SupplierMachineIds, read as text rather than as a number.
            If (Not System.DBNull.Value.Equals(Data("SupplierMachineIds"))) Then
                m_SupplierMachineIDs = CType(Data("SupplierMachineIds"), String)
            Else
                m_SupplierMachineIDs = ""
            End If
            If (Not System.DBNull.Value.Equals(Data("SupplierContactID"))) Then
                m_SupplierContactID = CType(Data("SupplierContactID"), Integer)
            Else
                m_SupplierContactID = 0
            End If
            If (Not (TypeOf Data("Notes") Is DBNull)) Then m_Notes = CType(Data("Notes"), String)
            ' Rate has no DBNull guard, so the row must carry a value for it.
            m_Rate = CType(Data("Rate"), Double)
            ' Each of these fields is reset to its default before the test, so a NULL column
            ' yields 0, an empty string or False. This matches Save, which treats values of 0 or
            ' less as NULL.
            m_SiteAddressID = 0
            If (Not System.DBNull.Value.Equals(Data("SiteAddressID"))) Then m_SiteAddressID = CType(Data("SiteAddressID"), Integer)
            m_SiteAddressID_To = 0
            If (Not System.DBNull.Value.Equals(Data("SiteAddressID_To"))) Then m_SiteAddressID_To = CType(Data("SiteAddressID_To"), Integer)
            If (Not (TypeOf Data("IsLot_to") Is DBNull)) Then m_IsLot_to = CType(Data("IsLot_to"), Boolean)
            If (Not (TypeOf Data("StreetNum_to") Is DBNull)) Then m_StreetNum_to = CType(Data("StreetNum_to"), String)
            If (Not (TypeOf Data("StreetName_to") Is DBNull)) Then m_StreetName_to = CType(Data("StreetName_to"), String)
            If (Not (TypeOf Data("StreetType_to") Is DBNull)) Then m_StreetType_to = CType(Data("StreetType_to"), String)
            If (Not (TypeOf Data("Suburb_to") Is DBNull)) Then m_Suburb_to = CType(Data("Suburb_to"), String)
            If (Not (TypeOf Data("State_to") Is DBNull)) Then m_State_to = CType(Data("State_to"), Integer)
            If (Not (TypeOf Data("UBDRef_to") Is DBNull)) Then m_UBDRef_to = CType(Data("UBDRef_to"), String)
            m_WorkOrder = ""
            ' The work order comes from the BWorkOrder column, the same column that
            ' updateWorkOrder writes.
            If (Not (TypeOf Data("BWorkOrder") Is DBNull)) Then m_WorkOrder = CType(Data("BWorkOrder"), String)
            mSiteContact_From = 0
            If (Not System.DBNull.Value.Equals(Data("SiteContact_From"))) Then mSiteContact_From = CType(Data("SiteContact_From"), Long)
            mSiteContact_To = 0
            If (Not System.DBNull.Value.Equals(Data("SiteContact_To"))) Then mSiteContact_To = CType(Data("SiteContact_To"), Long)
            m_WaitTimeMinute = 0
            If (Not System.DBNull.Value.Equals(Data("WaitTimeMinute"))) Then m_WaitTimeMinute = CType(Data("WaitTimeMinute"), Integer)
            m_isRTD = False
            If (Not System.DBNull.Value.Equals(Data("isRTD"))) Then m_isRTD = CType(Data("isRTD"), Boolean)
            m_isPFD = False
            If (Not System.DBNull.Value.Equals(Data("isPFD"))) Then m_isPFD = CType(Data("isPFD"), Boolean)

            ' The corner strings use ToString rather than CType, so a non-string column type still
            ' arrives as text.
            m_CornerStreetType = ""
            If Not System.DBNull.Value.Equals(Data("CornerStreetType")) Then
                m_CornerStreetType = Data("CornerStreetType").ToString
            End If
            m_hasCorner = False
            If Not System.DBNull.Value.Equals(Data("hasCorner")) Then
                m_hasCorner = CType(Data("hasCorner"), Boolean)
            End If
            m_CornerStreetName = ""
            If Not System.DBNull.Value.Equals(Data("CornerStreetName")) Then
                m_CornerStreetName = Data("CornerStreetName").ToString
            End If


            m_CornerStreetType_to = ""
            If Not System.DBNull.Value.Equals(Data("CornerStreetType_to")) Then
                m_CornerStreetType_to = Data("CornerStreetType_to").ToString
            End If
            m_hasCorner_to = False
            If Not System.DBNull.Value.Equals(Data("hasCorner_to")) Then
                m_hasCorner_to = CType(Data("hasCorner_to"), Boolean)
            End If
            m_CornerStreetName_to = ""
            If Not System.DBNull.Value.Equals(Data("CornerStreetName_to")) Then
                m_CornerStreetName_to = Data("CornerStreetName_to").ToString
            End If
            ' A NULL CustomerID becomes 0. The DataRow constructor is the only code shown that
            ' sets this property.
            CustomerID = 0
            If Not System.DBNull.Value.Equals(Data("CustomerID")) Then
                CustomerID = CType(Data("CustomerID"), Integer)
            End If
        End Sub
#End Region

#Region "Shared Methods"
        ''' <summary>
        ''' Returns the raw DataSet. On any exception, it logs the error and returns Nothing, so
        ''' callers must test for Nothing before reading tables.
        ''' </summary>
        Public Shared Function SelectAllBookingPickUpDelivery() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_SelectAll")
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Converts each row through the DataRow constructor. It returns an empty list when there
        ''' are no rows, and Nothing on any exception. One bad row discards the whole list: with
        ''' three rows where the second has NULL Status, the InvalidCastException is caught and the
        ''' result is Nothing.
        ''' </summary>
        Public Shared Function SelectAllAsListBookingPickUpDelivery() As List(Of BookingPickUpDelivery)
            Dim List As New List(Of BookingPickUpDelivery)
            Try
                Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_SelectAll")
                For Each d As DataRow In data.Tables(0).Rows()
                    List.Add(New BookingPickUpDelivery(d))
                Next
                Return List
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Returns Nothing when the call yields no DataSet, no table or no rows, and also when an
        ''' exception is logged. Otherwise it builds an object from the first row only, even if more
        ''' rows come back.
        ''' </summary>
        Public Shared Function SelectBookingPickUpDelivery(ByVal BpudID As Integer) As BookingPickUpDelivery
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BpudID

            Try
                Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_Select", parameters)
                ' The guards run in this order so that each index access below is reached only
                ' after the previous level is known to exist.
                If result Is Nothing Then
                    Return Nothing
                ElseIf result.Tables.Count < 1 Then
                    Return Nothing
                ElseIf result.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If

                Return New BookingPickUpDelivery(result.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function

        Public Shared Function Save(ByVal transportId As Integer, ByVal sourceId As Integer, ByVal sourceType As TransportDataTypes, ByVal IsLot As Boolean, ByVal StreetNum As String, ByVal StreetName As String, ByVal StreetType As String, ByVal Suburb As String, ByVal State As Object, ByVal UBDRef As String, ByVal EstimatedDate As Nullable(Of Date), ByVal EstimatedTime As Nullable(Of Date),
                        ByVal ActualDate As Nullable(Of Date), ByVal ActualTime As Nullable(Of Date), ByVal Status As Integer, ByVal Type As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer,
                        ByVal Notes As String, ByVal Rate As Double, ByVal SiteAddressID As Integer, ByVal IsLot_to As Boolean, ByVal StreetNum_to As String, ByVal StreetName_to As String, ByVal StreetType_to As String, ByVal Suburb_to As String, ByVal State_to As Object, ByVal UBDRef_to As String, ByVal WorkOrder As String, ByVal SiteContact_From As Long, ByVal SiteContact_To As Long, ByVal SiteAddressID_To As Integer, ByVal WaitTimeMinute As Integer, ByVal isRTD As Boolean, ByVal isPFD As Boolean,
                        ByVal CornerStreetType As String, ByVal hasCorner As Boolean, ByVal CornerStreetName As String _
                        , ByVal CornerStreetType_to As String, ByVal hasCorner_to As Boolean, ByVal CornerStreetName_to As String,
                        ByVal userId As Integer, ByVal CustomerID As Integer
                        ) As Integer
            ' Declares 44 slots, indices 0 through 43, and each one is filled below. Adding a
            ' parameter means raising this bound, because assigning past index 43 throws
            ' IndexOutOfRangeException.
            Dim parameters(43) As SqlParameter
            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = transportId

            parameters(1) = New SqlParameter("@sourceId", SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = sourceId

            parameters(2) = New SqlParameter("@IsLot", SqlDbType.Bit, 1)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = IsLot

            parameters(3) = New SqlParameter("@StreetNum", SqlDbType.NVarChar, 15)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = StreetNum

            parameters(4) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 255)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = StreetName

            ' No size is given here, so SqlClient infers the length from the value. The NVarChar
            ' parameters above carry explicit sizes instead.
            parameters(5) = New SqlParameter("@StreetType", SqlDbType.VarChar)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = StreetType

            parameters(6) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 100)
            parameters(6).Direction = ParameterDirection.Input
            parameters(6).Value = Suburb

            parameters(7) = New SqlParameter("@State", SqlDbType.Int, 4)
            parameters(7).Direction = ParameterDirection.Input
            ' State is an Object so that Nothing can mean NULL. For example, Nothing sends DBNull,
            ' while a boxed 3 sends 3.
            If State Is Nothing Then
                parameters(7).Value = DBNull.Value
            Else
                parameters(7).Value = State
            End If

            parameters(8) = New SqlParameter("@UBDRef", SqlDbType.NVarChar, 10)
            parameters(8).Direction = ParameterDirection.Input
            parameters(8).Value = UBDRef

            ' The Date type keeps only the calendar day. Time of day travels separately in the
            ' DateTime parameter @EstimatedTime.
            parameters(9) = New SqlParameter("@EstimatedDate", SqlDbType.[Date], 3)
            parameters(9).Direction = ParameterDirection.Input
            If Not EstimatedDate.HasValue Then
                parameters(9).Value = DBNull.Value
            Else
                parameters(9).Value = EstimatedDate.Value
            End If
            parameters(10) = New SqlParameter("@EstimatedTime", SqlDbType.DateTime, 8)
            parameters(10).Direction = ParameterDirection.Input
            If Not EstimatedTime.HasValue Then
                parameters(10).Value = DBNull.Value
            Else
                parameters(10).Value = EstimatedTime.Value
            End If

            parameters(11) = New SqlParameter("@ActualDate", SqlDbType.[Date], 3)
            parameters(11).Direction = ParameterDirection.Input
            ' The actual date and time follow the same rule as the estimates: a nullable without a
            ' value becomes DBNull. Otherwise the boxed nullable carries its underlying Date.
            If Not ActualDate.HasValue Then
                parameters(11).Value = DBNull.Value
            Else
                parameters(11).Value = ActualDate
            End If

            parameters(12) = New SqlParameter("@ActualTime", SqlDbType.DateTime, 8)
            parameters(12).Direction = ParameterDirection.Input
            If Not ActualTime.HasValue Then
                parameters(12).Value = DBNull.Value
            Else
                parameters(12).Value = ActualTime
            End If

            parameters(13) = New SqlParameter("@Status", SqlDbType.Int, 4)
            parameters(13).Direction = ParameterDirection.Input
            parameters(13).Value = Status

            parameters(14) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(14).Direction = ParameterDirection.Input
            parameters(14).Value = Type

            parameters(15) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
            parameters(15).Direction = ParameterDirection.Input
            ' IIf evaluates both branches and returns Object. Values of 0 or less become DBNull:
            ' SupplierID 0 sends NULL, while 17 sends 17. SupplierMachineID below has no such
            ' mapping, so 0 is sent as 0.
            parameters(15).Value = IIf(SupplierID > 0, SupplierID, System.DBNull.Value)

            parameters(16) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
            parameters(16).Direction = ParameterDirection.Input
            parameters(16).Value = SupplierMachineID

            parameters(17) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
            parameters(17).Direction = ParameterDirection.Input
            parameters(17).Value = IIf(SupplierContactID > 0, SupplierContactID, System.DBNull.Value)

            parameters(18) = New SqlParameter("@Notes", SqlDbType.NVarChar, 255)
            parameters(18).Direction = ParameterDirection.Input
            parameters(18).Value = Notes

            parameters(19) = New SqlParameter("@Rate", SqlDbType.Money, 8)
            parameters(19).Direction = ParameterDirection.Input
            parameters(19).Value = Rate

            ' SiteAddressID follows the same rule: values of 0 or less are stored as NULL.
            parameters(20) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 8)
            parameters(20).Direction = ParameterDirection.Input
            parameters(20).Value = IIf(SiteAddressID > 0, SiteAddressID, System.DBNull.Value)

            parameters(21) = New SqlParameter("@IsLot_to", SqlDbType.Bit, 1)
            parameters(21).Direction = ParameterDirection.Input
            parameters(21).Value = IsLot_to

            parameters(22) = New SqlParameter("@StreetNum_to", SqlDbType.NVarChar, 15)
            parameters(22).Direction = ParameterDirection.Input
            parameters(22).Value = StreetNum_to

            parameters(23) = New SqlParameter("@StreetName_to", SqlDbType.NVarChar, 255)
            parameters(23).Direction = ParameterDirection.Input
            parameters(23).Value = StreetName_to

            parameters(24) = New SqlParameter("@StreetType_to", SqlDbType.[Char], 10)
            parameters(24).Direction = ParameterDirection.Input
            parameters(24).Value = StreetType_to

            parameters(25) = New SqlParameter("@Suburb_to", SqlDbType.NVarChar, 100)
            parameters(25).Direction = ParameterDirection.Input
            parameters(25).Value = Suburb_to

            parameters(26) = New SqlParameter("@State_to", SqlDbType.Int, 4)
            parameters(26).Direction = ParameterDirection.Input
            ' Same Nothing-to-DBNull rule as @State, applied to the second address.
            If State_to Is Nothing Then
                parameters(26).Value = DBNull.Value
            Else
                parameters(26).Value = State_to
            End If

            parameters(27) = New SqlParameter("@UBDRef_to", SqlDbType.NVarChar, 10)
            parameters(27).Direction = ParameterDirection.Input
            parameters(27).Value = UBDRef_to

            ' The work order is sent here as @WorkOrder. updateWorkOrder sets the same value later
            ' by writing the BWorkOrder column directly.
            parameters(28) = New SqlParameter("@WorkOrder", SqlDbType.VarChar, 50)
            parameters(28).Direction = ParameterDirection.Input
            parameters(28).Value = WorkOrder

            parameters(29) = New SqlParameter("@SiteContact_From", SqlDbType.BigInt)
            parameters(29).Direction = ParameterDirection.Input
            ' Contact ids and SiteAddressID_To are sent as NULL unless positive. The Integer
            ' SiteAddressID_To widens into a BigInt parameter.
            If SiteContact_From > 0 Then
                parameters(29).Value = SiteContact_From
            Else
                parameters(29).Value = DBNull.Value
            End If

            parameters(30) = New SqlParameter("@SiteContact_To", SqlDbType.BigInt)
            parameters(30).Direction = ParameterDirection.Input
            If SiteContact_To > 0 Then
                parameters(30).Value = SiteContact_To
            Else
                parameters(30).Value = DBNull.Value
            End If
            parameters(31) = New SqlParameter("@SiteAddressID_To", SqlDbType.BigInt)
            parameters(31).Direction = ParameterDirection.Input
            If SiteAddressID_To > 0 Then
                parameters(31).Value = SiteAddressID_To
            Else
                parameters(31).Value = DBNull.Value
            End If
            ' WaitTimeMinute and the two flags go through unchanged, with no NULL mapping.
            parameters(32) = New SqlParameter("@WaitTimeMinute", SqlDbType.Int)
            parameters(32).Direction = ParameterDirection.Input
            parameters(32).Value = WaitTimeMinute

            parameters(33) = New SqlParameter("@isRTD", SqlDbType.Bit)
            parameters(33).Direction = ParameterDirection.Input
            parameters(33).Value = isRTD

            parameters(34) = New SqlParameter("@isPFD", SqlDbType.Bit)
            parameters(34).Direction = ParameterDirection.Input
            parameters(34).Value = isPFD

            ' The array order need not match the procedure's parameter order, because
            ' stored-procedure parameters bind by name. That is why @CornerStreetName can sit
            ' after the _to corner fields.
            parameters(35) = New SqlParameter("@CornerStreetType", SqlDbType.VarChar)
            parameters(35).Direction = ParameterDirection.Input
            parameters(35).Value = CornerStreetType

            parameters(36) = New SqlParameter("@hasCorner", SqlDbType.Bit)
            parameters(36).Direction = ParameterDirection.Input
            parameters(36).Value = hasCorner

            parameters(37) = New SqlParameter("@CornerStreetType_to", SqlDbType.VarChar)
            parameters(37).Direction = ParameterDirection.Input
            parameters(37).Value = CornerStreetType_to

            parameters(38) = New SqlParameter("@hasCorner_to", SqlDbType.Bit)
            parameters(38).Direction = ParameterDirection.Input
            parameters(38).Value = hasCorner_to

            parameters(39) = New SqlParameter("@CornerStreetName_to", SqlDbType.VarChar)
            parameters(39).Direction = ParameterDirection.Input
            parameters(39).Value = CornerStreetName_to

            parameters(40) = New SqlParameter("@CornerStreetName", SqlDbType.VarChar)
            parameters(40).Direction = ParameterDirection.Input
            parameters(40).Value = CornerStreetName

            ' CustomerID follows the positive-or-NULL rule of the other ids.
            parameters(41) = New SqlParameter("@CustomerID", SqlDbType.Int)
            parameters(41).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                parameters(41).Value = CustomerID
            Else
                parameters(41).Value = DBNull.Value
            End If

            ' The enum goes as SmallInt, so Booking sends 0 and CivilProject sends 1.
            parameters(42) = New SqlParameter("@sourceType", SqlDbType.SmallInt)
            parameters(42).Direction = ParameterDirection.Input
            parameters(42).Value = sourceType

            parameters(43) = New SqlParameter("@userId", SqlDbType.Int)
            parameters(43).Direction = ParameterDirection.Input
            parameters(43).Value = userId

            ' Reads the id column from the first row of the first table and converts it implicitly
            ' to the Integer return value. A result with no table or no row throws here.
            Dim r As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_BookingPickUpDelivery", parameters)
            Return r.Tables(0).Rows(0).Item("id")
        End Function
        ''' <summary>
        ''' Sends the transport id, booking id, civil-project id, machine id and selection flag to
        ''' the procedure. There is no zero-to-NULL mapping, so an id the caller passes as 0 arrives
        ''' as 0. Exceptions are not caught.
        ''' </summary>
        Public Shared Sub Save_BookingPickUpDeliveryBookings(ByVal TransportId As Integer, ByVal BookingID As Integer, CivilProjectsID As Long, ByVal SupplierMachineId As Integer, ByVal isSelected As Boolean)
            Dim parameters(4) As SqlParameter

            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = TransportId

            parameters(1) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = BookingID
            parameters(2) = New SqlParameter("@isSelected", SqlDbType.Bit)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = isSelected
            parameters(3) = New SqlParameter("@SupplierMachineId", SqlDbType.Int, 4)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = SupplierMachineId
            parameters(4) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = CivilProjectsID

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_BookingPickUpDeliveryBookings", parameters)
        End Sub

        ''' <summary>
        ''' Keeps the ExecuteScalar result without inspecting it and returns 1 whenever the call
        ''' completes. A failed call surfaces as an exception rather than as a different return
        ''' value.
        ''' </summary>
        Public Shared Function DeleteBookingPickUpDelivery(ByVal BpudID As Integer) As Integer
            Dim parameters(0) As SqlParameter

            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BpudID

            Dim returnValue As Object
            returnValue = SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_Delete", parameters)
            Return 1
        End Function

        ''' <summary>
        ''' Runs parameterized inline SQL on the BWorkOrder column, which the DataRow constructor
        ''' reads into WorkOrder. The VarChar size is inferred from the value.
        ''' </summary>
        Public Shared Sub updateWorkOrder(ByVal BpudID As Integer, BWorkOrder As String)
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BpudID

            parameters(1) = New SqlParameter("@BWorkOrder", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = BWorkOrder

            Dim returnValue As Object
            returnValue = SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, "Update BookingPickUpDelivery set BWorkOrder=@BWorkOrder where BpudID=@BpudID", parameters)
        End Sub
#End Region

#Region "Public Properties"
        ''' <summary>
        ''' These properties are plain wrappers over the private fields. Setters neither validate
        ''' nor touch the database, so a change only persists when its value is later passed to
        ''' Save.
        ''' </summary>
        Public Property CornerStreetType As String
            Get
                Return m_CornerStreetType
            End Get
            Set(ByVal value As String)
                m_CornerStreetType = value
            End Set
        End Property

        Public Property hasCorner As Boolean
            Get
                Return m_hasCorner
            End Get
            Set(ByVal value As Boolean)
                m_hasCorner = value
            End Set
        End Property

        Public Property CornerStreetName As String
            Get
                Return m_CornerStreetName
            End Get
            Set(ByVal value As String)
                m_CornerStreetName = value
            End Set
        End Property

        Public Property CornerStreetType_to As String
            Get
                Return m_CornerStreetType_to
            End Get
            Set(ByVal value As String)
                m_CornerStreetType_to = value
            End Set
        End Property

        Public Property hasCorner_to As Boolean
            Get
                Return m_hasCorner_to
            End Get
            Set(ByVal value As Boolean)
                m_hasCorner_to = value
            End Set
        End Property

        Public Property CornerStreetName_to As String
            Get
                Return m_CornerStreetName_to
            End Get
            Set(ByVal value As String)
                m_CornerStreetName_to = value
            End Set
        End Property


        ''' <summary>
        ''' Minutes held as an Integer. Save sends it without a zero check.
        ''' </summary>
        Public Property WaitTimeMinute As Integer
            Get
                Return m_WaitTimeMinute
            End Get
            Set(ByVal value As Integer)
                m_WaitTimeMinute = value
            End Set
        End Property
        ''' <summary>
        ''' Long values, where 0 means no contact, mirroring the NULL handling in the DataRow
        ''' constructor and in Save.
        ''' </summary>
        Public Property SiteContact_From As Long
            Get
                Return mSiteContact_From
            End Get
            Set(ByVal value As Long)
                mSiteContact_From = value
            End Set
        End Property
        Public Property SiteContact_To As Long
            Get
                Return mSiteContact_To
            End Get
            Set(ByVal value As Long)
                mSiteContact_To = value
            End Set
        End Property

        ''' <summary>
        ''' Changing this property does not change which row Save writes; Save uses its own
        ''' transportId argument.
        ''' </summary>
        Public Property BpudID() As Integer
            Get
                Return m_BpudID
            End Get
            Set(ByVal value As Integer)
                m_BpudID = value
            End Set
        End Property

        Public Property BookingID() As Integer
            Get
                Return m_BookingID
            End Get
            Set(ByVal value As Integer)
                m_BookingID = value
            End Set
        End Property

        Public Property IsLot() As Boolean
            Get
                Return m_IsLot
            End Get
            Set(ByVal value As Boolean)
                m_IsLot = value
            End Set
        End Property

        Public Property StreetNum() As String
            Get
                Return m_StreetNum
            End Get
            Set(ByVal value As String)
                m_StreetNum = value
            End Set
        End Property

        Public Property StreetName() As String
            Get
                Return m_StreetName
            End Get
            Set(ByVal value As String)
                m_StreetName = value
            End Set
        End Property

        Public Property StreetType() As String
            Get
                Return m_StreetType
            End Get
            Set(ByVal value As String)
                m_StreetType = value
            End Set
        End Property

        Public Property Suburb() As String
            Get
                Return m_Suburb
            End Get
            Set(ByVal value As String)
                m_Suburb = value
            End Set
        End Property

        ''' <summary>
        ''' A plain Integer. Save's State argument is an Object, so callers may pass this value or
        ''' Nothing.
        ''' </summary>
        Public Property State() As Integer
            Get
                Return m_State
            End Get
            Set(ByVal value As Integer)
                m_State = value
            End Set
        End Property

        Public Property UBDRef() As String
            Get
                Return m_UBDRef
            End Get
            Set(ByVal value As String)
                m_UBDRef = value
            End Set
        End Property
        Public Property WorkOrder() As String
            Get
                Return m_WorkOrder
            End Get
            Set(ByVal value As String)
                m_WorkOrder = value
            End Set
        End Property
        Public Property IsLot_to() As Boolean
            Get
                Return m_IsLot_to
            End Get
            Set(ByVal value As Boolean)
                m_IsLot_to = value
            End Set
        End Property

        Public Property StreetNum_to() As String
            Get
                Return m_StreetNum_to
            End Get
            Set(ByVal value As String)
                m_StreetNum_to = value
            End Set
        End Property

        Public Property StreetName_to() As String
            Get
                Return m_StreetName_to
            End Get
            Set(ByVal value As String)
                m_StreetName_to = value
            End Set
        End Property

        Public Property StreetType_to() As String
            Get
                Return m_StreetType_to
            End Get
            Set(ByVal value As String)
                m_StreetType_to = value
            End Set
        End Property

        Public Property Suburb_to() As String
            Get
                Return m_Suburb_to
            End Get
            Set(ByVal value As String)
                m_Suburb_to = value
            End Set
        End Property

        Public Property State_to() As Integer
            Get
                Return m_State_to
            End Get
            Set(ByVal value As Integer)
                m_State_to = value
            End Set
        End Property

        Public Property UBDRef_to() As String
            Get
                Return m_UBDRef_to
            End Get
            Set(ByVal value As String)
                m_UBDRef_to = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing here becomes DBNull in Save, and a NULL column comes back as Nothing.
        ''' </summary>
        Public Property EstimatedDate() As Nullable(Of Date)
            Get
                Return m_EstimatedDate
            End Get
            Set(ByVal value As Nullable(Of Date))
                m_EstimatedDate = value
            End Set
        End Property

        Public Property EstimatedTime() As Nullable(Of Date)
            Get
                Return m_EstimatedTime
            End Get
            Set(ByVal value As Nullable(Of Date))
                m_EstimatedTime = value
            End Set
        End Property

        ''' <summary>
        ''' Reads as Date.MinValue when the column was NULL.
        ''' </summary>
        Public Property ActualDate() As Date
            Get
                Return m_ActualDate
            End Get
            Set(ByVal value As Date)
                m_ActualDate = value
            End Set
        End Property

        Public Property ActualTime() As Date
            Get
                Return m_ActualTime
            End Get
            Set(ByVal value As Date)
                m_ActualTime = value
            End Set
        End Property

        Public Property Status() As Integer
            Get
                Return m_Status
            End Get
            Set(ByVal value As Integer)
                m_Status = value
            End Set
        End Property
        Public Property Type() As Integer
            Get
                Return m_Type
            End Get
            Set(ByVal value As Integer)
                m_Type = value
            End Set
        End Property
        Public Property SupplierID() As Integer
            Get
                Return m_SupplierID
            End Get
            Set(ByVal value As Integer)
                m_SupplierID = value
            End Set
        End Property

        ''' <summary>
        ''' The text of the SupplierMachineIds column, kept as a string rather than parsed.
        ''' </summary>
        Public Property SupplierMachineIds() As String
            Get
                Return m_SupplierMachineIDs
            End Get
            Set(ByVal value As String)
                m_SupplierMachineIDs = value
            End Set
        End Property

        Public Property SupplierContactID() As Integer
            Get
                Return m_SupplierContactID
            End Get
            Set(ByVal value As Integer)
                m_SupplierContactID = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return m_Notes
            End Get
            Set(ByVal value As String)
                m_Notes = value
            End Set
        End Property

        Public Property Rate() As Double
            Get
                Return m_Rate
            End Get
            Set(ByVal value As Double)
                m_Rate = value
            End Set
        End Property

        ''' <summary>
        ''' 0 means no site address on both the read and the write path.
        ''' </summary>
        Public Property SiteAddressID() As Integer
            Get
                Return m_SiteAddressID
            End Get
            Set(ByVal value As Integer)
                m_SiteAddressID = value
            End Set
        End Property

        Public Property SiteAddressID_To() As Integer
            Get
                Return m_SiteAddressID_To
            End Get
            Set(ByVal value As Integer)
                m_SiteAddressID_To = value
            End Set
        End Property
        Public Property isRTD As Boolean
            Get
                Return m_isRTD
            End Get
            Set(ByVal value As Boolean)
                m_isRTD = value
            End Set
        End Property
        Public Property isPFD As Boolean
            Get
                Return m_isPFD
            End Get
            Set(ByVal value As Boolean)
                m_isPFD = value
            End Set
        End Property
#End Region

#Region "Methods"


        ''' <summary>
        ''' Same contract as SelectAllAsListBookingPickUpDelivery: an empty list when the booking
        ''' has no records, and Nothing when any exception is logged.
        ''' </summary>
        Public Shared Function SelectAllAsList_ByBookingID(ByVal bookingID As Integer) As List(Of BookingPickUpDelivery)
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = bookingID

            Dim List As New List(Of BookingPickUpDelivery)
            Try
                ' Every row is converted into objects before the Using block disposes the DataSet.
                Using data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_SelectAll_ByBookingID", parameters)
                    For Each d As DataRow In data.Tables(0).Rows()
                        List.Add(New BookingPickUpDelivery(d))
                    Next
                End Using
                Return List
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Reads through inline SQL and returns the first matching row, or Nothing when none match.
        ''' The Long id is bound to an Int parameter, and exceptions are not caught.
        ''' </summary>
        Public Shared Function getO365Transportation(ByVal transportID As Long) As DataRow
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@transportID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = transportID

            Dim result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from BookingPickUpDelivery_O365 Where transportID=@transportID", parameters)
            If result.Tables(0).Rows.Count > 0 Then Return result.Tables(0).Rows.Item(0)
            Return Nothing
        End Function
        ''' <summary>
        ''' Uses procTransportation in mode "translation" and returns the first table of the result.
        ''' </summary>
        Public Shared Function getDataForTranslation(ByVal BpudID As Long) As DataTable
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BpudID

            parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "translation"

            Using result As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters)
                Return result.Tables(0)
            End Using
        End Function

        ''' <summary>
        ''' Sends the date range, the type as its integer value and an optional BpudID that defaults
        ''' to 0. It returns the whole DataSet and does not catch exceptions.
        ''' </summary>
        Public Shared Function SelectAll_ByDateFilterAndType(ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal type As BookingPickUpDelivery.TypeEnum, Optional BpudID As Integer = 0) As DataSet
            Dim parameters(3) As SqlParameter

            parameters(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = dateFrom

            parameters(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = dateTo

            parameters(2) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = type

            parameters(3) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = BpudID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_SelectDetails_ByDateRangeAndType", parameters)
        End Function

        ''' <summary>
        ''' Uses procTransportation in mode "search". Omitted optional ids are sent as 0, and
        ''' sourceDataType goes as SmallInt.
        ''' </summary>
        Public Shared Function searchTransportation(ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal type As BookingPickUpDelivery.TypeEnum, ByVal sourceDataType As BookingPickUpDelivery.TransportDataTypes, Optional BpudID As Integer = 0, Optional BookingId As Integer = 0, Optional CivilProjectsID As Long = 0) As DataSet
            Dim parameters(7) As SqlParameter

            parameters(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = dateFrom

            parameters(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = dateTo

            parameters(2) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = type

            parameters(3) = New SqlParameter("@BpudID", SqlDbType.Int, 4)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = BpudID

            parameters(4) = New SqlParameter("@mode", SqlDbType.VarChar)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = "search"

            parameters(5) = New SqlParameter("@BookingId", SqlDbType.Int, 4)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = BookingId

            parameters(6) = New SqlParameter("@CivilProjectsID", SqlDbType.BigInt)
            parameters(6).Direction = ParameterDirection.Input
            parameters(6).Value = CivilProjectsID

            parameters(7) = New SqlParameter("@sourceDataType", SqlDbType.SmallInt)
            parameters(7).Direction = ParameterDirection.Input
            parameters(7).Value = sourceDataType

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters)
        End Function
        ''' <summary>
        ''' Uses mode "getTransportAssetsByID", widening the Integer id into a BigInt parameter, and
        ''' returns the first table.
        ''' </summary>
        Public Shared Function getTransportationAssetByID(ByVal BpudID As Integer) As DataTable
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "getTransportAssetsByID"

            parameters(1) = New SqlParameter("@BpudID", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = BpudID
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters).Tables(0)
        End Function
        ''' <summary>
        ''' Reads CustomerId from the first row of the first table. At least one row must come back
        ''' and the value must not be NULL, or indexing or the implicit Integer conversion throws.
        ''' </summary>
        Public Shared Function getTransportationCustomerId(ByVal BpudID As Integer) As Integer
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "getTransportationCustomerId"

            parameters(1) = New SqlParameter("@BpudID", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = BpudID
            Dim DT As DataTable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters).Tables(0)
            Return DT.Rows(0)("CustomerId")
        End Function
        Public Shared Sub deleteBookingFromTransport(ByVal rowId As Integer)
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "remove_booking"

            parameters(1) = New SqlParameter("@rowid", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = rowId
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters)
        End Sub

        ''' <summary>
        ''' Ids goes to the procedure unchanged as a single VarChar value, with no splitting or
        ''' checking here. sourceDataType goes as SmallInt.
        ''' </summary>
        Public Shared Function getTransportAssets(ByVal Ids As String, ByVal sourceDataType As BookingPickUpDelivery.TransportDataTypes) As DataTable
            Dim parameters(2) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "TransportAssets"

            parameters(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = Ids

            parameters(2) = New SqlParameter("@sourceDataType", SqlDbType.SmallInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = sourceDataType

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters).Tables(0)
        End Function

        ''' <summary>
        ''' Returns a table holding only the BpudID column for records of one booking and type. On a
        ''' logged exception it returns Nothing.
        ''' </summary>
        Public Shared Function SelectAll_BpudIDS_ByBookingID(ByVal BookingID As Integer, ByVal type As BookingPickUpDelivery.TypeEnum) As DataTable
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            parameters(1) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = type
            Try
                Using data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select BpudID from BookingPickUpDelivery where BookingId=@BookingId and [Type]=@Type", parameters)
                    Return data.Tables(0)
                End Using
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the procedure's DataSet for one booking and type, or Nothing after logging an
        ''' exception.
        ''' </summary>
        Public Shared Function SelectAll_ByBookingID(ByVal BookingID As Integer, ByVal type As BookingPickUpDelivery.TypeEnum) As DataSet
            Dim parameters(1) As SqlParameter

            parameters(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            parameters(1) = New SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = type
            Try
                Using data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_SelectDetails_ByBookingID", parameters)
                    Return data
                End Using
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns True whenever the procedure call completes. A failure throws instead of
        ''' returning False.
        ''' </summary>
        Public Shared Function addOrUpdateDeliverySchedule(ByVal BookingID As Long, SupplierMachineID As Long, BpudID As Long) As Boolean
            Dim parameters(2) As SqlParameter
            parameters(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BookingID

            parameters(1) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = SupplierMachineID

            parameters(2) = New SqlParameter("@BpudID", SqlDbType.BigInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = BpudID
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "BookingPickUpDelivery_AddOrChangeMachine", parameters)
            Return True
        End Function
        ''' <summary>
        ''' Runs an inline update through ExecuteDataset and discards the returned DataSet.
        ''' </summary>
        Public Shared Sub updateSMSStatus(ByVal BpudID As Integer, SentSMS As Boolean)
            Dim parameters(1) As SqlParameter
            parameters(0) = New SqlParameter("@BpudID", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = BpudID

            parameters(1) = New SqlParameter("@SentSMS", SqlDbType.Bit)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = SentSMS

            SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "update BookingPickUpDelivery set SentSMS=@SentSMS where BpudID=@BpudID", parameters)
        End Sub

        Public Shared Sub updateStatus(ByVal Id As Integer, ByVal status As Integer, ByVal transportType As BookingPickUpDelivery.TypeEnum, sourceDataType As BookingPickUpDelivery.TransportDataTypes)
            Dim parameters(5) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "update_status"

            parameters(1) = New SqlParameter("@BookingID", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            If sourceDataType = BookingPickUpDelivery.TransportDataTypes.Booking Then
                parameters(1).Value = Id
            Else
                parameters(1).Value = 0
            End If

            parameters(2) = New SqlParameter("@sourceDataType", SqlDbType.SmallInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = sourceDataType

            parameters(3) = New SqlParameter("@CivilProjectsID", SqlDbType.Int)
            parameters(3).Direction = ParameterDirection.Input
            If sourceDataType = BookingPickUpDelivery.TransportDataTypes.CivilProject Then
                parameters(3).Value = Id
            Else
                parameters(3).Value = 0
            End If

            parameters(4) = New SqlParameter("@status", SqlDbType.SmallInt)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = status

            ' The transport type enum is sent as SmallInt.
            parameters(5) = New SqlParameter("@transportType ", SqlDbType.SmallInt)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = transportType

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters)
        End Sub
        ''' <summary>
        ''' This overload sets the status of one record by its key, using mode
        ''' "update_status_by_id".
        ''' </summary>
        Public Shared Sub updateStatus(ByVal BpudID As Integer, ByVal status As Integer)
            Dim parameters(2) As SqlParameter

            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "update_status_by_id"

            parameters(1) = New SqlParameter("@BpudID", SqlDbType.Int)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = BpudID

            parameters(2) = New SqlParameter("@status", SqlDbType.SmallInt)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = status

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", parameters)
        End Sub
#End Region

        ''' <summary>
        ''' The Status field and the status parameters are plain integers, so nothing in this class
        ''' enforces that a value is one of these members.
        ''' </summary>
        Public Enum StatusEnum
            Scheduled = 1
            Completed = 2
        End Enum
        Public Enum TypeEnum
            PickUp = 1
            Delivery = 2
            SiteMove = 3
            Dockets = 100
        End Enum
        ''' <summary>
        ''' Pairs a status id with a display name. ToString returns the name, so list controls that
        ''' call ToString show the name. The -1 initializer is overwritten by the only constructor,
        ''' and both values are read-only afterwards.
        ''' </summary>
        Public Class StatusItem
            Dim _statusID As Integer = (-1)
            Dim _statusName As String = String.Empty

            Public Sub New(ByVal statusID As Integer, ByVal statusName As String)
                _statusID = statusID
                _statusName = statusName
            End Sub

            Public Overrides Function ToString() As String
                Return _statusName
            End Function

            Public ReadOnly Property StatusID() As Integer
                Get
                    Return _statusID
                End Get
            End Property

            Public ReadOnly Property StatusName() As String
                Get
                    Return _statusName
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Same shape as StatusItem, applied to transport types: ToString returns the name, and
        ''' both values are fixed at construction.
        ''' </summary>
        Public Class TypeItem
            Dim _typeID As Integer = (-1)
            Dim _typeName As String = String.Empty

            Public Sub New(ByVal typeID As Integer, ByVal typeName As String)
                _typeID = typeID
                _typeName = typeName

            End Sub

            Public Overrides Function ToString() As String
                Return _typeName
            End Function

            Public ReadOnly Property TypeID() As Integer
                Get
                    Return _typeID
                End Get
            End Property

            Public ReadOnly Property TypeName() As String
                Get
                    Return _typeName
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Returns the Asset text of the first row. The loop body returns on its first pass. It
        ''' returns Nothing when there is no DataSet, no table or no row, or after logging an
        ''' exception.
        ''' </summary>
        Public Shared Function SelectAsset_BySupplierMachineID(ByVal supplierMachineID As Integer) As String
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = supplierMachineID

            Try
                Using data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAsset_BySupplierMachineID", parameters)
                    If data Is Nothing Then
                        Return Nothing
                    ElseIf data.Tables.Count < 1 Then
                        Return Nothing
                    ElseIf data.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If

                    For Each d As DataRow In data.Tables(0).Rows()
                        Return d("Asset").ToString
                    Next
                End Using
            Catch ex As Exception
                LogError.Write(ex)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' No explicit values are given, so Booking is 0 and CivilProject is 1. These numbers are
        ''' what Save, searchTransportation, getTransportAssets and updateStatus send as SmallInt,
        ''' so reordering the members changes the stored values.
        ''' </summary>
        Public Enum TransportDataTypes
            Booking
            CivilProject
        End Enum
    End Class
End Namespace
