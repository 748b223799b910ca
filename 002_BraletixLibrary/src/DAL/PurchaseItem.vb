' Maps purchase item rows between stored procedures and an in-memory object. A loaded row becomes
' a PurchaseItem through the DataRow constructor, which SelectPurchaseItem uses and which other
' data classes can reuse. The shared methods build a SqlParameter array, run one stored procedure
' through SqlHelper on Utils.ConnectionString, and pass any database exception straight to the
' caller. Saving is done through the shared PurchaseItem_Save with separate arguments rather than
' from an instance, so callers read the properties and pass the values back themselves.
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class PurchaseItem

#Region "Declarations"

	Private m_PurchaseItemID As Integer = 0
	Private m_PurchaseID As Integer = 0
	Private m_DocketItemID As Integer = 0
	Private m_Price As Double = 0
	Private m_UpdatedBy As Integer = 0
	Private m_LastUpdated As Date = Date.MinValue
	''' <summary>
	''' Holds the row version bytes read with the row. PurchaseItem_Save takes no version argument,
	''' so this value is only carried along from the load.
	''' </summary>
	Private m_UpdateVer() As Byte = Nothing

	Private m_AccountID As String = ""
	Private m_Description As String = ""
	Private m_Unit As Double = 0

    Private m_QuickBookClass As String = ""
#End Region

