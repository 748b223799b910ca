' Reads and writes field map template rows through stored procedures called with SqlHelper, and
' turns result rows into FieldMapTemplate objects. The shared methods log any exception and return
' Nothing or -1 rather than throwing, so callers must check the result. An UpdateVer byte array
' read with a row is passed back as a Timestamp parameter on update and delete, and insert hands
' the new row's UpdateVer and ID back through ByRef arguments. FieldMapTemplateExtended loads
' every template and filters the list in memory, either by name or by the two type enums.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils

Namespace DAL

Public Class FieldMapTemplate


#Region "Read Only Properties"

	Private m_FieldMapTemplateID As Integer = 0
	Private m_FieldMapType As Integer = 0
	Private m_MapObjectType As Integer = 0
	Private m_Name As String = ""
	Private m_FieldMap As String = ""
	''' <summary>
	''' Nothing here gives DateTime.MinValue, which is what an instance made with the empty
	''' constructor reports.
	''' </summary>
	Private m_LastUpdated As DateTime = Nothing
	Private m_UpdatedBy As Integer = 0
	''' <summary>
	''' Row version as read from the database; it is passed unchanged into the update and delete
	''' procedures.
	''' </summary>
	Private m_UpdateVer() As Byte = Nothing

#End Region


#Region "Constructors"

	Public Sub New()
	End Sub


	Public Sub New(ByVal FieldMapTemplateID As Integer, ByVal FieldMapType As Integer, ByVal MapObjectType As Integer, ByVal Name As String, ByVal FieldMap As String, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte)
		m_FieldMapTemplateID = FieldMapTemplateID
		m_FieldMapType = FieldMapType
		m_MapObjectType = MapObjectType
		m_Name = Name
		m_FieldMap = FieldMap
		m_LastUpdated = LastUpdated
		m_UpdatedBy = UpdatedBy
		m_UpdateVer = UpdateVer
	End Sub

	''' <summary>
	''' Expects every column to be present and, apart from FieldMap, non-null, because DBNull cannot
	''' be converted to Integer, String or DateTime on assignment.
	''' </summary>
	Public Sub New(ByVal Data As DataRow)
		m_FieldMapTemplateID = Data.Item("FieldMapTemplateID")
		m_FieldMapType = Data.Item("FieldMapType")
		m_MapObjectType = Data.Item("MapObjectType")
		m_Name = Data.Item("Name")
		' A null FieldMap leaves the field at its empty-string default.
		If Not TypeOf Data.Item("FieldMap") Is DBNull Then m_FieldMap = Data.Item("FieldMap")
		m_LastUpdated = Data.Item("LastUpdated")
		m_UpdatedBy = Data.Item("UpdatedBy")
		m_UpdateVer = Data.Item("UpdateVer")
	End Sub

#End Region


