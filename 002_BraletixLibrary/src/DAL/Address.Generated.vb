' Maps address rows from stored procedures to Address objects and sends address values back
' through SqlHelper calls on Utils.ConnectionString. Rows from Address_SelectAll or Address_Select
' go through the DataRow constructor, which turns database NULLs into empty strings, zeros or
' False. Writes never come from an instance: callers pass every field to the shared UpdateAddress
' or InsertAddress, which build a fixed array of fifteen input parameters. Errors are handled two
' ways: the select and insert functions rethrow, while update and delete log the exception and
' return -1 instead of 0.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Partial Public Class Address

#Region " Member Variables "

    ''' <summary>
    ''' Held as Integer, while SelectAddress, UpdateAddress and InsertAddress take a Long id, so an
    ''' id above Integer range can be passed to the database but not stored here.
    ''' </summary>
    Private m_ID As Integer = 0
    ''' <summary>
    ''' String fields start as "" so that AddressAsString can call Trim on them; only a Nothing
    ''' passed in through the positional constructor or a setter breaks that.
    ''' </summary>
    Private m_StreetName As String = ""
    Private m_IsLot As Boolean = False
    Private m_StreetNo As String = ""

    Private m_Town As String = ""
    Private m_StateID As Integer = 0
    Private m_AddressType As String = ""
    Private m_UDBRef As String = ""
    ''' <summary>
    ''' Lat and Lng also fall back to 0 when the column is NULL, so a stored NULL cannot be told
    ''' apart from a real zero coordinate.
    ''' </summary>
    Private m_Lat As Decimal = 0.0
    Private m_Lng As Decimal = 0.0
    ''' <summary>
    ''' Zero here means no linked site or dump site: the update and insert functions send NULL for
    ''' any value of zero or below, and the DataRow constructor reads NULL back as zero.
    ''' </summary>
    Private m_SiteAddressID As Integer = 0
    Private m_DumpSiteID As Integer = 0
    Private m_isCorner As Boolean = False
    ''' <summary>
    ''' The same spelling SecondSteetName is used for this field, the DataRow column key and the
    ''' stored procedure parameter, so all three must change together.
    ''' </summary>
    Private m_SecondSteetName As String = ""
    Private m_SecondAddressType As String = ""

#End Region

