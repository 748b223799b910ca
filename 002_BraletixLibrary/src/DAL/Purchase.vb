' Loads, saves and deletes purchase records through stored procedures and holds one purchase as an
' object. SelectPurchase and other finders pass a result row to the DataRow constructor, which
' copies each column into a backing field. Nullable columns are checked before they are read. The
' export status column holds a numeric id, which getInvoiceStatus turns into a display name using
' a status table fetched on first use. Purchase_save works from plain arguments rather than an
' instance and returns the id the procedure reports.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient


Namespace DAL

    ''' <summary>
    ''' One purchase, with its supplier invoice number, amounts and the row version used for
    ''' updates.
    ''' </summary>
    Public Class Purchase
        Private m_PurchaseID As Integer = 0
        Private m_SaleID As Integer = 0
        Private m_SupplierInvNum As String = ""
        Private m_SupplierID As Integer = 0
        Private m_GST As Double = 0
        Private m_Total As Double = 0
        Private m_UpdatedBy As Integer = 0
        ''' <summary>
        ''' Stays Nothing, that is Date.MinValue, until a row is loaded or the property is set.
        ''' </summary>
        Private m_LastUpdated As Date = Nothing
        ''' <summary>
        ''' Row version bytes read from the UpdateVer column; the property hands out this same
        ''' array, not a copy.
        ''' </summary>
        Private m_UpdateVer As Byte() = Nothing
        Private m_GSTPercent As Decimal
        ''' <summary>
        ''' Keeps its default when the PurchaseDate column is null.
        ''' </summary>
        Private m_PurchaseDate As Date

        ''' <summary>
        ''' Status name looked up from the row's numeric ExportStatus, or an empty string when the
        ''' column is null or the id is not found.
        ''' </summary>
        Public Property ExportStatus As String
        Public Property ExportTimestamp As DateTime?
        ''' <summary>
        ''' Per-instance cache of the status table, so each object fetches it at most once after a
        ''' non-null result.
        ''' </summary>
        Private _InvoiceStatuses As DataTable = Nothing

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The row must contain every column named below, or the indexer throws. PurchaseID,
        ''' SupplierID, GST, Total, UpdatedBy, LastUpdated and UpdateVer are read without a null
        ''' check, so a DBNull in any of them fails the implicit conversion.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_PurchaseID = Data.Item("PurchaseID")
            ' Nothing assigned to an Integer is 0, so a null SaleID leaves the field at 0.
            m_SaleID = Nothing
            If Not IsDBNull(Data.Item("SaleID")) Then m_SaleID = Data.Item("SaleID")
            If Not TypeOf (Data.Item("SupplierInvNum")) Is DBNull Then m_SupplierInvNum = Data.Item("SupplierInvNum")
            m_SupplierID = Data.Item("SupplierID")
            m_GST = Data.Item("GST")
            m_Total = Data.Item("Total")
            m_UpdatedBy = Data.Item("UpdatedBy")
            m_LastUpdated = Data.Item("LastUpdated")
            m_UpdateVer = Data.Item("UpdateVer")
            ' Sets 0, which remains when GSTPercent is null.
            m_GSTPercent = Nothing
            If Not IsDBNull(Data.Item("GSTPercent")) Then m_GSTPercent = CType(Data.Item("GSTPercent"), Decimal)

            If Not IsDBNull(Data.Item("PurchaseDate")) Then m_PurchaseDate = Data.Item("PurchaseDate")

            ExportStatus = String.Empty

            If Not IsDBNull(Data.Item("ExportStatus")) Then
                ' The status column is passed as an Integer id; for example, a value of 3 is
                ' resolved to the name on the status row whose id is 3.
                ExportStatus = Me.getInvoiceStatus(Data("ExportStatus"))
            End If

            ExportTimestamp = Nothing

            ' Left as Nothing when null, so callers can tell "never exported" from a real
            ' timestamp.
            If Not IsDBNull(Data.Item("ExportTimestamp")) Then ExportTimestamp = CType(Data("ExportTimestamp"), DateTime?)
        End Sub

        ''' <summary>
        ''' Builds the filter "id=&lt;status&gt;" on the cached table and returns the "name" column
        ''' of the first match. If the table is Nothing it is fetched again on the next call. An
        ''' empty table is kept and always yields an empty string.
        ''' </summary>
        Private Function getInvoiceStatus(status As Integer) As String
            If _InvoiceStatuses Is Nothing Then
                _InvoiceStatuses = InvoiceExtended.InvoiceStatuses()
            End If

            If _InvoiceStatuses Is Nothing OrElse _InvoiceStatuses.Rows.Count = 0 Then Return String.Empty

            Dim found = _InvoiceStatuses.Select($"id={status}")

            If found.Length > 0 Then
                Return found(0)("name").ToString
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Returns Nothing when there is no data set, no table or no row; only the first row is
        ''' used.
        ''' </summary>
        Public Shared Function SelectPurchase(ByVal PurchaseID As Integer) As Purchase
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@PurchaseID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = PurchaseID
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_Select", Params)
            If ds Is Nothing Then
                Return Nothing
            ElseIf ds.Tables.Count < 1 Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            Else
                Dim tmp As New Purchase(ds.Tables(0).Rows(0))
                Return tmp
            End If
        End Function

        Public Shared Sub DeletePurchase(ByVal PurchaseID As Integer)

            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@PurchaseID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = PurchaseID
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_Delete", Params)

        End Sub

        ''' <summary>
        ''' GST and Total are sent as Decimal parameters and PurchaseDate as a date only. The result
        ''' is the "id" column of the first returned row converted to Integer, so an empty result
        ''' throws rather than returning 0.
        ''' </summary>
        Public Shared Function Purchase_save(ByVal PurchaseID As Integer, ByVal SaleID As Integer, ByVal SupplierInvNum As String, ByVal SupplierID As Integer, ByVal GST As Double, ByVal Total As Double, ByVal UpdatedBy As Integer, ByVal NewPOPerDate As Boolean, ByVal SupplierRatesID As Integer, ByVal GSTPercent As Decimal, ByVal PurchaseDate As DateTime) As Integer
            Dim Params(12) As SqlParameter
            Params(0) = New SqlParameter("@SaleID", SqlDbType.Int)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = SaleID

            Params(1) = New SqlParameter("@SupplierInvNum", SqlDbType.NVarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SupplierInvNum

            Params(2) = New SqlParameter("@SupplierID", SqlDbType.Int)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = SupplierID

            Params(3) = New SqlParameter("@GST", SqlDbType.Decimal)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = GST

            Params(4) = New SqlParameter("@Total", SqlDbType.Decimal)
            Params(4).Direction = ParameterDirection.Input
            Params(4).Value = Total

            Params(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            Params(5).Direction = ParameterDirection.Input
            Params(5).Value = UpdatedBy

            Params(6) = New SqlParameter("@PurchaseID", SqlDbType.Int)
            Params(6).Direction = ParameterDirection.Input
            Params(6).Value = PurchaseID

            Params(7) = New SqlParameter("@NewPOPerDate", SqlDbType.Bit)
            Params(7).Direction = ParameterDirection.Input
            Params(7).Value = NewPOPerDate

            Params(8) = New SqlParameter("@SupplierRatesID", SqlDbType.Int)
            Params(8).Direction = ParameterDirection.Input
            Params(8).Value = SupplierRatesID

            Params(9) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
            Params(9).Direction = ParameterDirection.Input
            Params(9).Value = GSTPercent

            Params(10) = New SqlParameter("@PurchaseDate", SqlDbType.Date)
            Params(10).Direction = ParameterDirection.Input
            Params(10).Value = PurchaseDate

            Dim dstable = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Purchase_save", Params)
            Return dstable.Tables(0).Rows(0).Item("id")
        End Function

        Public Property PurchaseDate As Date
            Get
                Return m_PurchaseDate
            End Get
            Set(value As Date)
                m_PurchaseDate = value
            End Set
        End Property

        Public Property PurchaseID() As Integer
            Get
                Return m_PurchaseID
            End Get
            Set(ByVal Value As Integer)
                m_PurchaseID = Value
            End Set
        End Property

        Public Property GSTPercent() As Decimal
            Get
                Return m_GSTPercent
            End Get
            Set(ByVal Value As Decimal)
                m_GSTPercent = Value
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

        Public Property SupplierInvNum() As String
            Get
                Return m_SupplierInvNum
            End Get
            Set(ByVal Value As String)
                m_SupplierInvNum = Value
            End Set
        End Property

        Public Property SupplierID() As Integer
            Get
                Return m_SupplierID
            End Get
            Set(ByVal Value As Integer)
                m_SupplierID = Value
            End Set
        End Property

        Public Property GST() As Double
            Get
                Return m_GST
            End Get
            Set(ByVal Value As Double)
                m_GST = Value
            End Set
        End Property

        Public Property Total() As Double
            Get
                Return m_Total
            End Get
            Set(ByVal Value As Double)
                m_Total = Value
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

        Public Property UpdateVer() As Byte()
            Get
                Return m_UpdateVer
            End Get
            Set(ByVal Value As Byte())
                m_UpdateVer = Value
            End Set
        End Property

    End Class


End Namespace
