' Maps BookingMaterial rows to objects and wraps the stored procedures and SQL text that read,
' insert, update and delete them. Reads run through SqlHelper.ExecuteDataset, and object results
' pass each DataRow to the DataRow constructor, which turns NULL in optional columns into
' defaults. Writes build positional SqlParameter arrays and run through ExecuteScalar, whose
' scalar result is ignored. The UpdateVer timestamp travels with the update and delete calls, and
' the insert returns the new ID and UpdateVer through ByRef arguments. Select, update and delete
' methods log and return Nothing or -1; the insert logs and rethrows; the text deletes and
' Truck_Save_BookingMaterial do not catch.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL
Public Class BookingMaterial
    Private m_BookingMaterialID As Int32 = 0
    Private m_BookingID As Integer = 0
    ''' <summary>
    ''' Set only by the DataRow constructor; no property exposes it, and NULL in the column leaves
    ''' 0.
    ''' </summary>
    Private m_TruckJobId As Long = 0
    Private m_DumpSiteMaterialID As Integer = 0
    Private m_Qnty As Double = 0
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As Date = Nothing
    Private m_UpdateVer As Byte() = Nothing
    Private m_Cost As Double = 0
    Private m_BuyPrice As Double = 0
    Private m_Cartage As Double = 0
    Private m_IsSecondCustomer As Boolean = False
    Private m_BuyBackPrice As Double = 0
    ''' <summary>
    ''' Kept exactly as the column text; nothing here splits or checks it.
    ''' </summary>
    Private m_AssetIds As String = ""
    Private m_isCartingFrom As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' TruckJobId, AssetIds and isCartingFrom are not parameters here, so they keep their initial
    ''' values 0, "" and False.
    ''' </summary>
    Public Sub New(ByVal BookingMaterialID As Int32, ByVal BookingID As Integer, ByVal DumpSiteMaterialID As Integer, ByVal Qnty As Double, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer As Byte(), ByVal Cost As Double, ByVal BuyPrice As Double, ByVal Cartage As Double, ByVal IsSecondCustomer As Boolean, ByVal BuyBackPrice As Double)
        m_BookingMaterialID = BookingMaterialID
        m_BookingID = BookingID
        m_DumpSiteMaterialID = DumpSiteMaterialID
        m_Qnty = Qnty
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
        m_Cost = Cost
        m_BuyPrice = BuyPrice
        m_Cartage = Cartage
        m_IsSecondCustomer = IsSecondCustomer
        m_BuyBackPrice = BuyBackPrice
    End Sub
    Public Sub New(ByVal Data As DataRow)
        ' These unchecked columns must be present and non-null; CType of DBNull.Value throws
        ' InvalidCastException.
        m_BookingMaterialID = CType(Data("BookingMaterialID"), Int32)
        ' NULL maps to 0, the reverse of InsertBookingMaterial, which writes NULL when BookingID
        ' is 0 or less.
        m_BookingID = 0
        m_TruckJobId = 0
        If Not DBNull.Value.Equals(Data("BookingID")) Then
            m_BookingID = CType(Data("BookingID"), Integer)
        End If
        ' Same rule for TruckJobID: NULL reads as 0, and the insert writes NULL for 0 or less.
        If Not DBNull.Value.Equals(Data("TruckJobID")) Then
            m_TruckJobId = CType(Data("TruckJobID"), Long)
        End If
        m_DumpSiteMaterialID = CType(Data("DumpSiteMaterialID"), Integer)
        m_Qnty = CType(Data("Qnty"), Double)
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), Date)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
        ' Cost, BuyPrice and Cartage keep their initial value 0 when the column is NULL.
        If Not DBNull.Value.Equals(Data("Cost")) Then
            m_Cost = CType(Data("Cost"), Double)
        End If
        If Not DBNull.Value.Equals(Data("BuyPrice")) Then
            m_BuyPrice = CType(Data("BuyPrice"), Double)
        End If
        If Not DBNull.Value.Equals(Data("Cartage")) Then
            m_Cartage = CType(Data("Cartage"), Double)
        End If
        m_IsSecondCustomer = False
        ' The column may be absent from the result set; checking Columns.Contains gives False
        ' instead of the ArgumentException a missing column name would raise.
        If Data.Table IsNot Nothing AndAlso Data.Table.Columns.Contains("IsSecondCustomer") Then
            If Not DBNull.Value.Equals(Data("IsSecondCustomer")) Then
                m_IsSecondCustomer = CType(Data("IsSecondCustomer"), Boolean)
            End If
        End If
        m_BuyBackPrice = 0
        ' BuyBackPrice and AssetIds are read without a column check, so every procedure feeding
        ' this constructor must return them.
        If Not DBNull.Value.Equals(Data("BuyBackPrice")) Then
            m_BuyBackPrice = CType(Data("BuyBackPrice"), Double)
        End If
        m_AssetIds = ""
        If Not DBNull.Value.Equals(Data("AssetIds")) Then
            m_AssetIds = Data("AssetIds").ToString
        End If
        m_isCartingFrom = False
        ' Optional like IsSecondCustomer: a missing or NULL column leaves False.
        If Data.Table.Columns.Contains("isCartingFrom") Then
            If Not DBNull.Value.Equals(Data("isCartingFrom")) Then
                m_isCartingFrom = CType(Data("isCartingFrom"), Boolean)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw DataSet; on any exception it logs and returns Nothing, so callers must test
    ''' for Nothing.
    ''' </summary>
    Public Shared Function SelectAllBookingMaterial() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_SelectAll")
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Returns an empty list when the procedure yields no rows, but Nothing when anything throws,
    ''' including the mapping of a row with NULL in a required column.
    ''' </summary>
    Public Shared Function SelectAllAsListBookingMaterial() As List(Of BookingMaterial)
        Dim mList As New List(Of BookingMaterial)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_SelectAll")
            Dim oRow As DataRow
            ' Only the first table is read; any further result sets are ignored.
            For Each oRow In ds.Tables(0).Rows
                mList.Add(New BookingMaterial(oRow))
            Next
            Return mList
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Each guard below returns Nothing for a missing DataSet, table or row. If several rows come
    ''' back, only the first is mapped.
    ''' </summary>
    Public Shared Function SelectBookingMaterial(ByVal BookingMaterialID As Int32) As BookingMaterial
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@BookingMaterialID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingMaterialID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_Select", args)
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New BookingMaterial(ds.Tables(0).Rows(0))

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Same lookup as SelectBookingMaterial but returns the DataRow itself, so callers see every
    ''' returned column, including those the class does not map.
    ''' </summary>
    Public Shared Function SelectBookingMaterialRow(ByVal BookingMaterialID As Int32) As DataRow
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@BookingMaterialID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingMaterialID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_Select", args)
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return ds.Tables(0).Rows(0)

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Sends only these ten values; IsSecondCustomer, BuyBackPrice, TruckJobID and AssetIds are not
    ''' part of this call. Returns 0 when the procedure runs without error, else logs and returns
    ''' -1.
    ''' </summary>
    Public Shared Function UpdateBookingMaterial(ByVal BookingMaterialID As Int32, ByVal BookingID As Integer, ByVal DumpSiteMaterialID As Integer, ByVal Qnty As Double, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer As Byte(), ByVal Cost As Double, ByVal BuyPrice As Double, ByVal Cartage As Double) As Integer
        Dim args(9) As SqlParameter
        args(0) = New SqlParameter("@BookingMaterialID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingMaterialID

        args(1) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = BookingID

        args(2) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 0)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = DumpSiteMaterialID

        ' Qnty is a Double, so it goes as Float with 8 bytes; the three money fields below go as
        ' Money.
        args(3) = New SqlParameter("@Qnty", SqlDbType.Float, 8)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = Qnty

        args(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = UpdatedBy

        args(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = LastUpdated

        ' Timestamp is an 8-byte row version; it is input only, so the new version is not read
        ' back and an object holding the old UpdateVer keeps it.
        args(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(6).Direction = ParameterDirection.Input
        args(6).Value = UpdateVer

        args(7) = New SqlParameter("@Cost", SqlDbType.Money, 8)
        args(7).Direction = ParameterDirection.Input
        args(7).Value = Cost

        args(8) = New SqlParameter("@BuyPrice", SqlDbType.Money, 8)
        args(8).Direction = ParameterDirection.Input
        args(8).Value = BuyPrice

        args(9) = New SqlParameter("@Cartage", SqlDbType.Money, 8)
        args(9).Direction = ParameterDirection.Input
        args(9).Value = Cartage

        Try
            ' Success means only that no exception was thrown; the scalar result is discarded.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_Update", args)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Returns 0 on success and -1 after logging, like the update; the timestamp is passed with the
    ''' ID.
    ''' </summary>
    Public Shared Function DeleteBookingMaterial(ByVal BookingMaterialID As Int32, ByVal UpdateVer As Byte()) As Integer
        Dim args(1) As SqlParameter
        args(0) = New SqlParameter("@BookingMaterialID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingMaterialID

        args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_Delete", args)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return -1
    End Function
    ''' <summary>
    ''' Deletes the booking's rows whose material belongs to the given dump site, found by joining
    ''' to DumpSiteMaterial. Both values are integers written into the SQL text. Exceptions reach
    ''' the caller.
    ''' </summary>
    Public Shared Sub DeleteBookingMaterialByDumpsiteID(ByVal BookingID As Integer, ByVal DumpsiteID As Integer)
        Dim sql As String = "delete v FROM BookingMaterial v inner join DumpSiteMaterial v1 on v.DumpSiteMaterialID = v1.DumpSiteMaterialID where v.BookingID=" & BookingID.ToString
        sql += " and v1.DumpSiteID=" & DumpsiteID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sql)
    End Sub
    ''' <summary>
    ''' Same as the dump-site delete but matches DumpSiteMaterialID directly, so no join is needed.
    ''' </summary>
    Public Shared Sub DeleteBookingMaterialByDumpSiteMaterialID(ByVal BookingID As Integer, ByVal DumpSiteMaterialID As Integer)
        Dim sql As String = "delete v FROM BookingMaterial v   where v.BookingID=" & BookingID.ToString
        sql += " and v.DumpSiteMaterialID=" & DumpSiteMaterialID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.Text, sql)
    End Sub
    ''' <summary>
    ''' UpdateVer and BookingMaterialID are ByRef and are overwritten with the procedure's output
    ''' values after a successful call. On failure the error is logged and rethrown, so 0 is the
    ''' only value returned.
    ''' </summary>
    Public Shared Function InsertBookingMaterial(ByVal BookingID As Integer, ByVal DumpSiteMaterialID As Integer, ByVal Qnty As Double, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByRef UpdateVer As Byte(), ByRef BookingMaterialID As Integer, ByVal Cost As Double, ByVal BuyPrice As Double, ByVal Cartage As Double, ByVal IsSecondCustomer As Boolean, ByVal GenerateDumpsiteLink As Boolean, ByVal BuyBackPrice As Double, Optional ByVal TruckJobID As Long = 0, Optional ByVal AssetIds As String = "") As Integer
        Dim args(14) As SqlParameter
        args(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        ' BookingID of 0 or less becomes NULL; e.g. BookingID = 0 with TruckJobID = 12 stores a
        ' row with no booking and truck job 12.
        If BookingID > 0 Then
            args(0).Value = BookingID
        Else
            args(0).Value = DBNull.Value
        End If


        args(1) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = DumpSiteMaterialID

        args(2) = New SqlParameter("@Qnty", SqlDbType.Float, 8)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = Qnty

        args(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = UpdatedBy

        args(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = LastUpdated

        args(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure hand back the new row version, which is copied into the
        ' caller's UpdateVer below.
        args(5).Direction = ParameterDirection.InputOutput
        args(5).Value = UpdateVer

        args(6) = New SqlParameter("@Cost", SqlDbType.Money, 8)
        args(6).Direction = ParameterDirection.Input
        args(6).Value = Cost

        args(7) = New SqlParameter("@BuyPrice", SqlDbType.Money, 8)
        args(7).Direction = ParameterDirection.Input
        args(7).Value = BuyPrice

        args(8) = New SqlParameter("@Cartage", SqlDbType.Money, 8)
        args(8).Direction = ParameterDirection.Input
        args(8).Value = Cartage

        args(9) = New SqlParameter("@BookingMaterialID", SqlDbType.Int, 0)
        ' InputOutput: the caller may pass 0 and, after the call, holds the ID the procedure set,
        ' e.g. 57.
        args(9).Direction = ParameterDirection.InputOutput
        args(9).Value = BookingMaterialID

        args(10) = New SqlParameter("@GenerateDumpsiteLink", SqlDbType.Bit)
        args(10).Direction = ParameterDirection.Input
        args(10).Value = GenerateDumpsiteLink

        args(11) = New SqlParameter("@IsSecondCustomer", SqlDbType.Bit)
        args(11).Direction = ParameterDirection.Input
        args(11).Value = IsSecondCustomer

        ' BuyBackPrice is held as Double in the class but sent as Decimal here and in
        ' Truck_Save_BookingMaterial.
        args(12) = New SqlParameter("@BuyBackPrice", SqlDbType.Decimal)
        args(12).Direction = ParameterDirection.Input
        args(12).Value = BuyBackPrice
        args(13) = New SqlParameter("@TruckJobID", SqlDbType.Int, 0)
        args(13).Direction = ParameterDirection.Input
        ' Same convention as BookingID: 0 or less is stored as NULL.
        If TruckJobID > 0 Then
            args(13).Value = TruckJobID
        Else
            args(13).Value = DBNull.Value
        End If
        args(14) = New SqlParameter("@AssetIds", SqlDbType.VarChar)
        args(14).Direction = ParameterDirection.Input
        ' The default "" is sent as an empty string, not NULL.
        args(14).Value = AssetIds
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BookingMaterial_Insert", args)
            ' Output values are only available after ExecuteScalar returns, so they are read here
            ' and not earlier.
            UpdateVer = CType(args(5).Value, Byte())
            BookingMaterialID = CInt(args(9).Value)
            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            ' The exception reaches the caller after logging, unlike the select, update and delete
            ' methods, which swallow it.
            Throw ex
        End Try
    End Function

    Public Shared Sub Truck_Save_BookingMaterial(ByVal TruckJobID As Integer, ByVal BookingMaterialID As Integer, ByVal DumpSiteMaterialID As Integer, ByVal Qty As Double, ByVal Cost As Double, ByVal BuyPrice As Double, ByVal Cartage As Double, ByVal BuyBackPrice As Double, ByVal AssetIds As String, ByVal UserID As Integer, ByVal isCartingFrom As Boolean, ByVal CustomerPO As String)
        Dim args(11) As SqlParameter
        args(0) = New SqlParameter("@TruckJobID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = TruckJobID

        args(1) = New SqlParameter("@BookingMaterialID", SqlDbType.Int)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = BookingMaterialID

        args(2) = New SqlParameter("@Qty", SqlDbType.Float, 8)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = Qty

        ' The user ID is sent as @User rather than @UpdatedBy.
        args(3) = New SqlParameter("@User", SqlDbType.Int)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = UserID

        args(4) = New SqlParameter("@Cost", SqlDbType.Money, 8)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = Cost

        args(5) = New SqlParameter("@BuyPrice", SqlDbType.Money, 8)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = BuyPrice

        args(6) = New SqlParameter("@Cartage", SqlDbType.Money, 8)
        args(6).Direction = ParameterDirection.Input
        args(6).Value = Cartage
        args(7) = New SqlParameter("@BuyBackPrice", SqlDbType.Decimal)
        args(7).Direction = ParameterDirection.Input
        args(7).Value = BuyBackPrice
        args(8) = New SqlParameter("@AssetIds", SqlDbType.VarChar)
        args(8).Direction = ParameterDirection.Input
        args(8).Value = AssetIds
        args(9) = New SqlParameter("@DumpSiteMaterialID", SqlDbType.Int)
        args(9).Direction = ParameterDirection.Input
        args(9).Value = DumpSiteMaterialID
        ' The only method that writes isCartingFrom; the insert and update do not send it.
        args(10) = New SqlParameter("@isCartingFrom", SqlDbType.Bit)
        args(10).Direction = ParameterDirection.Input
        args(10).Value = isCartingFrom
        ' CustomerPO has no field in this class and is only passed through to the procedure.
        args(11) = New SqlParameter("@DCustomerPO", SqlDbType.VarChar)
        args(11).Direction = ParameterDirection.Input
        args(11).Value = CustomerPO
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Truck_Save_BookingMaterial", args)

    End Sub
    ''' <summary>
    ''' Holds the column text as read, or "" when the column is NULL.
    ''' </summary>
    Public Property AssetIds() As String
        Get
            Return m_AssetIds
        End Get
        Set(ByVal value As String)
            m_AssetIds = value
        End Set
    End Property
    Public Property BookingMaterialID() As Int32
        Get
            Return m_BookingMaterialID
        End Get
        Set(ByVal Value As Int32)
            m_BookingMaterialID = value
        End Set
    End Property
    ''' <summary>
    ''' 0 corresponds to NULL in the database under the insert and constructor conventions.
    ''' </summary>
    Public Property BookingID() As Integer
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Integer)
            m_BookingID = value
        End Set
    End Property

    ''' <summary>
    ''' Read from the row only when the column exists. UpdateBookingMaterial does not send it; only
    ''' the insert does.
    ''' </summary>
    Public Property IsSecondCustomer() As Boolean
        Get
            Return m_IsSecondCustomer
        End Get
        Set(ByVal Value As Boolean)
            m_IsSecondCustomer = value
        End Set
    End Property
    ''' <summary>
    ''' No method in this class reads this property; the value reaches the database only as the
    ''' isCartingFrom argument of Truck_Save_BookingMaterial.
    ''' </summary>
    Public Property isCartingFrom() As Boolean
        Get
            Return m_isCartingFrom
        End Get
        Set(ByVal Value As Boolean)
            m_isCartingFrom = value
        End Set
    End Property
    Public Property DumpSiteMaterialID() As Integer
        Get
            Return m_DumpSiteMaterialID
        End Get
        Set(ByVal Value As Integer)
            m_DumpSiteMaterialID = value
        End Set
    End Property

    Public Property Qnty() As Double
        Get
            Return m_Qnty
        End Get
        Set(ByVal Value As Double)
            m_Qnty = value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the default Date value when the object is built with New() and never set.
    ''' </summary>
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' Returns and stores the array reference itself, so changing the returned array's bytes
    ''' changes this object's version too.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as Decimal on insert, though kept here as Double; UpdateBookingMaterial does not send
    ''' it.
    ''' </summary>
    Public Property BuyBackPrice() As Double
        Get
            Return m_BuyBackPrice
        End Get
        Set(ByVal Value As Double)
            m_BuyBackPrice = value
        End Set
    End Property
    ''' <summary>
    ''' Cost, BuyPrice and Cartage go to the database as Money and read back as Double; NULL reads
    ''' as 0.
    ''' </summary>
    Public Property Cost() As Double
        Get
            Return m_Cost
        End Get
        Set(ByVal Value As Double)
            m_Cost = value
        End Set
    End Property
    Public Property BuyPrice() As Double
        Get
            Return m_BuyPrice
        End Get
        Set(ByVal Value As Double)
            m_BuyPrice = value
        End Set
    End Property
    Public Property Cartage() As Double
        Get
            Return m_Cartage
        End Get
        Set(ByVal Value As Double)
            m_Cartage = value
        End Set
    End Property
End Class
End Namespace
