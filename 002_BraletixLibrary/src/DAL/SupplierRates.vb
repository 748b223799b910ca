' Holds one supplier rate record in memory and moves rate records to and from the database through
' the SupplierRates_* stored procedures. Reads come back from SelectSupplierRates or
' SelectAllAsListSupplierRates, and the DataRow constructor maps them column by column into
' fields. Save and DeleteSupplierRates are static and take plain values rather than an instance,
' so changing a property does not touch the database until its value is passed to Save. The read
' methods swallow exceptions and return Nothing, while Save and DeleteSupplierRates let exceptions
' reach the caller.
Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

Public Class SupplierRates

#Region "Declarations"

	Private	m_SupplierRatesID	As Integer = 0
	Private	m_SupplierID	As Integer = 0
	Private	m_SupplierMachineID	As Integer = 0
	Private	m_MachineID	As Integer = 0
	Private	m_UnitsIncluded	As Double = 0
	Private	m_Cost	As Double = 0
	Private	m_MinHire	As Double = 0
	Private	m_RateTypeID	As Integer = 0
	Private	m_HireType	As Integer = 0
	Private	m_AddedBy	As Integer = 0
	Private	m_AttachmentsInclusive	As Boolean = False
	Private	m_DateAdded	As DateTime = Nothing
	Private	m_UpdatedBy	As Integer = 0
	Private	m_LastUpdated	As DateTime = Nothing
	''' <summary>
	''' Holds the raw byte array read from the UpdateVer column. Save never sends it back.
	''' </summary>
	Private	m_UpdateVer()	As Byte = Nothing
	''' <summary>
	''' Starts as an empty string rather than Nothing, and the DataRow constructor keeps it empty
	''' when the column is DBNull.
	''' </summary>
	Private	m_AssetIDS	As String = ""

	''' <summary>
	''' Has no initializer, so it is 0 until set, which is also what a DBNull column maps to.
	''' </summary>
	Private m_ChargeDaysPerWeek As Integer

#End Region

