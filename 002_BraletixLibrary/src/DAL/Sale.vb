' Maps sale rows to a Sale object and wraps the stored procedures that select, delete and save one
' sale. The DataRow constructor fills the fields. For a non-null export status, it turns the
' numeric code into a display name by looking it up in the table from
' InvoiceExtended.InvoiceStatuses, which is loaded lazily and kept for the instance. SelectSale
' and DeleteSale log exceptions through Errors.LogError and return Nothing or -1. save_Sale lets
' exceptions through and returns the ID found in its first result row.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Sale

#Region "Declarations"
	Private m_SaleID As Integer = 0
	Private m_CustomerID As Integer = 0
	Private m_BillingLocation As String = ""
	Private m_OrderNum As String = ""
	Private m_GST As Double = 0
	Private m_Total As Double = 0
	Private m_UpdatedBy As Integer = 0
	Private m_LastUpdated As Date = Date.MinValue
	Private m_UpdateVer() As Byte = Nothing
	Private m_GSTPercent As Decimal

    ''' <summary>
    ''' ExportStatus holds a status name, not the code. It is empty when the row has no status or no
    ''' name matches.
    ''' </summary>
    Public Property ExportStatus As String
    Public Property ExportTimestamp As Date?
    ''' <summary>
    ''' Cached per Sale instance, not shared. Each new Sale loads the status table again the first
    ''' time it needs a name.
    ''' </summary>
    Private _InvoiceStatuses As DataTable = Nothing

#End Region