#Region " Constructors "

    Sub New()

    End Sub

    ''' <summary>
    ''' Arguments are positional and isCorner comes before StreetNo, unlike the field order, so
    ''' callers must follow this signature; the last argument, SecondStreetType, fills
    ''' m_SecondAddressType.
    ''' </summary>
    Sub New(ID As Integer, StreetName As String, isLot As Boolean, isCorner As Boolean, StreetNo As String, SecondSteetName As String, Town As String, StateID As Integer, AddressType As String, UDBRef As String, Lat As Decimal, Lng As Decimal, SiteAddressID As Integer, DumpSiteID As Integer, SecondStreetType As String)
        m_ID = ID
        m_StreetName = StreetName
        m_IsLot = isLot
        m_isCorner = isCorner
        m_StreetNo = StreetNo
        m_SecondSteetName = SecondSteetName
        m_Town = Town
        m_StateID = StateID
        m_AddressType = AddressType
        m_UDBRef = UDBRef
        m_Lat = Lat
        m_Lng = Lng
        m_SiteAddressID = SiteAddressID
        m_DumpSiteID = DumpSiteID
        m_SecondAddressType = SecondStreetType
    End Sub

    ''' <summary>
    ''' Every named column must be in the row or indexing throws; Id and StreetName are copied
    ''' without a DBNull check, so the row must hold non-null values for both.
    ''' </summary>
    Sub New(Data As DataRow)
        m_ID = Data("Id")
        m_StreetName = Data("StreetName")
        ' With no Else branch, a NULL isLot or isCorner keeps the field's False default.
        If Not TypeOf (Data("isLot")) Is DBNull Then m_IsLot = Data("isLot")
        If Not TypeOf (Data("isCorner")) Is DBNull Then m_isCorner = Data("isCorner")
        ' Each remaining nullable column is replaced by "" or 0 so that later string building and
        ' comparisons never meet DBNull.
        If Not TypeOf (Data("StreetNo")) Is DBNull Then
            m_StreetNo = Data("StreetNo")
        Else
            m_StreetNo = ""
        End If

        If Not TypeOf (Data("SecondSteetName")) Is DBNull Then
            m_SecondSteetName = Data("SecondSteetName")
        Else
            m_SecondSteetName = ""
        End If
        If Not TypeOf (Data("Town")) Is DBNull Then
            m_Town = Data("Town")
        Else
            m_Town = ""
        End If
        If Not TypeOf (Data("StateID")) Is DBNull Then
            m_StateID = Data("StateID")
        Else
            m_StateID = 0
        End If
        If Not TypeOf (Data("AddressType")) Is DBNull Then
            m_AddressType = Data("AddressType")
        Else
            m_AddressType = ""
        End If
        If Not TypeOf (Data("UDBRef")) Is DBNull Then
            m_UDBRef = Data("UDBRef")
        Else
            m_UDBRef = ""
        End If
        If Not TypeOf (Data("Lat")) Is DBNull Then
            m_Lat = Data("Lat")
        Else
            m_Lat = 0.0
        End If
        If Not TypeOf (Data("Lng")) Is DBNull Then
            m_Lng = Data("Lng")
        Else
            m_Lng = 0.0
        End If
        If Not TypeOf (Data("SiteAddressID")) Is DBNull Then
            m_SiteAddressID = Data("SiteAddressID")
        Else
            m_SiteAddressID = 0
        End If
        If Not TypeOf (Data("DumpSiteID")) Is DBNull Then
            m_DumpSiteID = Data("DumpSiteID")
        Else
            m_DumpSiteID = 0
        End If
        If Not TypeOf (Data("SecondAddressType")) Is DBNull Then
            m_SecondAddressType = Data("SecondAddressType")
        Else
            m_SecondAddressType = ""
        End If

    End Sub

#End Region

#Region " Getters "

#End Region

#Region " Shared Functions "

    ''' <summary>
    ''' Returns the raw DataSet from Address_SelectAll; Nothing is given as the parameter array
    ''' because the procedure takes no arguments.
    ''' </summary>
    Public Shared Function SelectAllAddress() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Address_SelectAll", Nothing)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Each row of the first table becomes an Address through the DataRow constructor. An empty
    ''' table gives an empty list, and one row with a NULL Id or StreetName stops the whole call
    ''' with an exception.
    ''' </summary>
    Public Shared Function SelectAllAsListAddress() As List(Of Address)
        Dim ReturnListAddress As New List(Of Address)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Address_SelectAll", Nothing)
            For Each Row As DataRow In ds.Tables(0).Rows
                ReturnListAddress.Add(New Address(Row))
            Next
            Return ReturnListAddress

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when there is no DataSet, no table or no row; if several rows come back,
    ''' only the first is used.
    ''' </summary>
    Public Shared Function SelectAddress(ID As Long) As Address
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Address_Select", params)

            If ds Is Nothing Then Return Nothing

            If ds.Tables.Count < 1 Then Return Nothing

            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New Address(ds.Tables(0).Rows(0))

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Sends all fifteen fields to Address_Update in a fixed index order (params(14) gives indexes
    ''' 0 to 14). The scalar result is not read, so 0 means only that the call did not throw, not
    ''' that a row changed.
    ''' </summary>
    Public Shared Function UpdateAddress(Id As Long, StreetName As String, IsLot As Boolean, isCorner As Boolean, StreetNo As String, SecondSteetName As String, Town As String, StateID As Integer, AddressType As String, UDBRef As String, Lat As Decimal, Lng As Decimal, SiteAddressID As Integer, DumpSiteID As Integer, SecondAddressType As String) As Integer
        Dim params(14) As SqlParameter
        ' The id goes as BigInt to match the Long argument, even though the class stores IDs as
        ' Integer.
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@StreetName", SqlDbType.NVarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = StreetName

        params(2) = New SqlParameter("@IsLot", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = IsLot

        params(3) = New SqlParameter("@isCorner", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = isCorner

        params(4) = New SqlParameter("@StreetNo", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = StreetNo

        params(5) = New SqlParameter("@SecondSteetName", SqlDbType.NVarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = SecondSteetName

        params(6) = New SqlParameter("@Town", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Town

        params(7) = New SqlParameter("@StateID", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = StateID

        params(8) = New SqlParameter("@AddressType", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = AddressType

        params(9) = New SqlParameter("@UDBRef", SqlDbType.VarChar)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = UDBRef

        params(10) = New SqlParameter("@Lat", SqlDbType.Decimal)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Lat

        params(11) = New SqlParameter("@Lng", SqlDbType.Decimal)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Lng

        params(12) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(12).Direction = ParameterDirection.Input
        ' Example: SiteAddressID 0 or -5 becomes NULL, and 12 is sent as 12; this keeps zero from
        ' being stored as a real reference.
        If SiteAddressID <= 0 Then
            params(12).Value = DBNull.Value
        Else
            params(12).Value = SiteAddressID
        End If

        params(13) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        params(13).Direction = ParameterDirection.Input
        If DumpSiteID <= 0 Then
            params(13).Value = DBNull.Value
        Else
            params(13).Value = DumpSiteID
        End If

        params(14) = New SqlParameter("@SecondAddressType", SqlDbType.VarChar)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = SecondAddressType

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Address_Update", params)
            ' The result is set by assigning to the function name; 0 means success and -1, set
            ' after logging, means failure.
            UpdateAddress = 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
            UpdateAddress = -1
        End Try

    End Function

    Public Shared Function DeleteAddress(ID As Long) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Address_Delete", params)
            DeleteAddress = 0
        Catch ex As Exception
            Errors.LogError.Write(ex)
            DeleteAddress = -1
        End Try

    End Function

    Public Shared Function InsertAddress(ByRef Id As Long, StreetName As String, IsLot As Boolean, isCorner As Boolean, StreetNo As String, SecondSteetName As String, Town As String, StateID As Integer, AddressType As String, UDBRef As String, Lat As Decimal, Lng As Decimal, SiteAddressID As Integer, DumpSiteID As Integer, SecondAddressType As String) As Integer
        Dim params(14) As SqlParameter
        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@StreetName", SqlDbType.NVarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = StreetName

        params(2) = New SqlParameter("@IsLot", SqlDbType.Bit)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = IsLot

        params(3) = New SqlParameter("@isCorner", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = isCorner

        params(4) = New SqlParameter("@StreetNo", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = StreetNo

        params(5) = New SqlParameter("@SecondSteetName", SqlDbType.NVarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = SecondSteetName

        params(6) = New SqlParameter("@Town", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Town

        params(7) = New SqlParameter("@StateID", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = StateID

        params(8) = New SqlParameter("@AddressType", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = AddressType

        params(9) = New SqlParameter("@UDBRef", SqlDbType.VarChar)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = UDBRef

        params(10) = New SqlParameter("@Lat", SqlDbType.Decimal)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Lat

        params(11) = New SqlParameter("@Lng", SqlDbType.Decimal)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Lng

        params(12) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(12).Direction = ParameterDirection.Input
        If SiteAddressID <= 0 Then
            params(12).Value = DBNull.Value
        Else
            params(12).Value = SiteAddressID
        End If

        params(13) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        params(13).Direction = ParameterDirection.Input
        If DumpSiteID <= 0 Then
            params(13).Value = DBNull.Value
        Else
            params(13).Value = DumpSiteID
        End If

        params(14) = New SqlParameter("@SecondAddressType", SqlDbType.VarChar)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = SecondAddressType

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Address_Insert", params)
            ' Requires Address_Insert to return at least one table with one row and an "id"
            ' column; otherwise the indexing throws inside the Try and the error reaches the
            ' caller with Id unchanged.
            Id = ds.Tables(0).Rows(0)("id")
            InsertAddress = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Each property is a plain pass-through to its field with no validation; changes stay in
    ''' memory until a caller passes them to UpdateAddress or InsertAddress.
    ''' </summary>
    Property SiteAddressID() As Integer
        Get
            Return m_SiteAddressID
        End Get
        Set(Value As Integer)
            m_SiteAddressID = Value

        End Set
    End Property

    Property DumpSiteID() As Integer
        Get
            Return m_DumpSiteID
        End Get
        Set(Value As Integer)
            m_DumpSiteID = Value

        End Set
    End Property

    Property Lat() As Decimal
        Get
            Return m_Lat
        End Get
        Set(Value As Decimal)
            m_Lat = Value

        End Set
    End Property

    Property Lng() As Decimal
        Get
            Return m_Lng
        End Get
        Set(Value As Decimal)
            m_Lng = Value

        End Set
    End Property


    ''' <summary>
    ''' Integer, like m_ID; the Long ids returned by InsertAddress must fit in this range to be
    ''' assigned here.
    ''' </summary>
    Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(Value As Integer)
            m_ID = Value

        End Set
    End Property

    ''' <summary>
    ''' Setting this or another string property to Nothing makes the Trim calls in the
    ''' address-formatting members throw, and they then return "".
    ''' </summary>
    Property StreetName() As String
        Get
            Return m_StreetName
        End Get
        Set(Value As String)
            m_StreetName = Value

        End Set
    End Property

    Property IsLot() As Boolean
        Get
            Return m_IsLot
        End Get
        Set(Value As Boolean)
            m_IsLot = Value

        End Set
    End Property

    Property isCorner() As Boolean
        Get
            Return m_isCorner
        End Get
        Set(Value As Boolean)
            m_isCorner = Value

        End Set
    End Property

    Property StreetNo() As String
        Get
            Return m_StreetNo
        End Get
        Set(Value As String)
            m_StreetNo = Value

        End Set
    End Property

    ''' <summary>
    ''' Holds the cross street; the formatting members use it only when isCorner is also True.
    ''' </summary>
    Property SecondSteetName() As String
        Get
            Return m_SecondSteetName
        End Get
        Set(Value As String)
            m_SecondSteetName = Value

        End Set
    End Property

    Property Town() As String
        Get
            Return m_Town
        End Get
        Set(Value As String)
            m_Town = Value

        End Set
    End Property

    ''' <summary>
    ''' A value above zero makes each formatting call look up the state name through
    ''' DAL.State.SelectState.
    ''' </summary>
    Property StateID() As Integer
        Get
            Return m_StateID
        End Get
        Set(Value As Integer)
            m_StateID = Value

        End Set
    End Property

    Property AddressType() As String
        Get
            Return m_AddressType
        End Get
        Set(Value As String)
            m_AddressType = Value

        End Set
    End Property
    Property SecondAddressType() As String
        Get
            Return m_SecondAddressType
        End Get
        Set(Value As String)
            m_SecondAddressType = Value

        End Set
    End Property
    ''' <summary>
    ''' Kept only for storage and database round trips; neither formatting member includes it.
    ''' </summary>
    Property UDBRef() As String
        Get
            Return m_UDBRef
        End Get
        Set(Value As String)
            m_UDBRef = Value

        End Set
    End Property

#End Region

End Class
End Namespace
