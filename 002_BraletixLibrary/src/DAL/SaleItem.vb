' Maps one sale line item between SQL Server stored procedures and an in-memory object, using
' SqlHelper from Microsoft.ApplicationBlocks.Data and the connection string from Utils. Reads go
' through the DataRow constructor, which the select methods call for each returned row, so any
' procedure feeding it must return the column names that constructor reads. Writes are shared
' functions that take every field as an argument rather than an instance, so a caller passes a
' loaded item's property values, including its UpdateVer bytes. Insert hands the new key and
' version back through ByRef arguments only; no SaleItem object is updated by it.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data

Namespace DAL

''' <summary>
''' Holder for one row's values; every field starts at a default, so an instance made with the empty
''' constructor is usable before any property is set.
''' </summary>
Public Class SaleItem
    Private m_SaleItemID As Integer = 0
    Private m_SaleID As Integer = 0
    Private m_DockeItemtID As Integer = 0
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As Date = Date.MinValue
    ''' <summary>
    ''' Version bytes sent as the 8-byte Timestamp parameter on update and delete; Nothing until set
    ''' from a row or through the property.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
    Private m_AccountID As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' Today's date at midnight, taken when the instance is created; it stays so when a loaded
    ''' row's ItemDate is DBNull.
    ''' </summary>
    Private m_ItemDate As Date = Now.Date
    Private m_Unit As Double = 0
    Private m_Price As Double = 0
    Private m_QuickBookClass As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal SaleItemID As Integer, ByVal SaleID As Integer, ByVal DockeItemtID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal AccountID As String, ByVal Description As String, ByVal ItemDate As Date, ByVal Unit As Double, ByVal Price As Double, ByVal QuickBookClass As String)
        m_SaleItemID = SaleItemID
        m_SaleID = SaleID
        m_DockeItemtID = DockeItemtID
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
        m_AccountID = AccountID
        m_Description = Description
        m_ItemDate = ItemDate
        m_Unit = Unit
        m_Price = Price
        m_QuickBookClass = QuickBookClass
    End Sub

    ''' <summary>
    ''' The first six columns are read without a DBNull check, so they must hold values; a DBNull
    ''' there fails the conversion and throws. The later columns keep their field defaults when
    ''' DBNull, so a row with Price DBNull gives Price 0 and one with ItemDate DBNull gives today's
    ''' date.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_SaleItemID = Data("SaleItemID")
        m_SaleID = Data("SaleID")
        m_DockeItemtID = Data("DockeItemtID")
        m_UpdatedBy = Data("UpdatedBy")
        m_LastUpdated = Data("LastUpdated")
        m_UpdateVer = Data("UpdateVer")
        If Not DBNull.Value.Equals(Data("AccountID")) Then m_AccountID = Data("AccountID")
        If Not DBNull.Value.Equals(Data("Description")) Then m_Description = Data("Description")
        If Not DBNull.Value.Equals(Data("ItemDate")) Then m_ItemDate = Data("ItemDate")
        If Not DBNull.Value.Equals(Data("Unit")) Then m_Unit = Data("Unit")
        If Not DBNull.Value.Equals(Data("Price")) Then m_Price = Data("Price")
        m_QuickBookClass = ""
        ' The column is optional in the result set, so rows from a procedure that leaves it out
        ' still load, with QuickBookClass as an empty string.
        If Data.Table.Columns.Contains("QuickBookClass") Then
            If Not DBNull.Value.Equals(Data("QuickBookClass")) Then m_QuickBookClass = Data("QuickBookClass")
        End If

    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from SaleItem_SelectAll for one sale; any exception is swallowed and
    ''' Nothing is returned, so callers need to check for Nothing. The Long argument goes out as an
    ''' Int parameter.
    ''' </summary>
    Public Shared Function SelectAllSaleItems(ByVal SaleID As Long) As DataSet
        Try
            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SaleID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_SelectAll", params)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same procedure as SelectAllSaleItems, but each row of the first table becomes a SaleItem. A
    ''' sale with no rows gives an empty list, while any failure, including a result with no table,
    ''' gives Nothing instead.
    ''' </summary>
    Public Shared Function SelectAllAsListSaleItems(ByVal SaleID As Long) As List(Of SaleItem)
        Dim obj As New List(Of SaleItem)
        Dim params(1) As SqlParameter

        Try

            params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SaleID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_SelectAll", params)
            For Each row As DataRow In ds.Tables(0).Rows
                obj.Add(New SaleItem(row))
            Next
            Return obj
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches; a failed call throws. If more than one row comes back, only
    ''' the first is used.
    ''' </summary>
    Public Shared Function SelectSaleItem(ByVal SaleItemID As Integer) As SaleItem
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SaleItemID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SaleItemID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_Select", params)

        ' Each check guards the index used by the next, so an empty or table-less result returns
        ' Nothing rather than throwing.
        If ds Is Nothing Then Return Nothing
        If ds.Tables.Count < 1 Then Return Nothing
        If ds.Tables(0).Rows.Count < 1 Then Return Nothing

        Return New SaleItem(ds.Tables(0).Rows(0))
    End Function

    ''' <summary>
    ''' Sends all twelve values to SaleItem_Update and ignores what the procedure returns. The
    ''' result is always 0 and there is no Try, so failure shows only as an exception reaching the
    ''' caller.
    ''' </summary>
    Public Shared Function UpdateSaleItem(ByVal SaleItemID As Integer, ByVal SaleID As Integer, ByVal DockeItemtID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal AccountID As String, ByVal Description As String, ByVal ItemDate As Date, ByVal Unit As Double, ByVal Price As Double, ByVal QuickBookClass As String) As Integer
        Dim params(11) As SqlParameter
        params(0) = New SqlParameter("@SaleItemID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SaleItemID
        params(1) = New SqlParameter("@SaleID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SaleID
        params(2) = New SqlParameter("@DockeItemtID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DockeItemtID
        params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy
        params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = LastUpdated
        ' Eight bytes is the size of a SQL Server timestamp (rowversion) value.
        params(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UpdateVer
        params(6) = New SqlParameter("@AccountID", SqlDbType.VarChar, 50)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = AccountID
        params(7) = New SqlParameter("@Description", SqlDbType.VarChar, 255)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Description
        params(8) = New SqlParameter("@ItemDate", SqlDbType.Date, 0)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = ItemDate
        params(9) = New SqlParameter("@Unit", SqlDbType.Float, 0)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = Unit
        params(10) = New SqlParameter("@Price", SqlDbType.Float, 0)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Price
        ' No size is given, unlike the other VarChar parameters, so SqlParameter takes the length
        ' from the value assigned.
        params(11) = New SqlParameter("@QuickBookClass", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = QuickBookClass

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_Update", params)

        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 when SaleItem_Delete runs without error and -1 on any exception, which is
    ''' swallowed; the item's key and UpdateVer go out together.
    ''' </summary>
    Public Shared Function DeleteSaleItem(ByVal SaleItemID As Integer, ByVal UpdateVer() As Byte) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SaleItemID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SaleItemID
        params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_Delete", params)
            Return 0
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Adds a row through SaleItem_Insert. UpdateVer and SaleItemID are InputOutput parameters:
    ''' their incoming values are sent, and after the call whatever the parameters hold is copied
    ''' back into the caller's ByRef variables. The return value is always 0 and errors throw.
    ''' </summary>
    Public Shared Function InsertSaleItem(ByVal SaleID As Integer, ByVal DockeItemtID As Integer, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByRef UpdateVer() As Byte, ByRef SaleItemID As Integer, ByVal AccountID As String, ByVal Description As String, ByVal ItemDate As Date, ByVal Unit As Double, ByVal Price As Double, ByVal QuickBookClass As String) As Integer
        Dim params(11) As SqlParameter
        params(0) = New SqlParameter("@SaleID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SaleID
        params(1) = New SqlParameter("@DockeItemtID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DockeItemtID
        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy
        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated
        params(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(4).Direction = ParameterDirection.InputOutput
        params(4).Value = UpdateVer
        params(5) = New SqlParameter("@SaleItemID", SqlDbType.Int, 0)
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = SaleItemID
        params(6) = New SqlParameter("@AccountID", SqlDbType.VarChar, 50)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = AccountID
        params(7) = New SqlParameter("@Description", SqlDbType.VarChar, 255)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Description
        params(8) = New SqlParameter("@ItemDate", SqlDbType.Date, 0)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = ItemDate
        params(9) = New SqlParameter("@Unit", SqlDbType.Float, 0)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = Unit
        params(10) = New SqlParameter("@Price", SqlDbType.Float, 0)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Price
        params(11) = New SqlParameter("@QuickBookClass", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = QuickBookClass

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SaleItem_Insert", params)

        ' Read only after ExecuteScalar, because output parameter values are filled in when the
        ' command completes.
        UpdateVer = params(4).Value
        SaleItemID = params(5).Value
        Return 0
    End Function

    ''' <summary>
    ''' Like every property below, a plain pass-through to its field with no validation or database
    ''' access; changes reach the database only when passed to UpdateSaleItem or InsertSaleItem.
    ''' </summary>
    Public Property QuickBookClass() As String
        Get
            Return m_QuickBookClass
        End Get
        Set(ByVal Value As String)
            m_QuickBookClass = Value
        End Set
    End Property

    Public Property SaleItemID() As Integer
        Get
            Return m_SaleItemID
        End Get
        Set(ByVal Value As Integer)
            m_SaleItemID = Value
        End Set
    End Property

    Public Property SaleID() As Integer
        Get
            Return m_SaleID
        End Get
        Set(ByVal Value As Integer)
            m_SaleID = Value
        End Set
    End Property

    Public Property DockeItemtID() As Integer
        Get
            Return m_DockeItemtID
        End Get
        Set(ByVal Value As Integer)
            m_DockeItemtID = Value
        End Set
    End Property

    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Integer)
            m_UpdatedBy = Value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the array held by the field itself, so changing its bytes through the returned
    ''' reference changes this object's version value too.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value() As Byte)
            m_UpdateVer = Value
        End Set
    End Property

    Public Property AccountID() As String
        Get
            Return m_AccountID
        End Get
        Set(ByVal Value As String)
            m_AccountID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property

    Public Property ItemDate() As Date
        Get
            Return m_ItemDate
        End Get
        Set(ByVal Value As Date)
            m_ItemDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Unit and Price are independent Double values sent as SQL Float; nothing in this class
    ''' multiplies or rounds them.
    ''' </summary>
    Public Property Unit() As Double
        Get
            Return m_Unit
        End Get
        Set(ByVal Value As Double)
            m_Unit = Value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return m_Price
        End Get
        Set(ByVal Value As Double)
            m_Price = Value
        End Set
    End Property

End Class
End Namespace
