' Maps one docket database row onto a mutable object and wraps the stored procedures that read,
' check, save and delete dockets. Each shared method builds a SqlParameter array, runs a stored
' procedure through SqlHelper on Utils.ConnectionString, and then reads the first row of the first
' result table. SelectDocket turns that row into a Docket through the DataRow constructor.
' isAllowRedo and isLocked read a single flag column, and save_Docket reads the new or updated ID.
' save_Docket takes every value as a separate argument instead of reading a Docket instance, so
' callers copy property values out themselves.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Instance state is filled either column by column from a DataRow or through the public
''' properties, and is never written back by the class itself.
''' </summary>
Public Class Docket
#Region " Class Member Declarations "
    Dim m_DocketID As Int32 = 0
    Dim m_BookingID As Int32 = 0
    Dim m_DocketNum As String = ""
    Dim m_GST As Double = 0
    Dim m_Total As Double = 0
    Dim m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Nothing on a DateTime field is DateTime.MinValue, year 1, which save_Docket sends to the
    ''' database as a null date.
    ''' </summary>
    Dim m_LastUpdated As DateTime = Nothing
    ''' <summary>
    ''' Row version bytes read from the UpdateVer column, in the form DeleteDocket expects as its
    ''' second argument.
    ''' </summary>
    Dim m_UpdateVer() As Byte = Nothing
    Dim m_CustomerID As Int32 = 0
    Dim m_DocketMachineID As Integer = 0
    Dim m_DateReceived As DateTime = Nothing
    Dim m_PayOnly As Boolean = False
    Dim m_NavisionDeptCode As String = ""
    Dim m_PriceListID As Int32 = 0
    Dim m_CustOrderNumber As String = ""
    Private misVerified As Boolean = False
    ''' <summary>
    ''' No initializer, so this starts at 0 as Decimal's default until the DataRow constructor or
    ''' the setter assigns it.
    ''' </summary>
    Dim m_GSTPercent As Decimal
    Dim m_isSecond As Boolean = False
    Dim m_BpudID As Int32 = 0
    Dim _isChecked As Boolean
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads columns by name, so a column missing from the row's table raises an ArgumentException.
    ''' DocketID, DocketNum, GST, Total, LastUpdated and UpdateVer are converted without a DBNull
    ''' check, so the row must carry non-null values in them.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_DocketID = CInt(Data.Item("DocketID"))
        ' A null BookingID leaves the field at its declared default of 0. The TypeOf test detects
        ' the same DBNull that the Equals checks below do.
        If Not TypeOf Data.Item("BookingID") Is DBNull Then
            m_BookingID = CInt(Data.Item("BookingID"))
        End If
        m_DocketNum = CType(Data.Item("DocketNum"), String)
        m_GST = CDbl(Data.Item("GST"))
        m_Total = CDbl(Data.Item("Total"))
        If Not System.DBNull.Value.Equals(Data.Item("UpdatedBy")) Then
            m_UpdatedBy = CType(Data.Item("UpdatedBy"), Integer)
        Else
            m_UpdatedBy = 0
        End If
        ' A null LastUpdated cannot be converted by CDate, so the constructor stops here with an
        ' exception.
        m_LastUpdated = CDate(Data.Item("LastUpdated"))
        m_UpdateVer = CType(Data.Item("UpdateVer"), Byte())
        If Not System.DBNull.Value.Equals(Data.Item("CustomerID")) Then
            m_CustomerID = CType(Data.Item("CustomerID"), Int32)
        Else

            m_CustomerID = 0
        End If
        If Not System.DBNull.Value.Equals(Data.Item("DocketMachineID")) Then
            m_DocketMachineID = CType(Data.Item("DocketMachineID"), Integer)
        Else
            m_DocketMachineID = 0
        End If
        ' A null date stores Nothing, which is DateTime.MinValue. The DateReceived property then
        ' returns year 1 rather than a database null.
        If Not System.DBNull.Value.Equals(Data.Item("DateReceived")) Then
            m_DateReceived = CType(Data.Item("DateReceived"), Date)
        Else
            m_DateReceived = Nothing
        End If
        If Not System.DBNull.Value.Equals(Data.Item("PayOnly")) Then
            m_PayOnly = CType(Data.Item("PayOnly"), Boolean)
        Else
            m_PayOnly = False
        End If
        If Not System.DBNull.Value.Equals(Data.Item("NavisionDeptCode")) Then
            m_NavisionDeptCode = CType(Data.Item("NavisionDeptCode"), String)
        Else
            m_NavisionDeptCode = ""
        End If
        If Not System.DBNull.Value.Equals(Data.Item("PriceListID")) Then
            m_PriceListID = CType(Data.Item("PriceListID"), Integer)
        Else
            m_PriceListID = 0
        End If
        ' The column and the public property are both named DCustOrderNumber, while the backing
        ' field drops the D.
        If Not System.DBNull.Value.Equals(Data.Item("DCustOrderNumber")) Then
            m_CustOrderNumber = CType(Data.Item("DCustOrderNumber"), String)
        Else
            m_CustOrderNumber = ""
        End If
        If Not System.DBNull.Value.Equals(Data.Item("isVerified")) Then
            misVerified = CType(Data.Item("isVerified"), Boolean)
        Else
            misVerified = False
        End If
        _isChecked = False
        ' isChecked is optional. The Contains guard lets rows from queries without this column
        ' load, and a missing column or a null both leave False.
        If Data.Table.Columns.Contains("isChecked") Then
            If Not System.DBNull.Value.Equals(Data.Item("isChecked")) Then
                _isChecked = CType(Data.Item("isChecked"), Boolean)
            End If
        End If
        ' Assigning Nothing to a Decimal gives 0, so a null GSTPercent reads back as 0 rather than
        ' as a distinct empty value.
        m_GSTPercent = Nothing
        If Not System.DBNull.Value.Equals(Data.Item("GSTPercent")) Then
            m_GSTPercent = CType(Data.Item("GSTPercent"), Decimal)
        End If
        m_isSecond = False
        If Not System.DBNull.Value.Equals(Data.Item("isSecond")) Then
            m_isSecond = CType(Data.Item("isSecond"), Boolean)
        End If

        ' BpudID is optional in the same way as isChecked. A missing column or a null both give 0,
        ' while GSTPercent and isSecond above must exist as columns.
        If (Data.Table.Columns.Contains("BpudID")) Then
            If Not System.DBNull.Value.Equals(Data.Item("BpudID")) Then
                m_BpudID = CType(Data.Item("BpudID"), Integer)
            Else
                m_BpudID = 0
            End If
        Else
            m_BpudID = 0
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Runs spDocketScreen in "allow_redo" mode for the given ID and returns the isAllow flag of
    ''' the first row. An empty result gives False. Exceptions from SqlHelper are not caught here
    ''' and reach the caller.
    ''' </summary>
    Public Shared Function isAllowRedo(DocketID As Long) As Boolean
        ' VB array bounds are upper indices, so params(1) holds two parameters, at indices 0 and
        ' 1.
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "allow_redo"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DocketID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", params)
        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                ' CBool raises an exception if isAllow comes back as DBNull, so the procedure must
                ' return a non-null value whenever it returns a row.
                Return CBool(ds.Tables(0).Rows(0).Item("isAllow"))
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same procedure and parameter shape as isAllowRedo. Only the mode value and the column read
    ''' differ, and an empty result again means False.
    ''' </summary>
    Public Shared Function isLocked(DocketID As Long) As Boolean
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "isdocket_locked"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DocketID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", params)
        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return CBool(ds.Tables(0).Rows(0).Item("isLocked"))
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns Nothing for a null dataset, no table, no row or any exception, so a caller cannot
    ''' tell "not found" from "failed". Failures are only visible in the error log.
    ''' </summary>
    Public Shared Function SelectDocket(ByVal DocketID As Long) As Docket
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_Select", params)

            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            ' Only the first row is used. Because this is inside the Try, a constructor failure
            ' such as a null Total is also logged and turned into Nothing.
            Return New Docket(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 0 once the procedure call completes and -1 after logging any exception. The scalar
    ''' the procedure returns is discarded, so 0 does not show how many rows were deleted.
    ''' </summary>
    Public Shared Function DeleteDocket(ByVal DocketID As Int32, ByVal UpdateVer() As Byte) As Integer
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@DocketID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketID
        ' Timestamp is SQL Server's rowversion type, which is 8 bytes, matching the array the
        ' constructor reads from UpdateVer.
        params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UpdateVer
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_Delete", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Passes every value to the save_Docket procedure and returns the ID column of its first
    ''' result row. Nothing here catches exceptions, so a database error, or a result with no table
    ''' or row, is raised to the caller.
    ''' </summary>
    Public Shared Function save_Docket(ByVal docketId As Long, ByVal BookingID As Long, ByVal BpudID As Long, ByVal DocketNum As String, ByVal GST As Double, ByVal Total As Double, ByVal CustomerID As Long, ByVal DocketMachineID As Integer, ByVal DateReceived As Date, ByVal PayOnly As Boolean, ByVal NavisionDeptCode As String, ByVal PriceListId As Integer, ByVal DCustOrderNumber As String, ByVal isVerified As Boolean, ByVal GSTPercent As Decimal, ByVal isSecond As Boolean, ByVal UserId As Integer, ByVal isChecked As Boolean) As Integer
        ' params(17) gives 18 slots, indices 0 to 17, one for each parameter below. SqlClient
        ' binds stored procedure parameters by name, so the array order need not follow the
        ' argument order.
        Dim params(17) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@DocketNum", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DocketNum

        params(2) = New SqlParameter("@GST", SqlDbType.Money, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GST

        params(3) = New SqlParameter("@Total", SqlDbType.Money, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Total

        params(4) = New SqlParameter("@UserId", SqlDbType.Int, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UserId

        ' docketId and CustomerID arrive as Long but go out as Int parameters, while BookingID and
        ' BpudID go out as BigInt.
        params(5) = New SqlParameter("@DocketID", SqlDbType.Int, 0)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = docketId

        params(6) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = CustomerID

        params(7) = New SqlParameter("@DocketMachineID", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = DocketMachineID

        params(8) = New SqlParameter("@DateReceived", SqlDbType.DateTime)
        params(8).Direction = ParameterDirection.Input
        ' A Date left as Nothing has Year 1, and 1 < 1900, so it is sent as DBNull. A DateReceived
        ' that the constructor read from a null column therefore goes back as null. Any year from
        ' 1900 on is sent unchanged.
        If DateReceived.Year < 1900 Then
            params(8).Value = DBNull.Value
        Else
            params(8).Value = DateReceived
        End If

        params(9) = New SqlParameter("@PayOnly", SqlDbType.Bit)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = PayOnly

        params(10) = New SqlParameter("@NavisionDeptCode", SqlDbType.VarChar, 5)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = NavisionDeptCode

        params(11) = New SqlParameter("@PriceListID", SqlDbType.Int)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = PriceListId

        params(12) = New SqlParameter("@DCustOrderNumber", SqlDbType.VarChar)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = DCustOrderNumber

        params(13) = New SqlParameter("@isVerified", SqlDbType.Bit)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = isVerified

        params(14) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = GSTPercent

        params(15) = New SqlParameter("@isSecond", SqlDbType.Bit)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = isSecond

        params(16) = New SqlParameter("@BpudID", SqlDbType.BigInt)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = BpudID

        params(17) = New SqlParameter("@isChecked", SqlDbType.Bit)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = isChecked
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_Docket", params)
        ' The first row's ID column is converted to Integer, which is this method's return value.
        Return CType(ds.Tables(0).Rows(0)("ID"), Integer)
    End Function

    ''' <summary>
    ''' After loading from a row, 0 means either a real zero percentage or a null column. The
    ''' constructor treats both the same way.
    ''' </summary>
    Public Property GSTPercent() As Decimal
        Get
            Return m_GSTPercent
        End Get
        Set(ByVal value As Decimal)
            m_GSTPercent = value
        End Set
    End Property

    Public Property isSecond() As Boolean
        Get
            Return m_isSecond
        End Get
        Set(ByVal value As Boolean)
            m_isSecond = value
        End Set
    End Property

    Public Property PriceListID() As Integer
        Get
            Return m_PriceListID
        End Get
        Set(ByVal value As Integer)
            m_PriceListID = value
        End Set
    End Property

    ''' <summary>
    ''' Holds False for rows whose query had no isChecked column, so False does not show that the
    ''' database value was false.
    ''' </summary>
    Public Property isChecked() As Boolean
        Get
            Return _isChecked
        End Get
        Set(ByVal value As Boolean)
            _isChecked = value
        End Set
    End Property

    Public Property isVerified() As Boolean
        Get
            Return misVerified
        End Get
        Set(ByVal value As Boolean)
            misVerified = value
        End Set
    End Property

    Public Property PayOnly() As Boolean
        Get
            Return m_PayOnly
        End Get
        Set(ByVal value As Boolean)
            m_PayOnly = value
        End Set
    End Property

    Public Property DocketMachineID() As Integer
        Get
            Return m_DocketMachineID
        End Get
        Set(ByVal value As Integer)
            m_DocketMachineID = value
        End Set
    End Property

    Public Property DocketID() As Int32
        Get
            Return m_DocketID
        End Get
        Set(ByVal value As Int32)
            m_DocketID = value
        End Set
    End Property

    ''' <summary>
    ''' DateTime.MinValue here stands for "no date received", both after a null column is loaded and
    ''' when the value is passed to save_Docket.
    ''' </summary>
    Public Property DateReceived() As DateTime
        Get
            Return m_DateReceived
        End Get
        Set(ByVal value As DateTime)
            m_DateReceived = value
        End Set
    End Property

    Public Property BookingID() As Int32
        Get
            Return m_BookingID
        End Get
        Set(ByVal value As Int32)
            m_BookingID = value
        End Set
    End Property

    Public Property CustomerID() As Int32
        Get
            Return m_CustomerID
        End Get
        Set(ByVal value As Int32)
            m_CustomerID = value
        End Set
    End Property

    Public Property DocketNum() As String
        Get
            Return m_DocketNum
        End Get
        Set(ByVal value As String)
            m_DocketNum = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the field loaded from the DCustOrderNumber column. A null column gives an empty
    ''' string, which save_Docket would send back as an empty string rather than null.
    ''' </summary>
    Public Property DCustOrderNumber() As String
        Get
            Return m_CustOrderNumber
        End Get
        Set(ByVal value As String)
            m_CustOrderNumber = value
        End Set
    End Property

    Public Property GST() As Double
        Get
            Return m_GST
        End Get
        Set(ByVal value As Double)
            m_GST = value
        End Set
    End Property

    Public Property Total() As Double
        Get
            Return m_Total
        End Get
        Set(ByVal value As Double)
            m_Total = value
        End Set
    End Property

    Public Property UpdatedBy() As Int32
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal value As Int32)
            m_UpdatedBy = value
        End Set
    End Property

    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal value As DateTime)
            m_LastUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array itself, so the bytes a caller passes to DeleteDocket are the ones
    ''' loaded from the row unless this setter replaced them.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal value As Byte())
            m_UpdateVer = value
        End Set
    End Property

    ''' <summary>
    ''' A null column loads as an empty string. save_Docket declares the matching parameter as
    ''' VarChar with size 5.
    ''' </summary>
    Public Property NavisionDeptCode() As String
        Get
            Return m_NavisionDeptCode
        End Get
        Set(ByVal value As String)
            m_NavisionDeptCode = value
        End Set
    End Property
#End Region

End Class
End Namespace