#Region "New's"

	''' <summary>
	''' Leaves every field at its declared default: zero numbers, empty strings, Date.MinValue and a
	''' Nothing version array.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Copies every value as given, with no checks, so a Nothing string or array stays Nothing.
	''' </summary>
	Public Sub New(ByVal PurchaseItemID As Integer, ByVal PurchaseID As Integer, ByVal DocketItemID As Integer, ByVal Price As Double, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte, ByVal AccountID As String, ByVal Description As String, ByVal Unit As Double, ByVal QuickBookClass As String)

		m_PurchaseItemID = PurchaseItemID
		m_PurchaseID = PurchaseID
		m_DocketItemID = DocketItemID
		m_Price = Price
		m_UpdatedBy = UpdatedBy
		m_LastUpdated = LastUpdated
		m_UpdateVer = UpdateVer

		m_AccountID = AccountID
		m_Description = Description
		m_Unit = Unit
        m_QuickBookClass = QuickBookClass

    End Sub

	''' <summary>
	''' Every column up to UpdateVer is cast directly, so a DBNull there throws
	''' InvalidCastException. Description, Unit and QuickBookClass keep their defaults when null.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)

		m_PurchaseItemID = CType(Data("PurchaseItemID"), Integer)
		m_PurchaseID = CType(Data("PurchaseID"), Integer)
		m_DocketItemID = CType(Data("DocketItemID"), Integer)
		m_Price = CType(Data("Price"), Double)
		m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
		m_LastUpdated = CType(Data("LastUpdated"), Date)
		m_UpdateVer = CType(Data("UpdateVer"), Byte())

		' In Visual Basic, concatenating DBNull with "" yields "", so a null AccountID becomes an
		' empty string instead of throwing.
		AccountID = CType(Data("AccountID") & "", String)

        ' The column is read under the name "Desciption", so a result set must use that spelling
        ' or this line throws.
        If Not DBNull.Value.Equals(Data("Desciption")) Then Description = CType(Data("Desciption"), String)
        If Not DBNull.Value.Equals(Data("Unit")) Then m_Unit = CType(Data("Unit"), Double)

        m_QuickBookClass = ""
        ' The Contains check lets rows from result sets without a QuickBookClass column still
        ' load, with the class left as "".
        If Data.Table.Columns.Contains("QuickBookClass") AndAlso Not DBNull.Value.Equals(Data("QuickBookClass")) Then m_QuickBookClass = CType(Data("QuickBookClass"), String)
    End Sub

	''' <summary>
	''' Returns Nothing when no row matches. Exceptions from the call are rethrown, so callers can
	''' tell a failed call apart from a missing row.
	''' </summary>
	Public Shared Function SelectPurchaseItem(ByVal PurchaseItemID As Integer) As PurchaseItem

		Dim m_spArgs() As SqlParameter = New SqlParameter(0) {}

		m_spArgs(0) = New SqlParameter("@PurchaseItemID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = PurchaseItemID

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "PurchaseItem_Select", m_spArgs)

		' Any of these three cases means no matching row, and Nothing is returned. Exceptions are
		' not caught and reach the caller.
		If ds Is Nothing Then Return Nothing
		If ds.Tables.Count < 1 Then Return Nothing
		If ds.Tables(0).Rows.Count < 1 Then Return Nothing

		Return New PurchaseItem(ds.Tables(0).Rows(0))

	End Function

	''' <summary>
	''' Like the select, this lets database errors reach the caller.
	''' </summary>
	Public Shared Function PurchaseItem_Save(ByVal PurchaseItemID As Integer, ByVal PurchaseID As Integer, ByVal DocketItemID As Integer, ByVal Price As Double, ByVal UpdatedBy As Integer, ByVal AccountID As String, ByVal Description As String, ByVal Unit As Double, ByVal QuickBookClass As String) As Integer

		' Nine slots, indexes 0 to 8, one for each argument.
		Dim m_spArgs() As SqlParameter = New SqlParameter(8) {}

		m_spArgs(0) = New SqlParameter("@PurchaseItemID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = PurchaseItemID

		m_spArgs(1) = New SqlParameter("@PurchaseID", SqlDbType.Int)
		m_spArgs(1).Direction = ParameterDirection.Input
		m_spArgs(1).Value = PurchaseID

		m_spArgs(2) = New SqlParameter("@DocketItemID", SqlDbType.Int)
		m_spArgs(2).Direction = ParameterDirection.Input
		m_spArgs(2).Value = DocketItemID

		' The Double price is sent as a Decimal parameter, so the value is converted when the
		' parameter is sent.
		m_spArgs(3) = New SqlParameter("@Price", SqlDbType.Decimal)
		m_spArgs(3).Direction = ParameterDirection.Input
		m_spArgs(3).Value = Price

		m_spArgs(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
		m_spArgs(4).Direction = ParameterDirection.Input
		m_spArgs(4).Value = UpdatedBy

		m_spArgs(5) = New SqlParameter("@AccountID", SqlDbType.VarChar)
		m_spArgs(5).Direction = ParameterDirection.Input
		m_spArgs(5).Value = AccountID

		m_spArgs(6) = New SqlParameter("@Description", SqlDbType.VarChar)
		m_spArgs(6).Direction = ParameterDirection.Input
		m_spArgs(6).Value = Description

        m_spArgs(7) = New SqlParameter("@Unit", SqlDbType.Float)
		m_spArgs(7).Direction = ParameterDirection.Input
        m_spArgs(7).Value = Unit

        m_spArgs(8) = New SqlParameter("@QuickBookClass", SqlDbType.VarChar)
        m_spArgs(8).Direction = ParameterDirection.Input
        m_spArgs(8).Value = QuickBookClass

		Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "PurchaseItem_Save", m_spArgs)

		' Takes the "id" column of the first row in the first table. An empty result throws
		' instead of returning a value.
		Return CType(ds.Tables(0).Rows(0)("id"), Integer)

	End Function

	''' <summary>
	''' Sends the ID to PurchaseItem_Delete and discards the procedure's scalar result.
	''' </summary>
	Public Shared Function DeletePurchaseItem(ByVal PurchaseItemID As Integer) As Integer

		Dim m_spArgs() As SqlParameter = New SqlParameter(1) {}

		m_spArgs(0) = New SqlParameter("@PurchaseItemID", SqlDbType.Int, 0)
		m_spArgs(0).Direction = ParameterDirection.Input
		m_spArgs(0).Value = PurchaseItemID

		SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "PurchaseItem_Delete", m_spArgs)

		' Nothing converted to Integer is 0, so a call that does not throw always returns 0.
		Return Nothing

	End Function

#End Region

#Region "Properties"

	Public Property QuickBookClass As String
        Get
            Return m_QuickBookClass
        End Get
        Set(ByVal value As String)
            m_QuickBookClass = value
        End Set
    End Property

	Public Property PurchaseItemID() As Integer
		Get
			Return Me.m_PurchaseItemID
		End Get
		Set(ByVal value As Integer)
			Me.m_PurchaseItemID = value
		End Set
	End Property

	Public Property PurchaseID() As Integer
		Get
			Return Me.m_PurchaseID
		End Get
		Set(ByVal value As Integer)
			Me.m_PurchaseID = value
		End Set
	End Property

	Public Property DocketItemID() As Integer
		Get
			Return Me.m_DocketItemID
		End Get
		Set(ByVal value As Integer)
			Me.m_DocketItemID = value
		End Set
	End Property

	Public Property Price() As Double
		Get
			Return Me.m_Price
		End Get
		Set(ByVal value As Double)
			Me.m_Price = value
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

	Public Property AccountID() As String
		Get
			Return Me.m_AccountID
		End Get
		Set(ByVal value As String)
			Me.m_AccountID = value
		End Set
	End Property

	Public Property Description() As String
		Get
			Return Me.m_Description
		End Get
		Set(ByVal value As String)
			Me.m_Description = value
		End Set
	End Property

	Public Property Unit() As Double
		Get
			Return Me.m_Unit
		End Get
		Set(ByVal value As Double)
			Me.m_Unit = value
		End Set
	End Property

#End Region


End Class
End Namespace
