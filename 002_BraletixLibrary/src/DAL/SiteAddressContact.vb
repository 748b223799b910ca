Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
	Public Class SiteAddressContact

		Public Sub New()
		End Sub
		''' <summary>
		''' Copies each argument straight into its field with no checks. Tmp_id is not set here, so
		''' it keeps its initial empty string.
		''' </summary>
		Public Sub New(ByVal ID As Long, SiteAddressID As Long, ByVal Name As String, ByVal Email As String, ByVal Phone As String, ByVal Position As String, ByVal SiteAddContactTags As String, ByVal isSendWebDocket As Boolean)
			m_SiteAddressID = SiteAddressID
			m_ID = ID
			m_Name = Name
			m_Email = Email
			m_Phone = Phone
			m_Position = Position
			m_SiteAddContactTags = SiteAddContactTags
			m_isSendWebDocket = isSendWebDocket
		End Sub

		''' <summary>
		''' Builds a contact from a result row. id, SiteAddressID and Name are read directly, so a
		''' DBNull in any of them fails on conversion. Email, Phone, Position and SiteAddContactTags
		''' become "" when the column holds DBNull.
		''' </summary>
		Public Sub New(ByVal Data As DataRow)
			m_ID = Data("id")
			m_SiteAddressID = Data("SiteAddressID")
			m_Name = Data("Name")
			m_Email = ""
			If Not DBNull.Value.Equals(Data("Email")) Then m_Email = Data("Email").ToString()
			m_Phone = ""
			If Not DBNull.Value.Equals(Data("Phone")) Then m_Phone = Data("Phone").ToString()
			m_Position = ""
			If Not DBNull.Value.Equals(Data("Position")) Then m_Position = Data("Position").ToString()
			m_SiteAddContactTags = ""
			If Not DBNull.Value.Equals(Data("SiteAddContactTags")) Then m_SiteAddContactTags = Data("SiteAddContactTags").ToString()
			m_isSendWebDocket = False
			' Some result sets lack the isSendWebDocket column. The Columns.Contains test avoids
			' an ArgumentException for those rows, and the flag stays False when the column is
			' missing or null.
			If Data.Table.Columns.Contains("isSendWebDocket") AndAlso Not DBNull.Value.Equals(Data("isSendWebDocket")) Then m_isSendWebDocket = Data("isSendWebDocket")

		End Sub


		''' <summary>
		''' Returns the raw "by_id" result table. SelectSiteAddressContact runs the same query but
		''' wraps the first row in an object.
		''' </summary>
		Public Shared Function getContact(ByVal ID As Integer) As DataTable
			Dim params(1) As SqlParameter
			params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = ID

			params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = "by_id"

			Dim ds As DataSet = Nothing
			ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressContact", params)

			Return ds.Tables(0)
		End Function


		Public Shared Function allSiteAddressContacts(SiteAddressID As Long) As DataTable
			Dim params(1) As SqlParameter
			params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = SiteAddressID
			params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = "all_siteaddress_contact"
			Dim ds As DataSet = Nothing
			ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressContact", params)
			Return ds.Tables(0)
		End Function

		''' <summary>
		''' Returns a SiteAddressContact built from the first "by_id" row, or Nothing when the table
		''' is empty. Any rows after the first are ignored.
		''' </summary>
		Public Shared Function SelectSiteAddressContact(ByVal ID As Integer) As SiteAddressContact
			Dim params(1) As SqlParameter
			params(0) = New SqlParameter("@ID", SqlDbType.Int, 4)
			params(0).Direction = ParameterDirection.Input
			params(0).Value = ID

			params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			params(1).Direction = ParameterDirection.Input
			params(1).Value = "by_id"

			Dim ds As DataSet = Nothing
			Dim returnData As SiteAddressContact

			ds = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressContact", params)

			If ds.Tables(0).Rows.Count > 0 Then
				returnData = New SiteAddressContact(ds.Tables(0).Rows(0))
			Else
				returnData = Nothing
			End If
			Return returnData

		End Function

		''' <summary>
		''' Passes every field to Save_SiteAddressContact and returns the "Id" column of the first
		''' returned row. A string argument passed as Nothing counts as a missing parameter, not as
		''' SQL NULL.
		''' </summary>
		Public Shared Function save(ByVal Id As Long, SiteAddressID As Long, Name As String, ByVal Email As String, Phone As String, Position As String, SiteAddContactTags As String, isSendWebDocket As Boolean) As Long
			Dim param(7) As SqlParameter
			param(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
			param(0).Direction = ParameterDirection.Input
			param(0).Value = SiteAddressID

			param(1) = New SqlParameter("@Name", SqlDbType.VarChar, 125)
			param(1).Direction = ParameterDirection.Input
			param(1).Value = Name

			param(2) = New SqlParameter("@Email", SqlDbType.VarChar, 125)
			param(2).Direction = ParameterDirection.Input
			param(2).Value = Email

			param(3) = New SqlParameter("@Phone", SqlDbType.VarChar, 50)
			param(3).Direction = ParameterDirection.Input
			param(3).Value = Phone

			param(4) = New SqlParameter("@Position", SqlDbType.VarChar, 50)
			param(4).Direction = ParameterDirection.Input
			param(4).Value = Position

			param(5) = New SqlParameter("@Id", SqlDbType.BigInt)
			param(5).Direction = ParameterDirection.Input
			param(5).Value = Id

			param(6) = New SqlParameter("@SiteAddContactTags", SqlDbType.VarChar)
			param(6).Direction = ParameterDirection.Input
			param(6).Value = SiteAddContactTags

			param(7) = New SqlParameter("@isSendWebDocket", SqlDbType.Bit)
			param(7).Direction = ParameterDirection.Input
			param(7).Value = isSendWebDocket

			' Rows(0) throws IndexOutOfRangeException if the procedure returns no row, so the
			' procedure must always return the saved contact's Id.
			Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_SiteAddressContact", param)
			Return ds.Tables(0).Rows(0)("Id")
		End Function


		''' <summary>
		''' Runs the "delete" branch with ExecuteNonQuery and returns nothing. The caller cannot
		''' tell whether a row with that Id existed.
		''' </summary>
		Public Shared Sub deleteContactByID(Id As Long)
			Dim para(1) As SqlParameter
			para(0) = New SqlParameter("@Id", SqlDbType.BigInt)
			para(0).Direction = ParameterDirection.Input
			para(0).Value = Id
			para(1) = New SqlParameter("@mode", SqlDbType.VarChar)
			para(1).Direction = ParameterDirection.Input
			para(1).Value = "delete"
			Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSiteAddressContact", para)
		End Sub

		''' <summary>
		''' The strings start as "" rather than Nothing, so a contact made with the empty
		''' constructor exposes empty strings, and save receives "" instead of a missing parameter.
		''' </summary>
		Dim m_SiteAddressID As Long = 0
		Dim m_ID As Long = 0
		Dim m_Name As String = ""
		Dim m_Email As String = ""
		Dim m_Phone As String = ""
		Dim m_Position As String = ""
		''' <summary>
		''' Only the Tmp_id property reads or writes this field. Neither constructor nor save
		''' touches it, so it keeps whatever a caller assigns.
		''' </summary>
		Dim m_TmpID As String = ""

		Dim m_SiteAddContactTags As String = ""

		''' <summary>
		''' Defaults to False. The DataRow constructor keeps False whenever the source row has no
		''' usable value.
		''' </summary>
		Dim m_isSendWebDocket As Boolean

		Public Property isSendWebDocket() As Boolean
			Get
				Return m_isSendWebDocket
			End Get
			Set(value As Boolean)
				m_isSendWebDocket = value
			End Set
		End Property


		Public Property Id() As Long
			Get
				Return m_ID
			End Get
			Set(ByVal value As Long)
				m_ID = value
			End Set
		End Property

		Public Property SiteAddressID() As Long
			Get
				Return m_SiteAddressID
			End Get
			Set(ByVal value As Long)
				m_SiteAddressID = value
			End Set
		End Property

		Public Property Name() As String
			Get
				Return m_Name
			End Get
			Set(ByVal value As String)
				m_Name = value
			End Set
		End Property

		Public Property Phone() As String
			Get
				Return m_Phone
			End Get
			Set(ByVal value As String)
				m_Phone = value
			End Set
		End Property

		Public Property Email() As String
			Get
				Return m_Email
			End Get
			Set(ByVal value As String)
				m_Email = value
			End Set
		End Property

		Public Property Position() As String
			Get
				Return m_Position
			End Get
			Set(ByVal value As String)
				m_Position = value
			End Set
		End Property

		Public Property Tmp_id() As String
			Get
				Return m_TmpID
			End Get
			Set(ByVal value As String)
				m_TmpID = value
			End Set
		End Property

		Public Property SiteAddContactTags() As String
			Get
				Return m_SiteAddContactTags
			End Get
			Set(ByVal value As String)
				m_SiteAddContactTags = value
			End Set
		End Property

	End Class
End Namespace