#Region "New's"

	Public Sub New()

	End Sub

	Public Sub New(ByVal data As DataRow)

		Me.m_SaleID = CType(data("SaleID"), Int32)
		Me.m_CustomerID = CType(data("CustomerID"), Int32)
		' BillingLocation is cast with no null check, unlike OrderNum, so a null value throws
		' here.
		Me.m_BillingLocation = CType(data("BillingLocation"), String)

		If Not TypeOf (data("OrderNum")) Is DBNull Then
			Me.m_OrderNum = CType(data("OrderNum"), String)
		End If

		Me.m_GST = CType(data("GST"), Double)
		Me.m_Total = CType(data("Total"), Double)
		Me.m_UpdatedBy = CType(data("UpdatedBy"), Int32)
		Me.m_LastUpdated = CType(data("LastUpdated"), Date)
		Me.m_UpdateVer = data("UpdateVer")
		' A null GSTPercent leaves this at 0.
		Me.m_GSTPercent = New Decimal()
		If Not DBNull.Value.Equals(data("GSTPercent")) Then Me.m_GSTPercent = data("GSTPercent")

        Me.ExportStatus = String.Empty
        ' The column value is converted to Integer to call getInvoiceStatus. For example, a code
        ' of 3 becomes the name of the status row whose id is 3.
        If Not DBNull.Value.Equals(data("ExportStatus")) Then Me.ExportStatus = getInvoiceStatus(data("ExportStatus"))

        Me.ExportTimestamp = Nothing
        If Not DBNull.Value.Equals(data("ExportTimestamp")) Then Me.ExportTimestamp = data("ExportTimestamp")

	End Sub

    ''' <summary>
    ''' If the status table cannot be loaded or is empty, this returns "" each time. Because the
    ''' field stays Nothing in that case, a later call tries to load it again.
    ''' </summary>
    Private Function getInvoiceStatus(status As Integer) As String
        If _InvoiceStatuses Is Nothing Then
            _InvoiceStatuses = InvoiceExtended.InvoiceStatuses()
        End If

        If _InvoiceStatuses Is Nothing OrElse _InvoiceStatuses.Rows.Count = 0 Then
            Return String.Empty
        End If

        ' Builds a DataTable filter such as "id=3". When several rows match, only the first name
        ' is used.
        Dim results As DataRow() = _InvoiceStatuses.Select(String.Format("id={0}", status))

        If results.Length > 0 Then
            Return results(0)("name").ToString()
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Both a missing row and a failed call come back as Nothing. A failure is logged first, so
    ''' callers cannot tell the two apart from the result.
    ''' </summary>
    Public Shared Function SelectSale(ByVal SaleID As Integer) As Sale

		Dim m_spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) {}

		m_spArgs(0) = New SqlClient.SqlParameter("@SaleID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = SaleID

		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Sale_Select", m_spArgs)

			If ds Is Nothing Then Return Nothing
			If ds.Tables.Count < 1 Then Return Nothing
			If ds.Tables(0).Rows.Count < 1 Then Return Nothing

			Return New Sale(ds.Tables(0).Rows(0))

		Catch Ex As Exception
            Errors.LogError.Write(Ex.Message & vbCrLf & Ex.StackTrace, Ex)
		End Try

		Return Nothing

	End Function

	''' <summary>
	''' UpdateVer is sent as an 8-byte Timestamp. Returns 0 when the procedure runs without error,
	''' and -1 on any exception, which is logged first.
	''' </summary>
	Public Shared Function DeleteSale(ByVal SaleID As Integer, ByVal UpdateVer() As Byte) As Integer

		Dim m_spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(1) {}

		m_spArgs(0) = New SqlClient.SqlParameter("@SaleID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = SaleID

		m_spArgs(1) = New SqlClient.SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
		m_spArgs(1).Direction = ParameterDirection.Input
		m_spArgs(1).Value = UpdateVer

		Try
			SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Sale_Delete", m_spArgs)

			Return 0

		Catch Ex As Exception
            Errors.LogError.Write(Ex.Message & vbCrLf & Ex.StackTrace, Ex)
		End Try

		Return -1

	End Function

	''' <summary>
	''' The Money parameters receive the Double GST and Total values. Any exception, including an
	''' empty result, reaches the caller.
	''' </summary>
	Public Shared Function save_Sale(ByVal SaleID As Integer, ByVal CustomerID As Integer, ByVal BillingLocation As String, ByVal OrderNum As String, ByVal GST As Double, ByVal Total As Double, ByVal GSTPercent As Decimal, ByVal userId As Integer) As Integer

		Dim m_spArgs() As SqlClient.SqlParameter = New SqlClient.SqlParameter(7) {}

		m_spArgs(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = CustomerID

		m_spArgs(1) = New SqlClient.SqlParameter("@BillingLocation", SqlDbType.NVarChar, 200)
		m_spArgs(1).Direction = ParameterDirection.Input
		m_spArgs(1).Value = BillingLocation

		m_spArgs(2) = New SqlClient.SqlParameter("@OrderNum", SqlDbType.NVarChar, 50)
		m_spArgs(2).Direction = ParameterDirection.Input
		m_spArgs(2).Value = OrderNum

		m_spArgs(3) = New SqlClient.SqlParameter("@GST", SqlDbType.Money, 0)
		m_spArgs(3).Direction = ParameterDirection.Input
		m_spArgs(3).Value = GST

		m_spArgs(4) = New SqlClient.SqlParameter("@Total", SqlDbType.Money, 0)
		m_spArgs(4).Direction = ParameterDirection.Input
		m_spArgs(4).Value = Total

		m_spArgs(5) = New SqlClient.SqlParameter("@userId", SqlDbType.Int, 0)
		m_spArgs(5).Direction = ParameterDirection.Input
		m_spArgs(5).Value = userId

		' Stored procedure parameters are matched by name, so placing SaleID at index 6 does not
		' affect binding.
		m_spArgs(6) = New SqlClient.SqlParameter("@SaleID", SqlDbType.Int, 0)
		m_spArgs(6).Direction = ParameterDirection.Input
		m_spArgs(6).Value = SaleID

		m_spArgs(7) = New SqlClient.SqlParameter("@GSTPercent", SqlDbType.Decimal)
		m_spArgs(7).Direction = ParameterDirection.Input
		m_spArgs(7).Value = GSTPercent

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_Sale", m_spArgs)

		' Returns the "Id" column of the first returned row, which is the only value the caller
		' gets back.
		Return CType(ds.Tables(0).Rows(0)("Id"), Integer)

	End Function

#End Region

#Region "Properties"
	Public Property SaleID() As Integer
		Get
			Return Me.m_SaleID
		End Get
		Set(ByVal value As Integer)
			Me.m_SaleID = value
		End Set
	End Property

	Public Property GSTPercent() As Decimal
		Get
			Return Me.m_GSTPercent
		End Get
		Set(ByVal value As Decimal)
			Me.m_GSTPercent = value
		End Set
	End Property

	Public Property CustomerID() As Integer
		Get
			Return Me.m_CustomerID
		End Get
		Set(ByVal value As Integer)
			Me.m_CustomerID = value
		End Set
	End Property

	Public Property BillingLocation() As String
		Get
			Return Me.m_BillingLocation
		End Get
		Set(ByVal value As String)
			Me.m_BillingLocation = value
		End Set
	End Property

	Public Property OrderNum() As String
		Get
			Return Me.m_OrderNum
		End Get
		Set(ByVal value As String)
			Me.m_OrderNum = value
		End Set
	End Property

	Public Property GST() As Double
		Get
			Return Me.m_GST
		End Get
		Set(ByVal value As Double)
			Me.m_GST = value
		End Set
	End Property

	Public Property Total() As Double
		Get
			Return Me.m_Total
		End Get
		Set(ByVal value As Double)
			Me.m_Total = value
		End Set
	End Property

	Public Property UpdatedBy() As Integer
		Get
			Return Me.m_UpdatedBy
		End Get
		Set(ByVal value As Integer)
			Me.m_UpdatedBy = value
		End Set
	End Property

	Public Property LastUpdated() As Date
		Get
			Return Me.m_LastUpdated
		End Get
		Set(ByVal value As Date)
			Me.m_LastUpdated = value
		End Set
	End Property

	Public Property UpdateVer() As Byte()
		Get
			Return Me.m_UpdateVer
		End Get
		Set(ByVal value() As Byte)
			Me.m_UpdateVer = value
		End Set
	End Property

#End Region

End Class
End Namespace
