' Maps rows of the dump-site material table to DumpSiteMaterial objects and wraps the stored
' procedures that read, save and delete them. Reads go through SqlHelper.ExecuteDataset, and the
' list and single-row selects both turn each DataRow into an object with the DataRow constructor.
' The select methods log exceptions through LogError.Write and return Nothing, so callers see a
' failure and an absent row the same way. Save and DeleteDumpSiteMaterial do not catch, so their
' errors reach the caller. Save takes loose values rather than an instance. It sends Cartage and
' isArchived, which the object does not hold, and it does not send LastUpdated or UpdateVer.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

''' <summary>
''' Holds one material row. Fields start at neutral defaults, so a nullable column that the DataRow
''' constructor skips still reads as 0 or an empty string.
''' </summary>
Public Class DumpSiteMaterial
    Private m_DumpSiteMaterialID As Integer = 0
    Private m_DumpSiteID As Integer = 0
    Private m_Material As String = ""
    Private m_Measurement As String = ""
    Private m_Cost As Double = 0.0
    Private m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' Nothing gives the default Date value here, and the field keeps it when the object is built
    ''' with the empty constructor.
    ''' </summary>
    Private m_LastUpdated As Date = Nothing
    ''' <summary>
    ''' Filled only from the UpdateVer column or from the full constructor; Save never sends it
    ''' back.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
    Private m_BuyPrice As Double = 0.0
    Private m_BuyAccountItemID As String = ""
    Private m_SellAccountItemID As String = ""
    ''' <summary>
    ''' Has no initializer, so it starts at the Integer default of 0, like the other numeric fields.
    ''' </summary>
    Private m_MaterialTypeID As Integer
    Private m_SellCOD As Double = 0.0
    Private m_BuyBackPrice As Double = 0.0
    Private m_UOMId As Integer = 0
    Private m_Ord As Integer = 0
    Private m_InventoryId As String = ""

    ''' <summary>
    ''' Leaves every field at its declared default; callers set properties afterwards.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' UOMId comes before BuyBackPrice in this signature, unlike the field order, so positional
    ''' callers must follow this signature. Values are stored as given, with no checks.
    ''' </summary>
    Public Sub New(ByVal DumpSiteMaterialID As Integer, ByVal DumpSiteID As Integer, ByVal Material As String, ByVal Measurement As String, ByVal Cost As Double, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal BuyPrice As Double, ByVal BuyAccountItemID As String, ByVal SellAccountItemID As String, ByVal MaterialTypeID As Integer, ByVal SellCOD As Double, ByVal UOMId As Integer, ByVal BuyBackPrice As Double, ByVal ord As Integer, ByVal InventoryId As String)
        m_DumpSiteMaterialID = DumpSiteMaterialID
        m_DumpSiteID = DumpSiteID
        m_Material = Material
        m_Measurement = Measurement
        m_Cost = Cost
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
        m_BuyPrice = BuyPrice
        m_BuyAccountItemID = BuyAccountItemID
        m_SellAccountItemID = SellAccountItemID
        m_MaterialTypeID = MaterialTypeID
        m_SellCOD = SellCOD
        m_UOMId = UOMId
        m_BuyBackPrice = BuyBackPrice
        m_Ord = ord
        m_InventoryId = InventoryId
    End Sub

    ''' <summary>
    ''' Builds an object from a row returned by the select procedures. DumpSiteMaterialID,
    ''' DumpSiteID, UpdatedBy, LastUpdated and UpdateVer are read without DBNull checks, so a null
    ''' in any of them makes CType throw. Every other column keeps its default when it is null. A
    ''' column missing from the row also throws.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_DumpSiteMaterialID = CType(Data("DumpSiteMaterialID"), Integer)
        m_DumpSiteID = CType(Data("DumpSiteID"), Integer)
        If Not TypeOf Data("Material") Is DBNull Then
            m_Material = CType(Data("Material"), String)
        End If
        If Not TypeOf Data("Measurement") Is DBNull Then
            m_Measurement = CType(Data("Measurement"), String)
        End If
        If Not TypeOf Data("Cost") Is DBNull Then
            m_Cost = CType(Data("Cost"), Double)
        End If
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), Date)
        ' CType to Byte() needs a binary value, and a null here throws before the optional fields
        ' below are read.
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
        If Not TypeOf Data("BuyPrice") Is DBNull Then
            m_BuyPrice = CType(Data("BuyPrice"), Double)
        End If
        If Not TypeOf Data("BuyAccountItemID") Is DBNull Then
            m_BuyAccountItemID = CType(Data("BuyAccountItemID"), String)
        End If
        If Not TypeOf Data("SellAccountItemID") Is DBNull Then
            m_SellAccountItemID = CType(Data("SellAccountItemID"), String)
        End If
        If Not TypeOf Data("MaterialTypeID") Is DBNull Then
            m_MaterialTypeID = CType(Data("MaterialTypeID"), Integer)
        End If
        ' Reset before the check so the field is 0 when the column is null; UOMId, BuyBackPrice,
        ' Ord and InventoryId follow the same pattern.
        m_SellCOD = 0
        If Not TypeOf Data("SellCOD") Is DBNull Then
            m_SellCOD = CType(Data("SellCOD"), Double)
        End If
        m_UOMId = 0
        If Not TypeOf Data("UOMId") Is DBNull Then
            m_UOMId = CType(Data("UOMId"), Integer)
        End If
        m_BuyBackPrice = 0
        If Not TypeOf Data("BuyBackPrice") Is DBNull Then
            m_BuyBackPrice = CType(Data("BuyBackPrice"), Double)
        End If
        m_Ord = 0
        If Not TypeOf Data("Ord") Is DBNull Then
            m_Ord = CType(Data("Ord"), Integer)
        End If
        m_InventoryId = ""
        If Not TypeOf Data("InventoryId") Is DBNull Then
            ' ToString accepts any column type, so InventoryId need not be a string column, unlike
            ' the other text fields that go through CType.
            m_InventoryId = Data("InventoryId").ToString()
        End If
    End Sub
    ''' <summary>
    ''' Returns the raw DataSet of all rows, or Nothing after logging when the call throws.
    ''' </summary>
    Public Shared Function SelectAllDumpSiteMaterial() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll")
        Catch ex As Exception
            Library.Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Materializes every row through the DataRow constructor. If any one row fails to convert, the
    ''' whole call logs and returns Nothing rather than a partial list. An empty table gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function SelectAllAsListDumpSiteMaterial() As List(Of DumpSiteMaterial)
        Dim dumpSiteMaterial As New List(Of DumpSiteMaterial)
        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll")

            ' ds.Tables(0) throws when the procedure returns no table, and the Catch turns that
            ' into a Nothing result.
            For Each row As DataRow In ds.Tables(0).Rows
                Dim comDumpSiteMaterial = New DumpSiteMaterial(row)
                dumpSiteMaterial.Add(comDumpSiteMaterial)
            Next
            Return dumpSiteMaterial
        Catch ex As Exception
            Library.Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the first row of the first table as an object. It returns Nothing when the DataSet,
    ''' table or row is absent, and also after logging an error, so a missing ID and a failed query
    ''' look alike to callers.
    ''' </summary>
    Public Shared Function SelectDumpSiteMaterial(ByVal DumpSiteMaterialID As Integer) As DumpSiteMaterial
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteMaterialID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_Select", Params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New DumpSiteMaterial(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Library.Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Sends the values to DumpSiteMaterial_save and returns the id column of the first row it
    ''' yields. There is no Try block, so a database error, or a result with no table or row, throws
    ''' to the caller. Cartage and isArchived are passed through without being stored on any object.
    ''' </summary>
    Public Shared Function Save(ByVal DumpSiteMaterialID As Integer, ByVal DumpSiteID As Integer, ByVal Material As String, ByVal Measurement As String, ByVal Cost As Double, ByVal UpdatedBy As Integer, ByVal BuyPrice As Double, ByVal Cartage As Double, ByVal BuyAccountItemID As String, ByVal SellAccountItemID As String, ByVal MaterialTypeID As Integer, ByVal SellCOD As Double, ByVal UOMID As Integer, ByVal BuyBackPrice As Double, ByVal Ord As Integer, ByVal InventoryId As String, ByVal isArchived As Boolean) As Integer
        Dim Params(18) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteMaterialID
        Params(1) = New SqlParameter("@DumpSiteID", SqlDbType.Int, 4)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = DumpSiteID
        Params(2) = New SqlParameter("@Material", SqlDbType.NVarChar, 50)
        Params(2).Direction = ParameterDirection.Input
        Params(2).Value = Material
        Params(3) = New SqlParameter("@Measurement", SqlDbType.NVarChar, 20)
        Params(3).Direction = ParameterDirection.Input
        Params(3).Value = Measurement
        Params(4) = New SqlParameter("@Cost", SqlDbType.Money, 8)
        Params(4).Direction = ParameterDirection.Input
        Params(4).Value = Cost
        Params(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        Params(5).Direction = ParameterDirection.Input
        Params(5).Value = UpdatedBy
        Params(6) = New SqlParameter("@Cartage", SqlDbType.Money, 8)
        Params(6).Direction = ParameterDirection.Input
        Params(6).Value = Cartage
        Params(7) = New SqlParameter("@BuyAccountItemID", SqlDbType.VarChar)
        Params(7).Direction = ParameterDirection.Input
        Params(7).Value = BuyAccountItemID
        Params(8) = New SqlParameter("@SellAccountItemID", SqlDbType.VarChar)
        Params(8).Direction = ParameterDirection.Input
        Params(8).Value = SellAccountItemID
        Params(9) = New SqlParameter("@BuyPrice", SqlDbType.Money, 8)
        Params(9).Direction = ParameterDirection.Input
        Params(9).Value = BuyPrice
        Params(10) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
        Params(10).Direction = ParameterDirection.Input
        Params(10).Value = MaterialTypeID
        ' This Decimal parameter is fed from a Double, as is @BuyBackPrice below.
        Params(11) = New SqlParameter("@SellCOD", SqlDbType.Decimal)
        Params(11).Direction = ParameterDirection.Input
        Params(11).Value = SellCOD
        Params(12) = New SqlParameter("@UOMId", SqlDbType.Int)
        Params(12).Direction = ParameterDirection.Input
        Params(12).Value = UOMID
        Params(15) = New SqlParameter("@BuyBackPrice", SqlDbType.Decimal)
        Params(15).Direction = ParameterDirection.Input
        Params(15).Value = BuyBackPrice
        Params(16) = New SqlParameter("@Ord", SqlDbType.Int)
        Params(16).Direction = ParameterDirection.Input
        Params(16).Value = Ord
        Params(17) = New SqlParameter("@InventoryId", SqlDbType.VarChar)
        Params(17).Direction = ParameterDirection.Input
        Params(17).Value = InventoryId
        Params(18) = New SqlParameter("@isArchived", SqlDbType.Bit)
        Params(18).Direction = ParameterDirection.Input
        Params(18).Value = isArchived
        ' CType converts the id cell to Integer; a DBNull in that cell would throw.
        Return CType(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_save", Params).Tables(0).Rows(0)("id"), Integer)
    End Function

    ''' <summary>
    ''' Runs the delete procedure through ExecuteScalar and discards any result; errors are not
    ''' caught here.
    ''' </summary>
    Public Shared Sub DeleteDumpSiteMaterial(ByVal DumpSiteMaterialID As Integer)
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 4)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteMaterialID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_Delete", Params)
    End Sub
    ''' <summary>
    ''' The accessors from here down read and write the fields directly and neither validate nor
    ''' convert values.
    ''' </summary>
    Public Property Ord As Integer
        Get
            Return m_Ord
        End Get
        Set(ByVal Value As Integer)
            m_Ord = Value
        End Set
    End Property
    Public Property InventoryId As String
        Get
            Return m_InventoryId
        End Get
        Set(ByVal Value As String)
            m_InventoryId = Value
        End Set
    End Property
    Public Property BuyAccountItemID As String
        Get
            Return m_BuyAccountItemID
        End Get
        Set(ByVal Value As String)
            m_BuyAccountItemID = Value
        End Set
    End Property

    Public Property SellAccountItemID As String
        Get
            Return m_SellAccountItemID
        End Get
        Set(ByVal Value As String)
            m_SellAccountItemID = Value
        End Set
    End Property

    Public Property DumpSiteMaterialID As Integer
        Get
            Return m_DumpSiteMaterialID
        End Get
        Set(ByVal Value As Integer)
            m_DumpSiteMaterialID = Value
        End Set
    End Property

    Public Property MaterialTypeID As Integer
        Get
            Return m_MaterialTypeID
        End Get
        Set(ByVal Value As Integer)
            m_MaterialTypeID = Value
        End Set
    End Property

    Public Property DumpSiteID As Integer
        Get
            Return m_DumpSiteID
        End Get
        Set(ByVal Value As Integer)
            m_DumpSiteID = Value
        End Set
    End Property

    Public Property Material As String
        Get
            Return m_Material
        End Get
        Set(ByVal Value As String)
            m_Material = Value
        End Set
    End Property

    Public Property Measurement As String
        Get
            Return m_Measurement
        End Get
        Set(ByVal Value As String)
            m_Measurement = Value
        End Set
    End Property

    Public Property SellCOD As Double
        Get
            Return m_SellCOD
        End Get
        Set(ByVal Value As Double)
            m_SellCOD = Value
        End Set
    End Property

    Public Property BuyBackPrice As Double
        Get
            Return m_BuyBackPrice
        End Get
        Set(ByVal Value As Double)
            m_BuyBackPrice = Value
        End Set
    End Property

    Public Property Cost As Double
        Get
            Return m_Cost
        End Get
        Set(ByVal Value As Double)
            m_Cost = Value
        End Set
    End Property

    Public Property UpdatedBy As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property LastUpdated As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    ''' <summary>
    ''' Getter and setter pass the same array reference the field holds, so a caller that changes
    ''' its bytes changes this object's value.
    ''' </summary>
    Public Property UpdateVer As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property

    Public Property BuyPrice As Double
        Get
            Return m_BuyPrice
        End Get
        Set(ByVal Value As Double)
            m_BuyPrice = Value
        End Set
    End Property

    Public Property UOMId As Integer
        Get
            Return m_UOMId
        End Get
        Set(ByVal Value As Integer)
            m_UOMId = Value
        End Set
    End Property
End Class

End Namespace