#Region "Constructors"
	''' <summary>
	''' Default empty constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		' Do not add code here
	End Sub

	''' <summary>
	''' Arguments follow the field order except for MinHire and ChargeDaysPerWeek, which come last
	''' after AssetIDS. Positional callers must match this order exactly.
	''' </summary>
	Public Sub New(ByVal SupplierRatesID As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineID As Integer, ByVal MachineID As Integer, ByVal UnitsIncluded As Double, ByVal Cost As Double, ByVal RateTypeID As Integer, ByVal HireType As Integer, ByVal AddedBy As Integer, ByVal AttachmentsInclusive As Boolean, ByVal DateAdded As DateTime, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte(), ByVal AssetIDS As String, ByVal MinHire As Double, ChargeDaysPerWeek As Integer)
	m_SupplierRatesID = SupplierRatesID
	m_SupplierID = SupplierID
	m_SupplierMachineID = SupplierMachineID
	m_MachineID = MachineID
	m_UnitsIncluded = UnitsIncluded
	m_Cost = Cost
	m_RateTypeID = RateTypeID
	m_HireType = HireType
	m_AddedBy = AddedBy
	m_AttachmentsInclusive = AttachmentsInclusive
	m_DateAdded = DateAdded
	m_UpdatedBy = UpdatedBy
	m_LastUpdated = LastUpdated
	m_UpdateVer = UpdateVer
	m_AssetIDS = AssetIDS
	m_MinHire = MinHire
	m_ChargeDaysPerWeek = ChargeDaysPerWeek
	End Sub

	''' <summary>
	''' Columns are read by name, so the row must contain every column named below or the indexer
	''' throws. Values are converted implicitly to each field's type.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		' A DBNull in any of the columns read before AssetIDS fails the conversion and throws out
		' of the constructor, because only the last three columns are checked.
		m_SupplierRatesID = Data("SupplierRatesID")
		m_SupplierID = Data("SupplierID")
		m_SupplierMachineID = Data("SupplierMachineID")
		m_MachineID = Data("MachineID")
		m_UnitsIncluded = Data("UnitsIncluded")
		m_Cost = Data("Cost")
		m_RateTypeID = Data("RateTypeID")
		m_HireType = Data("HireType")
		m_AddedBy = Data("AddedBy")
		m_AttachmentsInclusive = Data("AttachmentsInclusive")
		m_DateAdded = Data("DateAdded")
		m_UpdatedBy = Data("UpdatedBy")
		m_LastUpdated = Data("LastUpdated")
		m_UpdateVer = Data("UpdateVer")
		' The three nullable columns below fall back to an empty string or 0, which a reader
		' cannot tell apart from a stored empty value or zero.
		m_AssetIDS = ""
		If Not IsDBNull(Data("AssetIDS")) Then
			m_AssetIDS = Data("AssetIDS")
		End If

		m_MinHire = 0
		If Not IsDBNull(Data("MinHire")) Then
			m_MinHire = Data("MinHire")
		End If

		m_ChargeDaysPerWeek = 0
		If Not IsDBNull(Data("ChargeDaysPerWeek")) Then
			m_ChargeDaysPerWeek = Data("ChargeDaysPerWeek")
		End If
	End Sub
#End Region

#Region "Static Methods"
	''' <summary>
	''' Return all records from table
	''' </summary>
	''' <returns>DataSet</returns>
	''' <remarks></remarks>
	Public Shared Function SelectAllSupplierRates() As DataSet
		Try
			' Any exception is swallowed without logging, so Nothing here means failure. An empty
			' result is returned as it comes.
			Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRates_SelectAll", Nothing)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Return all records as list of this class
	''' </summary>
	''' <returns>List of this class</returns>
	''' <remarks></remarks>
	Public Shared Function SelectAllAsListSupplierRates() As List(Of SupplierRates)
		Dim oList As New List(Of SupplierRates)
		Try
			' If the DataSet is Nothing or has no table, the resulting exception is caught below
			' and the method returns Nothing. A table with no rows gives an empty list.
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRates_SelectAll", Nothing)
			For Each row As DataRow In ds.Tables(0).Rows
				oList.Add(New SupplierRates(row))
			Next
			Return oList
		Catch ex As Exception
			' A failure while mapping any single row also lands here, so the caller gets Nothing
			' rather than a partial list.
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Select one record
	''' </summary>
	''' <param name="SupplierRatesID">Id of records</param>
	''' <returns>Instance of this class</returns>
	''' <remarks></remarks>
	Public Shared Function SelectSupplierRates(ByVal SupplierRatesID As Integer) As SupplierRates
		Dim params(0) As SqlParameter
		params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SupplierRatesID
		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRates_Select", params)
			If (ds Is Nothing) Then
				Return Nothing
			End If
			If (ds.Tables.Count < 1) Then
				Return Nothing
			End If
			If (ds.Tables(0).Rows.Count < 1) Then
				Return Nothing
			End If

			' Only the first row is mapped. The guards above have already turned a missing or
			' empty result into Nothing.
			Return New SupplierRates(ds.Tables(0).Rows(0))
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Save record to database
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Save(ByVal SupplierRatesID As Integer, ByVal SupplierID As Integer, ByVal SupplierMachineID As Integer, ByVal MachineID As Integer, ByVal UnitsIncluded As Double, ByVal Cost As Double, ByVal RateTypeID As Integer, ByVal HireType As Integer, ByVal AttachmentsInclusive As Boolean, AssetIDS As String, MinHire As Decimal, ChargeDaysPerWeek As Integer, userId As Integer) As Integer
		' The thirteen inputs carry no AddedBy, DateAdded, UpdatedBy, LastUpdated or UpdateVer
		' values. The acting user travels only as @userId.
		Dim params(12) As SqlParameter
		params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SupplierRatesID
		params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
		params(1).Direction = ParameterDirection.Input
		params(1).Value = SupplierID
		params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
		params(2).Direction = ParameterDirection.Input
		params(2).Value = SupplierMachineID
		params(3) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
		params(3).Direction = ParameterDirection.Input
		params(3).Value = MachineID
		params(4) = New SqlParameter("@UnitsIncluded", SqlDbType.Decimal, 5)
		params(4).Direction = ParameterDirection.Input
		params(4).Value = UnitsIncluded
		' Cost is a Double here but goes to the server as Money, which holds four decimal places.
		params(5) = New SqlParameter("@Cost", SqlDbType.Money, 8)
		params(5).Direction = ParameterDirection.Input
		params(5).Value = Cost
		params(6) = New SqlParameter("@RateTypeID", SqlDbType.Int, 4)
		params(6).Direction = ParameterDirection.Input
		params(6).Value = RateTypeID
		params(7) = New SqlParameter("@HireType", SqlDbType.Int, 4)
		params(7).Direction = ParameterDirection.Input
		params(7).Value = HireType
		params(8) = New SqlParameter("@userId", SqlDbType.Int, 4)
		params(8).Direction = ParameterDirection.Input
		params(8).Value = userId
		params(9) = New SqlParameter("@AttachmentsInclusive", SqlDbType.Bit, 1)
		params(9).Direction = ParameterDirection.Input
		params(9).Value = AttachmentsInclusive
		params(10) = New SqlParameter("@AssetIDS", SqlDbType.VarChar)
		params(10).Direction = ParameterDirection.Input
		params(10).Value = AssetIDS

		' MinHire is taken as Decimal while the class property is Double, so a value taken from an
		' instance must be converted when passed in.
		params(11) = New SqlParameter("@MinHire", SqlDbType.Decimal)
		params(11).Direction = ParameterDirection.Input
		params(11).Value = MinHire

		params(12) = New SqlParameter("@ChargeDaysPerWeek", SqlDbType.Int)
		params(12).Direction = ParameterDirection.Input
		params(12).Value = ChargeDaysPerWeek

		' There is no Try block, so a database failure, or a result with no first table or row,
		' throws to the caller. Otherwise the Id column of the first row is returned and converted
		' implicitly to Integer.
		Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRates_Save", params).Tables(0).Rows(0)("Id")
	End Function

	''' <summary>
	''' Delete record from table
	''' </summary>
	''' <remarks></remarks>
	Public Shared Sub DeleteSupplierRates(ByVal SupplierRatesID As Integer)
		Dim params(1) As SqlParameter
		params(0) = New SqlParameter("@SupplierRatesID", SqlDbType.Int, 4)
		params(0).Direction = ParameterDirection.Input
		params(0).Value = SupplierRatesID
		' ExecuteScalar is used only to run the procedure, and its result is discarded. Exceptions
		' are not caught.
		SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierRates_Delete", params)
	End Sub
#End Region

#Region "Public Properties"

	Public Property AssetIDS As String
		Get
			Return m_AssetIDS
		End Get
		Set(value As String)
			m_AssetIDS = value
		End Set
	End Property

	Public Property SupplierRatesID() As Integer
		Get
			Return m_SupplierRatesID
		End Get
		Set(ByVal value As Integer)
			m_SupplierRatesID = value
		End Set
	End Property

	''' <summary>
	''' This property is typed Double, although Save takes Decimal for the same value.
	''' </summary>
	Public Property MinHire() As Double
		Get
			Return m_MinHire
		End Get
		Set(ByVal value As Double)
			m_MinHire = value
		End Set
	End Property

	Public Property ChargeDaysPerWeek() As Integer
		Get
			Return m_ChargeDaysPerWeek
		End Get
		Set(ByVal value As Integer)
			m_ChargeDaysPerWeek = value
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

	Public Property SupplierMachineID() As Integer
		Get
			Return m_SupplierMachineID
		End Get
		Set(ByVal value As Integer)
			m_SupplierMachineID = value
		End Set
	End Property

	Public Property MachineID() As Integer
		Get
			Return m_MachineID
		End Get
		Set(ByVal value As Integer)
			m_MachineID = value
		End Set
	End Property

	Public Property UnitsIncluded() As Double
		Get
			Return m_UnitsIncluded
		End Get
		Set(ByVal value As Double)
			m_UnitsIncluded = value
		End Set
	End Property

	Public Property Cost() As Double
		Get
			Return m_Cost
		End Get
		Set(ByVal value As Double)
			m_Cost = value
		End Set
	End Property

	Public Property RateTypeID() As Integer
		Get
			Return m_RateTypeID
		End Get
		Set(ByVal value As Integer)
			m_RateTypeID = value
		End Set
	End Property

	Public Property HireType() As Integer
		Get
			Return m_HireType
		End Get
		Set(ByVal value As Integer)
			m_HireType = value
		End Set
	End Property

	Public Property AddedBy() As Integer
		Get
			Return m_AddedBy
		End Get
		Set(ByVal value As Integer)
			m_AddedBy = value
		End Set
	End Property

	Public Property AttachmentsInclusive() As Boolean
		Get
			Return m_AttachmentsInclusive
		End Get
		Set(ByVal value As Boolean)
			m_AttachmentsInclusive = value
		End Set
	End Property

	Public Property DateAdded() As DateTime
		Get
			Return m_DateAdded
		End Get
		Set(ByVal value As DateTime)
			m_DateAdded = value
		End Set
	End Property

	Public Property UpdatedBy() As Integer
		Get
			Return m_UpdatedBy
		End Get
		Set(ByVal value As Integer)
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
	''' The getter returns the stored array itself, so changes a caller makes to its bytes are seen
	''' by this instance.
	''' </summary>
	Public Property UpdateVer() As Byte()
		Get
			Return m_UpdateVer
		End Get
		Set(ByVal value As Byte())
			m_UpdateVer = value
		End Set
	End Property
#End Region

End Class
End Namespace