#Region "Public Shared Methods"

	''' <summary>
	''' Returns Nothing when the call fails; the exception is logged and not rethrown.
	''' </summary>
	Public Shared Function SelectAllFieldMapTemplate() As DataSet
		Try
			' Passing Nothing as the parameter list means the procedure runs with no arguments.
			Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_SelectAll", Nothing)
		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Gives an empty list when the procedure returns no rows, and Nothing when anything throws,
	''' including a missing dataset.
	''' </summary>
	Public Shared Function SelectAllAsListFieldMapTemplate() As List(Of FieldMapTemplate)
		Dim ReturnVal As New List(Of FieldMapTemplate)
		Try
			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_SelectAll", Nothing)
			' Only the first result table is read; any other table the procedure returns is
			' ignored.
			For Each dr As DataRow In ds.Tables(0).Rows
				ReturnVal.Add(New FieldMapTemplate(dr))
			Next
			Return ReturnVal
		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Returns Nothing when there is no dataset, no table or no row. If several rows come back,
	''' only the first is used.
	''' </summary>
	Public Shared Function SelectFieldMapTemplate(ByVal FieldMapTemplateID As Integer) As FieldMapTemplate

		Dim args(0) As SqlParameter
		args(0) = New SqlParameter("@FieldMapTemplateID", SqlDbType.Int, 0)
		args(0).Direction = ParameterDirection.Input
		args(0).Value = FieldMapTemplateID
		Try

			Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_Select", args)

			If ds Is Nothing Then Return Nothing
			If ds.Tables.Count < 1 Then Return Nothing
			If ds.Tables(0).Rows.Count < 1 Then Return Nothing

			Return New FieldMapTemplate(ds.Tables(0).Rows(0))

		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Returns 0 when the procedure runs without an exception and -1 otherwise. The scalar result
	''' is discarded, so 0 does not show that any row was actually changed.
	''' </summary>
	Public Shared Function UpdateFieldMapTemplate(ByVal FieldMapTemplateID As Integer, ByVal FieldMapType As Integer, ByVal MapObjectType As Integer, ByVal Name As String, ByVal FieldMap As String, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte) As Integer


		Dim args(7) As SqlParameter
		args(0) = New SqlParameter("@FieldMapTemplateID", SqlDbType.Int, 0)
		args(0).Direction = ParameterDirection.Input
		args(0).Value = FieldMapTemplateID
		args(1) = New SqlParameter("@FieldMapType", SqlDbType.Int, 0)
		args(1).Direction = ParameterDirection.Input
		args(1).Value = FieldMapType
		args(2) = New SqlParameter("@MapObjectType", SqlDbType.Int, 0)
		args(2).Direction = ParameterDirection.Input
		args(2).Value = MapObjectType
		' A Size is given for the string parameters, so Name is sent as at most 50 characters and
		' FieldMap as at most 4000.
		args(3) = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
		args(3).Direction = ParameterDirection.Input
		args(3).Value = Name
		args(4) = New SqlParameter("@FieldMap", SqlDbType.NVarChar, 4000)
		args(4).Direction = ParameterDirection.Input
		args(4).Value = FieldMap
		args(5) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
		args(5).Direction = ParameterDirection.Input
		args(5).Value = LastUpdated
		args(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
		args(6).Direction = ParameterDirection.Input
		args(6).Value = UpdatedBy
		' Sends the caller's UpdateVer, usually the one read with the row, so the procedure
		' receives the version the caller last saw.
		args(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
		args(7).Direction = ParameterDirection.Input
		args(7).Value = UpdateVer
		Try

			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_Update", args)

			Return 0

		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try

		Return -1

	End Function

	''' <summary>
	''' Uses the same return convention as update: 0 means the procedure ran, -1 means an exception
	''' was logged.
	''' </summary>
	Public Shared Function DeleteFieldMapTemplate(ByVal FieldMapTemplateID As Integer, ByVal UpdateVer() As Byte) As Integer

		Dim args(1) As SqlParameter
		args(0) = New SqlParameter("@FieldMapTemplateID", SqlDbType.Int, 0)
		args(0).Direction = ParameterDirection.Input
		args(0).Value = FieldMapTemplateID
		args(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
		args(1).Direction = ParameterDirection.Input
		args(1).Value = UpdateVer
		Try

			SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_Delete", args)

			Return 0

		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try

		Return -1

	End Function

    ''' <summary>
    ''' UpdateVer and FieldMapTemplateID are InputOutput, and the ByRef arguments receive the values
    ''' the procedure sets. If an exception occurs, both arguments keep their incoming values and -1
    ''' is returned.
    ''' </summary>
    Public Shared Function InsertFieldMapTemplate(ByVal FieldMapType As Integer, ByVal MapObjectType As Integer, ByVal Name As String, ByVal FieldMap As String, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByRef FieldMapTemplateID As Integer) As Integer
        Dim args(7) As SqlParameter
        args(0) = New SqlParameter("@FieldMapType", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = FieldMapType
        args(1) = New SqlParameter("@MapObjectType", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = MapObjectType
        args(2) = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = Name
        args(3) = New SqlParameter("@FieldMap", SqlDbType.NVarChar, 4000)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = FieldMap
        args(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = LastUpdated
        args(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = UpdatedBy
        args(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(6).Direction = ParameterDirection.InputOutput
        args(6).Value = UpdateVer
        args(7) = New SqlParameter("@FieldMapTemplateID", SqlDbType.Int, 0)
        args(7).Direction = ParameterDirection.InputOutput
        args(7).Value = FieldMapTemplateID
        Try

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "FieldMapTemplate_Insert", args)
            ' Output values are read back only after the procedure has finished executing.
            UpdateVer = args(6).Value
            FieldMapTemplateID = args(7).Value

            Return 0

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
        End Try

        Return -1

    End Function

#End Region


#Region "Public Instance Properties"

	Public Property FieldMapTemplateID() As Integer
		Get
			Return m_FieldMapTemplateID
		End Get
		Set(ByVal Value As Integer)
			m_FieldMapTemplateID = Value
		End Set
	End Property

	Public Property FieldMapType() As Integer
		Get
			Return m_FieldMapType
		End Get
		Set(ByVal Value As Integer)
			m_FieldMapType = Value
		End Set
	End Property

	Public Property MapObjectType() As Integer
		Get
			Return m_MapObjectType
		End Get
		Set(ByVal Value As Integer)
			m_MapObjectType = Value
		End Set
	End Property

	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(ByVal Value As String)
			m_Name = Value
		End Set
	End Property

	Public Property FieldMap() As String
		Get
			Return m_FieldMap
		End Get
		Set(ByVal Value As String)
			m_FieldMap = Value
		End Set
	End Property

	Public Property LastUpdated() As DateTime
		Get
			Return m_LastUpdated
		End Get
		Set(ByVal Value As DateTime)
			m_LastUpdated = Value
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

	Public Property UpdateVer() As Byte()
		Get
			Return m_UpdateVer
		End Get
		Set(ByVal Value As Byte())
			m_UpdateVer = Value
		End Set
	End Property

#End Region

End Class

''' <summary>
''' The enum members use default numbering, so Import is 0 and Export 1, and Sale through UBDRef are
''' 0 to 4. SelectAllByTypes compares these numbers with the stored integers.
''' </summary>
Public Class FieldMapTemplateExtended


#Region "Enums"

	Public Enum FieldMapType
		Import
		Export
	End Enum

	Public Enum MapObjectType
		Sale
		Purchase
		Supplier
		Customer
		UBDRef
	End Enum

#End Region

#Region "Shared Functions"

	''' <summary>
	''' Returns the identifier from the FieldMapTemplate Datasource based on the map name.
	''' </summary>
	''' <param name="mapName">The mapName used to identify the Field Map Template Item.</param>
	''' <returns>The integer identifiery of the Field Map Template Item, Otherwise -1.</returns>
	''' <remarks></remarks>
	Public Shared Function GetIdentifier(ByVal mapName As String) As Integer
		' Compares names after lowercasing and trimming, so "Sales Import " matches "sales
		' import". Returns the ID of the first match in list order, or -1 when there is no match
		' or the load fails. A null name on either side throws, and that is caught and also gives
		' -1.
		Try

			Dim fieldMapTemplates As List(Of FieldMapTemplate) = FieldMapTemplate.SelectAllAsListFieldMapTemplate
			If (fieldMapTemplates IsNot Nothing) Then

				For Each template In fieldMapTemplates
					If template.Name.ToLower.Trim = mapName.ToLower.Trim Then
						Return template.FieldMapTemplateID
					End If
				Next

			End If
			Return -1
		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			Return -1
		End Try
	End Function

	''' <summary>
	''' Returns a list of FieldMapTemplate objects based on the supplied map and object types.
	''' </summary>
	''' <param name="mapType">The FieldMapType of the required template(s).</param>
	''' <param name="objectType">The MapObjectType of the required template(s).</param>
	''' <returns>A list of FieldMapTemplate objects, otherwise returns nothing if unsuccessful or if no item(s) existing.</returns>
	''' <remarks></remarks>
	Public Shared Function SelectAllByTypes(ByVal mapType As FieldMapType, ByVal objectType As MapObjectType) As List(Of FieldMapTemplate)
		Try

			Dim fieldMapTemplates As List(Of FieldMapTemplate) = FieldMapTemplate.SelectAllAsListFieldMapTemplate

			If fieldMapTemplates IsNot Nothing Then
				Dim reduced As New List(Of FieldMapTemplate)

				For Each fieldMapTemplateObject In fieldMapTemplates

					' Enum.Parse accepts a numeric string, so a stored 1 becomes "1", then Export,
					' then back to 1. A number with no named member parses as well, so this
					' amounts to comparing the stored integers with the enum values.
					If CInt([Enum].Parse(GetType(FieldMapType), fieldMapTemplateObject.FieldMapType.ToString)) = mapType Then
						If CInt([Enum].Parse(GetType(MapObjectType), fieldMapTemplateObject.MapObjectType.ToString)) = objectType Then
							reduced.Add(fieldMapTemplateObject)
						End If
					End If

				Next

				' Returns an empty list when nothing matches; Nothing is returned only when
				' loading fails or an exception is thrown.
				Return reduced
			End If

		Catch ex As Exception
			Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
		End Try
		Return Nothing
	End Function

#End Region

End Class

End Namespace
